/*
 * Applies imported calendar lines and task-comment (memo) lines to the planning. Each method takes
 * one parsed import row and resolves the machine, or the task and user, that the row refers to. It
 * then applies the change through the calendar controller or the comment objects and journals any
 * error, warning or info line. It updates the import counters and returns whether the row went
 * through. Row data comes either as a strListElementImport (listObjets, numLigne, NomFichier) or
 * as a key/value pair whose key carries file, line and the NoError/NoWarning flags. State shared
 * with the rest of the class includes the lazily initialised _oCtrlCalendriers (guarded by
 * _blnCalendriersInitialises), the counters, and _ListeTaches_Import, which collects the ids of
 * tasks whose comments were processed.
 */
using ObvaLio.DataLayer;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Windows.Forms;
using static ObvaLio.claAppGestionRessource;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Applies one imported calendar line to a machine's calendar. Column 0 is the record kind,
        /// 3 the machine, 4 the date and 5 the week or day type. A kind starting with "CAL-ST"
        /// works on a whole week and any other kind works on a single day. A kind ending in "L"
        /// resolves the type through the find…ByLibelle lookup instead of Charger. An empty column
        /// 5 clears, a leading "@" leaves things unchanged. Returns false after journalling an
        /// error, true otherwise.
        /// </summary>
        private bool f_validerCreationModification1Calendrier(strListElementImport p_Element)
        {
            claAppGestionRessource oM = null;
            claAppGestionSemaine oSem = null;
            claAppGestionJour oJs = null;
            bool blnTrouve;
            // Factory fills oM only when the machine exists. Handlers are attached right after,
            // and every return below that follows calls f_RemoveHandlers(oM) to detach them again.
            blnTrouve = claAppGestionRessource.Factory(_oPlanning, p_Element.listObjets[3].ToString(), out oM, false);
            if (blnTrouve)
            {
                f_AddHandlers(oM);
            }
            else
            {
                // No handlers are attached yet on this path, so none are removed. As with every
                // error in this file, the counter is only bumped when error suppression is off.
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1778", "La machine <%1> n'a pas été trouvée", p_Element.listObjets[3].ToString())
                        , p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                return false;
            }
            // The null test comes first so the DateTime cast only sees a non-null value. A date at
            // or before claGlobalInfo.DATE_NULLE counts as missing.
            if (p_Element.listObjets[4] == null || (DateTime)p_Element.listObjets[4] <= claGlobalInfo.DATE_NULLE)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1779", "La date n'est pas valide"), p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oM);
                return false;
            }
            // A column 5 value starting with "@" means keep the current day or week. The line
            // returns true after the machine and date checks but without touching the calendar,
            // without initialising the controller and without bumping the OK counter.
            if (p_Element.listObjets[5].ToString().StartsWith("@"))
            {
                f_RemoveHandlers(oM);
                return true;
            }
            // The year selects the machine's annual week code. DateDebutSem is the key for every
            // week-level read and write below, including writes for single-day lines, which add a
            // weekday number from get_Num_Jour.
            short Annee = claControleurCalendriers.get_YearOfDate((DateTime)p_Element.listObjets[4]);
            DateTime DateDebutSem = claControleurCalendriers.get_Date_Debut_Semaine((DateTime)p_Element.listObjets[4]);
            // For week lines, a date that is not a week start is only a warning. Processing
            // continues with DateDebutSem instead, so a mid-week date acts on the week containing
            // it.
            if (p_Element.listObjets[0].ToString().StartsWith("CAL-ST") && DateDebutSem != (DateTime)p_Element.listObjets[4])
            {
                fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1780", "La date de début de semaine fournie <%1> n'est pas valide.%/La date <%2> est utilisée à la place", p_Element.listObjets[4].ToString(), DateDebutSem.ToString()),
                    p_Element.numLigne, "");
            }
            // The controller is initialised once per instance, by the first calendar line that
            // gets past the "@" check. Calendrier_Unique is set to false before Initialiser is
            // called.
            if (!_blnCalendriersInitialises)
            {
                _oCtrlCalendriers.Calendrier_Unique = false;
                _oCtrlCalendriers.Initialiser();
                _blnCalendriersInitialises = true;
            }
            // Whitespace-only text in column 5 counts as empty and is handled as a deletion.
            if (string.IsNullOrWhiteSpace(p_Element.listObjets[5].ToString()))
            {
                //suppression
                if (p_Element.listObjets[0].ToString().StartsWith("CAL-ST"))
                {
                    // Clearing a week erases the weekly content of DateDebutSem through
                    // Efface_Contenu with blnSemaineHebdo set. Its result is not examined, so this
                    // path cannot fail the line.
                    sOptionsCopie oOptions = new sOptionsCopie();
                    oOptions.blnSemaineHebdo = true;
                    _oCtrlCalendriers.Efface_Contenu(oM.Calendrier.CodeCalendrier, DateDebutSem, oOptions);
                }
                else
                {
                    // Clearing a day writes an empty day-type code for the imported date's weekday
                    // number within DateDebutSem's week. A false return is journalled as an error
                    // and counted as a failed modification.
                    if (!_oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, _oCtrlCalendriers.get_Num_Jour((DateTime)p_Element.listObjets[4]), "", false, false))
                    {
                        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1781", "La suppression du jour type du %1 sur la machine %2 n'est pas possible"),
                            p_Element.numLigne, p_Element.NomFichier, _noError);
                        if (!_noError) _NbCalendrier.Modify.ErrorCounter++;

                        f_RemoveHandlers(oM);
                        return false;
                    }
                }
            }
            else
            {
                //modification
                if (p_Element.listObjets[0].ToString().StartsWith("CAL-ST"))
                {
                    //semaine type
                    if (p_Element.listObjets[0].ToString().EndsWith("L"))
                    {
                        // With an "L" kind the week is searched by the text in column 5 and must
                        // come back loaded (EstCharger). Otherwise the raw column 5 object is
                        // passed to Charger.
                        oSem = claAppGestionSemaine.findSemaineByLibelle(_oBag, _oPlanning, p_Element.listObjets[5].ToString());
                        if (!oSem.EstCharger)
                        {
                            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1782", "La semaine %1 n'existe pas", p_Element.listObjets[5].ToString()), p_Element.numLigne, p_Element.NomFichier, _noError);
                            if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                            f_RemoveHandlers(oM);
                            return false;
                        }
                    }
                    else
                    {
                        oSem = new claAppGestionSemaine(_oBag, _oPlanning);
                        if (!oSem.Charger(p_Element.listObjets[5]))
                        {
                            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1782", "La semaine %1 n'existe pas", p_Element.listObjets[5].ToString()), p_Element.numLigne, p_Element.NomFichier, _noError);
                            if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                            f_RemoveHandlers(oM);
                            return false;
                        }

                    }
                    // getStatutSemaine fills codeStMo and codeSemHebdo through ref. When it
                    // returns false nothing below runs for this week and the line still ends as a
                    // success.
                    string codeStMo = string.Empty;
                    string codeSemHebdo = string.Empty;
                    if (_oCtrlCalendriers.getStatutSemaine(oM.Calendrier.CodeCalendrier, DateDebutSem, ref codeStMo, ref codeSemHebdo))
                    {
                        // Neither code set means the week follows the annual calendar. The annual
                        // code for Annee must exist, and an override is written only when the
                        // requested week differs from it, so requesting the annual week itself
                        // changes nothing.
                        if (string.IsNullOrWhiteSpace(codeStMo) && string.IsNullOrWhiteSpace(codeSemHebdo))
                        {
                            string codeSemannuelle = _oCtrlCalendriers.getCodeSemaineAnnuelle(oM.Calendrier.CodeCalendrier, Annee);
                            if (string.IsNullOrWhiteSpace(codeSemannuelle))
                            {
                                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1783", "Le calendrier annuel de la machine %1 n'est pas configuré pour l'année %2", p_Element.listObjets[3].ToString(), Annee.ToString()),
                                    p_Element.numLigne, p_Element.NomFichier, _noError);
                                if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                                f_RemoveHandlers(oM);
                                return false;
                            }
                            //le calendrier  n'a pas de statut, on place le hebdo s'il est différent de celui hebdo annuel
                            if (codeSemannuelle != oSem.Code_Semaine_Type)
                            {
                                // A failed set_Semaine_Hebdomadaire aborts the line as a
                                // modification error, after detaching the machine handlers.
                                if (!_oCtrlCalendriers.set_Semaine_Hebdomadaire(oM.Calendrier, DateDebutSem, oSem.Code_Semaine_Type))
                                {
                                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1784", "La semaine %1 na pas été placée sur la machine %1 pour la semaine du %3", p_Element.listObjets[5].ToString(), p_Element.listObjets[3].ToString(), DateDebutSem.ToString()),
                                    p_Element.numLigne, p_Element.NomFichier, _noError);
                                    if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                                    f_RemoveHandlers(oM);
                                    return false;
                                }
                            }

                        }
                        else
                        {
                            // When codeStMo is set and the requested week equals the annual week,
                            // the week's content is erased rather than overwritten, so the annual
                            // week applies again. Otherwise an override is written only if the
                            // request differs from codeStMo.
                            if (!string.IsNullOrWhiteSpace(codeStMo))
                            {
                                // Both sides are null-coalesced, so a null and an empty code
                                // compare as equal here.
                                if ((_oCtrlCalendriers.getCodeSemaineAnnuelle(oM.Calendrier.CodeCalendrier, Annee) ?? "") == (oSem.Code_Semaine_Type ?? ""))
                                {
                                    //suppression...c'est le hebdo qu'on veut remplacer qui est remplacé par le statut  type, on efface le statut
                                    sOptionsCopie oOptions = new sOptionsCopie();
                                    oOptions.blnSemaineHebdo = true;
                                    _oCtrlCalendriers.Efface_Contenu(oM.Calendrier.CodeCalendrier, DateDebutSem, oOptions);
                                }
                                else
                                {
                                    if (codeStMo != oSem.Code_Semaine_Type)
                                    {
                                        if (!_oCtrlCalendriers.set_Semaine_Hebdomadaire(oM.Calendrier, DateDebutSem, oSem.Code_Semaine_Type))
                                        {
                                            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1784", "La semaine %1 na pas été placée sur la machine %1 pour la semaine du %3", p_Element.listObjets[5].ToString(), p_Element.listObjets[3].ToString(), DateDebutSem.ToString()),
                                                p_Element.numLigne, p_Element.NomFichier, _noError);
                                            if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                                            f_RemoveHandlers(oM);
                                            return false;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                //statut hebdo présent mais pas de status mensuel, on change de type
                                if (!_oCtrlCalendriers.set_Semaine_Hebdomadaire(oM.Calendrier, DateDebutSem, oSem.Code_Semaine_Type))
                                {
                                    // Reached when only codeSemHebdo was set. That case overwrites
                                    // the weekly week unconditionally, even if it already holds
                                    // the requested code, and only a failed write stops the line.
                                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1784", "La semaine %1 na pas été placée sur la machine %1 pour la semaine du %3", p_Element.listObjets[5].ToString(), p_Element.listObjets[3].ToString(), DateDebutSem.ToString()),
                                        p_Element.numLigne, p_Element.NomFichier, _noError);
                                    if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                                    f_RemoveHandlers(oM);
                                    return false;
                                }
                            }
                        }
                    }
                }
                else
                {
                    // Day lines use the same lookup rule as weeks: an "L" kind finds the day type
                    // by the text in column 5, and any other kind loads it by Charger.
                    if (p_Element.listObjets[0].ToString().EndsWith("L"))
                    {
                        //jour type
                        oJs = claAppGestionJour.findJourByLibelle(_oBag, _oPlanning, p_Element.listObjets[5].ToString());
                        if (!oJs.EstCharger)
                        {
                            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1785", "Le jour type %1 n'existe pas", p_Element.listObjets[5].ToString()), p_Element.numLigne, p_Element.NomFichier, _noError);
                            if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                            f_RemoveHandlers(oM);
                            return false;
                        }
                    }
                    else
                    {
                        oJs = new claAppGestionJour(_oBag, _oPlanning);
                        // The day type object is opened read-only before Charger; below, only its
                        // CODE_JOUR_TYPE is read.
                        oJs.Lecture_Seule = true;
                        if (!oJs.Charger(p_Element.listObjets[5]))
                        {
                            fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1785", "Le jour type %1 n'existe pas", p_Element.listObjets[5].ToString()), p_Element.numLigne, p_Element.NomFichier, _noError);
                            if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                            f_RemoveHandlers(oM);
                            return false;
                        }
                    }
                    string statutJourJype = string.Empty;
                    string codeSemAn = string.Empty;
                    string statutJourCal = string.Empty;
                    // A day can be placed only when the machine has an annual week for the year.
                    // This check runs before the day's current status is read.
                    if (string.IsNullOrWhiteSpace(_oCtrlCalendriers.getCodeSemaineAnnuelle(oM.Calendrier.CodeCalendrier, Annee)))
                    {

                        fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1783", "Le calendrier annuel de la machine %1 n'est pas configuré pour l'année %2", p_Element.listObjets[3].ToString(), Annee.ToString()),
                                p_Element.numLigne, p_Element.NomFichier, _noError);
                        if (!_noError) _NbCalendrier.Modify.ErrorCounter++;
                        f_RemoveHandlers(oM);
                        return false;
                    }
                    // get_Jour_Calendrier is keyed on oM.Code_Calendrier and the exact imported
                    // date. The writes below address the day as week start plus get_Num_Jour's
                    // weekday number.
                    _oCtrlCalendriers.get_Jour_Calendrier(oM.Code_Calendrier, (DateTime)p_Element.listObjets[4], ref statutJourJype, ref codeSemAn, ref statutJourCal);
                    string codeSemHebdo = string.Empty;
                    string codeStMo = string.Empty;
                    // A false getStatutSemaine, or a statutJourCal outside the listed cases,
                    // leaves the day unchanged while the line is still counted as a success.
                    if (_oCtrlCalendriers.getStatutSemaine(oM.Calendrier.CodeCalendrier, DateDebutSem, ref codeStMo, ref codeSemHebdo))
                    {
                        // statutJourCal decides what the requested day type is compared with. Null
                        // becomes an empty string, which matches no case.
                        switch (statutJourCal ?? "")
                        {
                            // For "S"/"SH" the reference is the day's current type statutJourJype.
                            // The requested code is written only when it differs, an equal code is
                            // left alone, and the set_Jour_Type result is not examined.
                            case "S":
                            case "SH":
                                int numJ = _oCtrlCalendriers.get_Num_Jour((DateTime)p_Element.listObjets[4]);
                                if ((statutJourJype ?? "") != (oJs.CODE_JOUR_TYPE ?? ""))
                                    _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJ, oJs.CODE_JOUR_TYPE, false, true);
                                break;
                            // For "I"/"IH" the reference is the type that week codeStMo gives this
                            // weekday. An equal request clears the day entry with an empty code so
                            // the week's type shows through, and a different one is written. If
                            // codeStMo cannot be loaded the case ends without change.
                            case "I":
                            case "IH":
                                int numJi = _oCtrlCalendriers.get_Num_Jour((DateTime)p_Element.listObjets[4]);
                                claAppGestionSemaine oSemH = new claAppGestionSemaine(_oBag, _oPlanning);
                                oSemH.Lecture_Seule = true;
                                if (!oSemH.Charger(codeStMo))
                                    break;
                                if ((oSemH.getCodeJourType(numJi) ?? "") != (oJs.CODE_JOUR_TYPE ?? ""))
                                {
                                    _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJi, oJs.CODE_JOUR_TYPE, false, true);
                                }
                                else
                                { // jour de la semaine est le même que le jour , il faut effacer du jour du calendrier
                                    _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJi, "", false, true);
                                }
                                break;
                            // For "F"/"FH" the reference week is codeStMo when it is set,
                            // otherwise the machine's annual week for Annee. The same
                            // write-or-clear rule as "I" applies. These comparisons use != on the
                            // raw codes without null-coalescing, so null and empty count as
                            // different.
                            case "F":
                            case "FH":
                                if (!string.IsNullOrWhiteSpace(codeStMo))
                                {
                                    claAppGestionSemaine oSemS = new claAppGestionSemaine(_oBag, _oPlanning);
                                    int numJS = _oCtrlCalendriers.get_Num_Jour((DateTime)p_Element.listObjets[4]);
                                    oSemS.Lecture_Seule = true;
                                    if (!oSemS.Charger(codeStMo))
                                        break;
                                    if (oSemS.getCodeJourType(numJS) != oJs.CODE_JOUR_TYPE)
                                    {
                                        _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJS, oJs.CODE_JOUR_TYPE, false, true);
                                    }
                                    else
                                    {
                                        _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJS, "", false, true);
                                    }
                                }
                                else
                                {
                                    claAppGestionSemaine oSemAn = new claAppGestionSemaine(_oBag, _oPlanning);
                                    int numJA = _oCtrlCalendriers.get_Num_Jour((DateTime)p_Element.listObjets[4]);
                                    oSemAn.Lecture_Seule = true;
                                    {
                                        // If the annual week cannot be loaded, the case ends with
                                        // no write and the line still counts as a success.
                                        if (oSemAn.Charger(_oCtrlCalendriers.getCodeSemaineAnnuelle(oM.Code_Calendrier, Annee)))
                                        {
                                            if (oSemAn.getCodeJourType(numJA) != oJs.CODE_JOUR_TYPE)
                                            {
                                                _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJA, oJs.CODE_JOUR_TYPE, false, true);
                                            }
                                            else
                                            {
                                                _oCtrlCalendriers.set_Jour_Type(oM.Calendrier, DateDebutSem, numJA, "", false, true);
                                            }
                                        }
                                    }
                                }
                                break;
                        }
                    }
                }
            }
            // Every path reaching here counts as one successful calendar modification, including
            // paths that wrote nothing. _blnModificationCalendrier records that a calendar line
            // went through.
            _NbCalendrier.Modify.OkCounter++;
            _blnModificationCalendrier = true;
            f_RemoveHandlers(oM);
            return true;
        }

        /// <summary>
        /// Creates the comment a user holds on a task from one grouped import entry. The key
        /// supplies file name, line and NoError. The value list holds the task reference (3), user
        /// id (4), user text for Charger (5), export text (6), alert flag (7) and alert date (9).
        /// Returns true only when Valider succeeds.
        /// </summary>
        private bool f_validerCreationMemo(KeyValuePair<strGestFichier, List<object>> p_Commentaire)
        {
            claAppGestionTacheCommentaire oCommentaireTache;
            claAppGestionTache oTache;
            int id_user;
            string strMessage;

            // The user object is read-only; it only resolves the user id and supplies login, name
            // and first name for journal messages.
            claAppGestionUtilisateur oUser = new claAppGestionUtilisateur(_oBag, _oPlanning);
            oUser.Lecture_Seule = true;
            oCommentaireTache = new claAppGestionTacheCommentaire(_oBag, _oPlanning);
            oCommentaireTache.Active_Evenement_Message = false;
            oTache = new claAppGestionTache(_oBag, _oPlanning);
            bool blnTrouve = false;
            // A reference starting with "#" is an internal numeric id: "#1234" is trimmed to
            // "1234" and parsed with long.Parse, which throws on non-digits. Any other text is
            // looked up as the ERP identifier through FactoryIDERP.
            if (p_Commentaire.Value[3].ToString().StartsWith("#"))
            {
                blnTrouve = claAppGestionTache.Factory(_oPlanning, long.Parse(p_Commentaire.Value[3].ToString().Trim('#')), out oTache, true);
            }
            else
            {
                blnTrouve = claAppGestionTache.FactoryIDERP(_oPlanning, p_Commentaire.Value[3].ToString(), out oTache);
            }
            // Handlers are attached whether or not the task was found, so the failure exits below
            // detach them as well.
            f_AddHandlers(oTache);
            bool bTrouve = false;
            int iUser = 0;
            int iID_USER = 0;
            // The user comes from column 4 when it is non-blank and parses as an int, so "12"
            // loads user 12. A non-numeric "abc" falls through to column 5, which is passed to
            // Charger as text. When both are blank the entry fails before the task result is even
            // checked.
            if (p_Commentaire.Value[4].ToString().Trim().Length > 0 && Int32.TryParse(p_Commentaire.Value[4].ToString(), out iUser))
            {
                bTrouve = oUser.Charger(iUser);
                iID_USER = iUser;
            }
            else if (p_Commentaire.Value[5].ToString().Trim().Length > 0)
            {
                bTrouve = oUser.Charger(p_Commentaire.Value[5].ToString());
                if (bTrouve) iID_USER = oUser.Enregistrement.ID_USER;
            }
            else
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1272", "Identifiant de l'utilisateur(%1) non présent")
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                return false;
            }
            if (bTrouve)
            {
                id_user = oUser.Enregistrement.ID_USER;
            }
            else
            {
                // iID_USER stays 0 in this message when the column 5 lookup failed, since that
                // branch only sets it on success.
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1626", "Utilisateur (%1) inconnu", iID_USER.ToString())
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                oUser.Decharger();
                oTache.Decharger();
                return false;
            }
            // The task is checked only after the user, so an entry with both an unknown user and
            // an unknown task reports just the user. This failure is counted on _NbLink rather
            // than _NbComms.
            if (!blnTrouve)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0169", "ID Externe Source (%1) inconnu", p_Commentaire.Value[3].ToString())
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbLink.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                oUser.Decharger();
                oTache.Decharger();
                return false;
            }
            // When Ajouter returns an object and the task's comment collection is not loaded yet,
            // the collection is loaded by task identifier. Get_Commentaire then looks up the
            // user's comment.
            if (oTache.Commentaires.Ajouter(id_user) != null)
                if (!oTache.Commentaires.EstCharger)
                    oTache.Commentaires.Charger(oTache.Identifiant);
            oCommentaireTache = oTache.Commentaires.Get_Commentaire(id_user, true);


            // A null comment is journalled with the task's own last message, and both task and
            // user are unloaded.
            if (oCommentaireTache == null)
            {
                fm_Ecrire_Error_Journal(oTache.Dernier_Message, p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                oUser.Decharger();
                oTache.Decharger();
                return false;
            }

            #region Set to Commentaires           
            // Each optional column is applied only when its text is non-empty and not "@", where
            // "@" means keep the current value. Columns 7 and 9 are unboxed directly, so they must
            // already hold a bool and a DateTime, otherwise the cast throws InvalidCastException.
            if (!string.IsNullOrEmpty(p_Commentaire.Value[6].ToString()))
            {
                if ((p_Commentaire.Value[6].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Commentaire_Export = p_Commentaire.Value[6].ToString();
                }
            }
            if (!string.IsNullOrEmpty(p_Commentaire.Value[7].ToString()))
            {
                if ((p_Commentaire.Value[7].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Alerter = (bool)p_Commentaire.Value[7];
                }
            }
            if (!string.IsNullOrEmpty(p_Commentaire.Value[9].ToString()))
            {
                if ((p_Commentaire.Value[9].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Date_Alerte = (DateTime)p_Commentaire.Value[9];
                }
            }
            #endregion

            bool blnRetour;
            int id_Commentaire = -1;
            // Valider returns success and passes the comment id back through ref. On success an
            // info line is journalled with code 1 for a task without an ERP identifier or 2 for
            // one with it, then f_enregistreCommentaires records the entry. On failure the
            // comment's last message is journalled and the comment unloaded.
            if (oCommentaireTache.Valider(ref id_Commentaire))
            {
                if (string.IsNullOrWhiteSpace(oTache.Identifiant_ERP.Trim()))
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1324", " de %1 ( %2 ) pour la tâche n° %3", oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant.ToString());
                    fm_Ecrire_Info_Journal(1, 7, 0, "", strMessage);
                }
                else
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1273", " de %1 ( %2 ) pour la tâche [%3] (n° %4)", oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant_ERP, oTache.Identifiant.ToString());
                    fm_Ecrire_Info_Journal(2, 7, 0, "", strMessage);
                }
                f_enregistreCommentaires(p_Commentaire.Key, oCommentaireTache);
                blnRetour = true;
            }
            else
            {
                string strErr = oCommentaireTache.Dernier_Message;
                fm_Ecrire_Error_Journal(strErr, p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                oCommentaireTache.Decharger();
                blnRetour = false;
            }
            // Once task and user are resolved, the task id is added to _ListeTaches_Import whether
            // Valider succeeded or not.
            _ListeTaches_Import.Add((int)oTache.Identifiant);
            f_RemoveHandlers(oTache);
            oUser.Decharger();
            oTache.Decharger();
            return blnRetour;
        }

        /// <summary>
        /// Updates or deletes the comment a user already holds on a task, reading the same columns
        /// as creation. With p_suppression true, Supprimer replaces the copying of columns 6, 7 and
        /// 9. The task is checked before the user here.
        /// </summary>
        private bool f_validerModificationMemo(KeyValuePair<strGestFichier, List<object>> p_Commentaire, bool p_suppression)
        {
            claAppGestionTacheCommentaire oCommentaireTache;
            claAppGestionTache oTache;
            int id_user;

            claAppGestionUtilisateur oUser = new claAppGestionUtilisateur(_oBag, _oPlanning);
            bool bTrouve = false;

            string strMessage = string.Empty;

            oCommentaireTache = new claAppGestionTacheCommentaire(_oBag, _oPlanning);
            oCommentaireTache.Active_Evenement_Message = false;
            oTache = new claAppGestionTache(_oBag, _oPlanning);
            bool blnTrouve = false;
            if (p_Commentaire.Value[3].ToString().StartsWith("#"))
            {
                blnTrouve = claAppGestionTache.Factory(_oPlanning, long.Parse(p_Commentaire.Value[3].ToString().Trim('#')), out oTache, true);
            }
            else
            {
                blnTrouve = claAppGestionTache.FactoryIDERP(_oPlanning, p_Commentaire.Value[3].ToString(), out oTache);
            }
            f_AddHandlers(oTache);
            // The task failure text is the localised message followed by oTache.Dernier_Message,
            // and it is counted as a failed comment modification.
            if (!blnTrouve)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1733", "Tentative de modification d'un commentaire sur la tâche [ID : %1] : ", p_Commentaire.Value[3].ToString()) + " " + oTache.Dernier_Message
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Modify.ErrorCounter++;
                f_RemoveHandlers(oTache);
                return false;
            }
            int iUser;
            int iID_USER = 0;
            if (p_Commentaire.Value[4].ToString().Trim().Length > 0 && Int32.TryParse(p_Commentaire.Value[4].ToString(), out iUser))
            {
                bTrouve = oUser.Charger(iUser);
                iID_USER = iUser;
            }
            else if (p_Commentaire.Value[5].ToString().Trim().Length > 0)
            {
                bTrouve = oUser.Charger(p_Commentaire.Value[5].ToString());
                if (bTrouve) iID_USER = oUser.Enregistrement.ID_USER;
            }
            else
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1272", "Identifiant de l'utilisateur(%1) non présent")
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                return false;
            }
            if (bTrouve)
            {
                id_user = oUser.Enregistrement.ID_USER;
            }
            else
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1626", "Utilisateur (%1) inconnu", iID_USER.ToString())
                        , p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Create.ErrorCounter++;
                f_RemoveHandlers(oTache);
                return false;
            }
            // Nothing is added here: only an existing, loaded comment of this user is modified. A
            // null or unloaded result logs a warning unless NoWarning is set and returns true, so
            // a missing comment is not an error.
            oCommentaireTache = oTache.Commentaires.Get_Commentaire(id_user, true);
            if (oCommentaireTache == null || !oCommentaireTache.EstCharger)
            {
                if (!p_Commentaire.Key.NoWarning)
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1766", "Modification commentaire tâche [ID: %1] pour l'utilisateur %2: le commentaire n'existe pas"
                        , p_Commentaire.Value[3].ToString(), oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM);

                    fm_Ecrire_Warning_Journal(strMessage, p_Commentaire.Key.LigneFichier, "");
                }
                f_RemoveHandlers(oTache);
                return true;
            }

            // A deletion is marked with Supprimer and still goes through Valider below, so it is
            // journalled and recorded like an update.
            if (p_suppression)
            {
                oCommentaireTache.Supprimer();
            }
            else
            {
                #region Set to Commentaires           
                if (!string.IsNullOrEmpty(p_Commentaire.Value[6].ToString()))
                {
                    if ((p_Commentaire.Value[6].ToString() ?? "") != "@")
                    {
                        oCommentaireTache.Commentaire_Export = p_Commentaire.Value[6].ToString();
                    }
                }
                if (!string.IsNullOrEmpty(p_Commentaire.Value[7].ToString()))
                {
                    if ((p_Commentaire.Value[7].ToString() ?? "") != "@")
                    {
                        oCommentaireTache.Alerter = (bool)p_Commentaire.Value[7];
                    }
                }
                if (!string.IsNullOrEmpty(p_Commentaire.Value[9].ToString()))
                {
                    if ((p_Commentaire.Value[9].ToString() ?? "") != "@")
                    {
                        oCommentaireTache.Date_Alerte = (DateTime)p_Commentaire.Value[9];
                    }
                }
                #endregion
            }
            bool blnRetour;
            int Id_Commentaire = -1;
            // Here f_enregistreCommentaires runs before the info line is written, the reverse of
            // the creation order. Info codes 1 and 2 follow the same ERP-identifier rule.
            if (oCommentaireTache.Valider(ref Id_Commentaire))
            {
                f_enregistreCommentaires(p_Commentaire.Key, oCommentaireTache);
                if (string.IsNullOrWhiteSpace(oTache.Identifiant_ERP.Trim()))
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1324", " de %1 ( %2 ) pour la tâche n° %3", oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant.ToString());
                    fm_Ecrire_Info_Journal(1, 7, 0, "", strMessage);
                }
                else
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1273", " de %1 ( %2 ) pour la tâche [%3] (n° %4)", oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant_ERP, oTache.Identifiant.ToString());
                    fm_Ecrire_Info_Journal(2, 7, 0, "", strMessage);
                }
                blnRetour = true;
            }
            else
            {
                // The failure text names the task by ERP identifier and the user by name only when
                // the comment has its TacheMaitre and the user is loaded. Otherwise it falls back
                // to the numeric task and user ids held by the comment.
                if (oCommentaireTache.TacheMaitre != null && oUser != null && oUser.EstCharger)
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1767", "Tentative Modification commentaire sur tâche [ID: %1] pour l'utilisateur %2 : %3"
                    , oCommentaireTache.TacheMaitre.Identifiant_ERP, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oCommentaireTache.Dernier_Message);
                }
                else
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1768", "Tentative Modification commentaire sur tâche [n° %1] pour l'utilisateur %2 : %3"
                    , oCommentaireTache.ID_TACHE.ToString(), oCommentaireTache.ID_USER.ToString(), oCommentaireTache.Dernier_Message);
                }
                fm_Ecrire_Error_Journal(strMessage, p_Commentaire.Key.LigneFichier, p_Commentaire.Key.NomFichier, p_Commentaire.Key.NoError);
                if (!p_Commentaire.Key.NoError) _NbComms.Modify.ErrorCounter++;
                blnRetour = false;
            }
            // As in creation, the task id is recorded in _ListeTaches_Import after both a
            // successful and a failed Valider.
            _ListeTaches_Import.Add((int)oTache.Identifiant);
            f_RemoveHandlers(oTache);
            oUser.Decharger();
            return blnRetour;
        }

        /// <summary>
        /// Same creation flow as f_validerCreationMemo, applied to a strListElementImport row.
        /// Columns come from listObjets, position from numLigne and NomFichier, and error
        /// suppression from the _noError field instead of a per-entry flag. On success it writes a
        /// single info line prefixed with "+ " and records the entry through
        /// f_enregistre1Commentaires.
        /// </summary>
        private bool f_validerCreation1Memo(strListElementImport p_Element)
        {
            claAppGestionTacheCommentaire oCommentaireTache;
            claAppGestionTache oTache;
            int id_user;
            string strMessage;

            claAppGestionUtilisateur oUser = new claAppGestionUtilisateur(_oBag, _oPlanning);
            oUser.Lecture_Seule = true;
            oCommentaireTache = new claAppGestionTacheCommentaire(_oBag, _oPlanning);
            oCommentaireTache.Active_Evenement_Message = false;
            oTache = new claAppGestionTache(_oBag, _oPlanning);
            bool blnTrouve = false;
            // The same "#" rule applies: a leading "#" selects the numeric internal id, anything
            // else the ERP identifier.
            if (p_Element.listObjets[3].ToString().StartsWith("#"))
            {
                blnTrouve = claAppGestionTache.Factory(_oPlanning, long.Parse(p_Element.listObjets[3].ToString().Trim('#')), out oTache, true);
            }
            else
            {
                blnTrouve = claAppGestionTache.FactoryIDERP(_oPlanning, p_Element.listObjets[3].ToString(), out oTache);
            }
            f_AddHandlers(oTache);
            bool bTrouve = false;
            int iUser = 0;
            int iID_USER = 0;
            if (p_Element.listObjets[4].ToString().Trim().Length > 0 && Int32.TryParse(p_Element.listObjets[4].ToString(), out iUser))
            {
                bTrouve = oUser.Charger(iUser);
                iID_USER = iUser;
            }
            else if (p_Element.listObjets[5].ToString().Trim().Length > 0)
            {
                bTrouve = oUser.Charger(p_Element.listObjets[5].ToString());
                if (bTrouve) iID_USER = oUser.Enregistrement.ID_USER;
            }
            else
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1272", "Identifiant de l'utilisateur(%1) non présent")
                        , p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                return false;
            }
            if (bTrouve)
            {
                id_user = oUser.Enregistrement.ID_USER;
            }
            else
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1626", "Utilisateur (%1) inconnu", iID_USER.ToString())
                        , p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                oUser.Decharger();
                f_RemoveHandlers(oTache);
                return false;
            }
            // As in the grouped version, the unknown task is detected only after the user resolved
            // and is counted on _NbLink.
            if (!blnTrouve)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0169", "ID Externe Source (%1) inconnu", p_Element.listObjets[3].ToString())
                        , p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbLink.Create.ErrorCounter++;
                oUser.Decharger();
                f_RemoveHandlers(oTache);
                return false;
            }
            // The comment collection is loaded on demand exactly as in the grouped creation before
            // the user's comment is fetched.
            if (oTache.Commentaires.Ajouter(id_user) != null)
                if (!oTache.Commentaires.EstCharger)
                    oTache.Commentaires.Charger(oTache.Identifiant);
            oCommentaireTache = oTache.Commentaires.Get_Commentaire(id_user, true);

            if (oCommentaireTache == null)
            {
                fm_Ecrire_Error_Journal(oTache.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                oUser.Decharger();
                f_RemoveHandlers(oTache);
                return false;
            }

            #region Set to Commentaires           
            // Same column rules as the grouped creation: empty or "@" keeps the value, and columns
            // 7 and 9 must hold a boxed bool and DateTime.
            if (!string.IsNullOrEmpty(p_Element.listObjets[6].ToString()))
            {
                if ((p_Element.listObjets[6].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Commentaire_Export = p_Element.listObjets[6].ToString();
                }
            }
            if (!string.IsNullOrEmpty(p_Element.listObjets[7].ToString()))
            {
                if ((p_Element.listObjets[7].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Alerter = (bool)p_Element.listObjets[7];
                }
            }
            if (!string.IsNullOrEmpty(p_Element.listObjets[9].ToString()))
            {
                if ((p_Element.listObjets[9].ToString() ?? "") != "@")
                {
                    oCommentaireTache.Date_Alerte = (DateTime)p_Element.listObjets[9];
                }
            }
            #endregion

            bool blnRetour;
            int id_Commentaire = -1;
            if (oCommentaireTache.Valider(ref id_Commentaire))
            {
                // The message text depends on whether the task has an ERP identifier, but both
                // texts go through the same single-argument fm_Ecrire_Info_Journal.
                if (string.IsNullOrWhiteSpace(oTache.Identifiant_ERP.Trim()))
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1324", "Création du commentaire : de %1 ( %2 ) pour la tâche %3", oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant.ToString());
                }
                else
                {
                    strMessage = _oLocal.GetText(Asy.Id_Res, "_#1273", "Création du commentaire : de %1 ( %2 ) pour la tâche %3 (soit ID Externe de [%4])"
                        , oUser.Enregistrement.LOGIN, oUser.Enregistrement.NOM + " " + oUser.Enregistrement.PRENOM, oTache.Identifiant.ToString(), oTache.Identifiant_ERP);
                }
                fm_Ecrire_Info_Journal("+ " + strMessage);
                f_enregistre1Commentaires(p_Element, oCommentaireTache);
                blnRetour = true;
            }
            else
            {
                fm_Ecrire_Error_Journal(oCommentaireTache.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError) _NbComms.Create.ErrorCounter++;
                oCommentaireTache.Decharger();
                blnRetour = false;
            }
            // The task id is added to _ListeTaches_Import after both success and a failed Valider,
            // then the user is unloaded and the task handlers detached.
            _ListeTaches_Import.Add((int)oTache.Identifiant);
            oUser.Decharger();
            f_RemoveHandlers(oTache);
            return blnRetour;
        }
    }
}
