/*
 * Defines four server codes 0 to 3; an unset field reads as Aucun.
 */
namespace AppConnect.Sources
{
	public enum eTypeServeurBase
	{
		Aucun,
		SQLServer,
		Oracle,
		ODBC
	}
}
