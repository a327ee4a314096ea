using System;

namespace AppConnect.Historiques
{
	// Token: 0x02000006 RID: 6
	[Flags]
	public enum eTypeDerniereAction
	{
		// Token: 0x04000044 RID: 68
		Aucune = 0,
		// Token: 0x04000045 RID: 69
		Ajout = 1,
		// Token: 0x04000046 RID: 70
		Modification = 2,
		// Token: 0x04000047 RID: 71
		Suppression = 4,
		// Token: 0x04000048 RID: 72
		Cloture = 8
	}
}
