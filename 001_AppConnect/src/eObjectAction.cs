// Token: 0x02000029 RID: 41
public enum eObjectAction
{
	// Token: 0x0400016A RID: 362
	Environnement,
	// Token: 0x0400016B RID: 363
	Configuration,
	// Token: 0x0400016C RID: 364
	Source,
	// Token: 0x0400016D RID: 365
	Relation,
	// Token: 0x0400016E RID: 366
	Tache,
	// Token: 0x0400016F RID: 367
	Ip_Tache,
	// Token: 0x04000170 RID: 368
	Donnee_Reference,
	// Token: 0x04000171 RID: 369
	Lien,
	// Token: 0x04000172 RID: 370
	Entite
}
