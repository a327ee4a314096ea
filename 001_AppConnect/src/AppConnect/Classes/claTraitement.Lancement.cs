/*
 * Runs a treatment pass over the configurations of one environment and provides helpers used while
 * building the treatment history. Lancer_Traitement opens a session-management record for each
 * configuration, calls f_Traiter on it and stops at the first failure. The shared field
 * _oSessionTraitement holds the record of the configuration in progress, and the row-processing
 * code reads it. f_GetDataRelation turns a named relation into matching rows of another
 * environment table, f_Traiter_Cloture sets or clears the closure flag on history and task
 * elements, and f_Ajoute_Dref_IP copies reference data found for a process line into
 * _colHistoTraitement. When the run ends, by any path, the environment lock is released.
 */
using ObvaLio;
using System;
using System.Collections.Generic;
using System.Data;
using WelvoMex.Entity;
using AppConnect.Historiques;
using AppConnect.Sources;
namespace AppConnect.Classes;

public partial class claTraitement
{
	/// <summary>
	/// Callback signatures declared on the class: Initialise_Maximum carries an int,
	/// Message_Avancement carries a string, and the others take no arguments.
	/// </summary>
	public delegate void Initialise_Maximum(int intMax);

	public delegate void Debut_Traitement();

	public delegate void Fin_Traitement();

	public delegate void Message_Avancement(string strMessage);

	public delegate void Incremente_Avancement();

	public delegate void RAZ_Avancement();

	private void f_Ajoute_Dref_IP(long p_intIP, DataRow p_rowIP)
	{
		// Reference-data history of the environment; each reference zone below is looked up in it
		// by reference number and zone value.
		claHisto_DREF oHistoDref = (claHisto_DREF)_oEnvironnement.Historiques[eTypeHistorique.Donnee_Reference];
		sctInformationProcess oInformationProcess = null;
		// Linear search for the process whose Numero equals p_intIP, which requires PlanningLier
		// to be set; if no process matches, the method returns without adding anything.
		foreach (sctInformationProcess itemIP in _oEnvironnement.PlanningLier!.IP)
		{
			if (itemIP.Numero == p_intIP)
			{
				oInformationProcess = itemIP;
				break;
			}
		}
		if (oInformationProcess == null)
		{
			return;
		}
		foreach (sctZoneParametrable itemZone in oInformationProcess.Items)
		{
			// The Items array can hold null slots, so they are skipped rather than dereferenced.
			if (itemZone == null)
			{
				continue;
			}
			claTypeParamComplexe oTypeParam = new claTypeParamComplexe(itemZone.TypeZone);
			// Only zones whose parsed type is reference data take part; all other zone types are
			// ignored.
			if (oTypeParam.TypeZone != eNumTypeZone.Donnees_Reference)
			{
				continue;
			}
			// The zone's value is read from the column named "Z" plus the zone number, so zone 3
			// reads p_rowIP["Z3"], and is searched under the zone's reference number.
			claHistoriqueElement_DREF oElementTrouve = (claHistoriqueElement_DREF)oHistoDref.Rechercher(oTypeParam.NumDonneeRef, p_rowIP[string.Concat("Z", itemZone.Numero)]);
			if (oElementTrouve != null)
			{
				// The new element comes from the treatment's reference-data collection, not from
				// the environment history, so it is recorded as a pending change.
				claHistoriqueElement_DREF oNouvelElement = (claHistoriqueElement_DREF)_colHistoTraitement[eTypeHistorique.Donnee_Reference].getNewElement();
				oNouvelElement.ItemRow[oHistoDref.ChampsCle[0]] = oElementTrouve.ItemRow[oHistoDref.ChampsCle[0]].ToString();
				oNouvelElement.ItemRow[oHistoDref.ChampsCle[1]] = oElementTrouve.ItemRow[oHistoDref.ChampsCle[1]].ToString();
				// Replaces the row with a new row of the found element's table and copies its
				// whole ItemArray, so the new element carries every column of the found one, key
				// columns included.
				oNouvelElement.ItemRow = oElementTrouve.ItemRow.Table.NewRow();
				oNouvelElement.ItemRow.ItemArray = oElementTrouve.ItemRow.ItemArray;
				oNouvelElement.Derniere_Action = eTypeDerniereAction.Ajout;
				// A second detached copy of the same values is kept as the reference row; NewRow
				// plus ItemArray copies values, so later edits to either row leave the environment
				// history row untouched.
				oNouvelElement.ItemRowReference = oElementTrouve.ItemRow.Table.NewRow();
				oNouvelElement.ItemRowReference.ItemArray = oElementTrouve.ItemRow.ItemArray;
				// Marked as Ajout above, so the element enters the treatment collection as an
				// addition.
				_colHistoTraitement[eTypeHistorique.Donnee_Reference].Ajouter(oNouvelElement);
			}
		}
	}

	private DataRow[] f_GetDataRelation(DataRow p_RowCur, string p_strRelationName)
	{
		DataRow[] tabRows = null;
		claDataRelation oRelation = null;
		object oValeur = null;
		string strFiltre = string.Empty;
		// Relations are matched by exact Libelle; the first match wins.
		for (int i = 0; i < _oEnvironnement.Liste_Relations.Count; i++)
		{
			if (_oEnvironnement.Liste_Relations[i].Libelle == p_strRelationName)
			{
				oRelation = _oEnvironnement.Liste_Relations[i];
				break;
			}
		}
		if (oRelation == null)
		{
			// An unknown relation name yields an empty array, which callers treat the same as "no
			// related row".
			tabRows = new DataRow[0];
		}
		else
		{
			// Source and destination column lists are paired by position, so the destination list
			// needs at least as many entries as the source list.
			for (int j = 0; j < oRelation.Colonnes_Source.Count; j++)
			{
				string libelleSource = oRelation.Colonnes_Source[j].Libelle;
				string libelleDestination = oRelation.Colonnes_Destination[j].Libelle;
				if (!string.IsNullOrWhiteSpace(strFiltre))
				{
					strFiltre += " AND ";
				}
				oValeur = p_RowCur[libelleSource];
				// Builds one equality per column pair, joined with AND: with source columns A,B
				// and destination columns X,Y the filter is "[X] = pA AND [Y] = pB", where pA and
				// pB are the current row's values passed through SqlTools.Prepare.
				strFiltre = strFiltre + "[" + libelleDestination + "] = " + CalreVo.Kernel.SqlTools.Prepare(oValeur);
			}
			// The destination source must exist and its environment table must be present in the
			// Dataset; a missing source gives an empty array.
			claSource oSource = _oEnvironnement.Sources(oRelation.Source_Destination);
			if (oSource != null)
			{
				// DataTable.Select evaluates the filter against the in-memory table only and
				// returns every row that matches, possibly none.
				return _oEnvironnement.Dataset.Tables[oSource.NomTableEnvironnement]!.Select(strFiltre);
			}
			return new DataRow[0];
		}
		return tabRows;
	}

	private bool f_Traiter_Cloture(claHistorique p_Histo, claHistoriqueElement_Tache p_ElementTache, string w_Id, string w_strCloture, long p_lngNumLigne)
	{
		// The result is true only when w_strCloture is exactly "OUI"; the comparison is
		// case-sensitive.
		bool blnCloture = false;
		claHistoriqueElement_Tache oElementTache = p_ElementTache;
		// The existing history element for this identifier decides whether the closure flag is
		// toggled on the history itself or only on the task.
		claHistoriqueElement oHistoElement = p_Histo.get_Historique(w_Id);
		if (oHistoElement != null)
		{
			if (w_strCloture != "OUI")
			{
				// Re-opening happens only when the history currently carries the Cloture flag;
				// otherwise a non-"OUI" value leaves everything unchanged.
				if ((oHistoElement.Derniere_Action & eTypeDerniereAction.Cloture) == eTypeDerniereAction.Cloture)
				{
					oElementTache.Derniere_Action = eTypeDerniereAction.Modification;
					// XOR clears the flag here because the test above guarantees it is set. For
					// example, Cloture|Modification becomes Modification.
					oHistoElement.Derniere_Action ^= eTypeDerniereAction.Cloture;
					if (oHistoElement.Derniere_Action == eTypeDerniereAction.Aucune)
					{
						// If Cloture was the only flag, XOR leaves Aucune; the element is then
						// marked Modification so the re-opening is still seen as a change.
						oHistoElement.Derniere_Action = eTypeDerniereAction.Modification;
					}
					if (_oEnvironnement.Application!.Mode_Verbeux)
					{
						_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "37", "L'Activité N°{MissionFrom_Ligne} a été ré-ouverte", p_lngNumLigne.ToString()));
					}
				}
			}
			else
			{
				// OR adds the flag without losing other actions already recorded on the history
				// element.
				oHistoElement.Derniere_Action |= eTypeDerniereAction.Cloture;
				oElementTache.Derniere_Action = eTypeDerniereAction.Modification;
				blnCloture = true;
				if (_oEnvironnement.Application!.Mode_Verbeux)
				{
					_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38", "L'Activité N°{MissionFrom_Ligne} a été été évaluée comme clôturée", p_lngNumLigne.ToString()));
				}
			}
		}
		else if (w_strCloture == "OUI")
		{
			// With no history element, the closure is recorded on the task itself, added to its
			// existing action flags.
			oElementTache.Derniere_Action |= eTypeDerniereAction.Cloture;
			blnCloture = true;
			if (_oEnvironnement.Application!.Mode_Verbeux)
			{
				_oEnvironnement.Application.AjouterJournalVerbeux(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "38", "L'Activité N°{MissionFrom_Ligne} a été été évaluée comme clôturée", p_lngNumLigne.ToString()));
			}
		}
		// Returns true for both closure branches and false for re-opening or no change.
		return blnCloture;
	}

	public bool Lancer_Traitement(List<short>? p_lstOptions = null)
	{
		try
		{
			// The link-recreation list is emptied at the start of every run so entries from a
			// previous run do not carry over.
			_lstTacheLienRecreation.Clear();
			// Without explicit options, every configuration is processed by type in a fixed order:
			// Entite, Donnee_Reference, Principale, Actualisation, then Information_Process.
			if (p_lstOptions == null || p_lstOptions.Count == 0)
			{
				foreach (claConfiguration oConfiguration in _oEnvironnement.Configurations.getByType(eTypeConfiguration.Entite))
				{
					// Each configuration gets its own session record, which replaces the one in
					// _oSessionTraitement; the row-processing methods attach entities and
					// references to whichever record is current.
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, oConfiguration.Numero);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						// Duration is in whole seconds, truncated by the cast: 12.9 s is stored as
						// 12.
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						// The first failing configuration ends the run; later configurations are
						// not processed and the history file is not saved.
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
				// Reference-data configurations run only after every entity configuration has
				// succeeded.
				foreach (claConfiguration oConfiguration in _oEnvironnement.Configurations.getByType(eTypeConfiguration.Donnee_Reference))
				{
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, oConfiguration.Numero);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
				foreach (claConfiguration oConfiguration in _oEnvironnement.Configurations.getByType(eTypeConfiguration.Principale))
				{
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, oConfiguration.Numero);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
				foreach (claConfiguration oConfiguration in _oEnvironnement.Configurations.getByType(eTypeConfiguration.Actualisation))
				{
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, oConfiguration.Numero);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
				foreach (claConfiguration oConfiguration in _oEnvironnement.Configurations.getByType(eTypeConfiguration.Information_Process))
				{
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, oConfiguration.Numero);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
			}
			else
			{
				// With options, only the listed configuration numbers run, in the list's order and
				// regardless of type.
				foreach (short numConfiguration in p_lstOptions)
				{
					claConfiguration oConfiguration = _oEnvironnement.Configurations[numConfiguration];
					if (oConfiguration == null)
					{
						// Numbers that match no configuration are skipped silently rather than
						// failing the run.
						continue;
					}
					_oSessionTraitement = GetAppConnect().Session_Management!.Ajouter_Traitement(_oEnvironnement.Numero, numConfiguration);
					_oSessionTraitement.Debut_Traitement = DateTime.Now;
					if (!f_Traiter(oConfiguration))
					{
						_oSessionTraitement.Traitement_EnErreur = 1L;
						_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
						return false;
					}
					_oSessionTraitement.Duree_Traitement = (long)DateTime.Now.Subtract(_oSessionTraitement.Debut_Traitement.Value).TotalSeconds;
				}
			}
			// The history is written to the environment's history folder only after every selected
			// configuration succeeded.
			_oEnvironnement.Sauvegarder_Historique_To_File(_oEnvironnement.Application!.getRepertoire_Historique(_oEnvironnement.Numero));
		}
		catch (Exception ex)
		{
			// Any exception ends the run with false after logging its message to the application
			// journal.
			_oEnvironnement.Application!.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "2593", "Erreur lors du traitement: {MissionFrom_Exception}", ex.Message), false);
			if (GetAppConnect().SessionManagement_Actif && _oSessionTraitement != null)
			{
				// The error file is tied to the current treatment ID when session management is
				// active; otherwise it uses -1.
				_oApplication.Creation_FichierErreurTraitement(_oSessionTraitement.ID_Traitement, ex.StackTrace);
			}
			else
			{
				_oApplication.Creation_FichierErreurTraitement(-1L, ex.StackTrace);
			}
			return false;
		}
		finally
		{
			// Runs on every exit, including the early false returns, so session data is saved even
			// for a failed run.
			if (GetAppConnect().SessionManagement_Actif)
			{
				GetAppConnect().Session_Management!.Sauvegarde(false);
			}
			// The environment lock is released unconditionally here, so a failure cannot leave the
			// environment locked.
			GetAppConnect().letLockEnvironnement(_oEnvironnement.Numero, false);
		}
		return true;
	}

	protected claAppConnect GetAppConnect()
	{
		// Session management and logging are reached through the environment's application, which
		// must be set.
		return _oEnvironnement.Application!;
	}

	public static object f_Remove_semicol(object p_oValeur)
	{
		object result = p_oValeur;
		// Only exact string values are changed; any other type is returned as is. The value must
		// not be null, because GetType is called on it directly.
		if (p_oValeur.GetType() == typeof(string))
		{
			// Semicolons, carriage returns and line feeds each become one space, so "a;b\r\nc"
			// becomes "a b  c" and the text can no longer break a semicolon-separated line.
			result = ((string)p_oValeur).Replace(";", " ");
			result = ((string)result).Replace('\r', ' ');
			result = ((string)result).Replace('\n', ' ');
		}
		return result;
	}
}
