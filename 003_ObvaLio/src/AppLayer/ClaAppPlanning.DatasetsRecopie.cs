/*
 * Loads the planning datasets from the planning database, derives display fields and rebuilt
 * tables from them, and writes pending changes back. f_Datasets_Charger_Std fills every dataset
 * through data-access objects built on _oDataBasePlanning and stops at the first failing fill.
 * Recopie_Datasets and f_Datasets_Completer_Taches rebuild the combined resource/activity tables
 * from their split datasets, copy task markers and needs, and set the SUP_ fields. They commit
 * several of these edits with AcceptChanges so they no longer count as pending changes.
 * f_Datasets_Sauver sends pending rows through f_Datasets_Update with SQL Server constraints
 * disabled, deletions first and then inserts and updates, and re-enables the constraints
 * afterwards.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Data;

using CalreVo.Kernel;
using CalreVo.Data;
using System.Linq;

using ObvaLio.DataLayer;

namespace ObvaLio.AppLayer
{
    // NOTE: dsRessource/dsActivite : Les datasets ont été dépecés :
    // dsGroupeRessource, dsUniteOeuvre, dsActiviteFamilleRessource, dsActiviteRessource, dsActiviteRessourceReglage, dsActiviteRessourceCadence
    // D'où provenaient les tables GROUPE_RESSOURCE, UNITE_OEUVRE, ACTIVITE, ACTIVITE_RESSOURCE utilisées dans le moteur ?
    // Pour éviter de tout modifier, recopie_Dataset reconstruit dsRessource & dsActivité à partir des composants aprés l'Ordo.


    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>
        /// Replaces the GROUPE_RESSOURCE, UNITE_OEUVRE, ACTIVITE and ACTIVITE_RESSOURCE tables
        /// inside dsRessource and dsActivite with the rows of the split datasets. It then resolves
        /// linked-entity labels, copies task markers and needs when dsTache has none, and fills
        /// display labels for users and parametrable lists. Errors in the middle block are reported
        /// and swallowed, and the entity commit and the list pass still run afterwards.
        /// </summary>
        public void Recopie_Datasets()
        {
            // Each target table is cleared before its merge, so its rows are replaced rather than
            // combined; nothing is copied unless all four checked datasets exist.
            if (dsRessource != null && dsActivite != null && dsActiviteRessource != null && dsUniteOeuvre != null)
            {
                dsRessource.GROUPE_RESSOURCE.Clear();
                dsRessource.GROUPE_RESSOURCE.Merge(dsGroupeRessource.GROUPE_RESSOURCE);
                dsActivite.UNITE_OEUVRE.Clear();
                dsActivite.UNITE_OEUVRE.Merge(dsUniteOeuvre.UNITE_OEUVRE.Copy());
                dsRessource.UNITE_OEUVRE.Clear();
                dsRessource.UNITE_OEUVRE.Merge(dsUniteOeuvre.UNITE_OEUVRE.Copy());
                dsRessource.ACTIVITE.Clear();
                dsRessource.ACTIVITE.Merge(dsActivite.ACTIVITE.Copy());
                dsActivite.ACTIVITE_RESSOURCE.Clear();
                dsActivite.ACTIVITE_RESSOURCE.Merge(dsActiviteRessource.ACTIVITE_RESSOURCE.Copy());
            }

            // provisoire
            try
            {
                short intCptRecopie;
                short intCptEntite;
                string vntSupLibEntite;

                // Boucle de remplissage des champs lies
                bool[] blnEntiteUtilisee = new bool[11];
                // All three arrays have 11 slots indexed directly by entity number 0 to 10; a
                // NUM_ENTITE above 10 makes an index access throw, which ends in the catch below.
                List<short>[] intEntiteLiee = new List<short>[11];
                Dictionary<string, string>[] dicCalculBoucleNum = new Dictionary<string, string>[11];

                for (intCptEntite = 0; intCptEntite <= 10; intCptEntite++)
                {
                    blnEntiteUtilisee[intCptEntite] = false;
                    dicCalculBoucleNum[intCptEntite] = new Dictionary<string, string>();
                    intEntiteLiee[intCptEntite] = new List<short>();
                }

                // For each configured entity, records which entity numbers 1 to 9 it links to and
                // marks each target as used, so only targets get a code-to-label dictionary.
                // Example: if the row for entity 2 has LIAISON_ENTITE(5) true, intEntiteLiee[2]
                // gets 5 and blnEntiteUtilisee[5] becomes true.
                foreach (dsConfigEntite0.CONFIG_ENTITERow rowConfigEntite in _dsConfigEntite.CONFIG_ENTITE)
                {
                    for (intCptEntite = 1; intCptEntite <= 9; intCptEntite++)
                    {
                        if (rowConfigEntite.get_LIAISON_ENTITE(intCptEntite))
                        {
                            intEntiteLiee[rowConfigEntite.NUM_ENTITE].Add(intCptEntite);
                            blnEntiteUtilisee[intCptEntite] = true;
                        }
                    }
                }

                // Trie de lecture du données
                DataView dviEntite = new DataView(_dsEntite.ENTITE);
                // Entities are read by ascending NUM_ENTITE. Every dictionary is filled in a first
                // pass and the links are resolved in a second one, so a link finds its dictionary
                // complete whatever the entity numbers.
                dviEntite.Sort = _dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName;
                foreach (DataRowView drwEntite in dviEntite)
                {
                    dsEntite0.ENTITERow rowEntite = (dsEntite0.ENTITERow)drwEntite.Row;

                    // Only entities that are some link's target are indexed; Add throws on a
                    // repeated COD_ENTITE within one entity number, which aborts the rest of the
                    // try block.
                    if (blnEntiteUtilisee[rowEntite.NUM_ENTITE])
                    {
                        dicCalculBoucleNum[rowEntite.NUM_ENTITE].Add(rowEntite.COD_ENTITE, rowEntite.LIB_ENTITE);
                    }
                }

                foreach (DataRowView drwEntite in dviEntite)
                {
                    dsEntite0.ENTITERow rowEntite = (dsEntite0.ENTITERow)drwEntite.Row;

                    // Refreshes SUP_LIB_ENTITE_n for each entity number n this row links to, using
                    // the label of the linked code COD_ENTITE_LIEE(n). Example: a row of entity 2
                    // linked to 5 with COD_ENTITE_LIEE(5) equal to "A" gets the LIB_ENTITE of
                    // entity 5's row whose code is "A".
                    foreach (short intEntiteASuivre in intEntiteLiee[rowEntite.NUM_ENTITE])
                    {
                        intCptRecopie = intEntiteASuivre;
                        // Only fields that already hold a value are refreshed; DBNull fields stay
                        // DBNull.
                        if (!(rowEntite["SUP_LIB_ENTITE_" + intCptRecopie.ToString()] is DBNull))
                        {
                            vntSupLibEntite = (string)rowEntite["SUP_LIB_ENTITE_" + intCptRecopie.ToString()];
                            // TryGetValue overwrites the variable in every case: with the label
                            // when the code is found, otherwise with null. That value is what gets
                            // written back.
                            dicCalculBoucleNum[intCptRecopie].TryGetValue(rowEntite.get_COD_ENTITE_LIEE(intCptRecopie), out vntSupLibEntite);
                            rowEntite["SUP_LIB_ENTITE_" + intCptRecopie.ToString()] = vntSupLibEntite;
                        }
                    }
                }

                // Markers come from dsTacheMarqueur only while dsTache has none, so repeated calls
                // don't duplicate them. AcceptChanges marks the merged rows Unchanged so they no
                // longer show as pending inserts.
                if (dsTache.TACHE_MARQUEUR.Rows.Count == 0 && dsTacheMarqueur.TACHE_MARQUEUR.Rows.Count > 0)
                {
                    dsTache.TACHE_MARQUEUR.Merge(dsTacheMarqueur.TACHE_MARQUEUR.Copy());
                    dsTache.TACHE_MARQUEUR.AcceptChanges();
                }

                // Same rule for task needs, taken from dsRessourceSecondaire.
                if (dsTache.TACHE_BESOIN.Rows.Count == 0 && dsRessourceSecondaire.TACHE_BESOIN.Rows.Count > 0)
                {
                    dsTache.TACHE_BESOIN.Merge(dsRessourceSecondaire.TACHE_BESOIN.Copy());
                    dsTache.TACHE_BESOIN.AcceptChanges();
                }

                // Remplir les champs supplémentaire de sys_user
                foreach (dsSysUser.SYS_USERRow rowSysUser in _dsSysUser.SYS_USER)
                {
                    // Maps planning access levels 1 to 4 to localized labels. GetText takes a
                    // resource key plus a fallback text, and any other level, including 0, gets
                    // the unknown label.
                    switch (rowSysUser.NIVEAU_ACCES_PLANNING)
                    {
                        case 1:
                            rowSysUser.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#0012", "Consultation");
                            break;
                        case 2:
                            rowSysUser.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1644", "Modification restreinte");
                            break;

                        case 3:
                            rowSysUser.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#0010", "Modification");
                            break;

                        case 4:
                            rowSysUser.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1645", "Super utilisateur");
                            break;

                        default:
                            rowSysUser.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1646", "<Inconnue>");
                            break;
                    }

                    dsModeAffichage0.MODE_AFFICHAGERow[] rowModeAffichage;
                    // Looks up the user's default display mode by ID. The label is set only on
                    // exactly one match, so a missing mode leaves SUP_LIB_MOD_AFFICHAGE_DEFAUT
                    // unchanged.
                    rowModeAffichage = (dsModeAffichage0.MODE_AFFICHAGERow[])dsModeAffichage.MODE_AFFICHAGE.Select(dsModeAffichage.MODE_AFFICHAGE.ID_MODE_AFFICHAGEColumn.ColumnName + " = " + rowSysUser.ID_MODE_AFFICHAGE_DEFAUT);
                    if (rowModeAffichage.Length == 1)
                    {
                        rowSysUser.SUP_LIB_MOD_AFFICHAGE_DEFAUT = rowModeAffichage[0].LIB_MODE_AFFICHAGE;
                    }
                }
            }
            catch (Exception e)
            {
                // Any exception above is shown and not rethrown. Work already done stays, and the
                // remaining steps of the block are skipped.
                f_Afficher_Message_Erreur("Internal Error - ClaAppPlanning.Recopie_Datasets : " + e.Message);
            }
            // Runs even after an error, committing the refreshed SUP_LIB_ENTITE_ values so they
            // are not seen as pending changes.
            _dsEntite.AcceptChanges();

            // Same computation as f_Completer_ListeParametrables except for the resource keys of
            // the Automatique and Manuel labels; here the results are committed at the end. This
            // loop is outside the try, so its exceptions reach the caller.
            foreach (dsListeParametrable0.LISTE_PARAMETRABLERow rowListeParamerables in _dsListeParametrable.LISTE_PARAMETRABLE.Rows)
            {
                if (rowListeParamerables.GROUPE_LISTE_PARAMETRABLERow != null)
                {
                    rowListeParamerables.SUP_LIBELLE_GROUPE = rowListeParamerables.GROUPE_LISTE_PARAMETRABLERow.LIB_GROUPE;
                }

                claXmlStream objXmlSerializer = new claXmlStream();
                CalreVo.Kernel.claXMLListeParamTache objOption = new CalreVo.Kernel.claXMLListeParamTache();

                object objDeserialise = objOption;
                // Deserialiser receives the prepared instance by ref; the cast after it expects a
                // claXMLListeParamTache back.
                objXmlSerializer.Deserialiser(rowListeParamerables.SERIALIZE, ref objDeserialise);
                objOption = (CalreVo.Kernel.claXMLListeParamTache)objDeserialise;

                if (objOption.ExportAutomatique.Activer)
                {
                    if (objOption.ExportAutomatique.Mode == (int)eModeExportAutomatique.Automatique)
                    {
                        rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#4092", "Automatique");
                    }
                    else
                    {
                        rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#4093", "Manuel");
                    }

                    eTypeExportFichier typeExport = (eTypeExportFichier)objOption.ExportAutomatique.Type;
                    string description = claEnumAcces.GetDescription(typeExport);
                    string code = claEnumAcces.GetCodeLocalisation(typeExport);
                    // The localization source comes as text from the enum metadata, with "0"
                    // passed as fallback; int.Parse throws if that text is not a number.
                    int source = int.Parse(claEnumAcces.GetSourceLocalisation(typeExport, "0"));

                    if (objOption.ExportAutomatique.Type == (int)eTypeExportFichier.Tableur)
                    {
                        // The spreadsheet label names OpenOffice only when the user setting is the
                        // int 1; an absent or non-int setting gives Excel. The extra argument
                        // fills "%1".
                        object vntTableurLogiciel = _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Tableur_Logiciel);
                        if ((vntTableurLogiciel is int) && ((int)vntTableurLogiciel == 1))
                        {
                            rowListeParamerables.SUP_TYPE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1648", "Export %1", "OpenOffice");
                        }
                        else
                        {
                            rowListeParamerables.SUP_TYPE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1648", "Export %1", "Excel");
                        }
                    }
                    else
                    {
                        rowListeParamerables.SUP_TYPE_EXPORT = _oBag.Local.GetText(source, code, description);
                    }
                }
                else
                {
                    // With automatic export off, only the mode label is set; SUP_TYPE_EXPORT keeps
                    // whatever it held.
                    rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#0086", "Inactif");
                }
            }
            _dsListeParametrable.LISTE_PARAMETRABLE.AcceptChanges();
        }

        /// <summary>
        /// Fills the datasets in a fixed order: tasks and links, resources and activities,
        /// entities, technical elements, calendar, configuration, registry, users, display modes,
        /// work units, then parametrable lists. The first fill returning false shows the common
        /// message with that accessor's ErrorMsg and returns false, skipping the later fills. The
        /// method returns true only when every fill succeeds.
        /// </summary>
        private bool f_Datasets_Charger_Std()
        {
            string strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1160", "Une erreur s'est produite lors de la sauvegarde des données dans la base.%/Elle peut être dûe à une erreur réseau ou à une indisponibilité temporaire du serveur.%/Veuillez contacter votre administrateur réseau. )");

            _oDataConfig = new ObvaLio.DataLayer.claDataConfig(_oDataBasePlanning);
            _oDataRessource = new claDataRessource(_oDataBasePlanning);
            _oDataTache = new claDataTache(_oDataBasePlanning);
            _oDataEntite = new claDataEntite(_oDataBasePlanning);
            _oDataElementTechnique = new claDataElementTechnique(_oDataBasePlanning);
            _oDataCalendrier = new claDataCalendrier(_oDataBasePlanning);
            _oDataSysRegistre = new ObvaLio.DataLayer.claDataSysRegistre(_oDataBasePlanning);
            _oDataUSer = new ObvaLio.DataLayer.claDataSysUSer(_oDataBasePlanning);
            _oDataRessourcesSecondaires = new claDataRessourcesSecondaires(_oDataBasePlanning);
            // Taches
            if (!_oDataTache.Fill_Liste_Tache(_dsTache))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataTache.ErrorMsg));
                return false;
            }
            if (!_oDataTache.Fill_Liste_Lien(_dsLien))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataTache.ErrorMsg));
                return false;
            }

            // Ressources
            if (!_oDataRessource.Fill_Liste_GroupeRessource(_dsGroupeRessource))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Ressource(_dsRessource))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Activite(_dsActivite))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Activite_Ressource(_dsActiviteRessource))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }
            if (!_oDataRessource.Fill_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataRessource.ErrorMsg));
                return false;
            }

            // Entites
            if (!_oDataEntite.Fill_Liste_Entite(_dsEntite))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataEntite.ErrorMsg));
                return false;
            }

            // Eléments techniques
            if (!_oDataElementTechnique.Fill_Liste_ElementTechnique(_dsElementTechnique))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataElementTechnique.ErrorMsg));
                return false;
            }

            // Calendrier
            if (!_oDataCalendrier.Fill_Liste_CalendrierAnnee(_dsCalendrier))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataCalendrier.ErrorMsg));
                return false;
            }
            if (!_oDataCalendrier.Fill_Liste_CalendrierSemaine(_dsCalendrier))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataCalendrier.ErrorMsg));
                return false;
            }
            if (!_oDataCalendrier.Fill_Liste_SemaineType(_dsCalendrier))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataCalendrier.ErrorMsg));
                return false;
            }
            if (!_oDataCalendrier.Fill_Liste_JourType(_dsCalendrier))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataCalendrier.ErrorMsg));
                return false;
            }

            // Configuration
            if (!_oDataConfig.Fill_Liste_ConfigEntite(_dsConfigEntite))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_ConfigElementTechnique(_dsConfigElementTechnique))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_ConfigMarqueur(_dsConfigMarqueur))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataSysRegistre.Fill_SysRegistre(_dsSysRegistre))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataSysRegistre.ErrorMsg));
                return false;
            }
            if (!_oDataUSer.Fill_SysUser(_dsSysUser))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataUSer.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_ModeAffichage(_dsModeAffichage))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_ModeAffichageRessource(_dsModeAffichageRessource))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_UniteOeuvre(_dsUniteOeuvre))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }
            if (!_oDataConfig.Fill_Liste_ListeParametrable(_dsListeParametrable))
            {
                f_Afficher_Message_Erreur(strMessage, new Exception(_oDataConfig.ErrorMsg));
                return false;
            }

            // On success six accessors are released, while _oDataSysRegistre, _oDataUSer and
            // _oDataRessourcesSecondaires stay assigned. A failing return releases none of them.
            _oDataConfig = null;
            _oDataRessource = null;
            _oDataTache = null;
            _oDataEntite = null;
            _oDataElementTechnique = null;
            _oDataCalendrier = null;

            return true;
        }

        /// <summary>
        /// Sets each task's calendar code and clears its alerts, then commits everything in
        /// _dsTache so none of these edits is saved as a change.
        /// </summary>
        private void f_Datasets_Completer_Taches()
        {
            Dictionary<string, string> dicCodeRess2Cal = new Dictionary<string, string>();
            // Maps resource code to calendar code over current rows only, leaving deleted rows
            // out. A duplicate COD_RESSOURCE makes Add throw, and nothing here catches it.
            foreach (dsRessource0.RESSOURCERow rowRessource in _dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows))
            {
                dicCodeRess2Cal.Add(rowRessource.COD_RESSOURCE, rowRessource.COD_CALENDRIER);
            }

            bool blnServiceActif = Type_Planning == eTypePlanning.Service_Service;
            foreach (dsTache1.TACHERow rowTache in _dsTache.TACHE.Rows)
            {
                // Deleted rows are skipped because reading their values throws.
                if (rowTache.RowState != DataRowState.Deleted)
                {
                    // Affectation du code-Calendrier de la ressource dans le champ supplémentaire.
                    if (rowTache.FLAG_TACHE_A_PLANIFIER)
                    {
                        // Tasks flagged to be planned get the fixed "BaseCalendar" code. Other
                        // tasks take their resource's calendar, and a COD_RESSOURCE missing from
                        // the map throws KeyNotFoundException.
                        rowTache.SUP_COD_CALENDRIER = "BaseCalendar";
                    }
                    else
                    {
                        rowTache.SUP_COD_CALENDRIER = dicCodeRess2Cal[rowTache.COD_RESSOURCE];
                    }

                    //Suppression des alertes
                    rowTache.SUP_TACHE_A_CALER = false;
                    // Only for the Service_Service planning type: the cycle alert counter is reset
                    // to 0 and the three cycle error alerts are removed.
                    if (blnServiceActif)
                    {
                        rowTache.NUM_ALERTE_CYCLE = 0; // CodingPatch zero by default
                        Supprime_AlerteTache(rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0);
                        Supprime_AlerteTache(rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0);
                        Supprime_AlerteTache(rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0);
                    }
                }
            }
            // AcceptChanges makes these edits the baseline and removes rows marked Deleted. The
            // dataset-wide call also commits every other table of _dsTache, including edits made
            // elsewhere.
            _dsTache.TACHE.AcceptChanges();
            _dsTache.AcceptChanges();

        }

        /// <summary>
        /// Recomputes the group label and the export mode and type labels of each parametrable list
        /// from its serialized options. It does not call AcceptChanges, so the rows stay Modified.
        /// </summary>
        private void f_Completer_ListeParametrables()
        {
            foreach (dsListeParametrable0.LISTE_PARAMETRABLERow rowListeParamerables in _dsListeParametrable.LISTE_PARAMETRABLE.Rows)
            {
                if (rowListeParamerables.GROUPE_LISTE_PARAMETRABLERow != null)
                {
                    rowListeParamerables.SUP_LIBELLE_GROUPE = rowListeParamerables.GROUPE_LISTE_PARAMETRABLERow.LIB_GROUPE;
                }

                claXmlStream objXmlSerializer = new claXmlStream();
                CalreVo.Kernel.claXMLListeParamTache objOption = new CalreVo.Kernel.claXMLListeParamTache();

                object objDeserialise = objOption;
                objXmlSerializer.Deserialiser(rowListeParamerables.SERIALIZE, ref objDeserialise);
                objOption = (CalreVo.Kernel.claXMLListeParamTache)objDeserialise;

                if (objOption.ExportAutomatique.Activer)
                {
                    if (objOption.ExportAutomatique.Mode == (int)eModeExportAutomatique.Automatique)
                    {
                        rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1809", "Automatique");
                    }
                    else
                    {
                        rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1810", "Manuel");
                    }

                    eTypeExportFichier typeExport = (eTypeExportFichier)objOption.ExportAutomatique.Type;
                    string description = claEnumAcces.GetDescription(typeExport);
                    string code = claEnumAcces.GetCodeLocalisation(typeExport);
                    int source = int.Parse(claEnumAcces.GetSourceLocalisation(typeExport, "0"));

                    if (objOption.ExportAutomatique.Type == (int)eTypeExportFichier.Tableur)
                    {
                        object vntTableurLogiciel = _oBag.UserGlobalSettings.Get_Valeur(eUserGlobalSettings.Tableur_Logiciel);
                        if ((vntTableurLogiciel is int) && ((int)vntTableurLogiciel == 1))
                        {
                            rowListeParamerables.SUP_TYPE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1648", "Export %1", "OpenOffice");
                        }
                        else
                        {
                            rowListeParamerables.SUP_TYPE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#1648", "Export %1", "Excel");
                        }
                    }
                    else
                    {
                        rowListeParamerables.SUP_TYPE_EXPORT = _oBag.Local.GetText(source, code, description);
                    }
                }
                else
                {
                    rowListeParamerables.SUP_MODE_EXPORT = _oLocal.GetText(Asy.Id_Res, "_#0086", "Inactif");
                }
            }
        }

        /// <summary>
        /// Writes pending dataset changes to the planning database. p_intRetour gets 0 on success,
        /// -1 when constraints cannot be disabled, -2 when a delete pass fails, -3 when an
        /// insert/update pass fails, and -4 when the final constraint check fails. An exception
        /// returns false without a negative code. With _blnCopie set, it returns true before
        /// p_intRetour is touched.
        /// </summary>
        private bool f_Datasets_Sauver(ref int p_intRetour)
        {
            CalreVo.Data.claDataCommand dtcReactivation = null;
            try
            {
                // à ne pas sauver en cas d'enregistrer sur une nouvelle base
                if (_blnCopie)
                {
                    return true;
                }

                p_intRetour = 0;
                _oDataConfig = new ObvaLio.DataLayer.claDataConfig(_oDataBasePlanning);
                _oDataRessource = new claDataRessource(_oDataBasePlanning);
                _oDataTache = new claDataTache(_oDataBasePlanning);
                _oDataEntite = new claDataEntite(_oDataBasePlanning);
                _oDataElementTechnique = new claDataElementTechnique(_oDataBasePlanning);
                _oDataCalendrier = new claDataCalendrier(_oDataBasePlanning);
                _oDataSysRegistre = new ObvaLio.DataLayer.claDataSysRegistre(_oDataBasePlanning);
                _oDataUSer = new ObvaLio.DataLayer.claDataSysUSer(_oDataBasePlanning);
                _oDataRessourcesSecondaires = new claDataRessourcesSecondaires(_oDataBasePlanning);
                

                // Sauvegarde des utilisateurs avant le lancement de la suppression/modif/creation

                _oUserCollection.Sauvegarder(_dsSysUser);

                // AcceptChanges drops deleted user rows and makes the rest Unchanged before
                // SetRowsAdded, so deleted users are not written to the new base.
                if (_blnEnregistrerSous)
                {
                    this.dsSysUser.AcceptChanges();
                    //-- Permet de forcer l'ajout 
                    DatasetTools.SetRowsAdded(_dsSysUser);
                }

                int code;
                DataRowState rowState;
                CalreVo.Data.claDataCommand dtcCommande = _oDataBasePlanning.Provider.NewDataCommand();

                // sp_msforeachtable runs the statement once per user table, with ? replaced by the
                // table name. With all constraints disabled, rows can be written in any order
                // without foreign-key or check errors.
                dtcCommande.CommandText = "EXEC sp_msforeachtable 'ALTER TABLE ? NOCHECK CONSTRAINT all'";

                if (!dtcCommande.ExecuteNonQuery())
                {
                    _oBag.Progression.Stop();
                    
                    f_Afficher_Message_Erreur("Internal Error - Nocheck Constraints : " + dtcCommande.ErrorMsg);
                    f_Create_Error_LogFile("DataSet_Constraints_Error_NoCheck", dtcCommande.ErrorMsg);
                    p_intRetour = -1;
                    return false;
                }
                // Set only after disabling succeeded, so the finally block re-enables constraints
                // on every later exit, including the -2 and -3 returns and exceptions.
                dtcReactivation = dtcCommande;

                rowState = DataRowState.Deleted;
                _oBag.Progression.ModifierProgression1(10, _oLocal.GetText(Asy.Id_Res, "_#0100", "Traitement des éléments supprimés"));
                // Deletions run over codes 8 down to 1, and inserts and updates then run over 1 to
                // 8, so removal goes in the reverse order of creation.
                for (code = 8; code >= 1; code--)
                {
                    if (!f_Datasets_Update(code, rowState))
                    {
                        _oBag.Progression.Stop();
                        p_intRetour = -2;
                        return false;
                    }
                }

                rowState = DataRowState.Added | DataRowState.Modified;
                for (code = 1; code <= 8; code++)
                {
                    if (!f_Datasets_Update(code, rowState))
                    {
                        _oBag.Progression.Stop();
                        p_intRetour = -3;
                        return false;
                    }
                }

                _oBag.Progression.ModifierProgression1(85, _oLocal.GetText(Asy.Id_Res, "_#0101", "Contrôle des contraintes d'intégrité."));
                // Cleared before the final command because that command re-enables the constraints
                // itself; from here on the finally block does nothing, even if the check fails.
                dtcReactivation = null;

                // Les double quotes en formats variables pour compatibilité SQL Server 2012 ... 
                dtcCommande.CommandText = "exec sp_msforeachtable @command1=\"print '?'\", @command2=\"ALTER TABLE ? WITH CHECK CHECK CONSTRAINT all\"";

                // WITH CHECK validates existing rows against each re-enabled constraint. Data
                // written while constraints were off that breaks one makes this call fail and
                // return -4. @command1 prints each table name first.
                if (!dtcCommande.ExecuteNonQuery())
                {
                    _oBag.Progression.Stop();
                    f_Catch_Warning("Internal Error - First try to apply 'ALTER TABLE ? WITH CHECK CHECK CONSTRAINT all'");
                    f_Catch_Warning("DataCommand Error : " + dtcCommande.ErrorMsg);
                    f_Create_Error_LogFile("DataSet_ConstraintsError_Check", _WarningMsg);
                    p_intRetour = -4;
                    return false;
                }

                _oDataConfig = null;
                _oDataRessource = null;
                _oDataTache = null;
                _oDataEntite = null;
                _oDataElementTechnique = null;
                _oDataCalendrier = null;
            }
            catch (Exception ex)
            {
                // p_intRetour keeps its last value here, which is 0 once the early checks have
                // passed.
                f_Catch_Warning("Internal Error - While updating database");
                f_Catch_Warning("DataCommand Error : " + ex.Message);
                f_Create_Error_LogFile("DataSet_CrashError", ex.Message);
                return false;
            }
            finally
            {
                if (dtcReactivation != null)
                {
                    try
                    {
                        // Plain CHECK CONSTRAINT re-enables the constraints without validating
                        // existing rows. Its failures are only recorded as warnings, so the
                        // method's result is left unchanged.
                        dtcReactivation.CommandText = "EXEC sp_msforeachtable 'ALTER TABLE ? CHECK CONSTRAINT all'";
                        if (!dtcReactivation.ExecuteNonQuery())
                        {
                            f_Catch_Warning("DataCommand Error : " + dtcReactivation.ErrorMsg);
                        }
                    }
                    catch (Exception exReactivation)
                    {
                        f_Catch_Warning("DataCommand Error : " + exReactivation.Message);
                    }
                }
            }
            return true;
        }
    }
}
