/*
 * Builds one new planning task from an imported file record and reports whether it was created.
 * The record's values are read by fixed indexes and applied to a new task object one field at a
 * time. A problem is logged to the journal either as an error, which marks the record invalid, or
 * as a warning, where the field is skipped and the task is still created. Automatic calculation
 * stays blocked while the fields and markers are written. It is unblocked before the planned
 * durations, alerts, validation and save run. The method shares state with the rest of the class
 * through _dlgResultat, _listFichiersErreur, _lstTacheCreerTerminer and the creation error counter
 * in _NbTask.
 */
using CalreVo.Kernel;
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace ObvaLio.AppLayer
{
#pragma warning disable 1591

    public partial class claImportExportFichier : claAppRoot
    {

        /// <summary>
        /// Returns true only when the record passed every blocking check, Valider accepted the task
        /// and f_enregistreTaches was called. Every other path returns false, including any
        /// exception. On those paths the task is unloaded, and unless Key.NoError is set the file
        /// is added to the error list and counted. Key gives the file name, line and
        /// NoError/NoWarning flags. Value is read by position, for example 3 external id, 4 label,
        /// 5 resource, 6 operation, 7 start date, 8 end date.
        /// </summary>
        private bool f_validerCreationTache(System.Collections.Generic.KeyValuePair<claImportExportFichier.strGestFichier, System.Collections.Generic.List<object>> p_tache)
        {
            // Starts as null so the cleanup in both the normal failure path and the catch block
            // can tell whether a task object exists before calling Decharger.
            claAppGestionTache gestTache = null;
            claAppGestionTacheMarqueurCollection gestTacheMarqueurCol;
            claAppGestionTacheMarqueur gestTacheMarqueur;
            int id;
            string identifiantERP, codRes, Message;
            // Once blnValide is false it stays false; each later step that matters is guarded by
            // it, so the first blocking error skips the field filling, the markers and the save.
            Boolean blnValide = true;
            // These two flags are set when the file gives no planned run or setup duration, so
            // that duration is computed automatically after automatic calculation is unblocked.
            Boolean blnMajDureePrevu = false;
            Boolean blnMajDureeReglagePrevu = false;
            // Collects the started and finished flags, declared dates and time entry mode. It is
            // added to _lstTacheCreerTerminer only after Valider succeeds, so a rejected record
            // leaves nothing queued.
            sTacheCreerTerminer stracTacheCreerTerminer = null;
            string str = string.Empty;
            string str1 = string.Empty;
            // Although typed object, offset holds the localized "Création Tâche" prefix used for
            // warnings, while str1 holds the "Tentative Création Tâche" prefix used for errors;
            // both embed the external id from index 3.
            object offset = string.Empty;
            try
            {
                // Ajouter with an empty string makes a new task and assigns its Identifiant, which
                // is copied into stracTacheCreerTerminer later. Automatic calculation is blocked
                // before any field is written and is released only after all fields and markers
                // are set.
                gestTache = new claAppGestionTache(_oBag, _oPlanning);
                gestTache.Ajouter(string.Empty);
                gestTache.Bloque_CalculAutomatique = true;
                gestTache.Non_Planifier();
                str1 = _oLocal.GetText(Asy.Id_Res, "_#1719", "Tentative Création Tâche: [ID: %1].", new string[] { p_tache.Value[3].ToString() });
                offset = _oLocal.GetText(Asy.Id_Res, "_#1720", "Création Tâche: [ID: %1].", new string[] { p_tache.Value[3].ToString() });
                // A leading '#' in the external id is a blocking error for creation. The method
                // keeps running, but every later guarded step is skipped and the record ends in
                // the failure path.
                if (p_tache.Value[3].ToString().StartsWith("#"))
                {
                    str = str1;
                    str = string.Concat(str, _oLocal.GetText(Asy.Id_Res, "_#0591", "L'identifiant externe de la tâche ne doit pas commencer par un '#' en création.", new string[0]));
                    fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    blnValide = false;
                }
                // Rejects the record when a current row of the loaded TACHE table already has the
                // same ID_TACHE_ERP. Using DataViewRowState.CurrentRows leaves deleted rows out of
                // the match. The id goes through SqlTools.PrepareString before being placed in the
                // filter expression.
                if (
                    blnValide
                    &&
                    (_oPlanning.dsTache.TACHE.Select(
                        string.Concat(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName, " = ")
                        + SqlTools.PrepareString(p_tache.Value[3].ToString(), true),
                        "", DataViewRowState.CurrentRows).Length != 0)
                   )
                {
                    // This message is built from str1 directly, so an earlier '#' message in str
                    // is replaced rather than added to; each error is written to the journal
                    // separately anyway.
                    str = string.Concat(str1 + " ",
                        _oLocal.GetText(Asy.Id_Res, "_#0146",
                            "Il existe déjà une tâche ayant le même identifiant ( %1 )",
                            new string[] { p_tache.Value[3].ToString() }));
                    fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    blnValide = false;
                }
                // The external id and label are written even when the record is already invalid; a
                // label starting with '@' leaves the default label unchanged.
                gestTache.Identifiant_ERP = p_tache.Value[3].ToString();
                if (!p_tache.Value[4].ToString().StartsWith("@"))
                {
                    gestTache.Libelle = p_tache.Value[4].ToString();
                }
                // A provisional start date of the registry's current date is set before the
                // resource change; the value from index 7 or the same current date replaces it
                // later in the valid branch.
                gestTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                // ChangeCodeRessource is only tried on a still-valid record. Its failure reason is
                // read from Dernier_Message and added to the logged error, and the record becomes
                // invalid.
                if (
                    blnValide
                    &&
                     (!gestTache.ChangeCodeRessource(p_tache.Value[5].ToString(), false, DialogResult.No, false))
                    )
                {
                    str = str1 + " " + _oLocal.GetText(Asy.Id_Res, "_#0147", "Impossible d'affecter la ressource %1 sur la tâche : %2",
                        new string[] { p_tache.Value[5].ToString(), gestTache.Dernier_Message });
                    fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    blnValide = false;
                }
                // The operation applies only to Industrie planning, and only when index 6 starts
                // neither with VALEUR_PAR_DEFAUT nor with '@'. A blank operation skips the
                // existence check but is still passed to ChangeCodeActivite.
                if (
                    blnValide
                    &&
                    (_oPlanning.Type_Planning == eTypePlanning.Industrie
                    &&
                        (!p_tache.Value[6].ToString().StartsWith(VALEUR_PAR_DEFAUT)
                        &&
                        !p_tache.Value[6].ToString().StartsWith("@"))
                    )
                   )
                {
                    if (!string.IsNullOrWhiteSpace(p_tache.Value[6].ToString()))
                    {
                        // The operation is loaded read-only only to test that it exists; it is
                        // unloaded with Decharger whether or not Charger succeeded.
                        claAppGestionActivite gestOpe = new claAppGestionActivite(_oBag, _oPlanning);
                        gestOpe.Lecture_Seule = true;
                        if (!gestOpe.Charger(p_tache.Value[6]))
                        {
                            // An unknown operation is blocking: an error is logged, _dlgResultat
                            // is set to Yes and the record becomes invalid.
                            _dlgResultat = DialogResult.Yes;
                            str = str1 + " " + _oLocal.GetText(Asy.Id_Res, "_#0410", "L'opération %1 n'existe pas",
                                new string[] { p_tache.Value[6].ToString(),
                                    p_tache.Value[3].ToString(),
                                    gestTache.Code_Ressource });
                            fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                            blnValide = false;
                        }
                        else if (!gestTache.Activite_Compatible(p_tache.Value[6].ToString()))
                        {
                            // An operation that is not compatible with the resource is logged
                            // through the error journal with _dlgResultat set to Yes, but
                            // blnValide is left true here, so ChangeCodeActivite is still
                            // attempted next.
                            _dlgResultat = DialogResult.Yes;
                            str = str1 + " " + _oLocal.GetText(Asy.Id_Res, "_#1562", "L'opération %1 n'est pas compatible avec la machine %2",
                                new string[] { p_tache.Value[6].ToString(),
                                    gestTache.Code_Ressource });
                            fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                        }
                        gestOpe.Decharger();
                    }
                    // ChangeCodeActivite is the final gate for the operation; if it refuses the
                    // code, the record is invalid even when the existence and compatibility checks
                    // passed.
                    if (
                        blnValide
                        &&
                        (!gestTache.ChangeCodeActivite(p_tache.Value[6].ToString()
                        )
                       )
                      )
                    {
                        str = str1 + " " + _oLocal.GetText(Asy.Id_Res, "_#0148", "Impossible de définir l'opération %1 sur la tâche",
                            new string[] { p_tache.Value[6].ToString() });
                        fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                        blnValide = false;
                    }
                }
                // Everything down to the technical elements runs only for a valid record. From
                // here most problems are warnings that skip one field; only technical element
                // codes can still invalidate the record.
                if (blnValide)
                {
                    // With a start date given, the registry key Tache_Au_Plus_Tot_Date_Du_Jour
                    // moves past dates up to the current date. For example, with the key set, a
                    // file date of 1 March and a current date of 10 March give 10 March; without
                    // the key, 1 March is kept. The value must be a boxed DateTime, or the cast
                    // throws into the outer catch.
                    if (p_tache.Value[7].ToString().Length != 0
                        & !p_tache.Value[7].ToString().StartsWith("@")
                       )
                    {
                        gestTache.Date_Debut_Tache = (DateTime)p_tache.Value[7];
                        if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour)
                            && (DateTime)p_tache.Value[7] < _oPlanning.SysRegistre.GetDateNow(false))
                        {
                            gestTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                        }
                    }
                    else
                    {
                        gestTache.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                    }
                    // The struct takes the Identifiant that Ajouter gave the new task, which ties
                    // the queued flags and dates to this task.
                    stracTacheCreerTerminer = new sTacheCreerTerminer();
                    stracTacheCreerTerminer.lngId = gestTache.Identifiant;

                    // When the started flag is given it goes both to the struct and to the task.
                    // Otherwise both Terminer and Commencer are cleared on the task and the struct
                    // keeps its default false.
                    if (p_tache.Value[FLAG_TACHE_COMMENCEE].ToString().Length != 0 & !p_tache.Value[FLAG_TACHE_COMMENCEE].ToString().StartsWith("@"))
                    {
                        stracTacheCreerTerminer.blnCommencer = (bool)p_tache.Value[FLAG_TACHE_COMMENCEE];
                        gestTache.Commencer = stracTacheCreerTerminer.blnCommencer;
                    }
                    else
                    {
                        gestTache.Terminer = false;
                        gestTache.Commencer = false;
                    }
                    // Because & binds tighter than &&, the DateTime cast on the last operand runs
                    // only after the started flag, non-empty and non-'@' checks pass. A value
                    // equal to XGANTT_DATE_NULLE is not recorded as a declared start date.
                    if (
                         (stracTacheCreerTerminer.blnCommencer
                         && p_tache.Value[DATE_DEBUT_TACHE_DECLAREE].ToString().Length != 0)
                         & !p_tache.Value[DATE_DEBUT_TACHE_DECLAREE].ToString().StartsWith("@")
                         && (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE] != claGlobalInfo.XGANTT_DATE_NULLE
                        )
                    {
                        stracTacheCreerTerminer.dteDateDebutDeclarer = (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE];
                    }
                    // Quantities apply only to Industrie planning. The planned quantity must be
                    // above 0, while the done and non-conforming quantities may be 0. A value
                    // outside those ranges is ignored, with a warning unless NoError or NoWarning
                    // is set.
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        if (!p_tache.Value[9].ToString().StartsWith("@")
                            & p_tache.Value[9].ToString().Length != 0
                           )
                        {
                            // The test uses Int64 but the assignment uses Int32. A value above
                            // Int32.MaxValue passes the test, then Convert.ToInt32 throws, and the
                            // outer catch turns the whole record into a false return.
                            if (Convert.ToInt64(p_tache.Value[9]) > 0L)
                            {
                                gestTache.Quantite_Prevue = Convert.ToInt32(p_tache.Value[9]);
                            }
                            else if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = string.Concat(
                                    offset.ToString(),
                                    " ",
                                    _oLocal.GetText(Asy.Id_Res, "_#1623",
                                    "La quantité prévue est inférieure ou égale à 0, elle est ignorée" + p_tache.Value[9].ToString(), new string[0]));
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                        if (!p_tache.Value[13].ToString().StartsWith("@")
                            & p_tache.Value[13].ToString().Length != 0
                           )
                        {
                            if (Convert.ToInt64(p_tache.Value[13]) >= 0L)
                            {
                                gestTache.Quantite_Realisee = Convert.ToInt32(p_tache.Value[13]);
                                // Progress by quantity is recomputed right after the done quantity
                                // is set, and again after the non-conforming quantity, so it
                                // reflects both values when both are present.
                                gestTache.Calcul_Avancement_Quantite();
                            }
                            else if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = string.Concat(
                                    offset.ToString(),
                                    " ",
                                    _oLocal.GetText(Asy.Id_Res, "_#1563",
                                    "La quantité réalisée est inférieure à 0, elle est ignorée" + p_tache.Value[13].ToString(), new string[0]));
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                        if (!p_tache.Value[14].ToString().StartsWith("@")
                            & p_tache.Value[14].ToString().Length != 0
                           )
                        {
                            if (Convert.ToInt64(p_tache.Value[14]) >= 0L)
                            {
                                gestTache.Quantite_Non_Conforme = Convert.ToInt32(p_tache.Value[14]);
                                gestTache.Calcul_Avancement_Quantite();
                            }
                            else if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = string.Concat(
                                    offset.ToString(),
                                    " ",
                                    _oLocal.GetText(Asy.Id_Res, "_#1564",
                                    "La quantité non conforme est inférieure à 0, elle est ignorée" + p_tache.Value[14].ToString(), new string[0]));
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                        if (!p_tache.Value[10].ToString().StartsWith("@")
                            & p_tache.Value[10].ToString().Length != 0
                           )
                        {
                            // These three values are unboxed as decimal. A value boxed as any
                            // other type throws InvalidCastException, which the outer catch turns
                            // into a failed record.
                            gestTache.Pourcentage_Gache_Variable = (decimal)p_tache.Value[10];
                        }
                        if (!p_tache.Value[11].ToString().StartsWith("@")
                            & p_tache.Value[11].ToString().Length != 0
                           )
                        {
                            gestTache.Nombre_UO_Produire_UO_Operatoire = (decimal)p_tache.Value[11];
                        }
                        if (!p_tache.Value[12].ToString().StartsWith("@")
                            & p_tache.Value[12].ToString().Length != 0
                           )
                        {
                            gestTache.Nombre_UO_Cadence_UO_Operatoire = (decimal)p_tache.Value[12];
                        }
                    }
                    else
                    {
                        // Outside Industrie planning the waste percentage and both unit ratios are
                        // forced to 0, 1 and 1, whatever the file contains at indexes 10 to 12.
                        gestTache.Pourcentage_Gache_Variable = 0;
                        gestTache.Nombre_UO_Produire_UO_Operatoire = 1;
                        gestTache.Nombre_UO_Cadence_UO_Operatoire = 1;
                    }

                    // Done run and stop durations are read for every planning type except
                    // Service_Service; the values must be boxed int.
                    if (_oPlanning.Type_Planning != eTypePlanning.Service_Service)
                    {
                        if (p_tache.Value[22].ToString().Length != 0
                            & !p_tache.Value[22].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Duree_Passage_Realise = (int)p_tache.Value[22];
                        }
                        if (p_tache.Value[23].ToString().Length != 0
                            & !p_tache.Value[23].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Duree_Arrets_Realise = (int)p_tache.Value[23];
                        }
                    }

                    // A given planned run duration is marked as imposed so it is kept. When it is
                    // missing, blnMajDureePrevu defers the value to
                    // Calcul_Temps_Passage_Automatique once calculation is unblocked.
                    if (p_tache.Value[21].ToString().Length != 0
                        & !p_tache.Value[21].ToString().StartsWith("@")
                       )
                    {
                        gestTache.Imposer_Duree_Passage_Prevue = true;
                        gestTache.Duree_Passage_Prevue = (int)p_tache.Value[21];
                    }
                    else
                    {
                        blnMajDureePrevu = true;
                    }
                    if (_oPlanning.Type_Planning != eTypePlanning.Service_Service)
                    {
                        // The progress state is applied only when it lies between 0 and
                        // 100 inclusive. Any value outside that range
                        // is ignored without a warning. An exception raised by the setter is
                        // logged as a warning, not as an error.
                        if (p_tache.Value[15].ToString().Length != 0
                        & !p_tache.Value[15].ToString().StartsWith("@")
                        && (int)p_tache.Value[15] >= 0
                        && (int)p_tache.Value[15] <= 100
                       )
                        {
                            try
                            {
                                // The boxed value is unboxed as int and then narrowed to short;
                                // the range check above keeps it within 0 to 100, so the narrowing
                                // cannot overflow.
                                gestTache.Etat_Avancement = (short)(int)p_tache.Value[15];
                            }
                            catch (Exception ex)
                            {
                                if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                                {
                                    str = offset.ToString() + " " + ex.Message;
                                    fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                                }
                            }
                        }
                    }

                    // Setup durations follow the same pattern as run durations but only for
                    // Industrie planning: a given planned setup is imposed, a missing one sets
                    // blnMajDureeReglagePrevu for later automatic computation.
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        if (p_tache.Value[17].ToString().Length != 0
                            & !p_tache.Value[17].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Imposer_Duree_Reglage_Prevue = true;
                            gestTache.Duree_Reglage_Prevue = (int)p_tache.Value[17];
                        }
                        else
                        {
                            blnMajDureeReglagePrevu = true;
                        }
                        if (p_tache.Value[18].ToString().Length != 0
                            & !p_tache.Value[18].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Duree_Reglage_Realise = (int)p_tache.Value[18];
                        }
                        if (p_tache.Value[19].ToString().Length != 0
                            & !p_tache.Value[19].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Duree_Arrets_Reglage_Realise = (int)p_tache.Value[19];
                        }
                        if (p_tache.Value[20].ToString().Length != 0
                            & !p_tache.Value[20].ToString().StartsWith("@")
                           )
                        {
                            gestTache.Reglage_Realiser_Terminer = (bool)p_tache.Value[20];
                        }
                    }                                        

                    // The finished flag goes only into the struct and is not set on the task here,
                    // unlike the started flag.
                    if (p_tache.Value[FLAG_TACHE_TERMINEE].ToString().Length != 0
                        & !p_tache.Value[FLAG_TACHE_TERMINEE].ToString().StartsWith("@")
                       )
                    {
                        stracTacheCreerTerminer.blnTerminer = (bool)p_tache.Value[FLAG_TACHE_TERMINEE];
                    }
                    // The declared end date is kept only for a finished task, with the same
                    // precedence and XGANTT_DATE_NULLE exclusion as the declared start date.
                    if (
                         (stracTacheCreerTerminer.blnTerminer
                         && p_tache.Value[DATE_FIN_TACHE_DECLAREE].ToString().Length != 0)
                         & !p_tache.Value[DATE_FIN_TACHE_DECLAREE].ToString().StartsWith("@")
                         && (DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE] != claGlobalInfo.XGANTT_DATE_NULLE
                        )
                    {
                        stracTacheCreerTerminer.dteDateFinDeclarer = (DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE];
                    }

                    // For a started or finished task the time entry mode is queued in the struct
                    // together with those flags; otherwise it is set directly on the task.
                    if (p_tache.Value[METHODE_SAISIE_TEMPS].ToString().Length != 0
                        & !p_tache.Value[METHODE_SAISIE_TEMPS].ToString().StartsWith("@")
                       )
                    {
                        if (stracTacheCreerTerminer.blnTerminer || stracTacheCreerTerminer.blnCommencer)
                        {
                            stracTacheCreerTerminer.shtModeSaisieTemps = (short)p_tache.Value[METHODE_SAISIE_TEMPS];
                        }
                        else
                        {
                            gestTache.Methode_Saisie_Temps = (short)p_tache.Value[METHODE_SAISIE_TEMPS];
                        }
                    }

                    // With the registry key Tache_Au_Plus_Tot_Date_Du_Jour set, the end date is
                    // applied only when later than DateTime.Now, so a past end date is dropped
                    // silently. Without the key any end date is applied. Any exception from the
                    // cast or Change_Date_Fin becomes a warning, and the task is still created.
                    if (p_tache.Value[8].ToString().Length != 0
                        & !p_tache.Value[8].ToString().StartsWith("@")
                       )
                    {
                        try
                        {
                            if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour))
                            {
                                if ((DateTime)p_tache.Value[8] > DateTime.Now)
                                {
                                    gestTache.Change_Date_Fin((DateTime)p_tache.Value[8]);
                                }
                            }
                            else
                            {
                                gestTache.Change_Date_Fin((DateTime)p_tache.Value[8]);
                            }
                        }
                        catch (Exception ex)
                        {
                            if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = offset.ToString() + " " + ex.Message;
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                    }

                    // The value must be a DateTimeSpecial or the first cast throws into the
                    // warning handler. When it holds a valid date other than XGANTT_DATE_NULLE but
                    // no valid time, the configured Heure_defaut_debut_au_plus_tot minutes are
                    // added. For example, a registry value of 480 adds eight hours.
                    if (p_tache.Value[24].ToString().Length != 0
                        & !p_tache.Value[24].ToString().StartsWith("@")
                       )
                    {
                        try
                        {
                            gestTache.Date_Debut_Plus_Tot_Saisie = (DateTime)((DateTimeSpecial)p_tache.Value[24]);
                            if (p_tache.Value[24].GetType() == typeof(DateTimeSpecial))
                            {
                                DateTimeSpecial dtsDatSpe = (DateTimeSpecial)p_tache.Value[24];
                                if (dtsDatSpe.Date_Valide && dtsDatSpe.Date != claGlobalInfo.XGANTT_DATE_NULLE && !dtsDatSpe.Time_Valide)
                                {
                                    gestTache.Date_Debut_Plus_Tot_Saisie = gestTache.Date_Debut_Plus_Tot_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_debut_au_plus_tot));
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = offset.ToString() + " " + ex.Message;
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                    }

                    // Three input forms are accepted: a string parsed by
                    // fm_Convert_Date_Special_Import, a DateTime wrapped in DateTimeSpecial, or a
                    // DateTimeSpecial as is. The default Heure_defaut_fin_au_plus_tard minutes are
                    // added only when the original value was a DateTimeSpecial with a date but no
                    // time, not for parsed strings.
                    if (p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].ToString().Length != 0
                        & !p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].ToString().StartsWith("@")
                       )
                    {
                        try
                        {
                            DateTimeSpecial dtsDatSpe;
                            if (p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(string))
                            {
                                dtsDatSpe = fm_Convert_Date_Special_Import(p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].ToString());
                            }
                            else if (p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTime))
                            {
                                dtsDatSpe = new DateTimeSpecial((DateTime)p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE]);
                            }
                            else
                            {
                                dtsDatSpe = (DateTimeSpecial)p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE];
                            }
                            gestTache.Date_Fin_Plus_Tard_Saisie = (DateTime)dtsDatSpe;
                            if (p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTimeSpecial))
                            {
                                DateTimeSpecial dtsDatSpe2 = (DateTimeSpecial)p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE];
                                if (dtsDatSpe2.Date_Valide && dtsDatSpe2.Date != claGlobalInfo.XGANTT_DATE_NULLE && !dtsDatSpe2.Time_Valide)
                                {
                                    gestTache.Date_Fin_Plus_Tard_Saisie = gestTache.Date_Fin_Plus_Tard_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_fin_au_plus_tard));
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                            {
                                str = offset.ToString() + " " + ex.Message;
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                            }
                        }
                    }
                    if (p_tache.Value[LIB_ALERTE_MANUELLE].ToString().Length != 0
                        & !p_tache.Value[LIB_ALERTE_MANUELLE].ToString().StartsWith("@")
                       )
                    {
                        gestTache.Lib_Alerte_Manuelle = p_tache.Value[LIB_ALERTE_MANUELLE].ToString();
                    }
                    // Entity columns map to entity numbers 1 to 10 through (i - COD_ENTITE_1) + 1.
                    // A null or '@' value leaves the entity untouched. An empty string reaches the
                    // else branch and clears the code. Because & evaluates both sides, the
                    // (string) cast also runs for empty values, and a non-string value throws into
                    // the outer catch.
                    for (int i = COD_ENTITE_1; i <= COD_ENTITE_10; i++)
                    {
                        if (!(p_tache.Value[i] == null))
                        {
                            if (!p_tache.Value[i].ToString().StartsWith("@"))
                            {
                                if (!string.IsNullOrEmpty(p_tache.Value[i].ToString()) & !f_controleCodeEntite((string)p_tache.Value[i], (i - COD_ENTITE_1) + 1))
                                {
                                    if (!_noError & !_noWarning)
                                    {
                                        string strEntite = string.Empty;
                                        claAppGestionConfigEntite _oGestConfigEntiteControl = new claAppGestionConfigEntite(_oBag, _oPlanning);
                                        _oGestConfigEntiteControl.Lecture_Seule = true;
                                        // The entity configuration is loaded read-only only to add
                                        // its label to the message; if loading fails, the number
                                        // and label suffix are left out.
                                        if (_oGestConfigEntiteControl.Charger((i - COD_ENTITE_1) + 1))
                                        {
                                            strEntite = ((i - COD_ENTITE_1) + 1).ToString() + "(" + _oGestConfigEntiteControl.Libelle + ")";
                                        }
                                        _oGestConfigEntiteControl.Decharger();
                                        str = offset.ToString() + " " + _oLocal.GetText(Asy.Id_Res, "_#0149",
                                        "L'entité %2 : %1 n'existe pas." + p_tache.Value[i].ToString() + strEntite, new string[0]);
                                        fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                                        _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                    }
                                    gestTache.set_Code_Entite((i - COD_ENTITE_1) + 1, string.Empty);
                                }
                                else
                                {
                                    gestTache.set_Code_Entite((i - COD_ENTITE_1) + 1, p_tache.Value[i].ToString());
                                }
                            }
                        }
                    }
                    // Configurable fields map to numbers 1 to 10. A value is written only when
                    // that field is active. A refused value, or a non-blank value for an inactive
                    // field, produces a warning and an error file entry but never invalidates the
                    // record.
                    for (int i = DONNEE_PARAM_1; i <= DONNEE_PARAM_10; i++)
                    {
                        if (p_tache.Value[i] != null && p_tache.Value[i].ToString().Length != 0 & !p_tache.Value[i].ToString().StartsWith("@"))
                        {
                            if (gestTache.Parametre_Actif((i - DONNEE_PARAM_1) + 1))
                            {
                                if (!gestTache.set_Parametre((i - DONNEE_PARAM_1) + 1, p_tache.Value[i]) && !_noError && !_noWarning)
                                {
                                    // When set_Parametre gives no reason in Dernier_Message, the
                                    // shorter message _#0150 is used; otherwise _#1195 appends
                                    // that reason.
                                    if (string.IsNullOrEmpty(gestTache.Dernier_Message))
                                    {
                                        str = offset.ToString() + " " + _oLocal.GetText(Asy.Id_Res, "_#0150", "Impossible de définir la zone configurable %1 de la tâche", new string[] { ((i - DONNEE_PARAM_1) + 1).ToString() + "(" + gestTache.Parametre_Nom((i - DONNEE_PARAM_1) + 1) + ")" });
                                        fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                                        _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                    }
                                    else
                                    {
                                        str = offset.ToString() + " " + _oLocal.GetText(Asy.Id_Res, "_#1195", "Impossible de définir la zone configurable %1 de la tâche. %2", new string[] { ((i - DONNEE_PARAM_1) + 1).ToString() + "(" + gestTache.Parametre_Nom((i - DONNEE_PARAM_1) + 1) + ")", gestTache.Dernier_Message });
                                        fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                                        _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                    }
                                }
                            }
                            else if (!String.IsNullOrWhiteSpace(p_tache.Value[i].ToString()) && !_noError && !_noWarning)
                            {
                                str = offset.ToString() + " " + _oLocal.GetText(Asy.Id_Res, "_#0151", "La zone configurable %1 des tâches n'est pas configurée.", new string[] { ((i - DONNEE_PARAM_1) + 1).ToString() });
                                fm_Ecrire_Warning_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier);
                                _listFichiersErreur.Add(p_tache.Key.NomFichier);
                            }
                        }
                    }
                    // _dlgResultat is reset to No here, so for a valid record a Yes left by the
                    // operation compatibility check does not remain after this point.
                    _dlgResultat = DialogResult.No;
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        // Technical elements 1 to 20 are Industrie only. The first code that
                        // set_ElementTechnique refuses is logged as an error, makes the record
                        // invalid and stops the loop. When _noError is set, a refused code is
                        // skipped and the loop continues with the record still valid.
                        for (int i = ELEMENT_TECH_1_TACHE; i <= ELEMENT_TECH_20_TACHE; i++)
                        {
                            if (p_tache.Value[i] != null && p_tache.Value[i].ToString().Length != 0 & !p_tache.Value[i].ToString().StartsWith("@"))
                            {
                                if (!gestTache.set_ElementTechnique((i - ELEMENT_TECH_1_TACHE) + 1, p_tache.Value[i].ToString()))
                                {
                                    if (!_noError)
                                    {
                                        str = offset.ToString() + " " + _oLocal.GetText(Asy.Id_Res, "_#0152", "Impossible de définir le code << %1 >> pour l'élément technique %2. Le code n'existe pas.", new string[] { p_tache.Value[i].ToString(), ((i - ELEMENT_TECH_1_TACHE) + 1).ToString() });
                                        fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, _noError);
                                        blnValide = false;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }
                // Markers are applied only to a valid record, to the marker collection the new
                // task owns.
                if (blnValide)
                {
                    gestTacheMarqueurCol = gestTache.ColGestionMarqueurs;
                    // Each marker spans 13 values: i holds the status, i+1 the planned reception
                    // date, i+2 the actual reception date, and i+3 to i+12 its ten configurable
                    // fields. For example, i = NUM_ETAT_1_TACHE + 26 gives iNum 2, which is marker
                    // 3.
                    for (int i = NUM_ETAT_1_TACHE; i <= MAX_INDICE_TASK; i += 13)
                    {
                        if (p_tache.Value[i] != null && p_tache.Value[i].ToString().Length != 0 & !p_tache.Value[i].ToString().StartsWith("@"))
                        {
                            int iNum = (int)((i - NUM_ETAT_1_TACHE) / 13.0);
                            // Values for an inactive marker number are skipped entirely, including
                            // its dates and configurable fields.
                            if (gestTacheMarqueurCol.MarqueurActif((short)System.Math.Round((iNum + 1.0))))
                            {
                                gestTacheMarqueur = gestTacheMarqueurCol.GetObjetGestionMarqueur((short)System.Math.Round((iNum + 1.0)));
                                // A status from 1 to 5 activates the marker with that status. Any
                                // other integer, including 0, deactivates it and stores status 1.
                                // The value must be a boxed int, or the cast throws into the outer
                                // catch.
                                if ((int)p_tache.Value[i] == 0 || (int)p_tache.Value[i] < 1 || (int)p_tache.Value[i] > 5)
                                {
                                    gestTacheMarqueur.Enregistrement.FLAG_ACTIF = false;
                                    gestTacheMarqueur.Enregistrement.NUM_ETAT = (short)1;
                                }
                                else
                                {
                                    gestTacheMarqueur.Enregistrement.FLAG_ACTIF = true;
                                    gestTacheMarqueur.Enregistrement.NUM_ETAT = (short)(int)p_tache.Value[i];
                                }
                                // For a received marker the actual date comes from i+2.
                                // XGANTT_DATE_NULLE or an unsupported type becomes the current
                                // registry date, a DateTime is kept as is, and a DateTimeSpecial
                                // is converted. Setting it marks the reception as made at task
                                // level.
                                if (gestTacheMarqueur.ElementEstRecu())
                                {
                                    if (p_tache.Value[i + 2] != null && !p_tache.Value[i + 2].ToString().StartsWith("@")
                                        & p_tache.Value[i + 2].ToString().Length != 0)
                                    {
                                        if (p_tache.Value[i + 2].GetType() == typeof(DateTime))
                                        {
                                            if ((DateTime)p_tache.Value[i + 2] == claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                            }
                                            else
                                            {
                                                gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)p_tache.Value[i + 2];
                                            }
                                        }
                                        else if (p_tache.Value[i + 2].GetType() == typeof(DateTimeSpecial))
                                        {
                                            gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)((DateTimeSpecial)p_tache.Value[i + 2]);
                                        }
                                        else
                                        {
                                            gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                        }
                                        gestTacheMarqueur.RECEPTION_ELEMENT = (int)eReceptionElementGestion.Tache;
                                    }
                                    // The planned date is filled only when still empty: from i+1
                                    // when it is a usable DateTime or a DateTimeSpecial, otherwise
                                    // copied from the actual date when one exists.
                                    if (gestTacheMarqueur.Enregistrement.IsDATE_RECEPTION_PREVUENull()
                                        )
                                    {
                                        if (p_tache.Value[i + 1] != null && !p_tache.Value[i + 1].ToString().StartsWith("@")
                                            & p_tache.Value[i + 1].ToString().Length != 0)
                                        {
                                            if (p_tache.Value[i + 1].GetType() == typeof(DateTime)
                                                && (DateTime)p_tache.Value[i + 1] != claGlobalInfo.XGANTT_DATE_NULLE)
                                            {
                                                gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)p_tache.Value[i + 1];
                                            }
                                            else if (p_tache.Value[i + 1].GetType() == typeof(DateTimeSpecial))
                                            {
                                                gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)((DateTimeSpecial)p_tache.Value[i + 1]);
                                            }
                                            else if (!gestTacheMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                            {
                                                gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;

                                                if (!gestTacheMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                                {
                                                    gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;
                                                }
                                                gestTacheMarqueur.RECEPTION_ELEMENT = (int)eReceptionElementGestion.Tache;
                                            }
                                        }
                                        else if (!gestTacheMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                                        {
                                            gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE;
                                        }
                                    }
                                    // Si tache réceptionné est renseigné de façon explicite mais pas les dates 
                                    if (
                                         (p_tache.Value[i + 1] == null || !p_tache.Value[i + 1].ToString().StartsWith("@")
                                            & String.IsNullOrWhiteSpace(p_tache.Value[i + 1].ToString()))
                                         &
                                         (p_tache.Value[i + 2] == null || !p_tache.Value[i + 2].ToString().StartsWith("@")
                                            & String.IsNullOrWhiteSpace(p_tache.Value[i + 2].ToString()))
                                       )
                                    {
                                        gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = _oPlanning.SysRegistre.GetDateNow(false);
                                        gestTacheMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                        gestTacheMarqueur.RECEPTION_ELEMENT = (int)eReceptionElementGestion.Tache;
                                    }
                                }
                                else if (p_tache.Value[i + 1] != null && !p_tache.Value[i + 1].ToString().StartsWith("@")
                                            & p_tache.Value[i + 1].ToString().Length != 0)
                                {
                                    if (p_tache.Value[i + 1].GetType() == typeof(DateTime)
                                        && (DateTime)p_tache.Value[i + 1] == claGlobalInfo.XGANTT_DATE_NULLE)
                                    {
                                        gestTacheMarqueur.Enregistrement.SetDATE_RECEPTION_PREVUENull();
                                    }
                                    else if (p_tache.Value[i + 1].GetType() == typeof(DateTime))
                                    {
                                        gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)p_tache.Value[i + 1];
                                    }
                                    else
                                    {
                                        gestTacheMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = (DateTime)((DateTimeSpecial)p_tache.Value[i + 1]);
                                    }
                                }
                                // Offsets 3 to 12 map to the marker's configurable fields 1 to 10
                                // via j - 2. A refused value is logged as a warning, the file goes
                                // on the error list, and the loop continues.
                                for (int j = 3; j <= 12; j++)
                                {
                                    if (p_tache.Value[i + j] != null && !p_tache.Value[i + j].ToString().StartsWith("@") & p_tache.Value[i + j].ToString().Length != 0)
                                    {
                                        if (!gestTacheMarqueur.set_Parametre(j - 2, p_tache.Value[i + j]))
                                        {
                                            Message = (i - DONNEE_PARAM_1) + 1 + " - " +
                                            _oLocal.GetText(Asy.Id_Res, "_#1498", "Marqueur", new string[0]) + " " +
                                             (j - 2);

                                            if (String.IsNullOrEmpty(gestTacheMarqueur.Dernier_Message))
                                            {
                                                Message = _oLocal.GetText(Asy.Id_Res, "_#1624",
                                                    "Impossible de définir la zone configurable %1 du marqueur %2 de la tâche.",
                                                    new string[] { (j - 2).ToString(),
                                                        (gestTacheMarqueur.Num_Marqueur + "(" + gestTacheMarqueur.Nom_Marqueur() + ")"),
                                                        gestTache.Identifiant_ERP });
                                            }
                                            else
                                            {
                                                Message = _oLocal.GetText(Asy.Id_Res, "_#1625",
                                                    "Impossible de définir la zone configurable %1 du marqueur %2 de la tâche. %3",
                                                    new string[] { (j - 2).ToString(),
                                                        (gestTacheMarqueur.Num_Marqueur + "(" + gestTacheMarqueur.Nom_Marqueur() + ")"),
                                                        gestTacheMarqueur.Dernier_Message });
                                            }
                                            str = offset.ToString() + " " + Message;
                                            fm_Ecrire_Warning_Journal(Message, p_tache.Key.LigneFichier, "");
                                            _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Every marker in the collection is validated, not only those set from the
                    // file. One that fails Valider has its changes undone with Annuler and, unless
                    // NoError or NoWarning is set, is counted as a creation error, but the task
                    // itself is still created.
                    foreach (claAppGestionTacheMarqueur appTacheMarqueur in gestTacheMarqueurCol.DicGestionTacheMarqueur.Values)
                    {
                        int myId = -1;
                        if (appTacheMarqueur.Valider(ref myId))
                        {
                            continue;
                        }
                        if (!(p_tache.Key.NoError || p_tache.Key.NoWarning))
                        {
                            Message = string.Concat(
                                offset.ToString(),
                                " ",
                                _oLocal.GetText(Asy.Id_Res,
                                    "_#1801",
                                    "Le marqueur %1 - %2 contient une erreur.%/%3.Les modifications de ce marqueur ne seront pas prises en compte",
                                    new string[] { appTacheMarqueur.Num_Marqueur.ToString(), appTacheMarqueur.Nom_Marqueur(), appTacheMarqueur.Dernier_Message })
                                );

                            _NbTask.Create.ErrorCounter += 1;
                        }
                        appTacheMarqueur.Annuler();
                    }
                    // Marker alerts are refreshed once after all markers have been validated or
                    // cancelled.
                    gestTacheMarqueurCol.SetAlerte_Marqueurs(true);
                }
                // Calculation is unblocked for valid and invalid records alike, before the
                // automatic durations are requested, since those computations run with calculation
                // enabled.
                gestTache.Bloque_CalculAutomatique = false;
                if (blnValide)
                {
                    // The automatic durations are stored with Imposer set back to false, so they
                    // stay computed values rather than values fixed by the import.
                    if (blnMajDureePrevu)
                    {
                        gestTache.Duree_Passage_Prevue = gestTache.Calcul_Temps_Passage_Automatique();
                        gestTache.Imposer_Duree_Passage_Prevue = false;
                    }
                    if (blnMajDureeReglagePrevu)
                    {
                        gestTache.Duree_Reglage_Prevue = gestTache.Calcul_Temps_Reglage_Automatique(0);
                        gestTache.Imposer_Duree_Reglage_Prevue = false;
                    }
                    // Alerts are computed before Valider. The external id, internal id and
                    // resource code are captured first because they are used in the success log
                    // after saving.
                    gestTache.Calcul_Alertes(false);
                    identifiantERP = gestTache.Identifiant_ERP;
                    id = (int)gestTache.Identifiant;
                    codRes = gestTache.Code_Ressource;

                    #region[ check_Task_Compatibility ]
                    string strMessage = string.Empty;
                    bool blnIsErp = false;
                    // The compatibility check reads gestTache. An
                    // incompatibility only adds an FONCT_Tache_Incompatible alert and does not
                    // stop the creation.
                    if (!(gestTache.Ressource == null || gestTache.Ressource.Est_Tache_Compatible(gestTache, ref strMessage, ref blnIsErp)))
                    { // Task is not compatible with the resource
                        bool _blnCrossing = false;
                        gestTache.Alertes.Ajouter_Alerte(
                            eFamille_Alerte.Erreur_Incoherence, 
                            eClasse_Alerte.Erreur, 
                            eNumero_Alerte.FONCT_Tache_Incompatible, 
                            0, 
                            gestTache.Date_Debut_Tache, 
                            gestTache.Date_Fin_Tache, 
                            ref _blnCrossing
                        );
                    }
                    #endregion

                    // Valider can still refuse a task that passed every import check; its reason
                    // comes from Dernier_Message. On success the struct is queued, the task is
                    // saved with default dates, an info entry is logged and the method returns
                    // without unloading the task.
                    int idMessage = -1;
                    if (gestTache.Valider(ref idMessage))
                    {
                        if (!(stracTacheCreerTerminer is null))
                        {
                            _lstTacheCreerTerminer.Add(stracTacheCreerTerminer);
                        }
                        f_enregistreTaches(p_tache.Key, gestTache, false, new DateTime(), new DateTime());
                        Message = _oLocal.GetText(Asy.Id_Res, "_#1042", "Création Tâche : [ID: %1] (n° %2) sur la ressource %3",
                            new string[] { identifiantERP, id.ToString(), codRes });
                        fm_Ecrire_Info_Journal((short)eCategorieJournal.Fonctionnel, (short)eTypeMessageJournal.Log,
                           -1, "", Message);

                        return true;
                    }
                    else
                    {
                        str = str1 + " " + gestTache.Dernier_Message;
                        fm_Ecrire_Error_Journal(str, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    }
                    // Reached only after Valider refused the task; it sends control into the
                    // shared failure cleanup below.
                    blnValide = false;
                }
                // Shared failure path: the task is unloaded, and unless NoError is set the file is
                // added to the error list and the creation error counter goes up by one.
                if (gestTache != null)
                    gestTache.Decharger();
                if (!p_tache.Key.NoError)
                {
                    _listFichiersErreur.Add(p_tache.Key.NomFichier);
                    _NbTask.Create.ErrorCounter += 1;
                }
                return false;
            }
            catch
            {
                // Any exception raised while building the task, such as a wrong boxed type in a
                // cast, ends here. It gets the same cleanup and counting as an ordinary failure,
                // but no journal entry describes the exception.
                if (gestTache != null)
                    gestTache.Decharger();
                if (!p_tache.Key.NoError)
                {
                    _listFichiersErreur.Add(p_tache.Key.NomFichier);
                    _NbTask.Create.ErrorCounter += 1;
                }
                return false;
            }
        }
    }
}
