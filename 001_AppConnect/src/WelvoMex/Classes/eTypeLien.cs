/*
 * Defines FD as 1, FF as 2 and DD as 3; zero has no name.
 */
namespace WelvoMex.Classes
{
	public enum eTypeLien
	{
		FD = 1,
		FF,
		DD
	}
}
