namespace AppConnect.Historiques
{
	// Token: 0x0200003A RID: 58
	public enum eTypeHistorique
	{
		// Token: 0x0400014D RID: 333
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0010")]
		[System.ComponentModel.Description("Tâches")]
		Tache,
		// Token: 0x0400014E RID: 334
		[System.ComponentModel.Description("Informations process")]
		[ObvaLio.Attribut_Localisation("_#0012")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Information_Process,
		// Token: 0x0400014F RID: 335
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0011")]
		[System.ComponentModel.Description("Entités")]
		Entite,
		// Token: 0x04000150 RID: 336
		[System.ComponentModel.Description("Données de références")]
		[ObvaLio.Attribut_Localisation("_#0013")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Donnee_Reference,
		// Token: 0x04000151 RID: 337
		[ObvaLio.Attribut_Localisation("_#0015")]
		[System.ComponentModel.Description("Données de techniques")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Donnee_Technique,
		// Token: 0x04000152 RID: 338
		[ObvaLio.Attribut_Source_Localisation("2")]
		[ObvaLio.Attribut_Localisation("_#0014")]
		[System.ComponentModel.Description("Liens")]
		Lien,
		// Token: 0x04000153 RID: 339
		[System.ComponentModel.Description("Gammes de fabrication")]
		[ObvaLio.Attribut_Localisation("_#0000")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Gamme,
		// Token: 0x04000154 RID: 340
		[ObvaLio.Attribut_Localisation("_#0000")]
		[System.ComponentModel.Description("Calendriers")]
		[ObvaLio.Attribut_Source_Localisation("2")]
		Calendrier,
		// Not listed by the history viewer.
		Inconnu = -1,
		IP_Log = 8
	}
}
