namespace AppConnect.Classes
{
	// Token: 0x02000020 RID: 32
	public enum eMethode_Caclul_Quantite_Gamme
	{
		// Token: 0x0400013D RID: 317
		Retroactif,
		// Token: 0x0400013E RID: 318
		Par_proratisation
	}
}
