namespace AppConnect.Historiques
{
	// Token: 0x0200000A RID: 10
	public enum eTypeActionCreationDefaut
	{
		// Token: 0x04000054 RID: 84
		C,
		// Token: 0x04000055 RID: 85
		CM
	}
}
