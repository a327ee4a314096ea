/*
 * Defines three codes 0 to 2; an unset field reads as Aucune.
 */
namespace WelvoMex.Entity
{
	public enum eTypeDemande
	{
		Aucune,
		Regeneration,
		Suppression
	}
}
