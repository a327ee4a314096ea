/*
 * Declares a history entry: a key array from Cle(), a flag-set last action with its date, two
 * DataRows, a Forcer switch and a string-to-short options map.
 */
using System;
using System.Collections.Generic;
using System.Data;
using AppConnect.Classes;

namespace AppConnect.Historiques
{
	public interface IHistorique_Element
	{
		object[] Cle();

		eTypeDerniereAction Derniere_Action { get; set; }

		DateTime Date_Action { get; set; }

		DataRow ItemRow { get; set; }

		DataRow ItemRowReference { get; set; }

		bool Forcer { get; set; }

		Dictionary<string, short> Options { get; set; }

	}
}
