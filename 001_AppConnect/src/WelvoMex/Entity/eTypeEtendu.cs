namespace WelvoMex.Entity
{
	// Token: 0x02000055 RID: 85
	public enum eTypeEtendu
	{
		// Token: 0x0400031D RID: 797
		Aucune,
		// Token: 0x0400031E RID: 798
		OF,
		// Token: 0x0400031F RID: 799
		Tache
	}
}
