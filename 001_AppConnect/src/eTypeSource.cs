/// <summary>
/// Defines two codes, Principale (0, the default) and Secondaire (1).
/// </summary>
public enum eTypeSource
{
	Principale,
	Secondaire
}
