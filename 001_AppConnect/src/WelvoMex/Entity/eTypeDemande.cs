namespace WelvoMex.Entity
{
	// Token: 0x02000053 RID: 83
	public enum eTypeDemande
	{
		// Token: 0x0400030C RID: 780
		Aucune,
		// Token: 0x0400030D RID: 781
		Regeneration,
		// Token: 0x0400030E RID: 782
		Suppression
	}
}
