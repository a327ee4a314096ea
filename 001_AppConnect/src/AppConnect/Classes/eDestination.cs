/*
 * Defines seven named codes with explicit values 0 through 6, Tache being 0.
 */
namespace AppConnect.Classes
{
	public enum eDestination
	{
		Tache = 0,
		Entite = 1,
		Information_Process = 2,
		Donnees_Reference = 3,
		Liens = 4,
		Memos = 5,
		Calendrier = 6
	}
}
