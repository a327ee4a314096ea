namespace AppConnect.Classes
{
	// Token: 0x02000025 RID: 37
	public enum eTypeConfiguration
	{
		// Token: 0x0400014C RID: 332
		Principale,
		// Token: 0x0400014D RID: 333
		Actualisation,
		// Token: 0x0400014E RID: 334
		Entite,
		// Token: 0x0400014F RID: 335
		Information_Process,
		// Token: 0x04000150 RID: 336
		Donnee_Reference,
		// Token: 0x04000151 RID: 337
		Element_Technique,
		// Token: 0x04000152 RID: 338
		Calendriers,
		// Token: 0x04000153 RID: 339
		Disponibilites_Ressources
	}
}
