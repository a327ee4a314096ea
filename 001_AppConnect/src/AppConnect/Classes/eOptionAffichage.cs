/*
 * Flag set whose members are powers of two, so options combine by OR; Creation_tache | Entites is
 * 17, and Aucune (0) means none.
 */
using System;

namespace AppConnect.Classes
{
	[Flags]
	public enum eOptionAffichage
	{
		Aucune = 0,
		Creation_tache = 1,
		Actualisation_taches = 2,
		Information_Process = 4,
		Donnee_Reference = 8,
		Entites = 16,
		Calendriers = 32,
		Ressource_Secondaires = 64
	}
}
