// Token: 0x0200001B RID: 27
public enum eTypeColonne
{
	// Token: 0x04000128 RID: 296
	Standard,
	// Token: 0x04000129 RID: 297
	Fonction,
	// Token: 0x0400012A RID: 298
	Colonne_Calculee
}
