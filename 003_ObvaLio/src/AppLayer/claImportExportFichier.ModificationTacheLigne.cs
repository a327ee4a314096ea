/*
 * Applies one imported modification row to the task held in _gestionTacheModif and then validates
 * and records it. The row's values are read by column index from the list in p_tache.Value. A
 * value starting with "@" leaves that field unchanged, and a blank value usually clears or resets
 * it. Fields are set in a fixed order: identity and resource first, then the planning-type fields,
 * durations, the to-plan move, entities, parameters, technical elements, dates and markers.
 * Constraints, alerts and final validation follow. Problems are written to the journal and
 * _NbTask.Modify.ErrorCounter. Only a few of them stop the row early, and those return false.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Returns true only when the modified task passes Valider and has been handed to
        /// f_enregistreTaches. p_Deplacer_en_a_planifier is passed by value, so setting it after a
        /// resource change affects only the rest of this call. p_Subdivision skips almost every
        /// field. The terminated flag, the started flag, the "@"-prefixed entity codes, the
        /// earliest and latest dates and the markers still apply. p_blnPremiereSubdivision controls
        /// whether the started flag is written at all.
        /// </summary>
        private bool f_validerModificationTacheUnique(bool p_Deplacer_en_a_planifier, bool p_Subdivision, string p_Nouvel_IDERP, KeyValuePair<strGestFichier, List<object>> p_tache, bool p_blnActionCM, bool p_blnPremiereSubdivision = true)
        {
            claAppGestionTacheMarqueurCollection colMarqueur;
            claAppGestionTacheMarqueur gestMarqueur;
            int intMarqueur;
            string strDivers;
            // One message buffer is reused by every error and warning below. Each branch rebuilds
            // it completely before writing it to the journal.
            string strMessage = string.Empty;
            string strMessage_Erreur = string.Empty;
            string strMessage_Warning = string.Empty;
            string strDetail = string.Empty;
            // Becomes true only after ChangeCodeRessource succeeds. It opens the branch that
            // resets the activity to the new resource's default when the activity cell holds
            // "@#DEF".
            bool blnMethodeSaisieTempsModifiee = false;

            // Both prefixes are built once, from the task's ERP identifier and internal number as
            // they are before any change. A message written after the identifier changes still
            // shows the old identifier.
            strMessage_Erreur = _oLocal.GetText(Asy.Id_Res, "_#1721", "Tentative Modification Tâche : [%1] (n° %2).", new string[] {_gestionTacheModif.Identifiant_ERP, _gestionTacheModif.Identifiant.ToString()});
            strMessage_Warning = _oLocal.GetText(Asy.Id_Res, "_#1722", "Modification Tâche : [%1] (n° %2) : ", new string[] {_gestionTacheModif.Identifiant_ERP, _gestionTacheModif.Identifiant.ToString()});

            // Message events stay off while the fields below are changed one by one. They are
            // switched back on only after constraints and alerts are recalculated near the end.
            _gestionTacheModif.Active_Evenement_Message = false;
            // ID ERP
            if (!p_Subdivision && p_Nouvel_IDERP.Length > 0)
            {
                // Null and empty are treated as equal on both sides, so a blank new identifier
                // never counts as a change. A different value has to be unique among the current
                // rows of the TACHE table before it is assigned.
                if ((p_Nouvel_IDERP ?? "") != (_gestionTacheModif.Identifiant_ERP ?? ""))
                {
                    // The filter compares the ERP identifier column with the prepared new value
                    // over DataViewRowState.CurrentRows, so rows already deleted are ignored. Any
                    // match, even a single one, rejects the identifier.
                    if (_oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_Nouvel_IDERP, true), "", DataViewRowState.CurrentRows).Length == 0)
                        _gestionTacheModif.Identifiant_ERP = p_Nouvel_IDERP;
                    else
                    {
                        strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0156", "Vous tentez de modifier une tâche en lui affectant un ID ERP qui existe déjà ( Identifiant : %1 )", new string[] {p_Nouvel_IDERP});
                        // A duplicate identifier stops the whole row. Nothing else in the row is
                        // applied, and the handlers on the task are removed before returning
                        // false.
                        fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                        // Every error branch follows the same pattern: the error is always
                        // journaled, but it is counted in ErrorCounter only when the row's NoError
                        // flag is false.
                        if (!p_tache.Key.NoError)
                            _NbTask.Modify.ErrorCounter += 1;
                        f_RemoveHandlers(_gestionTacheModif);
                        return false;
                    }
                }
            }

            // Libellé
            if (!p_Subdivision && !p_tache.Value[4].ToString().StartsWith("@"))
                _gestionTacheModif.Libelle = p_tache.Value[4].ToString();

            // Ressource
            if (!p_Subdivision && !p_tache.Value[5].ToString().StartsWith("@") && _gestionTacheModif.Code_Ressource != p_tache.Value[5].ToString())
            {
                // The to-plan state is read before the resource changes, because
                // ChangeCodeRessource can alter it. The saved value decides whether the unplanning
                // warning is needed.
                var booOldPlanni = _gestionTacheModif.A_Planifier;
                // Modification de la ressource
                if (!_gestionTacheModif.ChangeCodeRessource(p_tache.Value[5].ToString(), false, DialogResult.No, true))
                {
                    // A failed resource change is logged and counted, but processing continues
                    // with the old resource. p_Deplacer_en_a_planifier then stays unchanged.
                    strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0157", "Impossible de changer le code de la ressource de la tâche par %1", new string[] { p_tache.Value[5].ToString() });
                    fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    if (!p_tache.Key.NoError)
                        _NbTask.Modify.ErrorCounter += 1;
                }
                else
                {
                    blnMethodeSaisieTempsModifiee = true;

                    // The warning is written only when the task was not already on its to-plan
                    // line before the change, and only when the row does not suppress warnings.
                    if (!booOldPlanni)
                    {
                        if (!p_tache.Key.NoWarning)
                        {
                            strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#1583", "La tâche a été déplanifiée suite à son changement de ressource.");
                            fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                        }
                    }

                    // Forcing this flag stops the start and end date columns below from being
                    // rejected, and makes the to-plan block near the end run for this task.
                    p_Deplacer_en_a_planifier = true;
                }
            }

            // Activité
            if (!p_Subdivision && p_tache.Value[6].ToString().StartsWith(VALEUR_PAR_DEFAUT))
            {
                _gestionTacheModif.ChangeCodeActivite(_gestionTacheModif.Ressource.Enregistrement.COD_ACTIVITE_DEFAUT);
            }
            else if (!p_Subdivision && p_tache.Value[6].ToString().Length == 0)
            {
                _gestionTacheModif.ChangeCodeActivite("");
            }
            else if (!p_Subdivision && !p_tache.Value[6].ToString().StartsWith("@") && _oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                // A refused activity is journaled and counted only when NoError is false. The task
                // keeps its previous activity, and the row is not stopped.
                if (!_gestionTacheModif.ChangeCodeActivite(p_tache.Value[6].ToString()))
                {
                    if (!p_tache.Key.NoError)
                    {
                        strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0148", "Impossible de définir l'opération %1 sur la tâche", new string[] { p_tache.Value[6].ToString(), _gestionTacheModif.Dernier_Message });
                        fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                        if (!p_tache.Key.NoError)
                            _NbTask.Modify.ErrorCounter += 1;
                    }
                }
            }
            else if (blnMethodeSaisieTempsModifiee && p_tache.Value[6].ToString() == "@#DEF")
            {
                _gestionTacheModif.ChangeCodeActivite(_gestionTacheModif.Ressource.Enregistrement.COD_ACTIVITE_DEFAUT);
            }

            // Verrouiller
            if (!p_Subdivision && !p_tache.Value[7].ToString().StartsWith("@"))
            {
                // A start date in column 7 is accepted only when the task is being moved to its
                // to-plan line, or when this is a CM action on a task that is already to-plan.
                // Otherwise an error is logged and the date is ignored.
                if (!p_Deplacer_en_a_planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0158", "La Date de début d'une tâche ne peut pas être modifiée en import.%/Utilisez le mode M-PLAN si vous souhaitez déplacer des tâches.");
                    fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    if (!p_tache.Key.NoError)
                        _NbTask.Modify.ErrorCounter += 1;
                }
                else if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier)
                {
                    if (!p_blnActionCM || !_gestionTacheModif.A_Planifier)
                    {
                        _gestionTacheModif.Verrouiller = false;
                        strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                        fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                        _gestionTacheModif.Non_Planifier();
                    }
                }
            }
            // Verrouiller Fin
            if (!p_Subdivision && !p_tache.Value[8].ToString().StartsWith("@"))
            {
                // This is the same rule as for the start date, applied to the end date in column
                // 8, with its own error text.
                if (!p_Deplacer_en_a_planifier && (!p_blnActionCM || !_gestionTacheModif.A_Planifier))
                {
                    strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0160", "La Date de fin d'une tâche ne peut pas être modifiée en import.%/Utilisez le mode M-PLAN si vous souhaitez déplacer des tâches.");
                    fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    if (!p_tache.Key.NoError)
                        _NbTask.Modify.ErrorCounter += 1;
                }
                else if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier)
                {
                    if (!p_blnActionCM || !_gestionTacheModif.A_Planifier)
                    {
                        _gestionTacheModif.Verrouiller = false;
                        strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                        fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                        _gestionTacheModif.Non_Planifier();
                    }
                }
            }
            // Durée de passage prévue non renseignée
            bool blnCreerEnFin = false;
            // When column 21 (planned passage duration) is present but blank, this flag is set. It
            // later selects DialogResult.Yes for the planned-quantity change.
            if (!p_Subdivision && !p_tache.Value[21].ToString().StartsWith("@"))
            {
                if (string.IsNullOrEmpty(p_tache.Value[21].ToString().Trim()))
                    blnCreerEnFin = true;
            }

            // This is the pending entry for the same task in _lstTacheCreerTerminer, or null if
            // there is none. When it exists, the started, terminated, time-entry and declared-date
            // values go to this entry, not to the task. Realised quantities and durations go to
            // both.
            sTacheCreerTerminer tacheRecherche = _lstTacheCreerTerminer.Find(x => x.lngId == _gestionTacheModif.Identifiant);

            bool blnCommencer = false;
            bool blnTerminer = false;
            // The started and terminated flags are read only when their cells are neither skipped
            // nor blank. A filled cell is cast directly to bool, so it must already hold a
            // boolean.
            if (!p_tache.Value[FLAG_TACHE_COMMENCEE].ToString().StartsWith("@") &&
                p_tache.Value[FLAG_TACHE_COMMENCEE].ToString().Trim().Length != 0)
                blnCommencer = (bool)p_tache.Value[FLAG_TACHE_COMMENCEE];
            if (!p_tache.Value[FLAG_TACHE_TERMINEE].ToString().StartsWith("@") &&
                p_tache.Value[FLAG_TACHE_TERMINEE].ToString().Trim().Length != 0)
                blnTerminer = (bool)p_tache.Value[FLAG_TACHE_TERMINEE];
            // A terminated task is always treated as started. For example, terminated = true with
            // started = "@" still gives blnCommencer = true.
            if (blnTerminer)
                blnCommencer = true;

            // Only the first subdivision writes the started flag. An explicit false, or a blank
            // cell, clears it. True is written only when the task is not already started, so a
            // started task never moves backwards through this branch.
            if (p_blnPremiereSubdivision)
            {
                if (!blnCommencer && !p_tache.Value[FLAG_TACHE_COMMENCEE].ToString().StartsWith("@"))
                {
                    if (tacheRecherche != null)
                        tacheRecherche.blnCommencer = blnCommencer;
                    else
                        _gestionTacheModif.Commencer = blnCommencer;
                }
                else if (!_gestionTacheModif.Commencer && blnCommencer)
                {
                    if (tacheRecherche != null)
                        tacheRecherche.blnCommencer = blnCommencer;
                    else
                        _gestionTacheModif.Commencer = blnCommencer;
                }
            }

            // Méthode de saisie des temps
            if (!p_Subdivision && !string.IsNullOrWhiteSpace(p_tache.Value[METHODE_SAISIE_TEMPS].ToString()) && !p_tache.Value[METHODE_SAISIE_TEMPS].ToString().StartsWith("@"))
            {
                // The method number must parse as a short. A value such as "2" is accepted. Text
                // that does not parse stops the row after removing the handlers.
                if (short.TryParse(p_tache.Value[METHODE_SAISIE_TEMPS].ToString(), out var result))
                {
                    if (tacheRecherche != null)
                        tacheRecherche.shtModeSaisieTemps = result;
                    else
                        _gestionTacheModif.Methode_Saisie_Temps = result;
                }
                else
                {
                    strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#1595", "La méthode de saisie des temps n'est pas conforme ( %1 ).", new string[] { p_tache.Value[METHODE_SAISIE_TEMPS].ToString() });
                    fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    if (!p_tache.Key.NoError)
                        _NbTask.Modify.ErrorCounter += 1;
                    f_RemoveHandlers(_gestionTacheModif);
                    return false;
                }
            }

            // Date de début déclarée
            if (!p_Subdivision && !p_tache.Value[DATE_DEBUT_TACHE_DECLAREE].ToString().StartsWith("@"))
            {
                if (tacheRecherche == null)
                {
                    // Without a pending entry, the declared start follows the task's started
                    // state. If the task is started and the cell holds a date at or before
                    // DATE_NULLE, the task's current start date is used. If the task is not
                    // started, the declared start is reset to XGANTT_DATE_NULLE.
                    if (_gestionTacheModif.Commencer)
                    {
                        if ((DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE] <= claGlobalInfo.DATE_NULLE)
                            _gestionTacheModif.Date_Debut_Declaree = _gestionTacheModif.Date_Debut_Tache;
                        else
                            _gestionTacheModif.Date_Debut_Declaree = (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE];
                    }
                    else
                        _gestionTacheModif.Date_Debut_Declaree = claGlobalInfo.XGANTT_DATE_NULLE;
                }
                else
                {
                    // With a pending entry, the task receives the date only if it is started and
                    // the date is real. The pending entry receives any real date, whatever the
                    // started state.
                    if (_gestionTacheModif.Commencer && (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE] > claGlobalInfo.DATE_NULLE)
                        _gestionTacheModif.Date_Debut_Declaree = (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE];
                    if ((DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE] > claGlobalInfo.DATE_NULLE)
                        tacheRecherche.dteDateDebutDeclarer = (DateTime)p_tache.Value[DATE_DEBUT_TACHE_DECLAREE];
                }
            }


            // ---    INDUSTRIE    ---
            if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                // Quantité prévue
                if (!p_Subdivision && !p_tache.Value[9].ToString().StartsWith("@"))
                {
                    // The shared _dlgResultat field is set just before ChangeQuantitePrevue. It is
                    // Yes only when column 21 was given blank, and No otherwise.
                    _dlgResultat = blnCreerEnFin == true ? DialogResult.Yes : DialogResult.No;
                    if (p_tache.Value[9].ToString().Length == 0)
                    {
                        // A blank quantity becomes 0. A false result from ChangeQuantitePrevue is
                        // reported as "duration not recalculated because it was imposed", but only
                        // when column 21 was skipped with "@".
                        if (!_gestionTacheModif.ChangeQuantitePrevue(0, true))
                        {
                            if (!p_tache.Key.NoWarning && p_tache.Value[21].ToString().StartsWith("@"))
                            {
                                strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#1599", "Le changement de quantité, n'a pas entrainé le recalcul de la durée de passage, car celle-ci était imposée.", new string[] { _gestionTacheModif.ID_TACHE_ERP });
                                fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                            }
                        }
                    }
                    else
                    {
                        // A negative quantity is logged and counted. Processing does not stop, so
                        // the comparison and ChangeQuantitePrevue below still receive that value.
                        if ((int)p_tache.Value[9] < 0)
                        {
                            strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#1309", "La quantité prévue ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                            if (!p_tache.Key.NoError)
                                _NbTask.Modify.ErrorCounter += 1;
                        }
                        // This is a Visual Basic runtime object comparison between the current
                        // planned quantity and the boxed cell value. ChangeQuantitePrevue runs
                        // only when they differ, so an unchanged quantity causes no recalculation.
                        if (Operators.ConditionalCompareObjectNotEqual(_gestionTacheModif.Quantite_Prevue, p_tache.Value[9], false))
                            if (!_gestionTacheModif.ChangeQuantitePrevue((int)p_tache.Value[9], true))
                            {
                                if (!p_tache.Key.NoWarning && p_tache.Value[21].ToString().StartsWith("@"))
                                {
                                    strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#1599", "Le changement de quantité, n'a pas entrainé le recalcul de la durée de passage, car celle-ci était imposée.");
                                    fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                                }
                            }
                    }
                }

                // Quantité réalisée
                if (!p_Subdivision && !p_tache.Value[13].ToString().StartsWith("@") && !string.IsNullOrEmpty(p_tache.Value[13].ToString()))
                {
                    // Zero and positive realised quantities are written to the task and to any
                    // pending entry. A negative value only produces a warning, and only when
                    // neither NoWarning nor NoError is set.
                    if ((int)p_tache.Value[13] >= 0)
                    {
                        _gestionTacheModif.Quantite_Realisee = (int)p_tache.Value[13];
                        if (tacheRecherche != null)
                            tacheRecherche.intQteRealisee = (int)p_tache.Value[13];
                    }
                    else if (!p_tache.Key.NoWarning)
                    {
                        if (!p_tache.Key.NoError)
                        {
                            strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#1565", "La quantité réalisée ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                        }
                    }
                }
                // Etat d'avancement
                else if (!p_Subdivision && !p_tache.Value[15].ToString().StartsWith("@") && !string.IsNullOrEmpty(p_tache.Value[15].ToString()))
                {
                    _gestionTacheModif.Etat_Avancement = (short)(int)p_tache.Value[15];
                }

                // Quantité non conforme
                if (!p_Subdivision && !p_tache.Value[14].ToString().StartsWith("@"))
                {
                    // A blank non-conforming quantity resets it to 0. A negative one is ignored
                    // with the same warning conditions as the realised quantity.
                    if (string.IsNullOrEmpty(p_tache.Value[14].ToString())) _gestionTacheModif.Quantite_Non_Conforme = 0;
                    else if ((int)p_tache.Value[14] >= 0)
                    {
                        _gestionTacheModif.Quantite_Non_Conforme = (int)p_tache.Value[14];
                        if (tacheRecherche != null)
                            tacheRecherche.intQteNonConforme = (int)p_tache.Value[14];
                    }
                    else if (!p_tache.Key.NoWarning)
                    {
                        if (!p_tache.Key.NoError)
                        {
                            strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#1566", "La quantité non conforme ne peut pas être inférieure à zéro.");
                            fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                        }
                    }
                }

                // Durée de réglage prévue
                if (!p_Subdivision && !p_tache.Value[17].ToString().StartsWith("@"))
                {
                    // A blank setup duration only removes the imposed flag, and the previous
                    // duration value is kept. A number sets the duration and marks it as imposed.
                    if (string.IsNullOrEmpty(p_tache.Value[17].ToString()))
                    {
                        if (_gestionTacheModif.Imposer_Duree_Reglage_Prevue)
                            _gestionTacheModif.Imposer_Duree_Reglage_Prevue = false;
                    }
                    else
                    {
                        _gestionTacheModif.Imposer_Duree_Reglage_Prevue = true;
                        _gestionTacheModif.Duree_Reglage_Prevue = (int)p_tache.Value[17];
                    }
                }
                // Durée de réglage réalisé
                if (!p_Subdivision && _gestionTacheModif.Methode_Saisie_Temps != 0)
                {
                    // Reglage realise
                    if (!p_tache.Value[18].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.Value[18].ToString()))
                        {
                            // Blank realised setup, setup stops and setup-finished cells reset the
                            // value to 0 or false, on both the task and any pending entry.
                            _gestionTacheModif.Duree_Reglage_Realise = 0;
                            if (tacheRecherche != null)
                                tacheRecherche.intTempsReglageRealise = 0;
                        }
                        else
                        {
                            _gestionTacheModif.Duree_Reglage_Realise = (int)p_tache.Value[18];
                            if (tacheRecherche != null)
                                tacheRecherche.intTempsReglageRealise = (int)p_tache.Value[18];
                        }
                    }
                    // Arrets Reglage realises
                    if (!p_tache.Value[19].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.Value[19].ToString()))
                        {
                            _gestionTacheModif.Duree_Arrets_Reglage_Realise = 0;
                            if (tacheRecherche != null)
                                tacheRecherche.intTempsArretsReglageRealise = 0;
                        }
                        else
                        {
                            _gestionTacheModif.Duree_Arrets_Reglage_Realise = (int)p_tache.Value[19];
                            if (tacheRecherche != null)
                                tacheRecherche.intTempsArretsReglageRealise = (int)p_tache.Value[19];
                        }
                    }
                    // Reglage realiser terminer
                    if (!p_tache.Value[20].ToString().StartsWith("@"))
                    {
                        if (string.IsNullOrEmpty(p_tache.Value[20].ToString()))
                        {
                            _gestionTacheModif.Reglage_Realiser_Terminer = false;
                            if (tacheRecherche != null)
                                tacheRecherche.blnReglageTerminer = false;
                        }
                        else
                        {
                            _gestionTacheModif.Reglage_Realiser_Terminer = (bool)p_tache.Value[20];
                            if (tacheRecherche != null)
                                tacheRecherche.blnReglageTerminer = (bool)p_tache.Value[20];
                        }
                    }
                }
            }
            // ---    SERVICE    ---
            else if (_oPlanning.Type_Planning != eTypePlanning.Service_Service)
            {
                // Etat d'avancement
                if (!p_Subdivision && !p_tache.Value[15].ToString().StartsWith("@") && !string.IsNullOrEmpty(p_tache.Value[15].ToString()))
                {
                    _gestionTacheModif.Etat_Avancement = (short)(int)p_tache.Value[15];
                    if (tacheRecherche != null)
                        tacheRecherche.intEtatAvancement = (int)p_tache.Value[15];
                }
            }

            // ---    INDUSTRIE    ---
            if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                // Pourcentage gache
                if (!p_Subdivision && !p_tache.Value[10].ToString().StartsWith("@"))
                {
                    // On industry plannings, a blank waste percentage becomes 0, and blank
                    // units-to-produce and units-cadence become 1. Filled cells are cast to
                    // decimal, so they must already hold decimals.
                    if ((string.IsNullOrEmpty(p_tache.Value[10].ToString())))
                        _gestionTacheModif.Pourcentage_Gache_Variable = 0;
                    else
                        _gestionTacheModif.Pourcentage_Gache_Variable = (decimal)p_tache.Value[10];
                }
                // Nbr d'UO à produire
                if (!p_Subdivision && !p_tache.Value[11].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.Value[11].ToString()))
                        _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = 1;
                    else
                        _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = (decimal)p_tache.Value[11];
                }
                // Cadence UO
                if (!p_Subdivision && !p_tache.Value[12].ToString().StartsWith("@"))
                {
                    if ((string.IsNullOrEmpty(p_tache.Value[12].ToString())))
                        _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = 1;
                    else
                        _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = (decimal)p_tache.Value[12];
                }
            }
            // ---    SERVICE, SERVICE / SERVICE    ---
            else
            {
                // Non-industry plannings always have these three fields forced to the neutral
                // values 0, 1 and 1, whatever the row contains.
                _gestionTacheModif.Pourcentage_Gache_Variable = 0;
                _gestionTacheModif.Nombre_UO_Produire_UO_Operatoire = 1;
                _gestionTacheModif.Nombre_UO_Cadence_UO_Operatoire = 1;
            }


            // Date de fin déclarée
            if (_gestionTacheModif.Methode_Saisie_Temps == 2 && !p_Subdivision && !p_tache.Value[DATE_FIN_TACHE_DECLAREE].ToString().StartsWith("@"))
            {
                if (tacheRecherche == null)
                {
                    if ((DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE] > claGlobalInfo.XGANTT_DATE_NULLE)
                        _gestionTacheModif.Date_Fin_Declaree = (DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE];
                }
                else if ((DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE] > claGlobalInfo.XGANTT_DATE_NULLE)
                    tacheRecherche.dteDateFinDeclarer = (DateTime)p_tache.Value[DATE_FIN_TACHE_DECLAREE];
            }

            // Durée de passage réalisée
            if (_oPlanning.Type_Planning != eTypePlanning.Service_Service && !p_Subdivision && _gestionTacheModif.Methode_Saisie_Temps != 0)
            {
                // The previous realised passage and stop durations are saved first, so both can be
                // restored if the new pair is inconsistent.
                bool bAUpdate = false, bADuree = false;
                int oldDureeP = _gestionTacheModif.Duree_Passage_Realise;
                int oldDureeA = _gestionTacheModif.Duree_Arrets_Realise;
                if (!p_tache.Value[22].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.Value[22].ToString()))
                    {
                        _gestionTacheModif.Duree_Passage_Realise = 0;
                        if (tacheRecherche != null)
                            tacheRecherche.intTempsPassageRealise = 0;
                    }
                    else
                    {
                        _gestionTacheModif.Duree_Passage_Realise = (int)p_tache.Value[22];
                        if (tacheRecherche != null)
                            tacheRecherche.intTempsPassageRealise = (int)p_tache.Value[22];
                    }

                    bAUpdate = true;
                }
                if (!p_tache.Value[23].ToString().StartsWith("@"))
                {
                    if (string.IsNullOrEmpty(p_tache.Value[23].ToString()))
                    {
                        _gestionTacheModif.Duree_Arrets_Realise = 0;
                        if (tacheRecherche != null)
                            tacheRecherche.intTempsArretsPassageRealise = 0;
                    }
                    else
                    {
                        _gestionTacheModif.Duree_Arrets_Realise = (int)p_tache.Value[23];
                        if (tacheRecherche != null)
                            tacheRecherche.intTempsArretsPassageRealise = (int)p_tache.Value[23];
                    }
                    bADuree = true;
                }

                // This condition comes down to bAUpdate alone. The consistency check runs whenever
                // column 22 was applied, whether or not column 23 was.
                if ((!bADuree & bAUpdate) || (bADuree & bAUpdate))
                {
                    // Realised stops must fit inside the realised passage. For example, a passage
                    // of 30 minutes with 45 minutes of stops is rejected: both values go back to
                    // their saved values on the task and on any pending entry, and two error lines
                    // are written.
                    if ((_gestionTacheModif.Duree_Arrets_Realise > _gestionTacheModif.Duree_Passage_Realise))
                    {
                        strDetail = _oLocal.GetText(Asy.Id_Res, "_#1923", "La durée de passage réalisée doit inclure les durées des arrêts : la modification ne peut pas être validée. Les durées ne sont pas prises en compte, les valeurs précédentes sont conservées.");
                        // These two journal calls use the _noError field of the instance, not the
                        // row's NoError flag.
                        fm_Ecrire_Error_Journal(strDetail, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, _noError);
                        strDetail = _oLocal.GetText(Asy.Id_Res, "_#1924", "Vous tentez de mettre une durée réalisée de %1 minutes avec une durée d'arrêts de %2 minutes", new string[] { _gestionTacheModif.Duree_Passage_Realise.ToString(), _gestionTacheModif.Duree_Arrets_Realise.ToString() });
                        fm_Ecrire_Error_Journal(strDetail, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, _noError);
                        _gestionTacheModif.Duree_Passage_Realise = oldDureeP;
                        _gestionTacheModif.Duree_Arrets_Realise = oldDureeA;
                        if (tacheRecherche != null)
                        {
                            tacheRecherche.intTempsPassageRealise = oldDureeP;
                            tacheRecherche.intTempsArretsPassageRealise = oldDureeA;
                        }
                        if (!p_tache.Key.NoError)
                            _NbTask.Modify.ErrorCounter += 1;
                    }
                }
            }
            // Durée de passage prévue
            if (!p_Subdivision && !p_tache.Value[21].ToString().StartsWith("@"))
            {
                // This is the same pattern as the setup duration. A blank cell only releases the
                // imposed planned passage duration, and a number imposes it.
                if (string.IsNullOrEmpty(p_tache.Value[21].ToString()))
                {
                    if (_gestionTacheModif.Imposer_Duree_Passage_Prevue)
                        _gestionTacheModif.Imposer_Duree_Passage_Prevue = false;
                }
                else
                {
                    _gestionTacheModif.Imposer_Duree_Passage_Prevue = true;
                    _gestionTacheModif.Duree_Passage_Prevue = (int)p_tache.Value[21];
                }
            }
            // Verrouiller terminer
            if (!p_tache.Value[FLAG_TACHE_TERMINEE].ToString().StartsWith("@"))
            {
                // The terminated flag is applied even for subdivisions. A blank cell clears it on
                // the task, while a value goes to the pending entry instead of the task when one
                // exists.
                if (p_tache.Value[FLAG_TACHE_TERMINEE].ToString().Trim().Length == 0)
                    _gestionTacheModif.Terminer = false;
                else if (tacheRecherche == null)
                    _gestionTacheModif.Terminer = (bool)p_tache.Value[FLAG_TACHE_TERMINEE];
                else
                    tacheRecherche.blnTerminer = (bool)p_tache.Value[FLAG_TACHE_TERMINEE];
            }
            // A planifier
            if (!p_Subdivision && (p_Deplacer_en_a_planifier || (p_blnActionCM && _gestionTacheModif.A_Planifier)))
            {
                if (_gestionTacheModif.Verrouiller && !_gestionTacheModif.A_Planifier)
                {
                    if (!p_blnActionCM || !_gestionTacheModif.A_Planifier)
                    {
                        _gestionTacheModif.Verrouiller = false;
                        strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0159", "La tâche a été déverrouillée suite à son passage sur sa ligne 'à planifier'.");
                        fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                    }
                }
                _gestionTacheModif.Non_Planifier();
                if (!_gestionTacheModif.Verrouiller)
                {
                    // A new start date is set only if the task ended up unlocked. A blank column 7
                    // gives the current system date. A given date is used, but it is raised to the
                    // current date when the registry flag for earliest-is-today is on and the date
                    // is in the past.
                    if (p_tache.Value[7].ToString().Length == 0)
                        _gestionTacheModif.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                    else if (!p_tache.Value[7].ToString().StartsWith("@"))
                    {
                        _gestionTacheModif.Date_Debut_Tache = (DateTime)p_tache.Value[7];
                        // Si la date de début de la tâche à planifier est anterieure à la date du jour, et que le paramétre force la date du jour
                        // alors on détermine alors la date du jour
                        if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Tache_Au_Plus_Tot_Date_Du_Jour) && (DateTime)p_tache.Value[7] < DateTime.Now)
                            _gestionTacheModif.Date_Debut_Tache = _oPlanning.SysRegistre.GetDateNow(false);
                    }
                    // When column 8 holds a latest end date, it overrides the start just set. The
                    // start is computed backwards from that end using the task duration and the
                    // resource's calendar.
                    if (!(p_tache.Value[8].ToString().StartsWith("@") | p_tache.Value[8].ToString().Length == 0))
                    {
                        DateTime DTime_cm_au_plus_tard;
#pragma warning disable S1656
#pragma warning disable S1854
                        DTime_cm_au_plus_tard = (DateTime)p_tache.Value[8];
#pragma warning restore S1656
                        _gestionTacheModif.Date_Debut_Tache = _oPlanning.Chrono.Calendrier_CalculerDateDebut(DTime_cm_au_plus_tard, _gestionTacheModif.Duree_Tache, _gestionTacheModif.Ressource.Calendrier.CodeCalendrier);
                        // The date is written back into the row's value list. That list is shared
                        // by reference with the caller's pair, so the caller sees this value.
                        p_tache.Value[8] = DTime_cm_au_plus_tard;
#pragma warning restore S1854
                    }
                }
            }

            // Libelle alerte maunelle
            if (!p_Subdivision && !p_tache.Value[LIB_ALERTE_MANUELLE].ToString().StartsWith("@"))
                _gestionTacheModif.Lib_Alerte_Manuelle = p_tache.Value[LIB_ALERTE_MANUELLE].ToString();

            // Codes des entités
            for (int n = COD_ENTITE_1; n <= COD_ENTITE_10; n++)
            {
                if (!p_tache.Value[n].ToString().StartsWith("@"))
                {
                    // A blank code clears the entity. A code accepted by f_controleCodeEntite is
                    // stored. Any other code is cleared, and a warning naming the entity
                    // configuration is written only when neither _noError nor _noWarning is set.
                    if (string.IsNullOrEmpty(p_tache.Value[n].ToString()) | f_controleCodeEntite((string)p_tache.Value[n], n - COD_ENTITE_1 + 1))
                    {
                        _gestionTacheModif.set_Code_Entite(n - COD_ENTITE_1 + 1, p_tache.Value[n].ToString());
                    }
                    else
                    {
                        if (!_noError && !_noWarning)
                        {
                            claAppGestionConfigEntite oConfigEntite = new claAppGestionConfigEntite(_oBag, _oPlanning);
                            oConfigEntite.Lecture_Seule = true;
                            string strCleLocalisee = string.Empty;
                            // A read-only configuration is loaded only to add the entity's name to
                            // the warning. If loading fails, the name part stays empty, and the
                            // configuration is unloaded either way.
                            if (oConfigEntite.Charger(n - COD_ENTITE_1 + 1))
                                strCleLocalisee = (n - COD_ENTITE_1 + 1).ToString() + " (" + oConfigEntite.Nom() + ")";
                            oConfigEntite.Decharger();
                            strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0149", "L'entité %2 : %1 n'existe pas.", new string[] { p_tache.Value[n].ToString(), strCleLocalisee });
                            fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                            _listFichiersErreur.Add(p_tache.Key.NomFichier);
                        }
                        _gestionTacheModif.set_Code_Entite(n - COD_ENTITE_1 + 1, string.Empty);
                    }
                }
                else
                {
                    // A "@"-prefixed cell fills the code only when the task has none yet. For
                    // example, "@A12" on an empty entity sets "A12", while a lone "@" or an
                    // already-set entity leaves the value untouched.
                    var strCodeEntite = p_tache.Value[n].ToString().Remove(0, 1);
                    if (!((string.IsNullOrWhiteSpace(strCodeEntite))) && ((string.IsNullOrWhiteSpace(_gestionTacheModif.get_Code_Entite(n - COD_ENTITE_1 + 1)))))
                        _gestionTacheModif.set_Code_Entite(n - COD_ENTITE_1 + 1, strCodeEntite);
                }
            }


            // Données paramètre 1 - 10
            if (!p_Subdivision)
            {
                for (int n = DONNEE_PARAM_1; n <= DONNEE_PARAM_10; n++)
                {
                    // A null cell counts as a value to apply here, and is passed on to
                    // set_Parametre unchanged.
                    if (p_tache.Value[n] is null || !p_tache.Value[n].ToString().StartsWith("@"))
                    {
                        // Only active parameters are set. A non-blank value for an inactive
                        // parameter produces a "not configured" warning and is otherwise ignored.
                        if (_gestionTacheModif.Parametre_Actif(n - DONNEE_PARAM_1 + 1))
                        {
                            // A refused value is only warned about, and the file name is added to
                            // _listFichiersErreur, so the task keeps its previous parameter value.
                            if (!_gestionTacheModif.set_Parametre(n - DONNEE_PARAM_1 + 1, p_tache.Value[n]))
                            {
                                if (!_noError && !_noWarning)
                                {
                                    strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0150", "Impossible de définir la zone configurable %1 de la tâche.", new string[] { (n - DONNEE_PARAM_1 + 1).ToString() + " (" + _gestionTacheModif.Parametre_Nom(n - DONNEE_PARAM_1 + 1) + ")" });
                                    fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                                    _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                }
                            }
                        }
                        else if (!string.IsNullOrWhiteSpace(p_tache.Value[n]?.ToString()))
                        {
                            if (!_noError && !_noWarning)
                            {
                                strMessage = strMessage_Warning + " " + _oLocal.GetText(Asy.Id_Res, "_#0151", "La zone configurable %1 des tâches n'est pas configurée.", new string[] { (n - DONNEE_PARAM_1 + 1).ToString() });
                                fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                                _listFichiersErreur.Add(p_tache.Key.NomFichier);
                            }
                        }
                    }
                }
            }

            // Eléments Techniques
            if ((_oPlanning.Type_Planning == eTypePlanning.Industrie) & !p_Subdivision)
            {
                for (int n = ELEMENT_TECH_1_TACHE; n <= ELEMENT_TECH_20_TACHE; n++)
                {
                    if (!p_tache.Value[n].ToString().StartsWith("@"))
                    {
                        // Outside a CM action, blank technical-element cells are skipped. In a CM
                        // action they are passed to set_ElementTechnique like any other code.
                        if (p_blnActionCM || !string.IsNullOrWhiteSpace(p_tache.Value[n].ToString()))
                        {
                            // An unknown technical-element code stops the row immediately with
                            // false, before markers and validation. This happens only when
                            // _noError is false. Otherwise the refusal is silent and the loop
                            // continues.
                            if (!_gestionTacheModif.set_ElementTechnique(n - ELEMENT_TECH_1_TACHE + 1, p_tache.Value[n].ToString()) && !_noError)
                            {
                                strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#0152", "Impossible de définir le code << %1 >> pour l'élément technique %2. Le code n'existe pas.", new string[] { p_tache.Value[n].ToString(), (n - ELEMENT_TECH_1_TACHE + 1).ToString() });
                                fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, _noError);
                                if (!p_tache.Key.NoError)
                                    _NbTask.Modify.ErrorCounter += 1;
                                return false;
                            }
                        }
                    }
                }
            }

            // Plus tot
            if (!p_tache.Value[24].ToString().StartsWith("@"))
            {
                // The earliest date is stored first. A date that is valid but has no valid time
                // gets the registry's default start minutes added. For example, a date-only value
                // with 480 configured lands at 08:00.
                _gestionTacheModif.Date_Debut_Plus_Tot_Saisie = (DateTime)(DateTimeSpecial)p_tache.Value[24];
                if (p_tache.Value[24].GetType() == typeof(DateTimeSpecial))
                {
                    DateTimeSpecial valeur = (DateTimeSpecial)p_tache.Value[24];
                    if (valeur.Date_Valide && valeur.Date != claGlobalInfo.XGANTT_DATE_NULLE && !valeur.Time_Valide)
                        _gestionTacheModif.Date_Debut_Plus_Tot_Saisie = _gestionTacheModif.Date_Debut_Plus_Tot_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_debut_au_plus_tot));
                }
            }
            // Plus tard
            if (!p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].ToString().StartsWith("@"))
            {
                // The latest end date follows the same rule as the earliest date, using the
                // registry's default end minutes.
                _gestionTacheModif.Date_Fin_Plus_Tard_Saisie = (DateTime)(DateTimeSpecial)p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE];
                if (p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE].GetType() == typeof(DateTimeSpecial))
                {
                    DateTimeSpecial valeur = (DateTimeSpecial)p_tache.Value[DATE_FIN_PLUS_TARD_SAISIE];
                    if (valeur.Date_Valide && valeur.Date != claGlobalInfo.XGANTT_DATE_NULLE && !valeur.Time_Valide)
                        _gestionTacheModif.Date_Fin_Plus_Tard_Saisie = _gestionTacheModif.Date_Fin_Plus_Tard_Saisie.AddMinutes((int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_fin_au_plus_tard));
                }
            }

            // Marqueurs
            colMarqueur = _gestionTacheModif.ColGestionMarqueurs;
            // Each marker occupies 13 consecutive columns, starting at NUM_ETAT_1_TACHE. The state
            // comes first, then the planned reception date, the effective reception date, and
            // parameters 1 to 10.
            for (int x = NUM_ETAT_1_TACHE; x <= MAX_INDICE_TASK; x += 13)
            {
                // This gives the 0-based marker index from the column. For example, x =
                // NUM_ETAT_1_TACHE + 26 gives 2, which is marker number 3.
                intMarqueur = (int)Math.Round((x - NUM_ETAT_1_TACHE) / 13d);
                if (colMarqueur.MarqueurActif((short)(intMarqueur + 1)))
                {
                    gestMarqueur = colMarqueur.GetMarqueur((short)(intMarqueur + 1));

                    // Whether the element was already received is read before any change in this
                    // row. It is used later to decide whether an empty effective date should
                    // become the current date.
                    bool blnReceptionChargee = false;
                    if (gestMarqueur.EstCharger)
                        blnReceptionChargee = gestMarqueur.ElementEstRecu();

                    // Marqueur actif
                    if (!p_tache.Value[x].ToString().StartsWith("@") && p_tache.Value[x].ToString().Length != 0 && !((int)p_tache.Value[x] < 0 || (int)p_tache.Value[x] > 5))
                    {
                        if (!gestMarqueur.EstCharger)
                            gestMarqueur = colMarqueur.GetObjetGestionMarqueur((short)(intMarqueur + 1));
                        // Desactiver 
                        if ((int)p_tache.Value[x] == 0)
                        {
                            // State 0 deactivates the marker and resets its state number to 1.
                            // States 1 to 5 activate the marker and store that state.
                            gestMarqueur.Enregistrement.FLAG_ACTIF = false;
                            gestMarqueur.Enregistrement.NUM_ETAT = 1;
                        }
                        else
                        {
                            // Activer
                            if (!gestMarqueur.Enregistrement.FLAG_ACTIF)
                                gestMarqueur.Enregistrement.FLAG_ACTIF = true;
                            // Etat
                            if (gestMarqueur.Enregistrement.NUM_ETAT != (short)(int)p_tache.Value[x])
                                gestMarqueur.Enregistrement.NUM_ETAT = (short)(int)p_tache.Value[x];
                        }
                    }
                    // Date de reception prevue
                    if (!p_tache.Value[x + 1].ToString().StartsWith("@") && gestMarqueur.EstCharger && gestMarqueur.Enregistrement.FLAG_ACTIF)
                    {
                        // The planned reception date may arrive as a DateTimeSpecial or a
                        // DateTime, and both are converted. A midnight time gets the registry's
                        // default reception minutes added.
                        if ((p_tache.Value[x + 1] is DateTimeSpecial ? (DateTime)(DateTimeSpecial)p_tache.Value[x + 1] : (DateTime)p_tache.Value[x + 1]) != claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            DateTime dt = p_tache.Value[x + 1] is DateTimeSpecial ? (DateTime)(DateTimeSpecial)p_tache.Value[x + 1] : (DateTime)p_tache.Value[x + 1];
                            if (dt.TimeOfDay == TimeSpan.Zero)
                            {
                                dt = dt.AddMinutes((double)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_reception_prevue));
                            }
                            gestMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = dt;
                            gestMarqueur.RECEPTION_ELEMENT = 1;
                        }
                        else if (!gestMarqueur.ElementEstRecu())
                        {
                            gestMarqueur.Enregistrement.SetDATE_RECEPTION_PREVUENull();
                            gestMarqueur.RECEPTION_ELEMENT = 0;
                        }
                    }
                    // Date de reception effective
                    if (gestMarqueur.EstCharger && gestMarqueur.ElementEstRecu())
                    {
                        if (!p_tache.Value[x + 2].ToString().StartsWith("@"))
                        {
                            // For a received element, a real effective date is stored. A null date
                            // becomes the current date only if the element was not received before
                            // this row, or if it has no effective date yet.
                            if ((DateTime)p_tache.Value[x + 2] != claGlobalInfo.XGANTT_DATE_NULLE)
                            {
                                gestMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = (DateTime)p_tache.Value[x + 2];
                                gestMarqueur.RECEPTION_ELEMENT = 1;
                            }
                            else if (!blnReceptionChargee || gestMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                            {
                                gestMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                                gestMarqueur.RECEPTION_ELEMENT = 1;
                            }
                        }
                        // A received element is never left without dates. A missing planned date
                        // sets both dates to now, and a missing effective date alone is set to
                        // now.
                        if (gestMarqueur.Enregistrement.IsDATE_RECEPTION_PREVUENull())
                        {
                            gestMarqueur.Enregistrement.DATE_RECEPTION_PREVUE = _oPlanning.SysRegistre.GetDateNow(false);
                            gestMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                            gestMarqueur.RECEPTION_ELEMENT = 1;
                        }
                        else if (gestMarqueur.Enregistrement.IsDATE_RECEPTION_EFFECTIVENull())
                        {
                            gestMarqueur.Enregistrement.DATE_RECEPTION_EFFECTIVE = _oPlanning.SysRegistre.GetDateNow(false);
                            gestMarqueur.RECEPTION_ELEMENT = 1;
                        }
                    }

                    // Zones paramètres
                    if (gestMarqueur.EstCharger && gestMarqueur.Enregistrement.FLAG_ACTIF)
                    {
                        // The cells at offsets 3 to 12 map to marker parameters 1 to 10 (y - 2).
                        // They are applied only to loaded, active markers, and a refused value
                        // produces a warning that includes the marker's last message when there is
                        // one.
                        for (int y = 3; y <= 12; y++)
                        {
                            if (p_tache.Value[x + y] != null && !p_tache.Value[x + y].ToString().StartsWith("@"))
                            {
                                if (!gestMarqueur.set_Parametre(y - 2, p_tache.Value[x + y]))
                                {
                                    if (string.IsNullOrEmpty(gestMarqueur.Dernier_Message))
                                        strDivers = _oLocal.GetText(Asy.Id_Res, "_#1624", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 ( %4 ) de la tâche.", new string[] { (y - 2).ToString(), gestMarqueur.Nom_Parametre((short)(y - 2)), gestMarqueur.Num_Marqueur.ToString(), gestMarqueur.Nom_Marqueur() });
                                    else
                                        strDivers = _oLocal.GetText(Asy.Id_Res, "_#1625", "Impossible de définir la zone configurable %1 ( %2 ) du marqueur %3 ( %4 ) de la tâche. ( %5 )", new string[] { (y - 2).ToString(), gestMarqueur.Nom_Parametre((short)(y - 2)), gestMarqueur.Num_Marqueur.ToString(), gestMarqueur.Nom_Marqueur(), gestMarqueur.Dernier_Message });
                                    strMessage = strMessage_Warning + " " + strDivers;
                                    fm_Ecrire_Warning_Journal(strMessage, p_tache.Key.LigneFichier, "");
                                    _listFichiersErreur.Add(p_tache.Key.NomFichier);
                                }
                            }
                        }
                    }
                }
            }

            // Validation des marqueurs
            foreach (var paireMarqueurActif in colMarqueur.DicGestionTacheMarqueur)
            {
                int intErrorCode = -1;
                if (!paireMarqueurActif.Value.Valider(ref intErrorCode))
                {
                    strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#1801", "Le marqueur %1 - %2 contient une erreur.%/%3.Les modifications de ce marqueur ne seront pas prises en compte", new string[] { paireMarqueurActif.Value.Num_Marqueur.ToString(), paireMarqueurActif.Value.Nom_Marqueur(), paireMarqueurActif.Value.Dernier_Message });
                    fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
                    if (!p_tache.Key.NoError)
                        _NbTask.Modify.ErrorCounter += 1;

                    paireMarqueurActif.Value.Annuler();
                }
            }

            // Propager les contraintes
            _gestionTacheModif.Calcul_Date_Plus_Tot_Marqueurs();
            _gestionTacheModif.PropagerContraintes(false);
            _gestionTacheModif.Calcul_Alertes(false);
            _gestionTacheModif.Active_Evenement_Message = true;

            _gestionTacheModif.Calcul_Temps_Passage_Prevue(false);

            string message = string.Empty;
            bool booWarning = false;
            // An incompatible resource does not block the row. It only adds an incoherence alert
            // spanning the task's start and end dates.
            if (_gestionTacheModif.Ressource != null && !_gestionTacheModif.Ressource.Est_Tache_Compatible(_gestionTacheModif, ref message, ref booWarning))
            {
                bool blnResAlMax = false;
                _gestionTacheModif.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, _gestionTacheModif.Date_Debut_Tache, _gestionTacheModif.Date_Fin_Tache, ref blnResAlMax);
            }
            int intEror = -1;
            // On success, the identifiers are read before saving. The task is recorded under a new
            // strGestFichier carrying the row's file data and the task number, and the info line
            // shows the ERP identifier when it is not blank, or the internal number otherwise.
            if (_gestionTacheModif.Valider(ref intEror))
            {
                var strIdERP = _gestionTacheModif.Identifiant_ERP;
                var intNumId = (int)_gestionTacheModif.Identifiant;
                f_enregistreTaches(new strGestFichier(p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError, p_tache.Key.NoWarning, 0, (int)_gestionTacheModif.Identifiant), _gestionTacheModif, p_Subdivision);
                if (strIdERP.Trim().Length > 0)
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1043", "[ID: %2] (n° %1)", new string[] {intNumId.ToString(), strIdERP});
                else
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1044", "Numéro interne : %1", new string[] {intNumId.ToString()});
                fm_Ecrire_Info_Journal(2, 4, 0, "", strMessage);
                return true;
            }

            // A failed validation adds the task's last message to the error and returns false.
            // Values already set on the task are not undone here.
            strMessage = strMessage_Erreur + " " + _oLocal.GetText(Asy.Id_Res, "_#1723", "La validation de la tâche a echoué ( %1 )", new string[] { _gestionTacheModif.Dernier_Message });
            fm_Ecrire_Error_Journal(strMessage, p_tache.Key.LigneFichier, p_tache.Key.NomFichier, p_tache.Key.NoError);
            if (!p_tache.Key.NoError)
                _NbTask.Modify.ErrorCounter += 1;
            return false;
        }


    }
}
