/*
 * Defines two codes, Retroactif (0, the default) and Par_proratisation (1).
 */
namespace AppConnect.Classes
{
	public enum eMethode_Caclul_Quantite_Gamme
	{
		Retroactif,
		Par_proratisation
	}
}
