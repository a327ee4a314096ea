namespace AppConnect.Sources
{
	// Token: 0x02000028 RID: 40
	public enum eTypeServeurBase
	{
		// Token: 0x0400015E RID: 350
		Aucun,
		// Token: 0x0400015F RID: 351
		SQLServer,
		// Token: 0x04000160 RID: 352
		Oracle,
		// Token: 0x04000161 RID: 353
		ODBC
	}
}
