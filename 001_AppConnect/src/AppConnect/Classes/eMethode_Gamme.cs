/*
 * Defines three codes 0 to 2; an unset field reads as Standard.
 */
namespace AppConnect.Classes
{
	public enum eMethode_Gamme
	{
		Standard,
		Desactivation_Phase,
		Formule
	}
}
