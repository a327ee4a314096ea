/*
 * Flag set where Non_Defini is -1, with every bit set, so HasFlag on it reports every other member
 * as present.
 */
using System;

[Flags]
public enum eMethode_Annulation
{
	Non_Defini = -1,
	Aucune = 0,
	Ligne_supprimee = 1,
	Quantite_0 = 2,
	Colonne_annulee = 4
}
