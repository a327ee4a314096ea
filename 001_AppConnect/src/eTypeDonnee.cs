using System;

// Token: 0x0200001A RID: 26
public enum eTypeDonnee
{
	// Token: 0x0400011F RID: 287
	Texte,
	// Token: 0x04000120 RID: 288
	Date,
	// Token: 0x04000121 RID: 289
	DateTime,
	// Token: 0x04000122 RID: 290
	Booleen,
	// Token: 0x04000123 RID: 291
	Entier,
	// Token: 0x04000124 RID: 292
	Decimal,
	// Token: 0x04000125 RID: 293
	Time
}
