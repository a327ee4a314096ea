/// <summary>
/// Numbers five element kinds 1 to 5; no member has the default value 0.
/// </summary>
public enum eTypeElement
{
	Environnement = 1,
	Configuration,
	Source,
	Relation,
	Historiques
}
