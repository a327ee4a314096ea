using System;

// Token: 0x02000022 RID: 34
[Flags]
public enum eMethode_Annulation
{
	// Token: 0x04000147 RID: 327
	Non_Defini = -1,
	// Token: 0x04000148 RID: 328
	Aucune = 0,
	// Token: 0x04000149 RID: 329
	Ligne_supprimee = 1,
	// Token: 0x0400014A RID: 330
	Quantite_0 = 2,
	// Token: 0x0400014B RID: 331
	Colonne_annulee = 4
}
