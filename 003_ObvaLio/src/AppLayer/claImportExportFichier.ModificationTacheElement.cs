using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio;
using CalreVo.Kernel;
namespace ObvaLio.AppLayer;

public partial class claImportExportFichier : claAppRoot
{
    /// <summary>
    /// Applies one parsed import line (p_tache.listObjets, indexed by column) to the task held in
    /// _gestionTacheModif. A cell starting with "@" means "leave this field unchanged". An empty
    /// cell usually means "reset to the default". Returns true only when the task passes Valider
    /// and has been saved. Every early exit calls f_RemoveHandlers on the task first.
    /// </summary>
    private bool f_validerModificationTacheUnique(bool p_Deplacer_en_a_planifier, bool p_Subdivision, string p_Nouvel_IDERP, strListElementImport p_tache, bool p_blnActionCM, bool p_blnPremiereSubdivision = true, int p_intQteRealisee = -1, int p_intQteNonConforme = -1)
    {
        // Nothing can be applied without a loaded task. f_RemoveHandlers is handed the held
        // reference as it is, even when that reference is null.
        if (_gestionTacheModif == null || !_gestionTacheModif.EstCharger)
        {
            f_RemoveHandlers(_gestionTacheModif);
            return false;
        }

        // strAction prefixes messages about what is being done to the task, and strTentative
        // prefixes messages about an attempt that failed. Both are filled inside the try, and
        // their wording depends on whether the task is new.
        string strAction = string.Empty;
        string strTentative = string.Empty;
        // Column 2 can carry a suffix. With "-NOERROR", errors for this row are passed to the
        // journal with the no-error flag and are not counted. With "-NOWARNING", several warnings
        // and counters are skipped. The two suffixes end in different characters, so a single cell
        // can set at most one of the two flags.
        bool blnNoError = p_tache.listObjets[2].ToString().EndsWith("-NOERROR");
        bool blnNoWarning = p_tache.listObjets[2].ToString().EndsWith("-NOWARNING");
        // Both dates are read at the start of the try, before any column has changed the task, so
        // they keep the dates the task had when it was loaded.
        DateTime date_Debut_Plus_Tot = default(DateTime);
        DateTime date_Fin_Tache = default(DateTime);
        try
        {
            // Message events stay off from here until just before the planned run-time calculation
            // near the end of the try.
            _gestionTacheModif.Active_Evenement_Message = false;
            date_Debut_Plus_Tot = _gestionTacheModif.Date_Debut_Plus_Tot;
            date_Fin_Tache = _gestionTacheModif.Date_Fin_Tache;
            // A new task gets the creation wording. An existing task gets the modification
            // wording, which also shows its internal number, Identifiant.
            if (_gestionTacheModif.EstNouveau)
            {
                // Each GetText call passes a resource key, a French default text containing %n
                // placeholders, and the values for those placeholders in order.
                strAction = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1720", "Création Tâche: [ID: %1].", _gestionTacheModif.ID_TACHE_ERP);
                strTentative = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1719", "Tentative création Tâche: [ID: %1].", _gestionTacheModif.ID_TACHE_ERP);
            }
            else
            {
                strAction = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1724", "Modification Tâche: [ID: %1] (n° %2).", _gestionTacheModif.ID_TACHE_ERP, Convert.ToString(_gestionTacheModif.Identifiant));
                strTentative = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1725", "Tentative modification Tâche: [ID: %1] (n° %2).", _gestionTacheModif.ID_TACHE_ERP, Convert.ToString(_gestionTacheModif.Identifiant));
            }

            // A new external ID is accepted only if no current row in TACHE already uses it. A
            // clash rejects the whole line. Subdivisions keep the ID they were given.
            if (!p_Subdivision && !string.IsNullOrEmpty(p_Nouvel_IDERP) && (p_Nouvel_IDERP ?? "") != (_gestionTacheModif.Identifiant_ERP ?? ""))
            {
                // The new ID goes through SqlTools.PrepareString before it is put into the filter
                // expression. CurrentRows leaves deleted rows out, so an ID held only by a deleted
                // row does not count as a clash. Example: the task has "A1" and the new ID is
                // "A1", so the outer test is false and no lookup is done. A null ID and an empty
                // ID compare as equal there.
                if (_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_Nouvel_IDERP, true), "", DataViewRowState.CurrentRows).Length == 0)
                {
                    _gestionTacheModif.Identifiant_ERP = p_Nouvel_IDERP;
                }
                else
                {
                    string errorMsg = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0156", "Vous tentez de modifier une tâche en lui affectant un ID ERP qui existe déjà ( Identifiant : %1 )", p_Nouvel_IDERP);
                    // The no-error flag is passed on to the journal writer. The modify error
                    // counter goes up only when that flag is off, which is the same pattern used
                    // for every counted error below.
                    fm_Ecrire_Error_Journal(errorMsg, p_tache.numLigne, p_tache.NomFichier, blnNoError);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }

                    f_RemoveHandlers(_gestionTacheModif);
                    return false;
                }
            }

            // Column 4 is the label. An empty cell does not start with "@", so it writes an empty
            // label.
            if (!p_Subdivision && !p_tache.listObjets[4].ToString().StartsWith("@"))
            {
                _gestionTacheModif.Libelle = p_tache.listObjets[4].ToString();
            }

            bool blnRessourceChangee = false;
            // The resource change is only tried when column 5 differs from the current code. The
            // three extra arguments to ChangeCodeRessource are passed as literals and are not
            // interpreted here.
            if (!p_Subdivision && !p_tache.listObjets[5].ToString().StartsWith("@") && _gestionTacheModif.Code_Ressource != p_tache.listObjets[5].ToString())
            {
                // The to-plan state is captured before the change, so a task that was planned and
                // is now unplanned by the resource change can be warned about.
                bool a_Planifier = _gestionTacheModif.A_Planifier;
                // A refused resource change is logged and counted, but the row goes on, and
                // blnRessourceChangee stays false for the activity step that follows.
                if (!_gestionTacheModif.ChangeCodeRessource(p_tache.listObjets[5].ToString(), false, DialogResult.No, true))
                {
                    string errorMsg2 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0157", "Impossible de changer le code de la ressource de la tâche par %1", p_tache.listObjets[5].ToString(), p_tache.listObjets[3].ToString());
                    fm_Ecrire_Error_Journal(errorMsg2, p_tache.numLigne, p_tache.NomFichier, blnNoError);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
                else
                {
                    blnRessourceChangee = true;
                    if (!a_Planifier && !blnNoWarning)
                    {
                        string messageErreur = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1583", "La tâche a été déplanifiée suite à son changement de ressource.");
                        fm_Ecrire_Warning_Journal(messageErreur, p_tache.numLigne);
                    }

                    // Changing the resource forces the task back onto its to-plan line. Setting
                    // this parameter here is what lets the date columns further down be applied.
                    p_Deplacer_en_a_planifier = true;
                }
            }

            // Column 6 sets the activity, and the branches are tried in order. A cell starting
            // with VALEUR_PAR_DEFAUT takes the resource's default activity. An empty cell clears
            // the activity. Any other code without "@" is applied only on industry plannings. On
            // other plannings such a code falls through to the last branch, which matches only the
            // exact text "@#DEF", so the code is ignored.
            if (!p_Subdivision && p_tache.listObjets[6].ToString().StartsWith(VALEUR_PAR_DEFAUT))
            {
                _gestionTacheModif.ChangeCodeActivite(_gestionTacheModif.Ressource.Enregistrement.COD_ACTIVITE_DEFAUT);
            }
            else if (!p_Subdivision && p_tache.listObjets[6].ToString().Length == 0)
            {
                _gestionTacheModif.ChangeCodeActivite("");
            }
            else if (!p_Subdivision && !p_tache.listObjets[6].ToString().StartsWith("@") && _oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                // A refused activity code is logged with the task's Dernier_Message, which gives
                // the reason returned by ChangeCodeActivite.
                if (!_gestionTacheModif.ChangeCodeActivite(p_tache.listObjets[6].ToString()) && !blnNoError)
                {
                    string errorMsg3 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0148", "Impossible de définir l'opération %1 sur la tâche.( %2 )", p_tache.listObjets[6].ToString(), _gestionTacheModif.Dernier_Message);
                    fm_Ecrire_Error_Journal(errorMsg3, p_tache.numLigne, p_tache.NomFichier, blnNoError);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
            }
            else if (blnRessourceChangee && p_tache.listObjets[6].ToString() == "@#DEF")
            {
                _gestionTacheModif.ChangeCodeActivite(_gestionTacheModif.Ressource.Enregistrement.COD_ACTIVITE_DEFAUT);
            }

            if (!p_Subdivision && !p_tache.listObjets[7].ToString().StartsWith("@"))
            {
                // Dates in columns 7 and 8 cannot move a planned task. They are accepted only when
                // the task is being sent to its to-plan line, or when this is a CM action on a
                // task that is already to plan.
                if (!p_Deplacer_en_a_planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    // In this branch the start date in column 7 is not applied. Only a warning is
                    // written, and the counter is bumped when the row does not carry "-NOWARNING".
                    string messageErreur2 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0158", "La Date de début d'une tâche ne peut pas être modifiée en import.%/Utilisez le mode M-PLAN si vous souhaitez déplacer des tâches.");
                    fm_Ecrire_Warning_Journal(messageErreur2, p_tache.numLigne);
                    if (!blnNoWarning)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
                else if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    _gestionTacheModif.Verrouiller = false;
                    string messageErreur3 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                    fm_Ecrire_Warning_Journal(messageErreur3, p_tache.numLigne);
                    _gestionTacheModif.Non_Planifier();
                }
            }

            // Column 8, the end date, follows the same rules as column 7. When both columns are
            // filled and refused, the row writes two warnings and may count two errors.
            if (!p_Subdivision && !p_tache.listObjets[8].ToString().StartsWith("@"))
            {
                // Here the counter test uses the no-error flag, where the column 7 branch above
                // uses the no-warning flag.
                if (!p_Deplacer_en_a_planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    string messageErreur4 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0160", "La Date de fin d'une tâche ne peut pas être modifiée en import.%/Utilisez le mode M-PLAN si vous souhaitez déplacer des tâches.");
                    fm_Ecrire_Warning_Journal(messageErreur4, p_tache.numLigne);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
                else if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    // If column 7 has already unlocked the task, Verrouiller is false by now, so
                    // this branch does nothing and no second warning is written.
                    _gestionTacheModif.Verrouiller = false;
                    string messageErreur5 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                    fm_Ecrire_Warning_Journal(messageErreur5, p_tache.numLigne);
                    _gestionTacheModif.Non_Planifier();
                }
            }

            bool blnDureePassageVide = false;
            // blnDureePassageVide is true when column 21 is blank or only whitespace. It decides
            // the answer given later when changing the planned quantity triggers a recalculation.
            if (!p_Subdivision && !p_tache.listObjets[21].ToString().StartsWith("@") && string.IsNullOrEmpty(p_tache.listObjets[21].ToString().Trim()))
            {
                blnDureePassageVide = true;
            }

            // stc is the pending "created and finished" record for this task, if one exists. When
            // it is present, several progress values are written to stc rather than to the task,
            // or to both.
            sTacheCreerTerminer stc = _lstTacheCreerTerminer.Find((sTacheCreerTerminer x) => x.lngId == _gestionTacheModif.Identifiant);
            bool blnCommencer = false;
            bool blnTerminer = false;
            // A non-empty cell without "@" is cast straight to bool, so the parser must already
            // have turned it into a bool. The Trim makes a whitespace-only cell count as empty.
            if (!p_tache.listObjets[FLAG_TACHE_COMMENCEE].ToString().StartsWith("@") && p_tache.listObjets[FLAG_TACHE_COMMENCEE].ToString().Trim().Length != 0)
            {
                blnCommencer = (bool)p_tache.listObjets[FLAG_TACHE_COMMENCEE];
            }

            // Column FLAG_TACHE_TERMINEE is read with the same rules as the started flag above.
            if (!p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().StartsWith("@") && p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().Trim().Length != 0)
            {
                blnTerminer = (bool)p_tache.listObjets[FLAG_TACHE_TERMINEE];
            }

            // A finished task is always treated as started.
            if (blnTerminer)
            {
                blnCommencer = true;
            }

            // Flags already set on the task are never cleared through these locals. Example: a
            // task that is already started and receives an empty started cell keeps blnCommencer
            // true.
            if (_gestionTacheModif.Commencer && !blnCommencer)
            {
                blnCommencer = _gestionTacheModif.Commencer;
            }

            if (_gestionTacheModif.Terminer && !blnTerminer)
            {
                blnTerminer = _gestionTacheModif.Terminer;
            }

            // The started flag is only written for the first subdivision. It is cleared only when
            // the cell is not "@". It is set only when the task was not already started.
            if (p_blnPremiereSubdivision)
            {
                // blnCommencer already folds in the task's own flag and the finished flag. This
                // branch therefore runs only when neither the row nor the task says "started", and
                // it writes false. The write goes to stc when stc exists, otherwise to the task.
                if (!blnCommencer && !p_tache.listObjets[FLAG_TACHE_COMMENCEE].ToString().StartsWith("@"))
                {
                    if (stc != null)
                    {
                        stc.blnCommencer = blnCommencer;
                    }
                    else
                    {
                        _gestionTacheModif.Commencer = blnCommencer;
                    }
                }
                else if (!_gestionTacheModif.Commencer & blnCommencer)
                {
                    if (stc != null)
                    {
                        stc.blnCommencer = blnCommencer;
                    }
                    else
                    {
                        _gestionTacheModif.Commencer = blnCommencer;
                    }
                }
            }

            // The time-entry method must parse as a short, for example "2" gives 2 and "x" is
            // logged as not conforming. A valid value is set on the task and, when stc exists,
            // copied to stc as well.
            if (!p_Subdivision && !string.IsNullOrWhiteSpace(p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString()) && !p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString().StartsWith("@"))
            {
                if (short.TryParse(p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString(), out var shtMethode))
                {
                    _gestionTacheModif.Methode_Saisie_Temps = shtMethode;
                    if (stc != null)
                    {
                        stc.shtModeSaisieTemps = shtMethode;
                    }
                }
                else
                {
                    string messageErreur6 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1595", "La méthode de saisie des temps n'est pas conforme ( %1 ).", p_tache.listObjets[METHODE_SAISIE_TEMPS].ToString());
                    fm_Ecrire_Error_Journal(messageErreur6, p_tache.numLigne, p_tache.NomFichier, blnNoError);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
            }

            // When stc exists, the task's current Commencer is tested. Since the started flag
            // above went to stc, not the task, this is the task's state before this row. A started
            // task gets the given declared start, or its planned start when the given date is not
            // after DATE_NULLE. A task that is not started gets XGANTT_DATE_NULLE.
            if (!p_Subdivision && !p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE].ToString().StartsWith("@") && stc != null)
            {
                if (_gestionTacheModif.Commencer)
                {
                    if ((DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE] <= claGlobalInfo.DATE_NULLE)
                    {
                        _gestionTacheModif.Date_Debut_Declaree = _gestionTacheModif.Date_Debut_Tache;
                    }
                    else
                    {
                        _gestionTacheModif.Date_Debut_Declaree = (DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE];
                    }
                }
                else
                {
                    _gestionTacheModif.Date_Debut_Declaree = claGlobalInfo.XGANTT_DATE_NULLE;
                }
            }
            else if (!p_Subdivision && !p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE].ToString().StartsWith("@"))
            {
                // Without stc, the declared start is written only for a started task and only when
                // the date is later than DATE_NULLE. Otherwise the task keeps its current value.
                if (_gestionTacheModif.Commencer && (DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE] > claGlobalInfo.DATE_NULLE)
                {
                    _gestionTacheModif.Date_Debut_Declaree = (DateTime)p_tache.listObjets[DATE_DEBUT_TACHE_DECLAREE];
                }
            }

            // Quantities, set-up durations and realised durations are read only on industry
            // plannings. Other plannings take just the progress state in column 15, and service
            // plannings (Service_Service) do not even take that.
            if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                if (!p_Subdivision && !p_tache.listObjets[9].ToString().StartsWith("@"))
                {
                    // An empty planned run time (column 21) answers Yes to the recalculation
                    // prompt that ChangeQuantitePrevue raises through _dlgResultat.
                    _dlgResultat = ((!blnDureePassageVide) ? DialogResult.No : DialogResult.Yes);
                    // An empty planned-quantity cell is applied as a quantity of 0. The "not
                    // recalculated" warning is written only when column 21 was left as "@", so it
                    // is not written when the row supplies the run time itself.
                    if (p_tache.listObjets[9].ToString().Length == 0)
                    {
                        if (!_gestionTacheModif.ChangeQuantitePrevue(0) && !blnNoWarning && p_tache.listObjets[21].ToString().StartsWith("@"))
                        {
                            string messageErreur7 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1599", "Le changement de quantité, n'a pas entrainé le recalcul de la durée de passage, car celle-ci était imposée.", _gestionTacheModif.ID_TACHE_ERP);
                            fm_Ecrire_Warning_Journal(messageErreur7, p_tache.numLigne);
                        }
                    }
                    else
                    {
                        // A negative planned quantity is logged as an error, but the value is
                        // still passed to ChangeQuantitePrevue below.
                        if ((int)p_tache.listObjets[9] < 0)
                        {
                            string errorMsg4 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1309", "La quantité prévue ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Error_Journal(errorMsg4, p_tache.numLigne, p_tache.NomFichier, blnNoError);
                            if (!blnNoError)
                            {
                                _NbTask.Modify.ErrorCounter++;
                            }
                        }

                        // Because of short-circuiting, ChangeQuantitePrevue is called only when
                        // the quantity differs. A false result is then turned into the same
                        // warning as above, under the same conditions.
                        if (_gestionTacheModif.Quantite_Prevue != (int)p_tache.listObjets[9] && !_gestionTacheModif.ChangeQuantitePrevue((int)p_tache.listObjets[9]) && !blnNoWarning && p_tache.listObjets[21].ToString().StartsWith("@"))
                        {
                            string messageErreur8 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1599", "Le changement de quantité, n'a pas entrainé le recalcul de la durée de passage, car celle-ci était imposée.", _gestionTacheModif.ID_TACHE_ERP);
                            fm_Ecrire_Warning_Journal(messageErreur8, p_tache.numLigne);
                        }
                    }
                }

                if (!p_Subdivision)
                {
                    // Column 13, the realised quantity, takes priority. Column 15, the progress
                    // state, is read only when column 13 is "@" or empty. Example: 40 in column 13
                    // and 60 in column 15 sets the realised quantity to 40 and leaves the progress
                    // state unchanged. A negative value only writes a warning, and only when
                    // neither suffix is present.
                    if (!p_tache.listObjets[13].ToString().StartsWith("@") & !string.IsNullOrEmpty(p_tache.listObjets[13].ToString()))
                    {
                        if ((int)p_tache.listObjets[13] >= 0)
                        {
                            _gestionTacheModif.Quantite_Realisee = (int)p_tache.listObjets[13];
                            if (stc != null)
                            {
                                stc.intQteRealisee = (int)p_tache.listObjets[13];
                            }
                        }
                        else if (!blnNoWarning && !blnNoError)
                        {
                            string messageErreur9 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1565", "La quantité réalisée ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Warning_Journal(messageErreur9, p_tache.numLigne);
                        }
                    }
                    else if (!p_tache.listObjets[15].ToString().StartsWith("@") && !string.IsNullOrEmpty(p_tache.listObjets[15].ToString()))
                    {
                        // The cell is unboxed as int, which must be its exact boxed type, and then
                        // narrowed to short for the task property. stc gets the int value.
                        _gestionTacheModif.Etat_Avancement = (short)(int)p_tache.listObjets[15];
                        if (stc != null)
                        {
                            stc.intEtatAvancement = (int)p_tache.listObjets[15];
                        }
                    }
                }
                else if (p_intQteRealisee >= 0 && !_gestionTacheModif.Terminer)
                {
                    // When called for a subdivision, the split quantities come in as parameters,
                    // where -1 means none. A time-entry method of 0 is switched to 1 only while
                    // the realised quantity is being set, then restored.
                    short shtMethodeOrigine = -1;
                    if (_gestionTacheModif.Methode_Saisie_Temps == 0)
                    {
                        _gestionTacheModif.Methode_Saisie_Temps = 1;
                        shtMethodeOrigine = 0;
                    }

                    // The realised quantity is written to the task and, when stc exists, to stc.
                    // This is done only for a task that is not finished.
                    _gestionTacheModif.Quantite_Realisee = p_intQteRealisee;
                    if (stc != null)
                    {
                        stc.intQteRealisee = p_intQteRealisee;
                    }

                    if (shtMethodeOrigine != -1)
                    {
                        _gestionTacheModif.Methode_Saisie_Temps = 0;
                    }
                }

                if (!p_Subdivision)
                {
                    // Column 14 is the non-conforming quantity. An empty cell resets it to 0, and
                    // a negative value writes a warning and leaves the current quantity unchanged.
                    // Both the task and stc are updated.
                    if (!p_tache.listObjets[14].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[14].ToString()))
                        {
                            _gestionTacheModif.Quantite_Non_Conforme = 0;
                            if (stc != null)
                            {
                                stc.intQteNonConforme = 0;
                            }
                        }
                        else if ((int)p_tache.listObjets[14] >= 0)
                        {
                            _gestionTacheModif.Quantite_Non_Conforme = (int)p_tache.listObjets[14];
                            if (stc != null)
                            {
                                stc.intQteNonConforme = (int)p_tache.listObjets[14];
                            }
                        }
                        else if (!blnNoWarning && !blnNoError)
                        {
                            string messageErreur10 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1566", "La quantité non conforme ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Warning_Journal(messageErreur10, p_tache.numLigne);
                        }
                    }
                }
                else if (p_intQteNonConforme >= 0 && !_gestionTacheModif.Terminer)
                {
                    // For subdivisions the non-conforming quantity from the parameter is written
                    // to the task only, not to stc.
                    _gestionTacheModif.Quantite_Non_Conforme = p_intQteNonConforme;
                }

                // Column 17 is the planned set-up time. An empty cell only lifts the imposition
                // and leaves the duration as it is. A value imposes the time and stores it, and
                // the imposition flag is set before the duration.
                if (!p_Subdivision && !p_tache.listObjets[17].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.listObjets[17].ToString()))
                    {
                        if (_gestionTacheModif.Imposer_Duree_Reglage_Prevue)
                        {
                            _gestionTacheModif.Imposer_Duree_Reglage_Prevue = false;
                        }
                    }
                    else
                    {
                        _gestionTacheModif.Imposer_Duree_Reglage_Prevue = true;
                        _gestionTacheModif.Duree_Reglage_Prevue = (int)p_tache.listObjets[17];
                    }
                }

                // Realised set-up values are only read when the task's time-entry method is not 0.
                if (!p_Subdivision && _gestionTacheModif.Methode_Saisie_Temps != 0)
                {
                    // Columns 18, 19 and 20 are the realised set-up time, the set-up stops and the
                    // set-up-finished flag. An empty cell resets each one, to 0 or to false, on
                    // the task and on stc.
                    if (!p_tache.listObjets[18].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[18].ToString()))
                        {
                            _gestionTacheModif.Duree_Reglage_Realise = 0;
                            if (stc != null)
                            {
                                stc.intTempsReglageRealise = 0;
                            }
                        }
                        else
                        {
                            _gestionTacheModif.Duree_Reglage_Realise = (int)p_tache.listObjets[18];
                            if (stc != null)
                            {
                                stc.intTempsReglageRealise = (int)p_tache.listObjets[18];
                            }
                        }
                    }

                    if (!p_tache.listObjets[19].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[19].ToString()))
                        {
                            _gestionTacheModif.Duree_Arrets_Reglage_Realise = 0;
                            if (stc != null)
                            {
                                stc.intTempsArretsReglageRealise = 0;
                            }
                        }
                        else
                        {
                            _gestionTacheModif.Duree_Arrets_Reglage_Realise = (int)p_tache.listObjets[19];
                            if (stc != null)
                            {
                                stc.intTempsArretsReglageRealise = (int)p_tache.listObjets[19];
                            }
                        }
                    }

                    if (!p_tache.listObjets[20].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[20].ToString()))
                        {
                            _gestionTacheModif.Reglage_Realiser_Terminer = false;
                            if (stc != null)
                            {
                                stc.blnReglageTerminer = false;
                            }
                        }
                        else
                        {
                            _gestionTacheModif.Reglage_Realiser_Terminer = (bool)p_tache.listObjets[20];
                            if (stc != null)
                            {
                                stc.blnReglageTerminer = (bool)p_tache.listObjets[20];
                            }
                        }
                    }
                }
            }
            else if (_oPlanning.Type_Planning != eTypePlanning.Service_Service && !p_Subdivision && !p_tache.listObjets[15].ToString().StartsWith("@") && !string.IsNullOrEmpty(p_tache.listObjets[15].ToString()))
            {
                _gestionTacheModif.Etat_Avancement = (short)(int)p_tache.listObjets[15];
                if (stc != null)
                {
                    stc.intEtatAvancement = (int)p_tache.listObjets[15];
                }
            }

            if (!p_Subdivision)
            {
                // Columns 10 to 12 are the variable waste percentage, the units to produce per
                // operating unit and the cadence units per operating unit. Empty cells reset them
                // to 0, 1 and 1.
                if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                {
                    if (!p_tache.listObjets[10].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[10].ToString()))
                        {
                            _gestionTacheModif.Pourcentage_Gache_Variable = decimal.Zero;
                        }
                        else
                        {
                            _gestionTacheModif.Pourcentage_Gache_Variable = (decimal)p_tache.listObjets[10];
                        }
                    }

                    if (!p_tache.listObjets[11].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[11].ToString()))
                        {
                            _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = decimal.One;
                        }
                        else
                        {
                            _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = (decimal)p_tache.listObjets[11];
                        }
                    }

                    if (!p_tache.listObjets[12].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.listObjets[12].ToString()))
                        {
                            _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = decimal.One;
                        }
                        else
                        {
                            _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = (decimal)p_tache.listObjets[12];
                        }
                    }
                }
                else
                {
                    // Outside industry plannings these three fields are forced to 0, 1 and 1 on
                    // every row that is not a subdivision, whatever the cells hold.
                    _gestionTacheModif.Pourcentage_Gache_Variable = decimal.Zero;
                    _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = decimal.One;
                    _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = decimal.One;
                }
            }

            // The declared end date is only taken for time-entry methods 2 and 3, and only when it
            // is later than the null date.
            if (!p_Subdivision && (_gestionTacheModif.Methode_Saisie_Temps == 2 || _gestionTacheModif.Methode_Saisie_Temps == 3) && !p_tache.listObjets[DATE_FIN_TACHE_DECLAREE].ToString().StartsWith("@"))
            {
                // Without stc the declared end goes to the task. With stc it goes only to stc. In
                // both cases a date that is not after XGANTT_DATE_NULLE is ignored.
                if (stc == null)
                {
                    if ((DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE] > claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        _gestionTacheModif.Date_Fin_Declaree = (DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE];
                    }
                }
                else if ((DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE] > claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    stc.dteDateFinDeclarer = (DateTime)p_tache.listObjets[DATE_FIN_TACHE_DECLAREE];
                }
            }

            // Columns 22 and 23, the realised run time and the realised stops, are skipped for
            // subdivisions, for service plannings and for tasks whose time-entry method is 0.
            if (!p_Subdivision && _oPlanning.Type_Planning != eTypePlanning.Service_Service && _gestionTacheModif.Methode_Saisie_Temps != 0)
            {
                // The previous realised durations are captured here so they can be restored if the
                // stop/run check below fails.
                bool blnPassageSaisi = false;
                bool blnArretsSaisis = false;
                int duree_Passage_Realise = _gestionTacheModif.Duree_Passage_Realise;
                int duree_Arrets_Realise = _gestionTacheModif.Duree_Arrets_Realise;
                if (!p_tache.listObjets[22].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.listObjets[22].ToString()))
                    {
                        // An empty run-time cell counts as supplied, so blnPassageSaisi becomes
                        // true and the check below is still run.
                        _gestionTacheModif.Duree_Passage_Realise = 0;
                        if (stc != null)
                        {
                            stc.intTempsPassageRealise = 0;
                        }
                    }
                    else
                    {
                        _gestionTacheModif.Duree_Passage_Realise = (int)p_tache.listObjets[22];
                        if (stc != null)
                        {
                            stc.intTempsPassageRealise = (int)p_tache.listObjets[22];
                        }
                    }

                    blnPassageSaisi = true;
                }

                if (!p_tache.listObjets[23].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.listObjets[23].ToString()))
                    {
                        _gestionTacheModif.Duree_Arrets_Realise = 0;
                        if (stc != null)
                        {
                            stc.intTempsArretsPassageRealise = 0;
                        }
                    }
                    else
                    {
                        _gestionTacheModif.Duree_Arrets_Realise = (int)p_tache.listObjets[23];
                        if (stc != null)
                        {
                            stc.intTempsArretsPassageRealise = (int)p_tache.listObjets[23];
                        }
                    }

                    blnArretsSaisis = true;
                }

                // The realised run time has to include the stops. If the stops exceed the run
                // time, both durations are put back to the values captured before this block, both
                // on the task and on stc.
                if (((!blnArretsSaisis && blnPassageSaisi) || (blnArretsSaisis && blnPassageSaisi)) && _gestionTacheModif.Duree_Arrets_Realise > _gestionTacheModif.Duree_Passage_Realise)
                {
                    string messageErreur11 = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1923", "La durée de passage réalisée doit inclure les durées des arrêts : la modification ne peut pas être validée. Les durées ne sont pas prises en compte, les valeurs précédentes sont conservées.");
                    fm_Ecrire_Error_Journal(messageErreur11, p_tache.numLigne, p_tache.NomFichier, _noError);
                    string errorMsg5 = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1924", "Vous tentez de définir une durée réalisée de %1 minutes avec une durée d’arrêts de %2 minutes.", _gestionTacheModif.Duree_Passage_Realise.ToString(), _gestionTacheModif.Duree_Arrets_Realise.ToString());
                    fm_Ecrire_Error_Journal(errorMsg5, p_tache.numLigne, p_tache.NomFichier, _noError);
                    // The restore covers the task and stc together, so the two cannot disagree
                    // after a rejected pair.
                    _gestionTacheModif.Duree_Passage_Realise = duree_Passage_Realise;
                    _gestionTacheModif.Duree_Arrets_Realise = duree_Arrets_Realise;
                    if (stc != null)
                    {
                        stc.intTempsPassageRealise = duree_Passage_Realise;
                        stc.intTempsArretsPassageRealise = duree_Arrets_Realise;
                    }

                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }
                }
            }

            // A non-empty column 21 imposes the planned run time. An empty one lifts the
            // imposition.
            if (!p_Subdivision && !p_tache.listObjets[21].ToString().StartsWith("@"))
            {
                if (string.IsNullOrEmpty(p_tache.listObjets[21].ToString()))
                {
                    if (_gestionTacheModif.Imposer_Duree_Passage_Prevue)
                    {
                        _gestionTacheModif.Imposer_Duree_Passage_Prevue = false;
                    }
                }
                else
                {
                    // The imposition flag is set before the duration is written.
                    _gestionTacheModif.Imposer_Duree_Passage_Prevue = true;
                    _gestionTacheModif.Duree_Passage_Prevue = (int)p_tache.listObjets[21];
                }
            }

            // This runs after the quantities and durations, so that finishing the task sees the
            // values already imported. An empty cell always clears the flag. Otherwise the value
            // goes to stc when stc exists.
            if (!p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().StartsWith("@"))
            {
                // A blank cell clears the task's own flag even when stc exists, while a value goes
                // only to stc in that case.
                if (p_tache.listObjets[FLAG_TACHE_TERMINEE].ToString().Trim().Length == 0)
                {
                    _gestionTacheModif.Terminer = false;
                }
                else if (stc == null)
                {
                    _gestionTacheModif.Terminer = (bool)p_tache.listObjets[FLAG_TACHE_TERMINEE];
                }
                else
                {
                    stc.blnTerminer = (bool)p_tache.listObjets[FLAG_TACHE_TERMINEE];
                }
            }

            // p_Deplacer_en_a_planifier may have been set to true earlier on this row by a
            // successful resource change. This block then writes the start date, after any date
            // warnings have already been written above.
            if (!p_Subdivision && (p_Deplacer_en_a_planifier || p_blnActionCM && _gestionTacheModif.A_Planifier))
            {
                // A task that columns 7 or 8 have already unlocked is not locked any more here, so
                // this second unlock only acts when neither date column led to one.
                if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    _gestionTacheModif.Verrouiller = false;
                    string messageErreur12 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                    fm_Ecrire_Warning_Journal(messageErreur12, p_tache.numLigne);
                }

                // Unplanning comes before the dates are set. Column 7 gives the start, and an
                // empty cell means today; a registry option raises past dates to today. A column 8
                // end date overrides this by working back along the resource calendar using the
                // task duration.
                _gestionTacheModif.Non_Planifier();
                // A task that is still locked keeps its dates. Only an unlocked task gets a start
                // from columns 7 and 8.
                if (!_gestionTacheModif.Verrouiller)
                {
                    if (p_tache.listObjets[7].ToString().Length == 0)
                    {
                        _gestionTacheModif.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                    }
                    else if (!p_tache.listObjets[7].ToString().StartsWith("@"))
                    {
                        _gestionTacheModif.Date_Debut_Tache = (DateTime)p_tache.listObjets[7];
                        // The registry value is cast to bool. The date is compared with
                        // DateTime.Now, and when it is earlier it is replaced by
                        // GetDateNow(false).
                        if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour) && (DateTime)p_tache.listObjets[7] < DateTime.Now)
                        {
                            _gestionTacheModif.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                        }
                    }

                    if (!p_tache.listObjets[8].ToString().StartsWith("@") && p_tache.listObjets[8].ToString().Length != 0)
                    {
                        // The local variable holds the end date from column 8.
                        // Calendrier_CalculerDateDebut gets the start from that end, the task
                        // duration and the resource calendar code. The result replaces any start
                        // that was set from column 7.
                        DateTime date_Debut_Tache = (DateTime)p_tache.listObjets[8];
                        _gestionTacheModif.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_CalculerDateDebut(date_Debut_Tache, _gestionTacheModif.Duree_Tache, _gestionTacheModif.Ressource.Calendrier.CodeCalendrier);
                    }
                }
            }

            if (!p_Subdivision && !p_tache.listObjets[LIB_ALERTE_MANUELLE].ToString().StartsWith("@"))
            {
                // Column LIB_ALERTE_MANUELLE is copied as text, so an empty cell clears the manual
                // alert label.
                _gestionTacheModif.Lib_Alerte_Manuelle = p_tache.listObjets[LIB_ALERTE_MANUELLE].ToString();
            }

            // Entity codes are applied even for subdivisions. An unknown code is logged and then
            // cleared. An "@" followed by a code fills the entity only when the task has none yet.
            for (int i = COD_ENTITE_1; i <= COD_ENTITE_10; i++)
            {
                if (!p_tache.listObjets[i].ToString().StartsWith("@"))
                {
                    // i - COD_ENTITE_1 + 1 is the entity number, so the first entity column gives
                    // 1. The single | evaluates both sides, so f_controleCodeEntite is still
                    // called for an empty cell, and an empty cell is then stored as it is.
                    if (string.IsNullOrEmpty(p_tache.listObjets[i].ToString()) | f_controleCodeEntite((string)p_tache.listObjets[i], i - COD_ENTITE_1 + 1))
                    {
                        _gestionTacheModif.set_Code_Entite(i - COD_ENTITE_1 + 1, p_tache.listObjets[i].ToString());
                    }
                    else
                    {
                        // An unknown code is reported only when the class-level flags _noError and
                        // _noWarning are both off, not the row's suffix flags. The entity
                        // configuration is loaded read-only to put its label in the message and is
                        // released with Decharger.
                        if (!_noError & !_noWarning)
                        {
                            claAppGestionConfigEntite oConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
                            oConfigEntite.Lecture_Seule = true;
                            string strEntite = string.Empty;
                            if (oConfigEntite.Charger(i - COD_ENTITE_1 + 1))
                            {
                                strEntite = (i - COD_ENTITE_1 + 1).ToString() + " (" + oConfigEntite.Libelle + ")";
                            }

                            oConfigEntite.Decharger();
                            string messageErreur13 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0149", "L'entité %2 : %1 n'existe pas.", p_tache.listObjets[i].ToString(), strEntite);
                            fm_Ecrire_Warning_Journal(messageErreur13, p_tache.numLigne);
                            // The file name is added to _listFichiersErreur each time, so one file
                            // can appear several times.
                            _listFichiersErreur.Add(p_tache.NomFichier);
                        }

                        _gestionTacheModif.set_Code_Entite(i - COD_ENTITE_1 + 1, string.Empty);
                    }
                }
                else
                {
                    // Remove(0, 1) drops the leading "@". Example: "@ABC" fills entity code "ABC"
                    // only if the task has none, while "@" alone leaves an empty code and changes
                    // nothing.
                    string strCode = p_tache.listObjets[i].ToString().Remove(0, 1);
                    if (!string.IsNullOrWhiteSpace(strCode) && string.IsNullOrWhiteSpace(_gestionTacheModif.get_Code_Entite(i - COD_ENTITE_1 + 1)))
                    {
                        _gestionTacheModif.set_Code_Entite(i - COD_ENTITE_1 + 1, strCode);
                    }
                }
            }

            if (!p_Subdivision)
            {
                for (int j = DONNEE_PARAM_1; j <= DONNEE_PARAM_10; j++)
                {
                    // A null cell still goes to set_Parametre, so that the configurable zone can
                    // be cleared.
                    if (p_tache.listObjets[j] == null || !p_tache.listObjets[j].ToString().StartsWith("@"))
                    {
                        // j - DONNEE_PARAM_1 + 1 is the zone number. A value is written only to
                        // active zones. A refused value writes a warning that names the zone and
                        // the task's external ID.
                        if (_gestionTacheModif.Parametre_Actif(j - DONNEE_PARAM_1 + 1))
                        {
                            if (!_gestionTacheModif.set_Parametre(j - DONNEE_PARAM_1 + 1, p_tache.listObjets[j]) && !_noError & !_noWarning)
                            {
                                string messageErreur14 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0150", "Impossible de définir la zone configurable %1 ( %2 )  de la tâche %3.", (j - DONNEE_PARAM_1 + 1).ToString(), _gestionTacheModif.Parametre_Nom(j - DONNEE_PARAM_1 + 1), _gestionTacheModif.Identifiant_ERP);
                                fm_Ecrire_Warning_Journal(messageErreur14, p_tache.numLigne);
                                _listFichiersErreur.Add(p_tache.NomFichier);
                            }
                        }
                        else if (!string.IsNullOrWhiteSpace(Convert.ToString(p_tache.listObjets[j])) && !_noError & !_noWarning)
                        {
                            string messageErreur15 = strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0151", "La zone configurable %1 des tâches n'est pas configurée.", (j - DONNEE_PARAM_1 + 1).ToString());
                            fm_Ecrire_Warning_Journal(messageErreur15, p_tache.numLigne);
                            _listFichiersErreur.Add(p_tache.NomFichier);
                        }
                    }
                }
            }

            if (!p_Subdivision && _oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                for (int k = ELEMENT_TECH_1_TACHE; k <= ELEMENT_TECH_20_TACHE; k++)
                {
                    // An unknown technical-element code rejects the whole line. This is the only
                    // marker-free check that aborts after changes have already been made.
                    if (!p_tache.listObjets[k].ToString().StartsWith("@") && !_gestionTacheModif.set_ElementTechnique(k - ELEMENT_TECH_1_TACHE + 1, p_tache.listObjets[k].ToString()) && !_noError)
                    {
                        string errorMsg6 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#0152", "Impossible de définir le code << %1 >> pour l'élément technique %2. Le code n'existe pas.", p_tache.listObjets[k].ToString(), (k - ELEMENT_TECH_1_TACHE + 1).ToString());
                        fm_Ecrire_Error_Journal(errorMsg6, p_tache.numLigne, p_tache.NomFichier, _noError);
                        if (!blnNoError)
                        {
                            _NbTask.Modify.ErrorCounter++;
                        }

                        // Returning here skips marker validation, the recalculations and the save
                        // for this task.
                        f_RemoveHandlers(_gestionTacheModif);
                        return false;
                    }
                }
            }

            if (!p_tache.listObjets[24].ToString().StartsWith("@"))
            {
                // The cast goes through DateTimeSpecial. When only a date was given, with no time,
                // the default hour from the registry, in minutes, is added.
                _gestionTacheModif.Date_Debut_Plus_Tot_Saisie = (DateTime)(DateTimeSpecial)p_tache.listObjets[24];
                if (p_tache.listObjets[24].GetType() == typeof(DateTimeSpecial))
                {
                    DateTimeSpecial dateTimeSpecial = (DateTimeSpecial)p_tache.listObjets[24];
                    if (dateTimeSpecial.Date_Valide && dateTimeSpecial.Date != claGlobalInfo.XGANTT_DATE_NULLE && !dateTimeSpecial.Time_Valide)
                    {
                        _gestionTacheModif.Date_Debut_Plus_Tot_Saisie = _gestionTacheModif.Date_Debut_Plus_Tot_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_debut_au_plus_tot));
                    }
                }
            }

            // The latest end entered by the user follows the same rules as the earliest start,
            // with its own registry key for the default time.
            if (!p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].ToString().StartsWith("@"))
            {
                _gestionTacheModif.Date_Fin_Plus_Tard_Saisie = (DateTime)(DateTimeSpecial)p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE];
                if (p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTimeSpecial))
                {
                    DateTimeSpecial dateTimeSpecial2 = (DateTimeSpecial)p_tache.listObjets[DATE_FIN_PLUS_TARD_SAISIE];
                    if (dateTimeSpecial2.Date_Valide && dateTimeSpecial2.Date != claGlobalInfo.XGANTT_DATE_NULLE && !dateTimeSpecial2.Time_Valide)
                    {
                        _gestionTacheModif.Date_Fin_Plus_Tard_Saisie = _gestionTacheModif.Date_Fin_Plus_Tard_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_fin_au_plus_tard));
                    }
                }
            }

            claAppGestionTacheMarqueurCollection colGestionMarqueurs = _gestionTacheModif.ColGestionMarqueurs;
            // Markers are laid out in blocks of 13 columns. Each block holds the state, the
            // planned date, the effective date, then ten configurable zones. Example: the block
            // starting at NUM_ETAT_1_TACHE + 26 is marker index 2, which is passed to the
            // collection as marker number 3. The loop stops at column 201 whatever value
            // NUM_ETAT_1_TACHE has.
            for (int intColonne = NUM_ETAT_1_TACHE; intColonne <= MAX_INDICE_TASK; intColonne += 13)
            {
                // intColonne moves in steps of 13, so the division is exact and Math.Round only
                // converts the result to int. Example: NUM_ETAT_1_TACHE + 13 gives index 1, which
                // is marker number 2.
                int intIndexMarqueur = (int)Math.Round((intColonne - NUM_ETAT_1_TACHE) / 13d);
                // All 13 columns of a marker that is not active are skipped.
                if (!colGestionMarqueurs.MarqueurActif((short)(intIndexMarqueur + 1)))
                {
                    continue;
                }

                claAppGestionTacheMarqueur marqueur = colGestionMarqueurs.GetMarqueur((short)(intIndexMarqueur + 1));
                // Records whether the element was already received before this line was applied.
                // The effective-date branch below uses this to decide whether an empty date means
                // "now".
                bool blnElementRecu = false;
                if (marqueur.EstCharger)
                {
                    // ElementEstRecu is only asked of a loaded marker. For an unloaded one,
                    // blnElementRecu stays false.
                    blnElementRecu = marqueur.ElementEstRecu();
                }

                // Only the states 0 to 5 are applied. A value of 0 deactivates the marker and sets
                // its state back to 1. Any other value in range activates the marker. An unloaded
                // marker is first fetched through GetObjetGestionMarqueur so that its record can
                // be written.
                if (!p_tache.listObjets[intColonne].ToString().StartsWith("@") && p_tache.listObjets[intColonne].ToString().Length != 0 && (int)p_tache.listObjets[intColonne] >= 0 && (int)p_tache.listObjets[intColonne] <= 5)
                {
                    if (!marqueur.EstCharger)
                    {
                        marqueur = colGestionMarqueurs.GetObjetGestionMarqueur((short)(intIndexMarqueur + 1));
                    }

                    // The state is checked as 0 to 5 before it is used. A state outside that
                    // range, an empty cell or "@" leaves the marker's state and active flag as
                    // they are.
                    if ((int)p_tache.listObjets[intColonne] == 0)
                    {
                        marqueur.Enregistrement.FLAG_ACTIF = false;
                        marqueur.Enregistrement.NUM_ETAT = 1;
                    }
                    else
                    {
                        if (!marqueur.Enregistrement.FLAG_ACTIF)
                        {
                            marqueur.Enregistrement.FLAG_ACTIF = true;
                        }

                        // NUM_ETAT is written only when it differs, and it is narrowed from the
                        // int cell to short.
                        if (marqueur.Enregistrement.NUM_ETAT != (int)p_tache.listObjets[intColonne])
                        {
                            marqueur.Enregistrement.NUM_ETAT = (short)(int)p_tache.listObjets[intColonne];
                        }
                    }
                }

                // The planned date at offset 1 is used only for a marker that is loaded and
                // active. A given date sets it and marks the element with RECEPTION_ELEMENT 1. A
                // null date clears the planned date and sets RECEPTION_ELEMENT to 0, but only when
                // the element is not yet received.
                if (!p_tache.listObjets[intColonne + 1].ToString().StartsWith("@") && marqueur.EstCharger && marqueur.Enregistrement.FLAG_ACTIF)
                {
                    if (((DateTimeSpecial)p_tache.listObjets[intColonne + 1]).Date != claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        DateTime dteReceptionPrevue = (DateTime)(DateTimeSpecial)p_tache.listObjets[intColonne + 1];
                        // A planned reception date given at midnight gets the registry's default
                        // reception time, in minutes, added to it.
                        if (dteReceptionPrevue.TimeOfDay == TimeSpan.Zero)
                        {
                            dteReceptionPrevue = dteReceptionPrevue.AddMinutes((double)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_reception_prevue));
                        }

                        marqueur.Enregistrement.DATE_RECEPTION_PREVUE = dteReceptionPrevue;
                        marqueur.RECEPTION_ELEMENT = 1;
                    }
                    else if (!marqueur.ElementEstRecu())
                    {
                        marqueur.Enregistrement.SetDATE_RECEPTION_PREVUENull();
                        marqueur.RECEPTION_ELEMENT = 0;
                    }
                }

                // ElementEstRecu is asked again here, after the planned date may have changed, so
                // the effective-date rules use the marker's current state.
                if (marqueur.EstCharger && marqueur.ElementEstRecu())
                {
                    if (!p_tache.listObjets[intColonne + 2].ToString().StartsWith("@"))
                    {
                        // The effective date at offset 2 is cast straight to DateTime, unlike the
                        // planned date, which is read through DateTimeSpecial. A null date sets
                        // the effective date to now only when the element was not received before
                        // this row or has no effective date yet. Otherwise the date already stored
                        // is kept.
                        if ((DateTime)p_tache.listObjets[intColonne + 2] != claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            marqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)p_tache.listObjets[intColonne + 2];
                            marqueur.RECEPTION_ELEMENT = 1;
                        }
                        else if (!blnElementRecu || marqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                        {
                            marqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                            marqueur.RECEPTION_ELEMENT = 1;
                        }
                    }

                    // A received element must have both dates. If the planned date is null, both
                    // dates are set to now. If only the effective date is null, that one is set to
                    // now.
                    if (marqueur.Enregistrement.IsDATE_RECEPTION_PREVUENull())
                    {
                        marqueur.Enregistrement.DATE_RECEPTION_PREVUE = _oPlanning.SysRegistre.GetDateNow(false);
                        marqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                        marqueur.RECEPTION_ELEMENT = 1;
                    }
                    else if (marqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                    {
                        marqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                        marqueur.RECEPTION_ELEMENT = 1;
                    }
                }

                if (marqueur.EstCharger && marqueur.Enregistrement.FLAG_ACTIF)
                {
                    // Offsets 3 to 12 map to marker parameters 1 to 10 (intZone - 2). Null cells
                    // are skipped here, unlike the task's own zones above, which pass null on.
                    for (int intZone = 3; intZone <= 12; intZone++)
                    {
                        if (p_tache.listObjets[intColonne + intZone] != null && !p_tache.listObjets[intColonne + intZone].ToString().StartsWith("@") && !marqueur.set_Parametre(intZone - 2, p_tache.listObjets[intColonne + intZone]))
                        {
                            // When the marker has a Dernier_Message, it is appended as the reason.
                            // Otherwise the shorter wording without a reason is used.
                            string messageErreur16 = (!string.IsNullOrEmpty(marqueur.Dernier_Message)) ? (strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1625", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 ( %4 ) de la tâche. ( %5 )", (intZone - 2).ToString(), marqueur.Nom_Parametre((short)(intZone - 2)), marqueur.Num_Marqueur.ToString(), marqueur.Nom_Marqueur(), marqueur.Dernier_Message)) : (strAction + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1624", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 ( %4 ) de la tâche.", (intZone - 2).ToString(), marqueur.Nom_Parametre((short)(intZone - 2)), marqueur.Num_Marqueur.ToString(), marqueur.Nom_Marqueur()));
                            fm_Ecrire_Warning_Journal(messageErreur16, p_tache.numLigne);
                            _listFichiersErreur.Add(p_tache.NomFichier);
                        }
                    }
                }
            }

            // Every loaded marker is validated. A marker that fails is rolled back with Annuler
            // and counted as an error, but the task itself still goes on to validation.
            foreach (claAppGestionTacheMarqueur oMarqueur in colGestionMarqueurs.DicGestionTacheMarqueur.Values)
            {
                int intMessageMarqueur = -1;
                // Each marker has its own message index, which is reset to -1 before its Valider
                // call.
                if (!oMarqueur.Valider(ref intMessageMarqueur))
                {
                    string errorMsg7 = strTentative + " " + _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1801", "Le marqueur %1 - %2 contient une erreur.%/%3.Les modifications de ce marqueur ne seront pas prises en compte", oMarqueur.Num_Marqueur.ToString(), oMarqueur.Nom_Marqueur(), oMarqueur.Dernier_Message);
                    fm_Ecrire_Error_Journal(errorMsg7, p_tache.numLigne, p_tache.NomFichier, _noError);
                    if (!blnNoError)
                    {
                        _NbTask.Modify.ErrorCounter++;
                    }

                    // Annuler is called after the error has been logged and counted, and the loop
                    // then moves on to the next marker.
                    oMarqueur.Annuler();
                }
            }

            // This order matters. Marker dates feed the constraints, the constraints feed the
            // alerts, and messages are switched back on only before the run-time calculation and
            // the validation.
            _gestionTacheModif.Calcul_Date_Plus_Tot_Marqueurs();
            _gestionTacheModif.PropagerContraintes();
            _gestionTacheModif.Calcul_Alertes();
            _gestionTacheModif.Active_Evenement_Message = true;
            // Message events are already back on when the planned run time is recalculated and
            // when the task is validated.
            _gestionTacheModif.Calcul_Temps_Passage_Prevue(false);
            string message = string.Empty;
            bool intToConsommer = false;
            // An incompatible resource does not block the save. It only adds an incoherence alert
            // to the task.
            if (_gestionTacheModif.Ressource != null && !_gestionTacheModif.Ressource.Est_Tache_Compatible(_gestionTacheModif, ref message, ref intToConsommer))
            {
                bool blnUpdate = false;
                // The alert spans the task's current start and end dates. The update flag it
                // returns is not read.
                _gestionTacheModif.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, _gestionTacheModif.Date_Debut_Tache, _gestionTacheModif.Date_Fin_Tache, ref blnUpdate);
            }

            int intMessage = -1;
            // Valider decides on its own whether the task is saved. On failure its Dernier_Message
            // is appended to the journal line.
            if (_gestionTacheModif.Valider(ref intMessage))
            {
                string identifiant_ERP = _gestionTacheModif.Identifiant_ERP;
                // The external ID and the internal number are read before f_enregistreTaches, and
                // these are the values the info line reports.
                int intIdentifiant = (int)_gestionTacheModif.Identifiant;
                // The earliest-start and end dates captured at entry are passed in so that the
                // save can compare them with the new values.
                f_enregistreTaches(new strGestFichier(p_tache.numLigne, p_tache.NomFichier, blnNoError, blnNoWarning, 0, (int)_gestionTacheModif.Identifiant), _gestionTacheModif, p_Subdivision, date_Debut_Plus_Tot, date_Fin_Tache);
                string strInfo;
                if (identifiant_ERP.Trim().Length > 0)
                {
                    if (p_Subdivision)
                    {
                        // For subdivisions the external ID has the form "base#suffix", and the
                        // part before '#' is logged. If there is no '#', or it is the first
                        // character, an empty base is logged.
                        int intPosition = identifiant_ERP.IndexOf("#");
                        string strIdExterne = string.Empty;
                        if (intPosition > 0)
                        {
                            // Example: "A12#3" logs the base "A12", while "#3" or "A12" logs an
                            // empty base because the position is 0 or -1.
                            strIdExterne = identifiant_ERP.Substring(0, intPosition);
                        }

                        strInfo = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1685", "[ID: %2] (n° %1) Subdivision de l'ID Externe : %3", intIdentifiant.ToString(), identifiant_ERP, strIdExterne);
                    }
                    else
                    {
                        strInfo = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1043", "[ID: %2] (n° %1)", intIdentifiant.ToString(), identifiant_ERP);
                    }
                }
                else
                {
                    // A task without an external ID is reported by its internal number only.
                    strInfo = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1044", "Numéro interne : %1", intIdentifiant.ToString());
                }

                fm_Ecrire_Info_Journal(2, 4, 0, "", strInfo);
                return true;
            }

            // A failed validation still returns false after the error line, and no handlers are
            // removed on this path.
            string errorMsg8 = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1726", "Tentative Création/Modification de tâche:  [ID: %1] (n° %2).", _gestionTacheModif.Identifiant_ERP, _gestionTacheModif.Identifiant.ToString()) + " " + _gestionTacheModif.Dernier_Message;
            fm_Ecrire_Error_Journal(errorMsg8, p_tache.numLigne, p_tache.NomFichier, blnNoError);
            if (!blnNoError)
            {
                _NbTask.Modify.ErrorCounter++;
            }

            return false;
        }
        catch (Exception ex)
        {
            // The catch builds its message from _gestionTacheModif, so any exception raised by the
            // task object itself is also turned into a journal line and a false return. Nothing is
            // rethrown.
            string errorMsg9 = _oLocal.GetText(Convert.ToInt32(Asy.Id_Res), "_#1726", "Tentative Création/Modification de tâche:  [ID: %1] (n° %2).", _gestionTacheModif.Identifiant_ERP, _gestionTacheModif.Identifiant.ToString()) + " " + ex.Message;
            // The row's no-error flag decides whether the exception is counted, just as for the
            // other errors on this row.
            fm_Ecrire_Error_Journal(errorMsg9, p_tache.numLigne, p_tache.NomFichier, blnNoError);
            if (!blnNoError)
            {
                _NbTask.Modify.ErrorCounter++;
            }

            return false;
        }
    }
}
