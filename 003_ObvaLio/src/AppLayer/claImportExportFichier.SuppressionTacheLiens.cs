using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Microsoft.VisualBasic;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>Regroupement de fonctions collectives ou chaînées pour les importations et exportations de Gantt</summary>
    public partial class claImportExportFichier : claAppRoot
    {
		#region Private

		/// <summary>Valider la suppression des tâches</summary>
		/// <param name="p_tache">liste de tâches à valider la suppression de chacune ( v1 et v2 )</param>
		/// <returns>
		///   <see cref="bool"/>
		/// </returns>
		/// <remarks>Si la recherche des tâches à supprimer retourne null</remarks>
		private bool f_validerSuppression_Tache(strListElementImport p_tache)
        {
	        claAppGestionTache oAppTache;
	        bool IsInternalIdErp = false;

			string strValue = "";
			bool IsListId = false;
            // Suffixes on the action code (e.g. "S-NOERROR") turn off error counting or warnings
            // for this line only. They are read before the ID field is rewritten.
            var IsNoError = p_tache.listObjets[2].ToString().EndsWith("-NOERROR");
            var IsNoWarning = p_tache.listObjets[2].ToString().EndsWith("-NOWARNING");

			// si liste d'ID internes, on vire les "#"
			// cela permet de se balader en liste à la fois d'ID internes et d'ID Erp dans un même fichier
			if (p_tache.listObjets[3].ToString().StartsWith("#"))
			{
				IsInternalIdErp = true;
				// The "#" prefix only marks the value as an internal ID. It is stripped from the
				// list entry itself, so later readers of listObjets[3] see the bare ID.
				p_tache.listObjets[3] = fm_Supprime_sharp(p_tache.listObjets[3].ToString());
			}

	        dsTache1.TACHERow[] v_rowsTachesToDelete = null;
	        string strIdTacheERP = string.Empty;

	        if (p_tache.listObjets[3].ToString().EndsWith("*"))
	        {
		        // Drops the trailing "*" used for list mode: "AB*" gives "AB", which is then
		        // matched with LIKE 'AB%'.
		        strValue      = p_tache.listObjets[3].ToString().Substring( 0, p_tache.listObjets[3].ToString().Length-1 );
		        IsListId = true;
	        }

			try
			{
				if (IsInternalIdErp)
				{
					// Recherche sur ID interne de Tâche 
					if (IsListId)
					{
						strIdTacheERP = strValue + "%" ;
						// Trailing "*" on the ID column means a prefix match: "#12*" becomes LIKE
						// '12%', so internal IDs 12, 120 and 1234 are all deleted by one line.
						// SqlTools.PrepareString quotes the pattern before it goes into the
						// DataTable filter.
						v_rowsTachesToDelete   = (dsTache1.TACHERow[]) _oPlanning.dsTache.TACHE.Select( "Convert(" + _oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName + ", 'System.String') LIKE " + SqlTools.PrepareString(strValue + "%", true), string.Empty, DataViewRowState.CurrentRows);
 					}
					else
					{
						strIdTacheERP = p_tache.listObjets[3].ToString();
						v_rowsTachesToDelete = (dsTache1.TACHERow[]) _oPlanning.dsTache.TACHE.Select( _oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName + " = " + SqlTools.PrepareString( p_tache.listObjets[3].ToString(), true), string.Empty, DataViewRowState.CurrentRows);
					}
				}
				else
				{
					// Recherche sur IdERP de Tâche
					if (IsListId)
					{
						strIdTacheERP = strValue + "%" ;
						v_rowsTachesToDelete = (dsTache1.TACHERow[]) _oPlanning.dsTache.TACHE.Select( _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " LIKE " +  SqlTools.PrepareString(strValue + "%", true), string.Empty, DataViewRowState.CurrentRows);
					}
					else
					{
						strIdTacheERP = p_tache.listObjets[3].ToString();
						v_rowsTachesToDelete = (dsTache1.TACHERow[]) _oPlanning.dsTache.TACHE.Select( _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_tache.listObjets[3].ToString(), true), string.Empty, DataViewRowState.CurrentRows);
						if(v_rowsTachesToDelete.Length == 0)
						{
							// On recherche si la tache avec l'id fourni + "#"
							// Dans le cas d'un split la tache peut avoir un id Erp identique à la tache split...
							strIdTacheERP = p_tache.listObjets[3].ToString() + "#" + "%";
							// Fallback only for a single external ID with no exact match: "A10"
							// then matches "A10#..." rows, so every piece sharing that external ID
							// is deleted. The "#" here is part of the external ID, not the
							// internal-ID marker.
							v_rowsTachesToDelete = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " LIKE " + SqlTools.PrepareString(p_tache.listObjets[3].ToString() + "#" + "%", true), string.Empty, DataViewRowState.CurrentRows);
						}
					}
				}
			}
			catch
			{
				// A malformed filter is logged but not counted here. The row array stays null, so
				// control drops into the not-found branch, which logs again and counts the error
				// unless the action ends in -NOERROR.
				fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1727", "Le format de recherche des tâches < %1 > n'est pas correct",strIdTacheERP), p_tache.numLigne, p_tache.NomFichier, IsNoError);
			}

			// Si on a trouvé une ou plusieurs tâches a effacer
			if (v_rowsTachesToDelete != null && v_rowsTachesToDelete.Length != 0)
			{
				foreach (dsTache1.TACHERow row in v_rowsTachesToDelete)
				{
					// This instance is replaced by the one Factory returns through the out
					// parameter. Messages are turned off only on this first instance.
					oAppTache = new claAppGestionTache(_oBag, _oPlanning);
                    oAppTache.Active_Evenement_Message = false;
					if (claAppGestionTache.Factory(_oPlanning, row.ID_TACHE, out oAppTache, true))
					{
						f_AddHandlers(oAppTache);
						// Delete, validate, log, then save, in that order. Handlers are attached
						// before Supprimer and removed last so events raised during saving are
						// still caught.
						oAppTache.Supprimer()  ;
						int pNbErreur = - 1;
						oAppTache.Valider(ref pNbErreur) ;
						var v_structGestFichier = new strGestFichier(p_tache.numLigne, p_tache.NomFichier, IsNoError, IsNoWarning, 0, row.ID_TACHE);
						fm_Ecrire_Info_Journal(3, 4, 0, string.Empty, _oLocal.GetText(Asy.Id_Res, "_#1164", "[%2] (n° %1) sur la ressource %3", row.ID_TACHE.ToString(), row.ID_TACHE_ERP, row.COD_RESSOURCE));
						f_enregistreTaches(v_structGestFichier, oAppTache);
						f_RemoveHandlers(oAppTache);
					}
					else
					{
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0162", "Erreur interne : tâche non trouvée : %1", row.ID_TACHE.ToString()), p_tache.numLigne, p_tache.NomFichier, IsNoError);
						// A row returned by Select but not loadable through Factory counts as one
						// delete error per row. The other rows in the list are still processed.
						if (!IsNoError) _NbTask.Delete.ErrorCounter++;
					}
				}
			} // Si aucune correspondance trouvée
			else
			{
				// No match counts one error for the whole line, even when a prefix list was
				// expected to hit several tasks.
				if(!IsNoError) _NbTask.Delete.ErrorCounter++;
				if (IsListId)
				{
					if (IsInternalIdErp)
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0592", "Les tâches à supprimer n'ont pas pu être trouvées ( Identifiant interne : #%1 )",p_tache.listObjets[3].ToString()), p_tache.numLigne, p_tache.NomFichier, IsNoError);
					else
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0163", "Les tâches à supprimer n'ont pas pu être trouvées ( Identifiant externe : %1 )", p_tache.listObjets[3].ToString()), p_tache.numLigne, p_tache.NomFichier, IsNoError);
				}
				else
				{
					if (IsInternalIdErp)
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0593", "La tâche à supprimer n'a pas pu être trouvée ( Identifiant interne : #%1 )", p_tache.listObjets[3].ToString()), p_tache.numLigne, p_tache.NomFichier, IsNoError);
					else
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0164", "La tâche à supprimer n'a pas pu être trouvée ( Identifiant externe : %1 )", p_tache.listObjets[3].ToString()), p_tache.numLigne, p_tache.NomFichier, IsNoError);
				}

				// Returns false only when nothing matched. Per-row Factory failures above still
				// return true.
				return false;
			}

			return true;
        }

        /// <summary>Recherche des taches dans les listes après import </summary>
        /// <param name="p_strIDERP">IDERP de la tâche à rechercher</param>
        /// <param name="p_blnSupprimer">Si = true et trouvé la tâche est supprimée des listes, si = false elle ne l'est pas</param>
        /// <returns>La valeur de p_blnSupprimer</returns>
        /// <remarks>Pour supprimer les autres fonctions de suppression (realisé, avt F13)</remarks>
        private bool f_Recherche_Tache_Dans_Listes(string p_strIDERP, bool p_blnSupprimer)
        {
	        var v_strIdErp = string.Empty;
	        bool IsListId = false;
	        if (p_strIDERP.EndsWith("*"))
	        {
		        v_strIdErp = p_strIDERP.Substring(0, p_strIDERP.Length - 1);
		        IsListId = true;
	        }

	        if (!IsListId)
	        {
		        // Delete lines ("S...") are skipped. Matching is an exact string compare on the
		        // external ID column.
		        foreach (KeyValuePair<strGestFichier, List<object>> v_element in _listTachesTypes.Where(v_element => !v_element.Value[2].ToString().StartsWith("S") && v_element.Value[3].ToString() == p_strIDERP)) // on ne teste pas pour les suppression
		        {
			        if (!p_blnSupprimer)
			        {
				        // With p_blnSupprimer false, the loop stops at the first match and changes
				        // nothing. The method then returns that same flag whether or not a match
				        // exists.
				        break;
			        }
			        // Marking the action code "XXX" neutralises the entry: it then matches no C,
			        // M, S or CM case in the switches.
			        v_element.Value[2] = "XXX";
		        }
	        }
	        else
	        {
		        // Prefix mode: "AB*" neutralises every non-delete entry whose external ID starts
		        // with "AB".
		        foreach (KeyValuePair<strGestFichier, List<object>> item in _listTachesTypes.Where(item => !item.Value[2].ToString().StartsWith("S") && item.Value[3].ToString().StartsWith(v_strIdErp)))						// on ne teste pas pour les suppression
		        {
			        if (!p_blnSupprimer)
			        {
				        break;
			        }
			        item.Value[2] = "XXX";
		        }
	        }

	        return p_blnSupprimer;
        }

        /// <summary>Validation des données des liens </summary>
        /// <returns>La valeur de la validation.  Vrai si succès et faux si échec.</returns>
        private bool f_validerLiens()
        {
	        var StrentryFileName = string.Empty;

			int i;
	        int nbElements = _listLiensTypes.Count;

	        _oBag.Progression.ModifierProgression2((short)0, _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ..."));

	        // Two passes over the same lines. Pass 1 applies only deletions and pass 2 only
	        // creations and modifications, so a link removed and re-added in one file is freed
	        // before it is re-created.
	        for (var v_nbPassage = 1; v_nbPassage <= 2; v_nbPassage++)
			{
                
                // Lecture des lignes de liens dans le fichier .csv avant de créer les liens
		        int v_count = _listLiensTypes.Count-1;
		        for ( i = 0; i <= v_count; i++)
				{
                    // Recuperation de la ligne de liens en lecture
					var v_linkLine = _listLiensTypes.ElementAt(i);
					
					// Progress is in percent of the line count. With 400 lines, line 100 shows 25.
					_oBag.Progression.ModifierProgression2((short) Math.Round(100.0 / nbElements * i), "");

					if (StrentryFileName != v_linkLine.Key.NomFichier)
					{
						StrentryFileName = v_linkLine.Key.NomFichier;
                    }

					// Pour les liens à supprimer en liste (*), seule la valeur de l'Id Erp Source est testée
                    if (v_linkLine.Value[2].ToString().StartsWith("S") && v_linkLine.Value[3].ToString().EndsWith("*")) 
					{
						if (v_linkLine.Value[3].ToString().Trim().Length == 0 || v_linkLine.Value[3].ToString() == "0" || v_linkLine.Value[3].ToString() == "#")
						{
							fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", v_linkLine.Value[3].ToString()), v_linkLine.Key.LigneFichier, v_linkLine.Key.NomFichier, v_linkLine.Key.NoError);
							continue;
						}
					}
					// sinon on teste la valeur de l'Id Erp Source
					else if (v_linkLine.Value[3].ToString().Trim().Length == 0 || v_linkLine.Value[3].ToString() == "0" || v_linkLine.Value[3].ToString() == "#")
					{
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", v_linkLine.Value[3].ToString()), v_linkLine.Key.LigneFichier, v_linkLine.Key.NomFichier, v_linkLine.Key.NoError);
						continue;
					}
						// On teste la valeur de l'Id Erp Destination
					else if (v_linkLine.Value[4].ToString().Trim().Length == 0 || v_linkLine.Value[4].ToString() == "0" || v_linkLine.Value[4].ToString() == "#")
					{
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0167", "Valeur d'ID Externe Destination incorrecte : %1", v_linkLine.Value[4].ToString()), v_linkLine.Key.LigneFichier, v_linkLine.Key.NomFichier, v_linkLine.Key.NoError);
						continue;
					}

					// A link from a task to itself is rejected. The ID strings are compared
					// literally, so "#5" and "5" are not treated as equal.
					if (v_linkLine.Value[3].ToString() == v_linkLine.Value[4].ToString())
					{
						fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0168", "L'ID Externe Source et l'ID Externe Destination doivent être différents"), v_linkLine.Key.LigneFichier, v_linkLine.Key.NomFichier, v_linkLine.Key.NoError);
						continue;
					}

					// These fields are shared state, set per line before dispatch, so the handlers
					// called below read the flags of the current line.
					_noError = v_linkLine.Value[2].ToString().EndsWith("-NOERROR");
					_noWarning = v_linkLine.Value[2].ToString().EndsWith("-NOWARNING");
					var blnTraite = false;

					// PREMIERE PASSE
					// PASSE 1 POUR LES LIENS A SUPPRIMER (le lien a supprimer doit être sur la même ligne que le lien à ajouter

					if (v_nbPassage == 1)
					{
						// The "as string" cast plus exact case labels means any other code,
						// including "XXX" or one with other suffixes, is silently ignored.
						switch (v_linkLine.Value[2] as string)
						{
							case "S":
							case "S-NOWARNING":
							case "S-NOERROR":
							{
								f_validerModificationLien(v_linkLine, true);
								blnTraite = true;
								break;
							}
						}
					}

					// DEUXIEME PASSE
					// PASSE 2 POUR CREATION ET MODIFICATION DES LIENS (dans la première passe les liens sont supprimés)
					if (v_nbPassage == 2)
					{
						switch (v_linkLine.Value[2] as string)
						{
							case "C":
							case "C-NOERROR":
							case "C-NOWARNING":
							{
								f_validerCreationLien(v_linkLine);
								blnTraite = true;
								break;
							}
							case "M":
							case "M-NOERROR":
							case "M-NOWARNING":
							{
								f_validerModificationLien(v_linkLine, false);
								blnTraite = true;
								break;
							}
							case "CM":
							case "CM-NOERROR":
							case "CM-NOWARNING":
							{
								// blnTraite is set by the callee: true when it chose creation,
								// false when it chose modification. So refresh below runs only for
								// created links.
								f_validerCreationModificationLien(v_linkLine, ref blnTraite);
								break;
							}
						}
					}

					// on recalcule la ligne critique résultante
					claAppGestionTache oTacheSrc = null;
					claAppGestionTache oTacheDst = null;
					if (blnTraite)
					{
						// Refresh uses external IDs only. "#" internal IDs or prefixes ending in
						// "*" will not be found here, so no refresh happens for them.
						if (claAppGestionTache.FactoryIDERP(_oPlanning, v_linkLine.Value[3].ToString(), out oTacheSrc))
						{
							f_AddHandlers(oTacheSrc);
							oTacheSrc.Actualise_LiensSortants();
                        }
						if (claAppGestionTache.FactoryIDERP(_oPlanning, v_linkLine.Value[4].ToString(), out oTacheDst))
						{
							f_AddHandlers(oTacheDst);
							oTacheDst.Actualise_LiensEntrants();
						}
					}

                    // on fait un GC toutes les 500 lignes
                    if (i % 500 == 0)
                        System.GC.Collect(2);

					// Runs on every line, including lines where no task was loaded and both
					// references are still null.
					f_RemoveHandlers(oTacheSrc);
					f_RemoveHandlers(oTacheDst);
				}
			}

			return true;
        }

        /// <summary>Validation des données d'une ligne de lien</summary>
        /// <param name="w_lien">ligne de lien à valider</param>
        /// <returns>Faux si les identifiants de la ligne sont incorrects, vrai sinon</returns>
        private bool f_valider1Liens(strListElementImport w_lien)
        {
	        // Single-line variant of the loop in f_validerLiens. It handles C, M, S and CM in one
	        // call, with no pass ordering between lines.
	        _noError = w_lien.listObjets[2].ToString().EndsWith("-NOERROR");
	        _noWarning = w_lien.listObjets[2].ToString().EndsWith("-NOWARNING");

	        // Pour les liens à supprimer en liste (*), seule la valeur de l'Id Erp Source est testée
	        if (w_lien.listObjets[2].ToString().StartsWith("S") && w_lien.listObjets[3].ToString().EndsWith("*"))
	        {
		        if (w_lien.listObjets[3].ToString().Trim().Length == 0 || w_lien.listObjets[3].ToString() == "0" || w_lien.listObjets[3].ToString() == "#")
		        {
			        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", w_lien.listObjets[3].ToString()), w_lien.numLigne, w_lien.NomFichier, _noError);
			        return false;
		        }
	        }
	        else
	        {
		        // On teste la valeur de l'Id Erp Source
		        if (w_lien.listObjets[3].ToString().Trim().Length == 0 || w_lien.listObjets[3].ToString() == "0" || w_lien.listObjets[3].ToString() == "#")
		        {
			        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0166", "Valeur d'ID Externe Source incorrecte : %1", w_lien.listObjets[3].ToString()), w_lien.numLigne, w_lien.NomFichier, _noError);
			        return false;
		        }
		        // On teste la valeur de l'Id Erp Destination
		        if (w_lien.listObjets[4].ToString().Trim().Length == 0 || w_lien.listObjets[4].ToString() == "0" || w_lien.listObjets[4].ToString() == "#")
		        {
			        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0167", "Valeur d'ID Externe Destination incorrecte : %1", w_lien.listObjets[4].ToString()), w_lien.numLigne, w_lien.NomFichier, _noError);
			        return false;
		        }
	        }

	        if (w_lien.listObjets[3].ToString() == w_lien.listObjets[4].ToString())
	        {
		        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0168", "L'ID Externe Source et l'ID Externe Destination doivent être différents"), w_lien.numLigne, w_lien.NomFichier, _noError);
		        return false;
	        }

	        var blnTraite = false;
	        switch (w_lien.listObjets[2] as string)
	        {
		        case "C":
		        case "C-NOERROR":
		        case "C-NOWARNING":
		        {
			        f_validerCreation1Lien(w_lien);
			        blnTraite = true;
			        break;
		        }
		        case "M":
		        case "M-NOERROR":
		        case "M-NOWARNING":
		        {
			        // Unlike the batch version, a modification does not set blnTraite, so the
			        // linked tasks are not refreshed after it.
			        f_validerModification1Lien(w_lien, false);
			        break;
		        }
		        case "S":
		        case "S-NOERROR":
		        case "S-NOWARNING":
		        {
			        f_validerModification1Lien(w_lien, true);
			        blnTraite = true;
			        break;
		        }
		        case "CM":
		        case "CM-NOERROR":
		        case "CM-NOWARNING":
		        {
			        f_validerCreationModification1Lien(w_lien, ref blnTraite);
			        break;
		        }
	        }

	        // on actualise les liens des tâches concernées
	        claAppGestionTache oTacheSrc = null;
	        claAppGestionTache oTacheDst = null;
	        if (blnTraite)
	        {
		        if (claAppGestionTache.FactoryIDERP(_oPlanning, w_lien.listObjets[3].ToString(), out oTacheSrc))
		        {
			        f_AddHandlers(oTacheSrc);
			        oTacheSrc.Actualise_LiensSortants();
		        }
		        if (claAppGestionTache.FactoryIDERP(_oPlanning, w_lien.listObjets[4].ToString(), out oTacheDst))
		        {
			        f_AddHandlers(oTacheDst);
			        oTacheDst.Actualise_LiensEntrants();
		        }
	        }

	        f_RemoveHandlers(oTacheSrc);
	        f_RemoveHandlers(oTacheDst);
	        return true;
        }

		private bool f_validerCreationModificationLien(KeyValuePair<strGestFichier, List<object>> p_lien, ref bool p_blnAjout)
		{
			var oAppLien = new claAppGestionLien(_oBag, _oPlanning) { Lecture_Seule = true };
			string sID_ERP_Src = p_lien.Value[3].ToString();
			string sID_ERP_Dst = p_lien.Value[4].ToString();

			bool blnSrcExiste = false;
			bool blnDstExiste = false;

			claAppGestionTache oTacheSrc = null;
			claAppGestionTache oTacheDst = null;


			List<claAppGestionTache> v_chaine;
			if (p_lien.Value[3].ToString().StartsWith("#"))
			{
				// A "#" source is looked up by internal ID. long.Parse throws if the rest is not
				// numeric, and nothing here catches that.
				blnSrcExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.Value[3].ToString())), out oTacheSrc, true);
				f_AddHandlers(oTacheSrc);
			}
			else
			{
				blnSrcExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.Value[3].ToString(), out oTacheSrc);
				f_AddHandlers(oTacheSrc);
				// For split tasks, the last piece of the chain is used as source even when the
				// exact external ID already matched a task.
				v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.Value[3].ToString());
				if (v_chaine.Count > 0)
				{
					blnSrcExiste = true;
					oTacheSrc = v_chaine[v_chaine.Count - 1];
				}
			}
			if (p_lien.Value[4].ToString().StartsWith("#"))
			{
				blnDstExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.Value[4].ToString())), out oTacheDst, true);
				f_AddHandlers(oTacheDst);
			}
			else
			{
				blnDstExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.Value[4].ToString(), out oTacheDst);
				f_AddHandlers(oTacheDst);
				v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.Value[4].ToString());
				if (v_chaine.Count > 0)
				{
					blnDstExiste = true;
					// The destination uses the first piece of the chain, while the source above
					// uses the last.
					oTacheDst = v_chaine[0];
				}
			}

			// si les deux tâches liées existent, on essaie de récupérer le lien dans la base
			var blnLienExiste = false;
			if (blnSrcExiste && blnDstExiste)
				if (claAppGestionLien.Factory(_oPlanning, oTacheSrc.Identifiant, oTacheDst.Identifiant, (short)eTypeLien.Direct, out oAppLien))
				{
					f_AddHandlers(oAppLien);
					blnLienExiste = true;
				}

			// Called whether or not Factory ran. If it did, this disposes the instance it
			// returned, not the one created above.
			oAppLien.Decharger();
			oAppLien.Dispose();
			oAppLien = null;
			f_RemoveHandlers(oTacheSrc);
			f_RemoveHandlers(oTacheDst);
			f_RemoveHandlers(oAppLien);

			if (blnLienExiste)
			{
				// The boolean tells Traitement_Arobase whether the line is handled as a creation
				// (true) or a modification (false). It runs before dispatch.
				Traitement_Arobase(p_lien, false, 2);
				p_blnAjout = false ;
				return f_validerModificationLien(p_lien, false);
			}

			// sinon c'est un lien à créer
			Traitement_Arobase(p_lien, true, 2);
			p_blnAjout = true;
			return f_validerCreationLien(p_lien);
        }

		private bool f_validerCreationModification1Lien(strListElementImport p_lien, ref bool p_blnAjout)
		{
			var oAppLien = new claAppGestionLien(_oBag, _oPlanning) { Lecture_Seule = true };
			string sID_ERP_Src = p_lien.listObjets[3].ToString();
			string sID_ERP_Dst = p_lien.listObjets[4].ToString();

			bool blnSrcExiste = false;
			bool blnDstExiste = false;

			claAppGestionTache oTacheSrc = null;
			claAppGestionTache oTacheDst = null;

			List<claAppGestionTache> v_chaine;
			if (p_lien.listObjets[3].ToString().StartsWith("#"))
			{
				blnSrcExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.listObjets[3].ToString())), out oTacheSrc, true);
				f_AddHandlers(oTacheSrc);
			}
			else
			{
				blnSrcExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.listObjets[3].ToString(), out oTacheSrc);
				f_AddHandlers(oTacheSrc);
				if (!blnSrcExiste)
				{
					v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.listObjets[3].ToString());
					if (v_chaine.Count > 0)
					{
						blnSrcExiste = true;
						// This single-line variant searches the chain only when the exact lookup
						// fails. It then takes the last piece as source and the first as
						// destination, as the batch variant does.
						oTacheSrc = v_chaine[v_chaine.Count - 1];
					}
				}
			}
			if (p_lien.listObjets[4].ToString().StartsWith("#"))
			{
				blnDstExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.listObjets[4].ToString())), out oTacheDst, true);
				f_AddHandlers(oTacheDst);
			}
			else
			{
				blnDstExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.listObjets[4].ToString(), out oTacheDst);
				f_AddHandlers(oTacheDst);
				if (!blnDstExiste)
				{
					v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.listObjets[4].ToString());
					if (v_chaine.Count > 0)
					{
						blnDstExiste = true;
						oTacheDst = v_chaine[0];
					}
				}
			}

			// si les deux tâches liées existent, on essaie de récupérer le lien dans la base
			var blnLienExiste = false;
			if (blnSrcExiste && blnDstExiste)
				if (claAppGestionLien.Factory(_oPlanning, oTacheSrc.Identifiant, oTacheDst.Identifiant, (short)eTypeLien.Direct, out oAppLien))
				{
					f_AddHandlers(oAppLien);
					blnLienExiste = true;
				}

			oAppLien.Decharger();
			oAppLien.Dispose();
			oAppLien = null;
			f_RemoveHandlers(oTacheSrc);
			f_RemoveHandlers(oTacheDst);
			f_RemoveHandlers(oAppLien);

			if (blnLienExiste)
			{
				Traitement_Arobase(p_lien, false, 2);
				p_blnAjout = false ;
				return f_validerModification1Lien(p_lien, false);
			}

			// sinon c'est un lien à créer
			Traitement_Arobase(p_lien, true, 2);
			p_blnAjout = true;
			return f_validerCreation1Lien(p_lien);
		}

        // Description : Validation des données du lien de création
        //     
        // Le message est mis en corps dans le Log
        //
        private bool f_validerCreation1Lien(strListElementImport p_lien)
        {

            claAppGestionLien oAppLien;
            claAppGestionTache oTacheSrc = null;
            claAppGestionTache oTacheDst = null;
            long lSrcExiste = 0;
            long lDstExiste = 0;
            string message;
			bool IsNoLogError = p_lien.listObjets[2].ToString().EndsWith("-NOERROR");
			var v_strLogHeadPattern = string.Empty;

            // Prefix added to every error message for this line, so each log entry names both IDs
            // as given in the file.
            v_strLogHeadPattern = _oLocal.GetText(Asy.Id_Res, "_#1728", "Tentative de création de lien entre tâches [ID : %1] vers [ID: %2] : ", p_lien.listObjets[3].ToString(),p_lien.listObjets[4].ToString());

			oAppLien = new claAppGestionLien(_oBag, _oPlanning) {Active_Evenement_Message = false};
			f_AddHandlers(oAppLien);

			bool blnSrcExiste = false;
			bool blnDstExiste = false;

			List<claAppGestionTache> v_chaine;
			if (p_lien.listObjets[3].ToString().StartsWith("#"))
			{
				blnSrcExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.listObjets[3].ToString())), out oTacheSrc, true);
				f_AddHandlers(oTacheSrc);
			}
			else
			{
				blnSrcExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.listObjets[3].ToString(), out oTacheSrc);
				f_AddHandlers(oTacheSrc);
			}
			if (blnSrcExiste)
			{
				lSrcExiste = oTacheSrc.Identifiant;
			}
			else
			{
				// The chain result is not used. A source not found by its exact ID always fails,
				// even when split pieces exist.
				v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.listObjets[3].ToString());
				// La tache source doit avoir un ID ERP unique sur le projet
				if (!blnSrcExiste)
				{
					message = v_strLogHeadPattern  + _oLocal.GetText(Asy.Id_Res, "_#0169", "Tâche source [ID: %1] introuvable.",p_lien.listObjets[3].ToString());
					fm_Ecrire_Error_Journal(message, p_lien.numLigne, p_lien.NomFichier, IsNoLogError);
					if (!IsNoLogError) _NbLink.Create.ErrorCounter++;
					f_RemoveHandlers(oTacheSrc);
					return false;
				}
			}

			blnDstExiste = false;
			if (p_lien.listObjets[4].ToString().StartsWith("#"))
			{
				blnDstExiste = claAppGestionTache.Factory(_oPlanning, long.Parse(fm_Supprime_sharp(p_lien.listObjets[4].ToString())), out oTacheDst, true);
				f_AddHandlers(oTacheDst);
			}
			else
			{
				blnDstExiste = claAppGestionTache.FactoryIDERP(_oPlanning, p_lien.listObjets[4].ToString(), out oTacheDst);
				f_AddHandlers(oTacheDst);
			}
			if (blnDstExiste)
			{
				lDstExiste = oTacheDst.Identifiant;
			}
			else
			{
				v_chaine = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_lien.listObjets[4].ToString());
				// La tache destination doit avoir un ID ERP unique sur le projet
				if (!blnDstExiste)
				{
					message = v_strLogHeadPattern  + _oLocal.GetText(Asy.Id_Res, "_#0170", "Tâche destination [ID: %1] introuvable.",p_lien.listObjets[4].ToString());
					fm_Ecrire_Error_Journal(message, p_lien.numLigne, p_lien.NomFichier, IsNoLogError);
					if (!IsNoLogError) _NbLink.Create.ErrorCounter++;
					f_RemoveHandlers(oTacheDst);
					return false;
				}
			}
            
            // si problème 
            if (oAppLien.Ajouter(lSrcExiste, lDstExiste, (short)eTypeLien.Direct) == false)
			{
				message = v_strLogHeadPattern  + oAppLien.Dernier_Message;
				fm_Ecrire_Error_Journal(message, p_lien.numLigne, p_lien.NomFichier, IsNoLogError);
				if (!IsNoLogError) _NbLink.Create.ErrorCounter++;
				f_RemoveHandlers(oAppLien);
				return false;
			}

            if (!string.IsNullOrEmpty(p_lien.listObjets[5].ToString()))
            {
	            // A non-empty duration field is cast directly to int. This throws if the object is
	            // a boxed string or another type.
	            oAppLien.Enregistrement.DUREE_LIEN = (int)p_lien.listObjets[5];
            }

            int pNbErreur = - 1;
			if (oAppLien.Valider(ref pNbErreur))
			{
				message = _oLocal.GetText(Asy.Id_Res, "_#0171", "Création  lien : entre tâches [%1] vers [%2] (n° %3 vers n° %4)", p_lien.listObjets[3].ToString(), p_lien.listObjets[4].ToString(), oAppLien.Enregistrement.ID_TACHE_SOURCE.ToString(),oAppLien.Enregistrement.ID_TACHE_DESTINATION.ToString());
				fm_Ecrire_Info_Journal((short)claAppJournal.TypeInfoJournal.Modification, (short)claAppJournal.TypeObjetJournal.Lien, -1, string.Empty, message);
				
				// Ecriture des données dans la base 
				f_enregistre1Liens(p_lien, oAppLien);
				// Incoming and outgoing links and routing are refreshed on both tasks after
				// saving, before constraints are propagated.
				oTacheSrc.Actualise_LiensSortants();
				oTacheSrc.Actualise_Gamme(new List<long>());

				oTacheDst.Actualise_LiensEntrants();
				oTacheDst.Actualise_Gamme(new List<long>());

				if(oTacheSrc != null)
					if (oTacheSrc.Date_Fin_Plus_Tard_Saisie != claGlobalInfo.XGANTT_DATE_NULLE ||
						 oTacheSrc.Date_Debut_Plus_Tot_Saisie != claGlobalInfo.XGANTT_DATE_NULLE)
						 oTacheSrc.PropagerContraintes();
				if (oTacheDst != null)
					if (oTacheDst.Date_Fin_Plus_Tard_Saisie != claGlobalInfo.XGANTT_DATE_NULLE ||
						 oTacheDst.Date_Debut_Plus_Tot_Saisie != claGlobalInfo.XGANTT_DATE_NULLE)
						 oTacheDst.PropagerContraintes();

				if (oTacheSrc != null)
					oTacheSrc.Reporter_Enfants(false, null, 2);
				f_RemoveHandlers(oAppLien);
				return true;
			}
			else
			{
				message = v_strLogHeadPattern  + oAppLien.Dernier_Message;
				fm_Ecrire_Error_Journal(message, p_lien.numLigne, p_lien.NomFichier, IsNoLogError);
				if (!IsNoLogError) _NbLink.Create.ErrorCounter++;
				f_RemoveHandlers(oAppLien);
				oAppLien.Decharger();
				return false;
			}
		}
		#endregion
	}
}
