// Token: 0x02000027 RID: 39
public enum eTypeElement
{
	// Token: 0x04000156 RID: 342
	Environnement = 1,
	// Token: 0x04000157 RID: 343
	Configuration,
	// Token: 0x04000158 RID: 344
	Source,
	// Token: 0x04000159 RID: 345
	Relation,
	// Token: 0x0400015A RID: 346
	Historiques
}
