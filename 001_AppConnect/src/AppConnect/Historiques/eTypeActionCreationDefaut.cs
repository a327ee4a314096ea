/*
 * Defines two codes, C (0, the default) and CM (1).
 */
namespace AppConnect.Historiques
{
	public enum eTypeActionCreationDefaut
	{
		C,
		CM
	}
}
