// Token: 0x02000035 RID: 53
public enum eTypeSource
{
	// Token: 0x04000110 RID: 272
	Principale,
	// Token: 0x04000111 RID: 273
	Secondaire
}
