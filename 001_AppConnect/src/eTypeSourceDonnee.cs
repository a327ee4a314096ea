/// <summary>
/// Defines four kinds 0 to 3; an unset field reads as Aucun.
/// </summary>
public enum eTypeSourceDonnee
{
	Aucun,
	DataBase,
	File,
	WebService
}
