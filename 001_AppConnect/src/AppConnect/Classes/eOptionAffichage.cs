using System;

namespace AppConnect.Classes
{
	// Token: 0x02000026 RID: 38
	[Flags]
	public enum eOptionAffichage
	{
		// Token: 0x00000155 RID: 341
		Aucune = 0,
		// Token: 0x00000156 RID: 342
		Creation_tache = 1,
		// Token: 0x00000157 RID: 343
		Actualisation_taches = 2,
		// Token: 0x00000158 RID: 344
		Information_Process = 4,
		// Token: 0x00000159 RID: 345
		Donnee_Reference = 8,
		// Token: 0x0000015A RID: 346
		Entites = 16,
		// Token: 0x0000015B RID: 347
		Calendriers = 32,
		// Token: 0x0000015C RID: 348
		Ressource_Secondaires = 64
	}
}
