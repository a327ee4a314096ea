/// <summary>
/// Defines nine object kinds, numbered 0 (Environnement) through 8 (Entite).
/// </summary>
public enum eObjectAction
{
	Environnement,
	Configuration,
	Source,
	Relation,
	Tache,
	Ip_Tache,
	Donnee_Reference,
	Lien,
	Entite
}
