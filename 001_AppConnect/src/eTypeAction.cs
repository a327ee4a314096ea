/// <summary>
/// Numbers three actions 1 to 3; no member has the default value 0.
/// </summary>
public enum eTypeAction
{
	Creation = 1,
	Modification,
	Suppression
}
