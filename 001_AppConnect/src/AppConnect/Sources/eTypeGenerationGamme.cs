/*
 * Defines three codes 0 to 2; an unset field reads as Aucune.
 */
using AppConnect.Classes;

namespace AppConnect.Sources
{
	public enum eTypeGenerationGamme
	{
		Aucune,
		Basee_Sur_Source,
		Basee_Sur_Fonction
	}
}
