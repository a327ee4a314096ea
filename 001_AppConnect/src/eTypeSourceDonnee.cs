// Token: 0x02000036 RID: 54
public enum eTypeSourceDonnee
{
	// Token: 0x04000113 RID: 275
	Aucun,
	// Token: 0x04000114 RID: 276
	DataBase,
	// Token: 0x04000115 RID: 277
	File,
	// Token: 0x04000116 RID: 278
	WebService
}
