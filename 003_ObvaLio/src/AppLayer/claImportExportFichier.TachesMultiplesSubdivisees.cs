/*
 * Applies import-file lines to tasks in the planning when a line matches several tasks (subdivided
 * tasks), and deletes the tasks that a deletion line designates. Both overloads of
 * f_validerModificationTachesMultiple share the _gestionTacheModif field. With one matching id
 * they load that task into the field and hand it to f_validerModificationTacheUnique. With several
 * ids they load each task in turn, attach handlers, run f_validerTachesSubdivisees and detach the
 * handlers before the next task. f_validerSuppression_Tache turns the line's identifier into a row
 * filter, then deletes, validates and journals each matching task.
 */
using System;
using System.Collections.Generic;
using System.Linq;



using ObvaLio.AppLayer;
using CalreVo.Controls;


using System.Runtime.InteropServices;
using System.Data;

using CalreVo.Kernel;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using System.Security.Cryptography;
using Microsoft.VisualBasic.FileIO;
using Ionic.Zlib;




namespace ObvaLio.AppLayer
{
	public partial class claImportExportFichier : claAppRoot
	{
		private bool f_validerModificationTachesMultiple(List<int> listTaches, bool p_deplacer_en_a_planifier, string p_Nouvel_IDERP, KeyValuePair<strGestFichier,List<object>> p_tache, bool p_blnActionCM)
		{
			// With exactly one id, Factory fills the shared _gestionTacheModif through its out
			// parameter, and the call below uses it; the second argument is false here, whereas
			// the subdivided path passes true.
			if (listTaches.Count == 1) {
				if (claAppGestionTache.Factory(_oPlanning, listTaches[0], out _gestionTacheModif, true)) {
					return f_validerModificationTacheUnique(p_deplacer_en_a_planifier, false, p_Nouvel_IDERP, p_tache, p_blnActionCM, true);
				}
			} else {
				// An empty list skips this loop and the method returns true.
				foreach (var id_tache in listTaches) {
					
					//' on supprime les événements dans le gestionnaire de tâche
					if (_gestionTacheModif.EstCharger) {
						f_RemoveHandlers(_gestionTacheModif);
						_gestionTacheModif = null;
						_gestionTacheModif = new claAppGestionTache(_oBag, _oPlanning);
					}
					// An id that Factory cannot load is skipped without counting an error, and the
					// loop goes on with the next id.
					if (claAppGestionTache.Factory(_oPlanning, id_tache, out _gestionTacheModif, true)) {
						f_AddHandlers(_gestionTacheModif);
						
						// The first refused task stops the loop and counts one modification error;
						// tasks handled in earlier iterations are not rolled back here.
						if (!(f_validerTachesSubdivisees(p_deplacer_en_a_planifier, p_Nouvel_IDERP, p_tache))) {
							_NbTask.Modify.ErrorCounter += 1;
							f_RemoveHandlers(_gestionTacheModif);
							return false;
						}
					}
					// Runs on every iteration, including when Factory failed, so the field never
					// keeps handlers into the next iteration.
					f_RemoveHandlers(_gestionTacheModif);
				}
				f_RemoveHandlers(_gestionTacheModif);
				return true;
			}
			// Reached only when the single id could not be loaded by Factory.
			f_RemoveHandlers(_gestionTacheModif);
			return false;
		}
		/// <summary>
		/// On peut modifier une tâche mais seulement certaines propriétés si la tâche a été subdivisée
		/// </summary>
		/// <param name="p_Deplacer_en_a_planifier"></param>
		/// <param name="p_Nouvel_IDERP"></param>
		/// <param name="p_Tache"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_validerTachesSubdivisees(bool p_Deplacer_en_a_planifier, string p_Nouvel_IDERP, KeyValuePair<strGestFichier, List<object>> p_Tache)
		{
			//IDERP
			if (p_Nouvel_IDERP.Length > 0)
			{
				// p_Nouvel_IDERP must not be null, since its Length is read; any non-empty new ERP
				// id refuses the whole line with an error.
				string strLigneErreur = _oLocal.GetText(Asy.Id_Res, "_#1045", "Vous tentez de modifier l'ID ERP d'une tâche qui a été subdivisée ( Identifiant : %1 )", new string[] { p_Nouvel_IDERP });
				fm_Ecrire_Error_Journal(strLigneErreur, p_Tache.Key.LigneFichier, p_Tache.Key.NomFichier, p_Tache.Key.NoError);
				return false;
			}

			//DUREEARRET_REEL
			if (!(p_Tache.Value[23].ToString().StartsWith("@")))
			{
				// Each column below follows the same rule: a value not starting with "@" counts as
				// a requested change, which is dropped for a subdivided task. A warning is written
				// only when neither NoError nor NoWarning is set, and index 3 supplies the
				// identifier shown in the message.
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1046", "La modification de durée des arrêts réalisés de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
				}
			}

			//DTRANS
			if (!(p_Tache.Value[16].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1047", "La modification de la durée de transition imposée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
				}
			}

			//QTEP
			if (!(p_Tache.Value[9].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1048", "La modification de la quantité prévue de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
				}
			}

			//QTER
			if (!(p_Tache.Value[13].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1049", "La modification de la quantité réalisée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
				}
			}

            //DTREG
            if (!(p_Tache.Value[17].ToString().StartsWith("@")))
            {
               if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
                {
                   fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1050", "La modification de la durée de réglage imposée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
               }
            }

            //DRTREG
            if (!(p_Tache.Value[18].ToString().StartsWith("@")))
            {
                if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
                {
                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1051", "La modification de la durée de réglage réalisée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
                }
            }

            //DURREGT
            if (!(p_Tache.Value[20].ToString().StartsWith("@")))
            {
                 if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
                 {
                     fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1052", "La modification du réglage terminé de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
                 }
            }

            //DTPREVUE
            if (!(p_Tache.Value[21].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					// The wording of the warning depends on the planning type, with a generic text
					// for any other type.
					if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
					{
						fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1053", "La modification de la durée de passage prévue imposée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
					}
					else if (_oPlanning.Type_Planning == eTypePlanning.Service_Projet)
					{
						fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1054", "La modification de la durée prévue de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
					}
					else
					{
						fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1055", "La modification de la durée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
					}
				}
			}

			//DTRTRANS
			if (!(p_Tache.Value[22].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					// Unlike the column above, there is no else branch, so planning types other
					// than these two get no warning for this column.
					if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
					{
						fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1056", "La modification de la durée de passage réalisée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
					}
					else if (_oPlanning.Type_Planning == eTypePlanning.Service_Projet)
					{
						fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1057", "La modification de la durée réalisée de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
					}
				}
			}

			//PERC_AVAN
			if (!(p_Tache.Value[15].ToString().StartsWith("@")))
			{
				if (!p_Tache.Key.NoError & !p_Tache.Key.NoWarning)
				{
					fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1058", "La modification du pourcentage d'avancement de la tâche a été ignorée parce qu'elle a été subdivisée ( Identifiant : %1 )", new string[] { p_Tache.Value[3].ToString() }), p_Tache.Key.LigneFichier, "");
				}
			}

			// The remaining columns go through the common path with the second argument true and
			// an empty ERP id, so the ERP id is never changed from here.
			if (!(f_validerModificationTacheUnique(p_Deplacer_en_a_planifier, true, "", p_Tache, false, true)))
			{
				return false;
			}

			return true;
		}
		/// <summary>
		/// Strips the leading character of an identifier known to start with "#": "#125" gives
		/// "125", and "#" alone gives an empty string.
		/// </summary>
		private static string fm_Supprime_sharp(string p_id)
		{
			if ((p_id == "#"))
			{
				return "";
			}
			return p_id.Substring(1);
		}

		private bool f_validerSuppression_Tache(KeyValuePair<strGestFichier, List<object>> p_tache)
		{
			claAppGestionTache oTache;
			bool EstInterne = false;
			string strEndFilterId = "";
			bool filterById = false;

			// A leading "#" marks an internal task number; the stripped value is written back into
			// the shared value list, so callers see it without the "#".
			if (p_tache.Value[3].ToString().StartsWith("#"))
			{
				EstInterne = true;
				p_tache.Value[3] = fm_Supprime_sharp(p_tache.Value[3].ToString());
			}
			// A trailing "*" switches to prefix matching: "#12*" becomes "12*" above, then
			// strEndFilterId "12", which matches ids 12, 120, 1234 and so on.
			if(p_tache.Value[3].ToString().EndsWith("*"))
			{
				strEndFilterId = p_tache.Value[3].ToString().Substring(0,p_tache.Value[3].ToString().Length-1); // the id wihtout the '*' at the end
				filterById = true;
			}

			dsTache1.TACHERow[] aTaches;
			if (EstInterne) {
				if (filterById) {
					// The numeric ID_TACHE is converted to a string so that LIKE can do a prefix
					// match on it; CurrentRows leaves out rows already deleted in the data set.
					aTaches = (dsTache1.TACHERow[])(_oPlanning.dsTache.TACHE.Select("Convert(" + _oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName + ", 'System.String') LIKE " + SqlTools.PrepareString(strEndFilterId + "%", true), "", DataViewRowState.CurrentRows));
					
				} else {
					aTaches = (dsTache1.TACHERow[])(_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName + " = " + SqlTools.PrepareString(p_tache.Value[3].ToString(), true), "", DataViewRowState.CurrentRows));
				}
			} else {
				if (filterById) {
					// External identifiers are matched on ID_TACHE_ERP, by prefix or by equality.
					aTaches = (dsTache1.TACHERow[])(_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " LIKE " + SqlTools.PrepareString(strEndFilterId + "%", true), "", DataViewRowState.CurrentRows));
				} else {
					aTaches = (dsTache1.TACHERow[])(_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_tache.Value[3].ToString(), true), "", DataViewRowState.CurrentRows));
				}
			}
			if (aTaches.Length != 0) {
				foreach (var r in aTaches) {
					oTache = new claAppGestionTache(_oBag, _oPlanning);
					oTache.Active_Evenement_Message = false;
					if (claAppGestionTache.Factory(_oPlanning, r.ID_TACHE, out oTache, true)) {
						f_AddHandlers(oTache);
						// Deletion is marked first, then Valider commits it; iErreurPublication
						// starts at -1 and is passed by reference.
						oTache.Supprimer();

						int iErreurPublication = -1;
						oTache.Valider(ref iErreurPublication);

						// The journal record carries the matched row's ID_TACHE rather than the
						// file identifier, so a wildcard line gives one entry per deleted task.
						var Enreg = new strGestFichier(p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError, p_tache.Key.NoWarning, 0, r.ID_TACHE);
						fm_Ecrire_Info_Journal((short)claAppJournal.TypeInfoJournal.Suppression, 4, 0, "", _oLocal.GetText(Asy.Id_Res, "_#1164", "[%2] (n° %1) sur la ressource %3", new string[] { r.ID_TACHE.ToString(), r.ID_TACHE_ERP, r.COD_RESSOURCE }));
						f_enregistreTaches(Enreg, oTache, false, default(DateTime), default(DateTime));
						f_RemoveHandlers(oTache);
					} else {
						// A row that Factory cannot load is journaled as an internal error and
						// counted only when NoError is false; the remaining rows are still
						// processed.
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0162", "Erreur interne : tâche non trouvée : %1", new string[] { r.ID_TACHE.ToString() }), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
						if (!p_tache.Key.NoError) { _NbTask.Delete.ErrorCounter += 1; }
					}
				}
			} else {
				// No match at all counts a single deletion error, unless NoError is set.
				if (!p_tache.Key.NoError) { _NbTask.Delete.ErrorCounter += 1; }

				if (filterById) {
					if (EstInterne) {
						// Internal-id messages put the "#" back in front, since it was stripped
						// from the stored value.
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0592", "Les tâches à supprimer n'ont pas pu être trouvées ( Identifiant interne : #%1 )", new string[] { p_tache.Value[3].ToString() }), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
					} else {
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0163", "Les tâches à supprimer n'ont pas pu être trouvées ( Identifiant externe : %1 )", new string[] { p_tache.Value[3].ToString() }), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
					}
				} else if (EstInterne) {
					fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0593", "La tâche à supprimer n'a pas pu être trouvée ( Identifiant interne : #%1 )", new string[] { p_tache.Value[3].ToString() }), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
				} else {
					fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0164", "La tâche à supprimer n'a pas pu être trouvée ( Identifiant externe : %1 )", new string[] { p_tache.Value[3].ToString() }), p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
				}
				// False only when nothing matched; once rows were found the method returns true
				// even if some of them failed to load.
				return false;
			}
			return true;
		}

		/// <summary>
		/// Same flow as the overload above, for an strListElementImport line; at the single-id step
		/// handlers are removed both before and after Factory, and the common path is given two
		/// extra -1 arguments.
		/// </summary>
		private bool f_validerModificationTachesMultiple(List<int> listTaches, bool p_deplacer_en_a_planifier, string p_Nouvel_IDERP, strListElementImport p_tache, bool p_blnActionCM)
		{
			if (listTaches.Count == 1) {
				f_RemoveHandlers(_gestionTacheModif);
				if (claAppGestionTache.Factory(_oPlanning, listTaches[0], out _gestionTacheModif, true)) {
					f_RemoveHandlers(_gestionTacheModif);
					return f_validerModificationTacheUnique(p_deplacer_en_a_planifier, false, p_Nouvel_IDERP, p_tache, p_blnActionCM, true, -1, -1);
				}
			} else {
				foreach (var id_tache in listTaches) {
					//' on supprime les événements dans le gestionnaire de tâche
					if (_gestionTacheModif.EstCharger) {
						// Unlike the other overload, the previous task's handlers are not detached
						// at this point; they were removed at the end of the prior iteration.
						_gestionTacheModif = null;
						_gestionTacheModif = new claAppGestionTache(_oBag, _oPlanning);
					}
					if (claAppGestionTache.Factory(_oPlanning, id_tache, out _gestionTacheModif, true)) {
						f_AddHandlers(_gestionTacheModif);
						
						if (!(f_validerTachesSubdivisees(p_deplacer_en_a_planifier, p_Nouvel_IDERP, p_tache))) {
							_NbTask.Modify.ErrorCounter += 1;
							f_RemoveHandlers(_gestionTacheModif);
							return false;
						}
					}
					f_RemoveHandlers(_gestionTacheModif);
				}
				f_RemoveHandlers(_gestionTacheModif);
				return true;
			}
			f_RemoveHandlers(_gestionTacheModif);
			return false;
		}
		/// <summary>
		/// On peut modifier une tâche mais seulement certaines propriétés si la tâche a été subdivisée
		/// </summary>
		/// <param name="p_Deplacer_en_a_planifier"></param>
		/// <param name="p_Tache"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		private bool f_validerTachesSubdivisees(bool p_Deplacer_en_a_planifier, string p_Nouvel_IDERP, strListElementImport p_tache)
		{
			// This overload performs no per-column checks and delegates directly, with the second
			// argument true and an empty ERP id.
			if (!(f_validerModificationTacheUnique(p_Deplacer_en_a_planifier, true, "", p_tache, false, true, -1, -1)))
			{
				return false;
			}
			return true;
		}

	}
}
