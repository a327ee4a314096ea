/*
 * Checks one parsed import row and either creates a new planning task from it or rejects it.
 * f_validerCreationTache builds a claAppGestionTache while automatic calculation is blocked. It
 * first checks the identifier, the resource and, for industry plannings, the operation; each
 * failure is journalled and marks the row invalid. A valid row then has its dates, quantities,
 * durations, flags, entity codes, configurable zones, technical elements and markers copied from
 * p_tache.listObjets. Only after that is calculation released, non-imposed durations recomputed,
 * alerts calculated and the task validated. The method shares state with the rest of the class
 * through _dlgResultat, _listFichiersErreur, _NbTask.Create.ErrorCounter and the
 * _lstTacheCreerTerminer queue. The casts assume every non-empty, non-ignored cell already holds
 * its typed value; a cell of the wrong type throws and ends in the outer catch.
 */
using System;
using ClosedXML.Excel;
using System.Data;
using System.Windows.Forms;

using CalreVo.Kernel;



namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
   {
        #region Fonctions de création de tache

        /// <summary>
        /// Permet de vérifier et de créer la tâche décrite par une ligne d'import.
        /// </summary>
        /// <param name="p_tache">liste d'éléments contenant les informations de la ligne</param>
        /// <returns>Vrai/faux, la tâche a été créée ou pas</returns>
        private bool f_validerCreationTache(strListElementImport p_tache)
        {
            // The task being built. It stays null until the constructor inside the try succeeds,
            // so the rejection and catch paths only unload an object that exists.
            claAppGestionTache v_objTache;
            // The task's marker collection. It is read only in the marker block, after the row has
            // passed every earlier check.
            claAppGestionTacheMarqueurCollection v_oColMarqueurs;
            // The marker currently being filled, one 13-column block at a time.
            claAppGestionTacheMarqueur v_objMarqueur;
            // Once this is false, every later guarded block is skipped and the row ends in the
            // rejection path.
            bool v_blnValid;
            // v_intIndex is reused. In the marker loop it holds the zero-based block index, and
            // later the task's numeric identifier for the success message. i walks column indexes
            // in each loop.
            int v_intIndex, i;
            // Copied from the task after alerts are calculated, only to build the success line of
            // the info journal.
            string v_strIdErp, v_strCodeRessource;
            // v_strTraceLog prefixes error messages and v_strTraceWarning prefixes warning
            // messages, so every journal line names the row's external identifier.
            string v_strError, v_strTraceLog, v_strTraceWarning;
            // Set when the planned passage time cell is empty or ignored. The planned passage time
            // is then recomputed after calculation is released.
            bool v_blnDatePrevueAjuster;
            // Set only for industry plannings whose planned set-up time cell is empty or ignored.
            // It triggers recomputation of Duree_Reglage_Prevue near the end.
            bool v_blnDateDebutRealisationAjuster;
            // Row-level flag read from the suffix of the flag column. Unlike the instance field
            // _noError, it applies to this row only.
            bool v_blnNoError;
            bool v_blnNoWarning;
            // Record of the realised and finishing values for this task. It is queued only when
            // the task passes final validation.
            sTacheCreerTerminer v_objTacheTerminer;

            // A row starts valid. Each blocking check below can only turn this to false, never
            // back to true.
            v_blnValid = true;
            v_blnDatePrevueAjuster = false;
            v_blnDateDebutRealisationAjuster = false;
            // The flag column holds a suffix that changes journal behaviour for this row.
            // "-NOERROR" writes errors in silent mode and suppresses every warning. "-NOWARNING"
            // suppresses warnings only. Both flags read the same cell, so at most one of them can
            // be true.
            v_blnNoError = p_tache.listObjets[(int)eTacheFlag.NoError].ToString().EndsWith("-NOERROR");
            v_blnNoWarning = p_tache.listObjets[(int)eTacheFlag.NoError].ToString().EndsWith("-NOWARNING");
            // Stays null unless the row passes the identity checks and reaches the data block,
            // where a new record is created.
            v_objTacheTerminer = null;
            v_objTache = null;
            // Both trace prefixes start empty so they have a value even if the try throws before
            // they are built.
            v_strTraceLog = string.Empty;
            v_strTraceWarning = string.Empty;

            // Any exception in this block, including an invalid cast of a cell that holds an
            // unexpected type, ends in the catch. The catch logs the error, unloads the task and
            // counts it.
            try
            {
                // A fresh task object bound to the shared bag and planning; every imported field
                // is set on this instance.
                v_objTache = new claAppGestionTache(_oBag, _oPlanning);

                // Activer la tache en instance
                v_objTache.Ajouter(string.Empty);
                // Automatic calculation stays blocked while fields are assigned one by one. It is
                // released further down, before the non-imposed durations are recalculated. Moving
                // that release would change when the recalculation sees the imported values.
                v_objTache.Bloque_CalculAutomatique = true;
                // Called on the new task before any imported field is assigned.
                v_objTache.Non_Planifier();

                // The localized text has its %1 placeholder replaced by the row's external
                // identifier. The log prefix goes in front of errors, and the warning prefix built
                // next goes in front of warnings.
                v_strTraceLog = _oLocal.GetText(Asy.Id_Res, "_#1719", "Tentative Création Tâche: [ID: %1]. ", p_tache.listObjets[(int)eTache.ID_ERP].ToString());
                v_strTraceWarning = _oLocal.GetText(Asy.Id_Res, "_#1720", "Création Tâche: [ID: %1]. ", p_tache.listObjets[(int)eTache.ID_ERP].ToString());

                // A leading '#' is refused when creating a task.
                if (p_tache.listObjets[(int)eTache.ID_ERP].ToString().StartsWith("#"))
                {
                    // The error text starts with the log prefix so the journal line shows which
                    // identifier failed.
                    v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0591", "L'identifiant externe de la tâche ne doit pas commencer par un '#' en création.");
                    // The row flag is passed so a row suffixed "-NOERROR" writes this error in
                    // silent mode.
                    fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                    // Because the duplicate check below is guarded by v_blnValid, an identifier
                    // starting with '#' reports only this error and not also a duplicate.
                    v_blnValid = false;
                }


                // The identifier must be unique among the current rows of the planning table.
                // Deleted rows are not counted.
                if (v_blnValid && (_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_tache.listObjets[(int)eTache.ID_ERP].ToString(), true), "", DataViewRowState.CurrentRows).Length > 0))
                {
                    // The existing identifier is repeated in the message through its %1
                    // placeholder.
                    v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0146", "Il existe déjà une tâche ayant le même identifiant ( %1 )", p_tache.listObjets[(int)eTache.ID_ERP].ToString());

                    fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                    // A duplicate blocks every later step, including the resource assignment.
                    v_blnValid = false;
                }

                // The identifier is assigned even when the row is already invalid, so the journal
                // messages below can still refer to it.
                v_objTache.Identifiant_ERP = p_tache.listObjets[(int)eTache.ID_ERP].ToString();

                // le "@" permet de sauter l'affectation pour mieux travailler avec excel
                if (!p_tache.listObjets[(int)eTache.LIB_TACHE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                {
                    // When the label cell starts with the ignore flag, the task's label is left
                    // untouched.
                    v_objTache.Libelle = p_tache.listObjets[(int)eTache.LIB_TACHE].ToString();
                }


                // A start date is given before the resource is assigned. The date block below
                // overwrites it.
                v_objTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);

                // Skipped for a row that is already invalid. On failure, the task's
                // Dernier_Message is passed as the third placeholder, so the journal shows why the
                // resource was refused.
                if (v_blnValid && !v_objTache.ChangeCodeRessource(p_tache.listObjets[(int)eTache.COD_RSRC].ToString(), false, DialogResult.No, false))
                {
                    // Placeholders are, in order: resource code, external identifier, task's last
                    // message.
                    v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0147", "Impossible d'affecter la ressource %1 sur la tâche %2 : %3", new string[]{p_tache.listObjets[(int)eTache.COD_RSRC].ToString(),p_tache.listObjets[(int)eTache.ID_ERP].ToString(),
                        v_objTache.Dernier_Message});
                    fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                    // A refused resource ends all further data import for this row.
                    v_blnValid = false;
                }

                // The operation is handled only for industry plannings. A cell starting with
                // VALEUR_PAR_DEFAUT or with the ignore flag skips the whole block, so the task
                // keeps the operation it already has.
                if (v_blnValid && _oPlanning.Type_Planning == eTypePlanning.Industrie && !p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString().StartsWith(VALEUR_PAR_DEFAUT) && !p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                {
                    // An empty or blank operation code skips the existence check, but still
                    // reaches ChangeCodeActivite below with that empty code.
                    if (!string.IsNullOrWhiteSpace(p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString()))
                    {
                        // A read-only loader used only to test whether the operation exists. It is
                        // unloaded right after the checks.
                        claAppGestionActivite v_objActivite = new claAppGestionActivite(_oBag, _oPlanning);
                        v_objActivite.Lecture_Seule = true;
                        // Charger receives the raw cell object. A false result means the operation
                        // could not be loaded.
                        if (!((claAppGestionRoot)v_objActivite).Charger(p_tache.listObjets[(int)eTache.COD_ACTIVITE]))
                        {
                            // _dlgResultat is set here when the operation is unknown or
                            // incompatible. It is reset to No before the technical elements are
                            // imported.
                            _dlgResultat = DialogResult.Yes;
                            // The message about an unknown operation is prefixed with the log
                            // trace of this row.
                            v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0410", "L'opération %1 n'existe pas", new string[]{p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString(),
p_tache.listObjets[(int)eTache.ID_ERP].ToString(),
                        v_objTache.Code_Ressource});

                            fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                            // An unknown operation is blocking, unlike an incompatible one.
                            v_blnValid = false;
                        }
                        else if (!v_objTache.Activite_Compatible(p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString()))
                        {
                            _dlgResultat = DialogResult.Yes;
                            // Placeholders are operation code, external identifier and the task's
                            // current resource code.
                            v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#1562", "L'opération %1 sur la tâche %2 n'est pas compatible avec la machine %3", new string[]{p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString(), p_tache.listObjets[(int)eTache.ID_ERP].ToString(),v_objTache.Code_Ressource});
                            // An incompatible operation is logged as an error but leaves the row
                            // valid. The operation is still assigned below.
                            fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                        }

                        // Reached on both the unknown and the incompatible path, so the loader is
                        // always released before going on.
                        v_objActivite.Decharger();
                    }


                    // Skipped when the operation was unknown, so one bad operation gives a single
                    // error line.
                    if (v_blnValid && !v_objTache.ChangeCodeActivite(p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString()))
                    {
                        // Message about an operation that exists but could not be set on the task.
                        v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0148", "Impossible de définir l'opération %1 sur la tâche %2", new string[]{p_tache.listObjets[(int)eTache.COD_ACTIVITE].ToString(),
                            p_tache.listObjets[(int)eTache.ID_ERP].ToString()});
                        fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                        // A failed assignment ends the import of this row.
                        v_blnValid = false;
                    }
                }


                // All field import below runs only for a row that passed the identifier, resource
                // and operation checks.
                if (v_blnValid)
                {
                    // The non-short-circuit & evaluates both tests, which only read the cell text.
                    // An empty or ignored cell falls to the else branch.
                    if (p_tache.listObjets[(int)eTache.DATE_DEBUT_PREVUE].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.DATE_DEBUT_PREVUE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // The cell must already hold a boxed DateTime here; any other type throws
                        // into the outer catch.
                        v_objTache.Date_Debut_Tache = (DateTime)p_tache.listObjets[(int)eTache.DATE_DEBUT_PREVUE];
                        // The "earliest today" registry option is read again for each row.
                        if (Convert.ToBoolean(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour)))
                        {
                            // With the "earliest today" option enabled, a planned start in the
                            // past is moved to the current date.
                            if ((DateTime)p_tache.listObjets[(int)eTache.DATE_DEBUT_PREVUE] < _oPlanning.SysRegistre.GetDateNow(false))
                            {
                                // For example, with the option on and today 10 June, a planned
                                // start of 2 June becomes 10 June. A start of 15 June is kept.
                                v_objTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                            }
                        }
                    }
                    else
                    {
                        // No planned start in the file: the task starts at the planning's current
                        // date.
                        v_objTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                    }

                    // The finishing record is created only for rows that reach this point.
                    v_objTacheTerminer = new sTacheCreerTerminer();
                    // lngId links the queued record back to this task when the queue is processed.
                    v_objTacheTerminer.lngId = v_objTache.Identifiant;

                    // Without a "started" value, the task is explicitly neither started nor
                    // finished.
                    if (p_tache.listObjets[FLAG_TACHE_COMMENCEE].ToString().Length != 0 & !p_tache.listObjets[FLAG_TACHE_COMMENCEE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // The cell must hold a boxed bool. The same value goes on the task and in
                        // the record.
                        v_objTacheTerminer.blnCommencer = (bool)p_tache.listObjets[FLAG_TACHE_COMMENCEE];
                        v_objTache.Commencer = v_objTacheTerminer.blnCommencer;
                    }
                    else
                    {
                        // Both flags are cleared, so an empty "started" cell also clears the
                        // finished state on the task.
                        v_objTache.Terminer = false;
                        v_objTache.Commencer = false;
                    }

                    // A declared start date is kept only for a started task and only when it is
                    // not the null-date sentinel.
                    if (v_objTacheTerminer.blnCommencer && (p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE].ToString().Length
                        != 0) & !p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && (DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE] != claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        // The date is stored only in the finishing record, not on the task.
                        v_objTacheTerminer.dteDateDebutDeclarer = (DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE];
                    }

                    // Quantities, waste and unit-of-work ratios are imported only for industry
                    // plannings.
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        // la quantité prévue doit être strictement positive
                        if (!p_tache.listObjets[(int)eTache.QTE_PREV].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.QTE_PREV].ToString().Length != 0)
                        {
                            // Zero or a negative planned quantity is ignored with a warning, and
                            // the task keeps its previous quantity.
                            if ((int)p_tache.listObjets[(int)eTache.QTE_PREV] > 0)
                            {
                                // The cell must hold a boxed int. Only values of 1 or more reach
                                // the task.
                                v_objTache.Quantite_Prevue = (int)p_tache.listObjets[(int)eTache.QTE_PREV];
                            } else
                            {
                                // The warning is suppressed when either row flag is set.
                                if (!v_blnNoError & !v_blnNoWarning)
                                {
                                    // The rejected value is passed as the message argument.
                                    v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#1623", "La quantité prévue est inférieure ou égale à 0, elle est ignorée", p_tache.listObjets[(int)eTache.QTE_PREV].ToString());
                                    fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                }
                            }
                        }

                        // la quantite réalisée doit être positive ou nulle.
                        if (!p_tache.listObjets[(int)eTache.QTE_REAL].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.QTE_REAL].ToString().Length != 0)
                        {
                            // Zero is accepted for realised and non-conforming quantities. Each
                            // accepted value recalculates quantity progress.
                            if ((int)p_tache.listObjets[(int)eTache.QTE_REAL] >= 0)
                            {
                                // The realised quantity goes both on the task and into the
                                // finishing record.
                                v_objTache.Quantite_Realisee = (int)p_tache.listObjets[(int)eTache.QTE_REAL];
                                v_objTacheTerminer.intQteRealisee = (int)p_tache.listObjets[(int)eTache.QTE_REAL];
                                // Progress is recalculated right after each accepted quantity.
                                v_objTache.Calcul_Avancement_Quantite();
                            } else
                            {
                                if (!v_blnNoError & !v_blnNoWarning)
                                {
                                    // A negative realised quantity is journalled and left off the
                                    // task.
                                    v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#1563", "La quantité réalisée est inférieure à 0, elle est ignorée", p_tache.listObjets[(int)eTache.QTE_REAL].ToString());
                                    fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                }
                            }
                        }

                        // la quantite non conforme doit être positive ou nulle.
                        if (!p_tache.listObjets[(int)eTache.QTE_NON_CONF].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.QTE_NON_CONF].ToString().Length != 0)
                        {
                            // Zero passes this test. For example, 0 sets the non-conforming
                            // quantity to 0, while -2 is ignored with a warning.
                            if ((int)p_tache.listObjets[(int)eTache.QTE_NON_CONF] >= 0)
                            {
                                v_objTache.Quantite_Non_Conforme = (int)p_tache.listObjets[(int)eTache.QTE_NON_CONF];
                                // Also kept in the finishing record, like the realised quantity.
                                v_objTacheTerminer.intQteNonConforme = (int)p_tache.listObjets[(int)eTache.QTE_NON_CONF];
                                v_objTache.Calcul_Avancement_Quantite();
                            }
                            else
                            {
                                // Same suppression rule as the other quantity warnings.
                                if (!v_blnNoError & !v_blnNoWarning)
                                {
                                    v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#1564", "La quantité non conforme est inférieure à 0, elle est ignorée", p_tache.listObjets[(int)eTache.QTE_NON_CONF].ToString());
                                    fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                }
                            }
                        }

                        //Import du pourcentage de gache variable
                        if (!p_tache.listObjets[(int)eTache.PRCT_GCH_VAR].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.PRCT_GCH_VAR].ToString().Length != 0)
                        {
                            // The cell must hold a boxed decimal. No range check is made on the
                            // percentage here.
                            v_objTache.Pourcentage_Gache_Variable = (decimal)p_tache.listObjets[(int)eTache.PRCT_GCH_VAR];
                        }


                        if (!p_tache.listObjets[(int)eTache.QTE_UO_PROD].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.QTE_UO_PROD].ToString().Length != 0)
                        {
                            // Decimal number of units to produce per operation unit.
                            v_objTache.Nombre_UO_Produire_UO_Operatoire = (decimal)p_tache.listObjets[(int)eTache.QTE_UO_PROD];
                        }

                        if (!p_tache.listObjets[(int)eTache.QTE_UO_CDC].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) & p_tache.listObjets[(int)eTache.QTE_UO_CDC].ToString().Length != 0)
                        {
                            // Decimal number of rate units per operation unit.
                            v_objTache.Nombre_UO_Cadence_UO_Operatoire = (decimal)p_tache.listObjets[(int)eTache.QTE_UO_CDC];
                        }
                    }
                    else
                    {
                        // Non-industry plannings always get 0 % variable waste and a 1:1 ratio of
                        // units of work.
                        v_objTache.Pourcentage_Gache_Variable = 0;
                        // These constants overwrite whatever the task had, whatever the file
                        // contains.
                        v_objTache.Nombre_UO_Produire_UO_Operatoire = 1;
                        v_objTache.Nombre_UO_Cadence_UO_Operatoire = 1;
                    }


                 
                    // Realised passage and stop times are not imported for Service_Service
                    // plannings.
                    if (_oPlanning.Type_Planning != eTypePlanning.Service_Service)
                    {
                        // Temps de passage realisé
                        if (p_tache.listObjets[(int)eTache.TEMPS_PASSAGE_REAL].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.TEMPS_PASSAGE_REAL].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            // Both realised times are copied as int onto the task and into the
                            // finishing record.
                            v_objTache.Duree_Passage_Realise = (int)p_tache.listObjets[(int)eTache.TEMPS_PASSAGE_REAL];
                            v_objTacheTerminer.intTempsPassageRealise  = (int)p_tache.listObjets[(int)eTache.TEMPS_PASSAGE_REAL];
                        }
     
                        // Temps d'arret realise durant le passage
                        if (p_tache.listObjets[(int)eTache.TEMPS_ARRET_PASSAGE_REAL].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.TEMPS_ARRET_PASSAGE_REAL].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            // Realised stop time during passage, kept in the same two places.
                            v_objTache.Duree_Arrets_Realise = (int)p_tache.listObjets[(int)eTache.TEMPS_ARRET_PASSAGE_REAL];
                            v_objTacheTerminer.intTempsArretsPassageRealise = (int)p_tache.listObjets[(int)eTache.TEMPS_ARRET_PASSAGE_REAL];
                        }
                    }

                    

                    // import de la durée de passage prévue
                    if (p_tache.listObjets[(int)eTache.CDC_PREV].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.CDC_PREV].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // An imported planned passage time is imposed, so the automatic
                        // recalculation below leaves it alone.
                        v_objTache.Imposer_Duree_Passage_Prevue = true;
                        // The flag is set before the value, so the duration is already imposed
                        // when it is assigned.
                        v_objTache.Duree_Passage_Prevue = (int)p_tache.listObjets[(int)eTache.CDC_PREV];
                    }
                    else
                    {
                        // The empty or ignored planned passage time is recomputed after
                        // calculation is released.
                        v_blnDatePrevueAjuster = true;
                    }

                    // import de l'avancement réalisé
                    if (_oPlanning.Type_Planning != eTypePlanning.Service_Service && p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && (int)p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC] >= 0 && (int)p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC] <= 100)
                    {
                        // Progress outside 0 to 100 never reaches this try. For example, 150 is
                        // skipped with no message, while 40 is assigned.
                        try
                        {
                            // The cell is unboxed as int and then narrowed to short. The range
                            // check above keeps the narrowing exact.
                            v_objTache.Etat_Avancement = (short)(int)p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC];
                            v_objTacheTerminer.intEtatAvancement = (int)p_tache.listObjets[(int)eTache.tbTache_ETAT_AVANC];
                        }
                        catch (Exception ex)
                        {
                            // A setter failure becomes a warning unless a row flag suppresses it;
                            // the task stays valid.
                            if (!v_blnNoError & !v_blnNoWarning)
                            {
                                // Only the exception text is journalled here, without the warning
                                // prefix.
                                string v_strMessage = ex.Message;
                                fm_Ecrire_Warning_Journal(v_strMessage, p_tache.numLigne, p_tache.NomFichier);
                            }
                        }
                    }

                    // Set-up times and the end-of-set-up flag are imported only for industry
                    // plannings.
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        // import des données de "reglage" prévues
                        if (p_tache.listObjets[(int)eTache.TMPS_RGL_PREV].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.TMPS_RGL_PREV].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            v_objTache.Imposer_Duree_Reglage_Prevue = true;
                            // An imported set-up time is imposed, so the recalculation at the end
                            // leaves it alone.
                            v_objTache.Duree_Reglage_Prevue = (int)p_tache.listObjets[(int)eTache.TMPS_RGL_PREV];
                        }
                        else
                        {
                            // The missing planned set-up time is recomputed after calculation is
                            // released.
                            v_blnDateDebutRealisationAjuster = true;
                        }

                        // import des données de "reglage" réalisé
                        if (p_tache.listObjets[(int)eTache.TEMPS_RGL_REAL].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.TEMPS_RGL_REAL].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            v_objTache.Duree_Reglage_Realise = (int)p_tache.listObjets[(int)eTache.TEMPS_RGL_REAL];
                            // The realised set-up time is copied to the task and to the finishing
                            // record.
                            v_objTacheTerminer.intTempsReglageRealise = (int)p_tache.listObjets[(int)eTache.TEMPS_RGL_REAL];
                        }

                        // Import du temps d'arret réalisé durant les temps de "reglage"
                        if (p_tache.listObjets[(int)eTache.TMPS_ARRET_RGL_REAL].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.TMPS_ARRET_RGL_REAL].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            v_objTache.Duree_Arrets_Reglage_Realise = (int)p_tache.listObjets[(int)eTache.TMPS_ARRET_RGL_REAL];
                            // The realised stop time during set-up is kept in the same two places.
                            v_objTacheTerminer.intTempsArretsReglageRealise = (int)p_tache.listObjets[(int)eTache.TMPS_ARRET_RGL_REAL];
                        }

                        // Import du flag de fin de "reglage"
                        if (p_tache.listObjets[(int)eTache.tbTache_REGLAGE_REAL_TERM].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.tbTache_REGLAGE_REAL_TERM].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            // The cell must hold a boxed bool.
                            v_objTache.Reglage_Realiser_Terminer = (bool)p_tache.listObjets[(int)eTache.tbTache_REGLAGE_REAL_TERM];
                            v_objTacheTerminer.blnReglageTerminer = (bool)p_tache.listObjets[(int)eTache.tbTache_REGLAGE_REAL_TERM];
                        }
                    }

                    // Import du flag de fin de tâche
                    if (p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().Length != 0 & !p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // on mémorise la terminaison de la tâche
                        v_objTacheTerminer.blnTerminer = (bool)p_tache.listObjets[FLAG_TACHE_TERMINEE];
                    }


                    // A declared end date is kept only for a finished task and only when it is not
                    // the null-date sentinel.
                    if (v_objTacheTerminer.blnTerminer && (p_tache.listObjets[DATE_FIN_TACHE_DECLAREE].ToString().Length
                     != 0) & !p_tache.listObjets[DATE_FIN_TACHE_DECLAREE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && (DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE] != claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        // The declared end date is stored only in the finishing record.
                        v_objTacheTerminer.dteDateFinDeclarer = (DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE];
                    }

                    // The cell must hold a boxed short. A boxed int does not unbox to short, so it
                    // would throw into the outer catch.
                    if (p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString().Length != 0 & !p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // Once the task is started or finished, the time entry method goes into
                        // the finishing record instead of onto the task. It is applied later
                        // together with the other realised data.
                        if (v_objTacheTerminer.blnTerminer || v_objTacheTerminer.blnCommencer)
                        {
                            // Queued with the other realised values rather than set on the task
                            // now.
                            v_objTacheTerminer.shtModeSaisieTemps = (short)p_tache.listObjets[METHODE_SAISIE_TEMPS];
                        }
                        else
                        {
                            // A task that is neither started nor finished gets the method
                            // directly.
                            v_objTache.Methode_Saisie_Temps = (short)p_tache.listObjets[METHODE_SAISIE_TEMPS];
                        }
                    
                    }



                    // on change la date de fin au plus tôt
                    if (p_tache.listObjets[(int)eTache.DATE_FIN_PLUS_TOT_MAX].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.DATE_FIN_PLUS_TOT_MAX].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // A failure while changing the end date is turned into a warning and the
                        // task stays valid.
                        try
                        {
                            // Same registry option as for the planned start.
                            if (Convert.ToBoolean(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour)))
                            {
                                // With the same option, an earliest end date that is not in the
                                // future is dropped without a warning.
                                if ((DateTime)p_tache.listObjets[(int)eTache.DATE_FIN_PLUS_TOT_MAX] > DateTime.Now)
                                {
                                    // The comparison here uses the system clock DateTime.Now,
                                    // while the planned start uses the registry's GetDateNow.
                                    v_objTache.Change_Date_Fin((DateTime)p_tache.listObjets[(int)eTache.DATE_FIN_PLUS_TOT_MAX]);
                                }
                            }
                            else
                            {
                                // Without the option, any earliest end date from the file is
                                // applied.
                                v_objTache.Change_Date_Fin((DateTime)p_tache.listObjets[(int)eTache.DATE_FIN_PLUS_TOT_MAX]);
                            }
                        }
                        catch (Exception ex)
                        {
                            if (!v_blnNoError & !v_blnNoWarning)
                            {
                                // The exception message is prefixed with the warning trace of the
                                // row.
                                v_strError = v_strTraceWarning + ex.Message;
                                fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                            }
                        }
                    }

                    // date de début au plus tôt saisie
                    if (p_tache.listObjets[(int)eTache.DATE_DEBUT_PLUS_TOT].ToString().Length != 0 & !p_tache.listObjets[(int)eTache.DATE_DEBUT_PLUS_TOT].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // Any cast or setter failure on the earliest start date becomes a warning,
                        // not a rejection.
                        try
                        {
                            // The cell is cast from object to DateTimeSpecial before the
                            // conversion to DateTime. A cell holding a plain DateTime fails this
                            // cast and ends in the warning.
                            v_objTache.Date_Debut_Plus_Tot_Saisie = (DateTime)(DateTimeSpecial)p_tache.listObjets[(int)eTache.DATE_DEBUT_PLUS_TOT];
                            if (p_tache.listObjets[(int)eTache.DATE_DEBUT_PLUS_TOT].GetType() == typeof(DateTimeSpecial))
                            {
                                // The original cell value is reread to find out whether it carried
                                // a time.
                                DateTimeSpecial v_dteTmp = (DateTimeSpecial)p_tache.listObjets[(int)eTache.DATE_DEBUT_PLUS_TOT];
                                if (v_dteTmp.Date_Valide && v_dteTmp.Date != claGlobalInfo.XGANTT_DATE_NULLE && !v_dteTmp.Time_Valide)
                                {
                                    // A date entered without a time gets the registry default
                                    // offset in minutes. For example, with 480 a date at midnight
                                    // becomes 08:00.
                                    v_objTache.Date_Debut_Plus_Tot_Saisie = v_objTache.Date_Debut_Plus_Tot_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_debut_au_plus_tot));
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // Suppressed when either row flag is set.
                            if (!v_blnNoError & !v_blnNoWarning)
                            {
                                v_strError = v_strTraceWarning + ex.Message;
                                fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                            }
                        }
                    }

                    if (p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].ToString().Length != 0 & !p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        try
                        {
                            // The converted latest end date, whichever of the three cell types it
                            // came from.
                            DateTimeSpecial v_dteDateSaisie;
                            // The latest end date can arrive as a string, a DateTime or a
                            // DateTimeSpecial. Each is turned into a DateTimeSpecial first. A cast
                            // failure ends in the warning below and the date is not set.
                            if (p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(string))
                            {
                                // A text cell is parsed by fm_Convert_Date_Special_Import.
                                v_dteDateSaisie = fm_Convert_Date_Special_Import(p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].ToString());
                            }
                            else if (p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTime))
                            {
                                // A plain DateTime is wrapped so all three cases continue as
                                // DateTimeSpecial.
                                v_dteDateSaisie = new DateTimeSpecial((DateTime)p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE]);
                            }
                            else
                            {
                                // Any other type is cast directly; a mismatch throws into the
                                // warning below.
                                v_dteDateSaisie = (DateTimeSpecial)p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE];
                            }


                            // The task stores the date as a DateTime converted from the
                            // DateTimeSpecial.
                            v_objTache.Date_Fin_Plus_Tard_Saisie = (DateTime)v_dteDateSaisie;

                            // The default time offset is added only when the cell itself was a
                            // DateTimeSpecial. A string or DateTime cell never gets it.
                            if (p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTimeSpecial))
                            {
                                DateTimeSpecial v_dteTmp = (DateTimeSpecial)p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE];
                                if (v_dteTmp.Date_Valide && v_dteTmp.Date != claGlobalInfo.XGANTT_DATE_NULLE && !v_dteTmp.Time_Valide)
                                {
                                    // The same rule applies to the latest end date, using its own
                                    // registry default offset.
                                    v_objTache.Date_Fin_Plus_Tard_Saisie = v_objTache.Date_Fin_Plus_Tard_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_fin_au_plus_tard));
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // Same suppression rule as the other date warnings.
                            if (!v_blnNoError & !v_blnNoWarning)
                            {
                                v_strError = v_strTraceWarning + ex.Message;
                                fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                            }
                        }
                    }

                    //Id alerte manuelle
                    if (p_tache.listObjets[LIB_ALERTE_MANUELLE].ToString().Length != 0 & !p_tache.listObjets[LIB_ALERTE_MANUELLE].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                    {
                        // The manual alert label is copied as text with no check.
                        v_objTache.Lib_Alerte_Manuelle = p_tache.listObjets[LIB_ALERTE_MANUELLE].ToString();
                    }


                    // Import des codes d'entités
                    for (i = COD_ENTITE_1; i <= COD_ENTITE_10; i++)
                    {
                        // Unlike most cells, an empty entity code is not skipped here. It goes on
                        // to clear that entity on the task.
                        if ((p_tache.listObjets[i] != null) && !p_tache.listObjets[i].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {

                            // The non-short-circuit "|" calls f_controleCodeEntite even for an
                            // empty code. An empty code is accepted anyway and clears that entity.
                            if (string.IsNullOrEmpty(p_tache.listObjets[i].ToString()) | f_controleCodeEntite((string)p_tache.listObjets[i], (i - COD_ENTITE_1) + 1))
                            {
                                // The entity number is the column offset plus one. For example,
                                // the third entity column sets entity 3.
                                v_objTache.set_Code_Entite(i - COD_ENTITE_1 + 1, p_tache.listObjets[i].ToString());
                            }
                            else
                            {
                                // This uses the instance fields _noError and _noWarning, not the
                                // row flags.
                                if (!_noError & !_noWarning)
                                {
                                    // Stays empty when the entity configuration cannot be loaded,
                                    // so the message then shows no name.
                                    string v_strCod = string.Empty;
                                    claAppGestionConfigEntite v_objConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
                                    v_objConfigEntite.Lecture_Seule = true;
                                    // The configuration is loaded by entity number to find its
                                    // display name.
                                    if (v_objConfigEntite.Charger((object)((i - COD_ENTITE_1) + 1)))
                                    {
                                        // For example, entity 2 named "Client" gives the text
                                        // "Client(2)".
                                        v_strCod = v_objConfigEntite.Nom() + "(" + (i - COD_ENTITE_1 + 1) + ")";
                                    }
                                    // The read-only configuration is unloaded once its name has
                                    // been read.
                                    v_objConfigEntite.Decharger();

                                    // Placeholders are the unknown code and the entity name with
                                    // its number.
                                    v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#0149", "L'entité %2 : %1 n'existe pas.", new string[]{
                                  p_tache.listObjets[i].ToString(), v_strCod});
                                    fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                    // The file is added to the error list even though the task
                                    // goes on.
                                    _listFichiersErreur.Add(p_tache.NomFichier);
                                }
                                // An unknown entity code never blocks the task. The entity is
                                // cleared and, unless warnings are suppressed, a warning is
                                // logged.
                                v_objTache.set_Code_Entite(i - COD_ENTITE_1 + 1, string.Empty);
                            }
                        }
                    }
                    // import des données de paramètres

                    for (i = DONNEE_PARAM_1; i <= DONNEE_PARAM_10; i++)
                    {
                        // Zones that are not active in the configuration are reported and skipped.
                        // Failed assignments are reported with the last message when one exists.
                        if (p_tache.listObjets[i] != null && p_tache.listObjets[i].ToString().Length != 0 & !p_tache.listObjets[i].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            // A zone number from 1 to 10 is derived from the column offset, as for
                            // entities.
                            if (v_objTache.Parametre_Actif((i - DONNEE_PARAM_1) + 1))
                            {
                                // Because & binds tighter than &&, this reads !set && (!_noError &
                                // !_noWarning). set_Parametre is always called first, and failures
                                // are reported only when neither instance flag is set.
                                if (!v_objTache.set_Parametre((i - DONNEE_PARAM_1) + 1, p_tache.listObjets[i]) && !_noError & !_noWarning)
                                {
                                    // The message variant depends on whether the task left a last
                                    // message explaining the failure.
                                    if (string.IsNullOrEmpty(v_objTache.Dernier_Message))
                                    {
                                        // Placeholders are the zone number and the zone name from
                                        // the task configuration.
                                        v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#0150", "Impossible de définir la zone configurable %1 ( %2 ) de la tâche.", new string[]{
                                        ((i - DONNEE_PARAM_1) + 1).ToString(), v_objTache.Parametre_Nom((i - DONNEE_PARAM_1) + 1)});
                                      
                                        fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                        _listFichiersErreur.Add(p_tache.NomFichier);
                                    }
                                    else
                                    {
                                        // The same message with the task's last message added as
                                        // %3.
                                        v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#1195", "Impossible de définir la zone configurable %1 ( %2 ) de la tâche. ( %3 )", new string[]{
                                  ((i - DONNEE_PARAM_1) + 1).ToString(),
                                  v_objTache.Parametre_Nom((i - DONNEE_PARAM_1) + 1),
                                  v_objTache.Dernier_Message});
                                    
                                        // This warning is written without the file name argument.
                                        fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne);
                                        _listFichiersErreur.Add(p_tache.NomFichier);
                                    }
                                }
                            }
                            else
                            {
                                // The inactive-zone report follows the same instance-flag rule as
                                // the failed assignment.
                                if (!_noError & !_noWarning)
                                {
                                    // Only the zone number is given, since an inactive zone has no
                                    // configured name to show.
                                    v_strError = v_strTraceWarning + _oLocal.GetText(Asy.Id_Res, "_#0151", "La zone configurable %1 des tâches n'est pas configurée.", ((i - DONNEE_PARAM_1) + 1).ToString());
                                    fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne);
                                    _listFichiersErreur.Add(p_tache.NomFichier);
                                }
                            }
                        }
                    }

                    _dlgResultat = DialogResult.No;

                    // Import des éléments techniques
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        // Twenty technical element columns are tried. The element number is the
                        // column offset plus one.
                        for (i = ELEMENT_TECH_1_TACHE; (i <= ELEMENT_TECH_20_TACHE); i++)
                        {
                            if ((p_tache.listObjets[i] != null) && p_tache.listObjets[i].ToString().Length != 0 & !p_tache.listObjets[i].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                            {
                                // The code is passed as text. A false result means the code was
                                // refused.
                                if (!v_objTache.set_ElementTechnique(i - ELEMENT_TECH_1_TACHE + 1, p_tache.listObjets[i].ToString()))
                                {
                                    if (!_noError)
                                    {
                                        // This is journalled as an error, with the log prefix
                                        // rather than the warning prefix.
                                        v_strError = v_strTraceLog + _oLocal.GetText(Asy.Id_Res, "_#0152", "Impossible de définir le code << %1 >> pour l'élément technique %2. Le code n'existe pas.", new string[] { p_tache.listObjets[i].ToString(),
                                    ((i - ELEMENT_TECH_1_TACHE) + 1).ToString() });
                                        // The instance field _noError is passed here, not the row
                                        // flag.
                                        fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, _noError);
                                        v_blnValid = false;
                                        // The first unknown technical element code invalidates the
                                        // task and stops the loop. The remaining elements are not
                                        // tried. With _noError set, no error is logged and the
                                        // task stays valid.
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }

                // import des marqueurs défini dans le fichier de tache
                if (v_blnValid)
                {
                    // Markers are read from the task itself, so only markers the task's collection
                    // knows can be filled.
                    v_oColMarqueurs = v_objTache.ColGestionMarqueurs;
                    // Each marker takes a block of 13 consecutive columns. The state is at i, the
                    // planned reception date at i + 1, the actual reception date at i + 2, and the
                    // ten configurable zones at i + 3 to i + 12.
                    for (i = NUM_ETAT_1_TACHE; i <= MAX_INDICE_TASK; i = i + 13)
                    {

                        // A marker block is handled only when its state cell is filled and not
                        // ignored. The state must then be a boxed int, as the cast below requires.
                        if ((p_tache.listObjets[i] != null) && p_tache.listObjets[i].ToString().Length != 0 & !p_tache.listObjets[i].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT))
                        {
                            // This gives the zero-based marker index of the block. For example, i
                            // = NUM_ETAT_1_TACHE + 26 gives index 2, which is marker number 3
                            // below.
                            v_intIndex = (int)System.Math.Round((((i - NUM_ETAT_1_TACHE) / 13d)));

                            // Marker numbers start at 1. An inactive marker skips its whole block,
                            // zones included.
                            if (v_oColMarqueurs.MarqueurActif((short)System.Math.Round(v_intIndex + 1d)))
                            {
                                // The marker object whose record receives the state, dates and
                                // zones of this block.
                                v_objMarqueur = v_oColMarqueurs.GetObjetGestionMarqueur((short)System.Math.Round(v_intIndex + 1d));

                                // Only states 1 to 5 activate a marker. Any other value, 0
                                // included, deactivates it and resets NUM_ETAT to 1. A value of 3
                                // activates the marker in state 3; a value of 7 deactivates it.
                                if (((int)p_tache.listObjets[i] == 0) || ((int)p_tache.listObjets[i] < 1) || ((int)p_tache.listObjets[i] > 5))
                                {
                                    // An out-of-range state turns the marker off in every case.
                                    v_objMarqueur.Enregistrement.FLAG_ACTIF = false;
                                    v_objMarqueur.Enregistrement.NUM_ETAT = 1;
                                }
                                else
                                {
                                    v_objMarqueur.Enregistrement.FLAG_ACTIF = true;
                                    // The unboxed int is narrowed to short; only 1 to 5 get here.
                                    v_objMarqueur.Enregistrement.NUM_ETAT = (short)(int)p_tache.listObjets[i];
                                }

                                //Récupère état réception
                                //Pour s'assurer qu'un icone soit affiché, il faut qu'il y ai une date de réception
                                if (v_objMarqueur.ElementEstRecu())
                                {
                                    // The actual reception date is in the second column after the
                                    // state.
                                    if ((p_tache.listObjets[i + 2] != null) && !p_tache.listObjets[i + 2].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && p_tache.listObjets[i + 2].ToString().Length != 0)
                                    {
                                        if (p_tache.listObjets[i + 2].GetType() == typeof(DateTime))
                                        {
                                            // The null-date sentinel in the actual reception
                                            // column means "received now", not "no date".
                                            if ((DateTime)p_tache.listObjets[i + 2] == claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                // The current date comes from the planning registry.
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                            }
                                            else
                                            {
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)p_tache.listObjets[i + 2];
                                            }
                                        }
                                        else if (p_tache.listObjets[i + 2].GetType() == typeof(DateTimeSpecial))
                                        {
                                            if ((DateTime)(DateTimeSpecial)p_tache.listObjets[i + 2] == claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                            }
                                            else
                                            {
                                                // Any other DateTimeSpecial date is stored as the
                                                // actual reception date.
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)(DateTimeSpecial)p_tache.listObjets[i + 2];
                                            }
                                        }
                                        else
                                        {
                                            // A filled cell of any other type, such as text, also
                                            // counts as received now.
                                            v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                        }

                                        // A filled actual reception cell always marks the element
                                        // as received.
                                        v_objMarqueur.RECEPTION_ELEMENT = 1;

                                    }

                                    // A planned reception date already on the marker is kept.
                                    // Otherwise the file value is used, falling back on the actual
                                    // reception date.
                                    if (v_objMarqueur.Enregistrement.IsDATE_RECEPTION_PREVUENull())
                                    {

                                        // The planned reception date is in the column just after
                                        // the state.
                                        if ((p_tache.listObjets[i + 1] != null) && !p_tache.listObjets[i + 1].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && p_tache.listObjets[i + 1].ToString().Length != 0)
                                        {
                                            if (p_tache.listObjets[i + 1].GetType() == typeof(DateTime) && (DateTime)p_tache.listObjets[i + 1] != claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                // A real planned date from a DateTime cell is stored
                                                // as it stands.
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)p_tache.listObjets[i + 1];
                                            }
                                            else if (p_tache.listObjets[i + 1].GetType() == typeof(DateTimeSpecial) && (DateTime)(DateTimeSpecial)p_tache.listObjets[i + 1] != claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                // The same rule for a DateTimeSpecial cell.
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)(DateTimeSpecial)p_tache.listObjets[i + 1];
                                            }
                                            else
                                            {
                                                // When the planned cell holds the sentinel or
                                                // another type, the planned date copies the actual
                                                // date, if one is set.
                                                if (!v_objMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                                {
                                                    v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;

                                                    if (!v_objMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                                    {
                                                        v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;
                                                    }
                                                    // The element is marked received whenever the
                                                    // planned date was copied from the actual date.
                                                    v_objMarqueur.RECEPTION_ELEMENT = 1;
                                                }
                                            }

                                        }
                                        else
                                        {
                                            // An empty or ignored planned cell also falls back on
                                            // the actual reception date.
                                            if (!v_objMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                            {
                                                v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;
                                            }
                                        }
                                    }

                                    // S'il n'y a pas de date de reception renseigné dans le fichier d'import
                                    // on remplis les deux dates avec des dates actuelles
                                    if ((p_tache.listObjets[i + 1] == null || (!p_tache.listObjets[i + 1].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && String.IsNullOrWhiteSpace(p_tache.listObjets[i + 1].ToString()))) &&
                                        (p_tache.listObjets[i + 2] == null || (!p_tache.listObjets[i + 2].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && String.IsNullOrWhiteSpace(p_tache.listObjets[i + 2].ToString()))))
                                    {
                                        // A received marker whose two date cells are both null or
                                        // blank gets both dates set to the registry's current
                                        // date. A cell starting with the ignore flag does not
                                        // count as blank, so it prevents this step.
                                        v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = _oPlanning.SysRegistre.GetDateNow(false);
                                        v_objMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);

                                        // The element counts as received once both dates are
                                        // filled.
                                        v_objMarqueur.RECEPTION_ELEMENT = 1;
                                    }
                                }
                                else
                                {
                                    // For a marker not received, the null-date sentinel clears the
                                    // planned reception date, and any other date replaces it.
                                    if ((p_tache.listObjets[(i + 1)] != null) && !p_tache.listObjets[i + 1].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && p_tache.listObjets[i + 1].ToString().Length != 0)
                                    {
                                        // The sentinel is recognised in both a DateTime and a
                                        // DateTimeSpecial cell.
                                        if ((p_tache.listObjets[i + 1].GetType() == typeof(DateTime) && (DateTime)p_tache.listObjets[(i + 1)] == claGlobalInfo.XGANTT_DATE_NULLE) || (p_tache.listObjets[i + 1].GetType() == typeof(DateTimeSpecial) && (DateTime)(DateTimeSpecial)p_tache.listObjets[(i + 1)] == claGlobalInfo.XGANTT_DATE_NULLE))
                                        {
                                            // The planned reception date is cleared rather than
                                            // set to the sentinel.
                                            v_objMarqueur.Enregistrement.SetDATE_RECEPTION_PREVUENull();
                                        }
                                        else if (p_tache.listObjets[i + 1].GetType() == typeof(DateTime))
                                        {
                                            // A real DateTime date replaces the planned reception
                                            // date.
                                            v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)p_tache.listObjets[(i + 1)];
                                        }
                                        else
                                        {
                                            // Any other cell is cast to DateTimeSpecial; a
                                            // different type throws into the outer catch.
                                            v_objMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)(DateTimeSpecial)p_tache.listObjets[(i + 1)];
                                        }
                                    }
                                }

                                // Validation des zones configurables du marqueur
                                for (int idxparam = 3; idxparam <= 12; idxparam++)
                                {
                                    // Zone columns are at offsets 3 to 12 of the block, and offset
                                    // minus 2 gives zone 1 to 10. For example, offset 3 is zone 1.
                                    if (p_tache.listObjets[i + idxparam] != null && !p_tache.listObjets[i + idxparam].ToString().StartsWith(Asy.FLAG_IGNORE_IMPORT) && p_tache.listObjets[i + idxparam].ToString().Length != 0)
                                    {

                                        // Import par code de valeur fixe
                                        // Test avec le code
                                        if (!v_objMarqueur.set_Parametre(idxparam - 2, p_tache.listObjets[i + idxparam]))
                                        {
                                            // The message variant depends on whether the marker
                                            // left a last message.
                                            if (string.IsNullOrEmpty(v_objMarqueur.Dernier_Message))
                                            {
                                                // Placeholders are zone number, zone name, marker
                                                // number and marker name.
                                                v_strError = _oLocal.GetText(Asy.Id_Res, "_#1624", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 (%4) de la tâche.",
                                                    (idxparam - 2).ToString(),
                                                    v_objMarqueur.Nom_Parametre((short)(idxparam - 2)),
                                                    v_objMarqueur.Num_Marqueur.ToString(),
                                                    v_objMarqueur.Nom_Marqueur());
                                            }
                                            else
                                            {
                                                // The same message with the marker's last message
                                                // added as %5.
                                                v_strError = _oLocal.GetText(Asy.Id_Res, "_#1625", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 (%4) de la tâche. ( %5 )",
                                                    (idxparam - 2).ToString(),
                                                    v_objMarqueur.Nom_Parametre((short)(idxparam - 2)),
                                                    v_objMarqueur.Num_Marqueur.ToString(),
                                                    v_objMarqueur.Nom_Marqueur(),
                                                    v_objMarqueur.Dernier_Message);

                                            }

                                            // The warning prefix is added to both variants.
                                            v_strError = v_strTraceWarning + v_strError;
                                            // This warning does not check the row flags or
                                            // _noWarning, and it has no file name argument.
                                            fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne);
                                            _listFichiersErreur.Add(p_tache.NomFichier);
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Every marker in the task's collection is validated, not only those filled
                    // from the file.
                    foreach (claAppGestionTacheMarqueur claAppGestionTacheMarqueur in v_oColMarqueurs.DicGestionTacheMarqueur.Values)
                    {
                        // Filled by Valider; it is not used afterwards.
                        int errorLine = -1;
                        // Each marker is validated on its own. An invalid marker has its changes
                        // cancelled, but the task is still created. The error counter goes up only
                        // when warnings are not suppressed.
                        bool isValid = claAppGestionTacheMarqueur.Valider(ref errorLine);
                        if (!isValid)
                        {
                            if (!v_blnNoError & !v_blnNoWarning)
                            {
                                v_strError = v_strTraceWarning + " " + _oLocal.GetText(Asy.Id_Res, "_#1801", "Le marqueur %1 - %2 contient une erreur.%/%3.Les modifications de ce marqueur ne seront pas prises en compte", claAppGestionTacheMarqueur.Num_Marqueur.ToString(), claAppGestionTacheMarqueur.Nom_Marqueur(), claAppGestionTacheMarqueur.Dernier_Message);
                                fm_Ecrire_Warning_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier);
                                // The error counter rises for an invalid marker even though the
                                // task itself is still created.
                                this._NbTask.Create.ErrorCounter++;
                            }

                            // Annuler cancels only this marker's changes.
                            claAppGestionTacheMarqueur.Annuler();
                        }
                    }
                    // Marker alerts are set once, after every marker has been validated or
                    // cancelled.
                    v_oColMarqueurs.SetAlerte_Marqueurs(true);
                }

                // The lock is released before the automatic duration and alert calculations, so
                // those calculations run with every imported field already in place.
                v_objTache.Bloque_CalculAutomatique = false;

                // les durées non imposées sont recalculées automatiquement
                if (v_blnValid)
                {
                    // Only the planned passage time left empty or ignored in the file is
                    // recomputed. An imported value keeps its imposed flag.
                    if (v_blnDatePrevueAjuster)
                    {
                        // The automatic passage time is computed from the fields already imported,
                        // and the duration is then marked not imposed.
                        v_objTache.Duree_Passage_Prevue = v_objTache.Calcul_Temps_Passage_Automatique();
                        v_objTache.Imposer_Duree_Passage_Prevue = false;
                    }

                    // Set-up time is recomputed only for industry plannings with no planned set-up
                    // value in the file. The flag is never set for other planning types.
                    if (v_blnDateDebutRealisationAjuster)
                    {
                        // The argument 0 is passed to the automatic set-up calculation, and the
                        // duration is then marked not imposed.
                        v_objTache.Duree_Reglage_Prevue = v_objTache.Calcul_Temps_Reglage_Automatique(0);
                        v_objTache.Imposer_Duree_Reglage_Prevue = false;
                    }

                    // Alerts are calculated after both recalculations, so they see the final
                    // durations.
                    v_objTache.Calcul_Alertes(false);

                    // These values are captured for the success message before the task is
                    // recorded.
                    v_strIdErp = v_objTache.Identifiant_ERP;
                    v_intIndex = (int)v_objTache.Identifiant;
                    v_strCodeRessource = v_objTache.Code_Ressource;

                    // Output values filled by the compatibility check; they are not used
                    // afterwards.
                    string v_strPoste = "";
                    bool v_blnPosteManquant = false;
                    // An incompatible resource adds an error alert on the task but does not stop
                    // its creation.
                    if ((v_objTache.Ressource != null) && (!v_objTache.Ressource.Est_Tache_Compatible(v_objTache, ref v_strPoste, ref v_blnPosteManquant)))
                    {
                        // Receives the ref output of Ajouter_Alerte, which is discarded.
                        bool v_blnTmp = false;
                        // The alert is raised with number 0 and spans the task's start and end
                        // dates.
                        v_objTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence,
                                 eClasse_Alerte.Erreur,
                                 eNumero_Alerte.FONCT_Tache_Incompatible,
                                 0,
                                 v_objTache.Date_Debut_Tache,
                                 v_objTache.Date_Fin_Tache,
                                 ref v_blnTmp);
                    }

                    // Receives the error line reported by Valider; it is not read afterwards.
                    int v_intErrorLine = -1;
                    // Only a task that passes final validation has its finishing record queued.
                    // Started, finished and realised values are applied from that queue
                    // afterwards, not here.
                    if (v_objTache.Valider(ref v_intErrorLine))
                    {
                        if (v_objTacheTerminer != null)
                        {
                            // The finishing record waits in the queue for the later pass that
                            // applies realised values.
                            _lstTacheCreerTerminer.Add(v_objTacheTerminer);
                        }

                     
                        // on insere dans le tableau d'import
                        f_enregistreTaches(p_tache, v_objTache);

                        // Placeholders are the numeric identifier, the external identifier and the
                        // resource code.
                        v_strError = _oLocal.GetText(Asy.Id_Res, "_#1042", "[ID: %2] (n° %1) sur la ressource %3", new string[] {
        v_intIndex.ToString(), v_strIdErp, v_strCodeRessource });

                        // The success line goes to the info journal without a file line number.
                        fm_Ecrire_Info_Journal((short)1, (short)eTypeMessageJournal.Log, 0, "", v_strError);
                    }
                    else
                    {
                        // The task's last message explains why final validation failed.
                        v_strError = v_strTraceLog + v_objTache.Dernier_Message;

                        // A failed final validation is journalled with the row flag, like the
                        // identity checks.
                        fm_Ecrire_Error_Journal(v_strError, p_tache.numLigne, p_tache.NomFichier, v_blnNoError);
                        // Marks the row as rejected so the block below unloads the task and counts
                        // the failure.
                        v_blnValid = false;
                    }
                }
                // A rejected task is unloaded. The file is marked and the error counter
                // incremented, except for rows flagged "-NOERROR".
                if (!v_blnValid)
                {
                    // The object exists here because the constructor ran before any check could
                    // fail.
                    if (v_objTache != null)
                    {
                        // The rejected task is unloaded, so nothing of it is kept.
                        v_objTache.Decharger();
                    }
                    if (!v_blnNoError)
                    {
                        // The file is added once per rejected row, so a file can appear several
                        // times.
                        _listFichiersErreur.Add(p_tache.NomFichier);
                        this._NbTask.Create.ErrorCounter++;
                    }
                    // False tells the caller this row created no task.
                    return false;
                }
                // True only after final validation and after the task was recorded by
                // f_enregistreTaches.
                return true;
            }
            catch (Exception ex)
            {
                // The exception text is kept to be appended to the generic creation error.
                var v_strTmp = ex.Message;
                // The localized prefix and the exception text are joined by a line break. The
                // instance field _noError is passed here, not the row flag.
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1802", "Erreur lors de la création d'une tâche") + Environment.NewLine + v_strTmp, p_tache.numLigne, p_tache.NomFichier, _noError);
                if (v_objTache != null)
                {
                    // Unloaded only when the exception occurred after the task object was created.
                    v_objTache.Decharger();
                }
                if (!v_blnNoError)
                {
                    // A "-NOERROR" row still has its error journalled above, but it neither marks
                    // the file nor raises the counter.
                    _listFichiersErreur.Add(p_tache.NomFichier);
                    this._NbTask.Create.ErrorCounter++;
                }
                // An exception always leaves the row uncreated.
                return false;
            }
        }
        #endregion

    }
}
