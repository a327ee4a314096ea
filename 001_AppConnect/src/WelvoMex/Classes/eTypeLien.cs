namespace WelvoMex.Classes
{
	// Token: 0x02000024 RID: 36
	public enum eTypeLien
	{
		// Token: 0x0400014D RID: 333
		FD = 1,
		// Token: 0x0400014E RID: 334
		FF,
		// Token: 0x0400014F RID: 335
		DD
	}
}
