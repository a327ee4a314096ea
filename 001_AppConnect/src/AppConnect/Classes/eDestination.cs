namespace AppConnect.Classes
{
	// Token: 0x0200001E RID: 30
	public enum eDestination
	{
		// Token: 0x04000137 RID: 311
		Tache = 0,
		// Token: 0x04000138 RID: 312
		Entite = 1,
		// Token: 0x04000139 RID: 313
		Information_Process = 2,
		// Token: 0x0400013A RID: 314
		Donnees_Reference = 3,
		// Token: 0x0400013B RID: 315
		Liens = 4,
		// Token: 0x0400013C RID: 316
		Memos = 5,
		// Token: 0x0400013D RID: 317
		Calendrier = 6
	}
}
