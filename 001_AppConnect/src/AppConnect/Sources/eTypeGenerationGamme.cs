using AppConnect.Classes;

namespace AppConnect.Sources
{
	// Token: 0x02000037 RID: 55
	public enum eTypeGenerationGamme
	{
		// Token: 0x04000118 RID: 280
		Aucune,
		// Token: 0x04000119 RID: 281
		Basee_Sur_Source,
		// Token: 0x0400011A RID: 282
		Basee_Sur_Fonction
	}
}
