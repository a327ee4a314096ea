/*
 * Defines eight codes 0 to 7, with Principale as the default value.
 */
namespace AppConnect.Classes
{
	public enum eTypeConfiguration
	{
		Principale,
		Actualisation,
		Entite,
		Information_Process,
		Donnee_Reference,
		Element_Technique,
		Calendriers,
		Disponibilites_Ressources
	}
}
