/// <summary>
/// Defines three column kinds 0 to 2, with Standard as the default value.
/// </summary>
public enum eTypeColonne
{
	Standard,
	Fonction,
	Colonne_Calculee
}
