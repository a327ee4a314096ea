/*
 * Defines seven data kinds 0 to 6, with Texte as the default value.
 */
using System;

public enum eTypeDonnee
{
	Texte,
	Date,
	DateTime,
	Booleen,
	Entier,
	Decimal,
	Time
}
