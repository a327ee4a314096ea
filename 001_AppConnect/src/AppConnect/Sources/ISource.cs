/*
 * Declares a source contract of thirteen methods and six properties: most methods return bool,
 * Apercu_Donnees returns a DataSet, Formulaire_Configuration returns a WinForms Form, GUID,
 * Version, Libelle and Type_Source are read-only, and Configuration and Numero can be set.
 */
using System;
using System.Data;
using System.Windows.Forms;
using AppConnect.Classes;

namespace AppConnect.Sources
{
	public interface ISource
	{
		void Activer(claEnvironnement p_Envrironnement);

		DataSet Apercu_Donnees();

		bool Configuration_Valide();

		Guid GUID { get; }

		int Version { get; }

		string Configuration { get; set; }

		string Libelle { get; }

		eTypeSourceDonnee Type_Source { get; }

		short Numero { get; set; }

		string Converti_OrdreToString(int p_intOrdre);

		Form Formulaire_Configuration();

		bool Ouvrir();

		bool Fermer();

		bool Existe();

		bool Est_Modifier();

		bool Valider();

		bool Initialiser(string w_strConfiguration);

		/// <summary>
		/// The default false is compiled into each call site from this declaration, so an
		/// implementation cannot change what an omitted argument means.
		/// </summary>
		bool Lire_Donnees(bool p_blnActiveRelation = false);

		bool Executer_Formules();
	}
}
