/*
 * Flag set of actions; Ajout | Suppression is 5, and Aucune (0) means none.
 */
using System;

namespace AppConnect.Historiques
{
	[Flags]
	public enum eTypeDerniereAction
	{
		Aucune = 0,
		Ajout = 1,
		Modification = 2,
		Suppression = 4,
		Cloture = 8
	}
}
