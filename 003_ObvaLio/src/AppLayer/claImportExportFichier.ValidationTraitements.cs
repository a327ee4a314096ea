/*
 * Sorts the parsed import rows and applies them one at a time to the planning. A dispatcher reads
 * the tag at the start of column 0 of each row and passes the row to a validator for that kind of
 * record; the reference-data and process-information validators are shown here. Each of these
 * loads the matching configuration, then finds or creates the target object. It copies the row's
 * columns into it, validates and saves it, and reports through the info, warning and error
 * journals. Rows share state through class fields: _noError and _noWarning are recomputed from the
 * suffix of column 2, while _listFichiersErreur, _erreurRencontre and the counters gather outcomes
 * across rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceProcess;

using CalreVo.Kernel;

using Microsoft.VisualBasic.FileIO;
using System.Diagnostics;
using System.Runtime.Serialization.Formatters.Binary;
using System.Data;
using System.Runtime.InteropServices;
using System.Security.Principal;
using ClosedXML.Excel;
using static ClosedXML.Excel.XLPredefinedFormat;
using CalreVo;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Reorders the three typed element lists by element number and, for equal numbers, by file
        /// name. LINQ's OrderBy is stable, so rows with the same pair keep their read order. Each
        /// field is replaced by a new List, so any reference held to an old list keeps the old
        /// order. Always returns true.
        /// </summary>
        bool f_Trier_Elements()
        {
            _listEntitesTypes = _listEntitesTypes.OrderBy(x => x.NumElement).ThenBy(x => x.NomFichier).ToList();
            _listDonneeRefTypes = _listDonneeRefTypes.OrderBy(x => x.NumElement).ThenBy(x => x.NomFichier).ToList();
            _listInfoProcessTypes = _listInfoProcessTypes.OrderBy(x => x.NumElement).ThenBy(x => x.NomFichier).ToList();

            return true;
        }

        /// <summary>
        /// Valide tous les traitements à effectuer dans la liste _listTraitements
        /// </summary>
        bool f_ValideTraitements()
        {
            int _Total = _listTraitements.Count;
            // _Index starts at -1 and is incremented before use, so the first row reports 0 %
            // progress.
            int _Index = -1;
            string _OldElementFileName = string.Empty;
            _ListeTaches_Import.Clear();

            foreach (strListElementImport _WStrElement in _listTraitements)
            {
                _Index++;
                // Progress is 100 / _Total * _Index, computed in double and rounded. With 4 rows
                // it reports 0, 25, 50 and 75, so this loop never shows 100. An empty list never
                // enters the loop, so the division by a zero _Total never runs.
                _oBag.Progression.ModifierProgression2((Int16)Math.Round((Double)(100) / _Total * _Index), _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ..."));

                //impression du nom du fichier lorsque on bascule sur un autre fichier
                if ((_OldElementFileName ?? "") != (_WStrElement.NomFichier ?? ""))
                {
                    // The ?? "" on both sides makes a null file name equal to an empty one. The
                    // journal line is therefore written only when the name really changes, and the
                    // first row logs unless its file name is null or empty.
                    string ws_Message = _oLocal.GetText(Asy.Id_Res, "_#1699", "Import de : %1", _WStrElement.NomFichier); //Import %1
                    fm_Ecrire_Info_Journal(ws_Message);
                    _OldElementFileName = _WStrElement.NomFichier;
                }

                //donnée de référence
                if (_WStrElement.listObjets[0].ToString().StartsWith("DREF"))
                {
                    // Dispatch is by the text prefix of column 0, so column 0 must be non-null in
                    // every row or ToString throws. Only the first matching branch runs for a row.
                    if (f_Valider1Dref(_WStrElement))
                    {
                        continue; //insertion donnée de référence OK
                    }
                }
                //entités
                else if (_WStrElement.listObjets[0].ToString().StartsWith("ENT"))
                {
                    if (f_valider1Entites(_WStrElement))
                    {
                        continue; //insertion entité OK
                    }
                }
                //info process
                else if (_WStrElement.listObjets[0].ToString().StartsWith("TASK-IP"))
                {
                    // TASK-IP is tested before TASK because every TASK-IP tag also starts with
                    // TASK. Swapping the two branches would send process-information rows to the
                    // task validator.
                    if (f_validerInfoProcess(_WStrElement))
                    {
                        continue; //insertion Info Process OK
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("TASK"))
                {
                    if (f_validerTaches(_WStrElement))
                    {
                        continue; //insertion tâche OK
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("LINK"))
                {
                    if (f_valider1Liens(_WStrElement))
                    {
                        continue; //insertion Liens entre tâches OK
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("TEC"))
                {
                    if (f_validerTechnique(_WStrElement))
                    {
                        continue;
                        //modification Technique OK
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("MEMO"))
                {
                    if (f_valider1Memos(_WStrElement))
                    {
                        continue;
                        //modification Memos OK
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("CAL"))
                {
                    if (f_valider1Calendrier(_WStrElement))
                    {
                        continue;
                    }
                }
                else if (_WStrElement.listObjets[0].ToString().StartsWith("DISP-RS"))
                {
                    // The result of this validator is ignored. A row whose tag matches none of the
                    // prefixes is passed over without any message.
                    f_validerDispoRessourcesSec(_WStrElement);
                }
            }

            // Returns true whatever the individual rows produced; outcomes are visible only
            // through the journals and the shared error fields.
            return true;
        }

        /// <summary>
        /// Valide le traitement actuel sur les données de référence
        /// </summary>
        bool f_Valider1Dref(strListElementImport w_ElementImport)
        {
            string _wErreur = string.Empty;

            // The configuration is opened read-only. It is only used to check that the reference
            // number exists and to read its number and label for messages.
            claAppGestionConfigDonneeReference _oGestConfigDR = new claAppGestionConfigDonneeReference(_oBag, _oPlanning);
            _oGestConfigDR.Lecture_Seule = true;
            claAppGestionDonneeReference _oGestionDonneeReference = new claAppGestionDonneeReference(_oBag, _oPlanning);

            int _wNumDR = w_ElementImport.NumElement;
            // A non-positive element number is refused silently, before anything is loaded or
            // logged.
            if (_wNumDR <= 0)
            {
                return false;
            }

            string wConfigName = string.Empty;
            bool _WEchec;

            if (!_oGestConfigDR.Charger(_wNumDR))
            {
                _WEchec = true;
                wConfigName = "?";
            }
            else
            {
                _WEchec = false;
                wConfigName = _oGestConfigDR.Enregistrement.LABEL_DONNEE_REF;
            }

            // Failing to load the configuration is fatal for the row: the configuration's last
            // message is journaled, _erreurRencontre is set and false is returned.
            if (_WEchec) // Erreur fatale
            {
                fm_Ecrire_Error_Journal(_oGestConfigDR.Dernier_Message, w_ElementImport.numLigne, w_ElementImport.NomFichier, _noError);
                _erreurRencontre = true;
                return false;
            }

            bool create = false;
            _oGestionDonneeReference.Active_Evenement_Message = false;

            // Both flags come from the suffix of the action in column 2. For example, a value
            // ending in -NOERROR sets _noError and clears _noWarning. They are fields, so they
            // stay set until the next row recomputes them.
            _noError = w_ElementImport.listObjets[2].ToString().EndsWith("-NOERROR");
            _noWarning = w_ElementImport.listObjets[2].ToString().EndsWith("-NOWARNING");

            // The record is looked up by element number and the code in column COD_DONNEE_REF. An
            // existing record is kept only when the action starts with CM. Otherwise the row is
            // refused with a warning (unless a flag mutes it), and the record is unloaded before
            // returning false. A missing record is created whatever the action is.
            if (_oGestionDonneeReference.Charger(w_ElementImport.NumElement, w_ElementImport.listObjets[COD_DONNEE_REF].ToString()))
            {
                if (!w_ElementImport.listObjets[2].ToString().StartsWith("CM"))
                {
                    if (!_noError && !_noWarning)
                    {
                        fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1701", "Il existe déjà une donnée de référence %1 ( %2 ) ayant le même identifiant %3 ( %4 )", _oGestConfigDR.Numero_Donnee.ToString(), wConfigName, w_ElementImport.listObjets[COD_DONNEE_REF].ToString(), _oGestionDonneeReference.libelle), w_ElementImport.numLigne, w_ElementImport.NomFichier);
                        // The file name is appended for each faulty row, so one file can appear
                        // several times in _listFichiersErreur.
                        _listFichiersErreur.Add(w_ElementImport.NomFichier);
                    }

                    _oGestionDonneeReference.Decharger();
                    return false;
                }
                else
                {
                    create = false;
                }
            }
            else
            {
                _oGestionDonneeReference.Ajouter(w_ElementImport.NumElement, w_ElementImport.listObjets[COD_DONNEE_REF].ToString());
                create = true;
            }

            if (w_ElementImport.listObjets[2].ToString().StartsWith("CM"))
            {
                // Only CM actions reach Traitement_Arobase. The row is wrapped in a one-entry
                // dictionary keyed by its line, file and flags, so the loop runs once, passing the
                // create flag and 5.
                Dictionary<strGestFichier, List<object>> lstelementImport = new Dictionary<strGestFichier, List<object>>();

                lstelementImport.Add(new strGestFichier(w_ElementImport.numLigne, w_ElementImport.NomFichier, _noError, _noWarning), w_ElementImport.listObjets);
                foreach (KeyValuePair<strGestFichier, List<object>> element in lstelementImport)
                {
                    if (create)
                    {
                        Traitement_Arobase(element, true, 5);
                    }
                    else
                    {
                        Traitement_Arobase(element, false, 5);
                    }
                }
            }

            // A label starting with @ leaves the current label untouched. Otherwise the in-memory
            // DONNEE_REF table is searched for a different code with the same label under the same
            // reference number. If one is found, the code is appended in brackets: label Acier
            // with code A2, when A1 already has Acier, becomes Acier(A2).
            if (!w_ElementImport.listObjets[LIB_DONNEE_REF].ToString().StartsWith("@"))
            {
                if (_oPlanning.dsDonneesReference.DONNEE_REF.Select(_oPlanning.dsDonneesReference.DONNEE_REF.LIB_DONNEE_REFColumn.ColumnName + " = " +
                    SqlTools.PrepareString(w_ElementImport.listObjets[LIB_DONNEE_REF].ToString(), true) + " AND  " +
                    _oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " +  w_ElementImport.NumElement.ToString() + " AND " +
                    _oPlanning.dsDonneesReference.DONNEE_REF.COD_DONNEE_REFColumn.ColumnName + " <> " + SqlTools.PrepareString(w_ElementImport.listObjets[COD_DONNEE_REF].ToString(), true), "", DataViewRowState.CurrentRows).Length > 0)
                {
                    // The suffixed label is written back into the row's own column list, so
                    // anything reading this row afterwards sees the new label.
                    w_ElementImport.listObjets[LIB_DONNEE_REF] += "(" + w_ElementImport.listObjets[COD_DONNEE_REF].ToString() + ")";
                }

                _oGestionDonneeReference.libelle = w_ElementImport.listObjets[LIB_DONNEE_REF].ToString();
            }

            // Colour is set only on creation; on modification column 5 is not applied here. Null,
            // empty and @-prefixed values are skipped.
            if (create)
            {
                //Couleur
                if ((w_ElementImport.listObjets[5] != null) && w_ElementImport.listObjets[5].ToString().Length > 0 && !w_ElementImport.listObjets[5].ToString().StartsWith("@"))
                {
                    // RANDOM, in any letter case, takes the next colour from the manager. Any
                    // other value is cast directly, so column 5 must already hold a
                    // System.Drawing.Color or the cast throws InvalidCastException.
                    if (w_ElementImport.listObjets[5].ToString().ToUpper() == "RANDOM")
                    {
                        _oGestionDonneeReference.Couleur = _oGestionDonneeReference.Get_Couleur_Suivante();
                    }
                    else
                    {
                        _oGestionDonneeReference.Couleur = (System.Drawing.Color)w_ElementImport.listObjets[5];
                    }
                }
            }

            int wErreurIndex = -1;

            if (_oGestionDonneeReference.Valider(ref wErreurIndex))
            {
                // On success the journal receives action code 1 for a creation or 2 for a
                // modification, then the configuration number and label and "code ( label )". The
                // record is then passed to f_enregistreDonneeRef with the row's line, file and
                // flags.
                Int16 typeAction;
                if (create)
                {
                    typeAction = 1;
                }
                else
                {
                    typeAction = 2;
                }

                fm_Ecrire_Info_Journal(typeAction, 2, _oGestConfigDR.Numero_Donnee, _oGestConfigDR.Libelle_Donnee, _oGestionDonneeReference.Enregistrement.COD_DONNEE_REF    + " ( " + _oGestionDonneeReference.Enregistrement.LIB_DONNEE_REF + " )");
                f_enregistreDonneeRef(new strGestFichier(w_ElementImport.numLigne, w_ElementImport.NomFichier, _noError, _noWarning), _oGestionDonneeReference);
           
            }
            else
            {
                // On a validation failure the error is journaled with _noError. The create or
                // modify error counter is incremented only when _noError is not set.
                fm_Ecrire_Error_Journal(_oGestionDonneeReference.Dernier_Message, w_ElementImport.numLigne, w_ElementImport.NomFichier, _noError);
                if(!_noError)
                {
                    if(create)
                        _NbDonneeRef.Create.ErrorCounter++;
                    else 
                        _NbDonneeRef.Modify.ErrorCounter++;
                }
            }

            // The record is unloaded after either validation outcome. The method returns true even
            // when validation failed, so true means the row was handled, not that it was saved.
            _oGestionDonneeReference.Decharger();

            return true;
        }

        /// <summary>
        /// Valide le traitement actuel sur les informations process
        /// </summary>
        bool f_validerInfoProcess(strListElementImport w_ElementImport)
        {
            string _wIdTache = string.Empty;
            // The process-information configuration is opened read-only. It supplies the number,
            // the label and the parameter definitions used further down.
            claAppGestionConfigInformationProcess _oGestionConfigInfoProcess = new claAppGestionConfigInformationProcess(_oBag, _oPlanning);
            _oGestionConfigInfoProcess.Lecture_Seule = true;
            int _wIdInfoProcessPrec = -1;
            bool _wEchec = false;

            string _wErreur = string.Empty;

            int _wNumInfoProcess = w_ElementImport.NumElement;
            // A non-positive element number is refused silently, before any loading or logging.
            if (_wNumInfoProcess <= 0)
            {
                return false;
            }

            if (_wIdInfoProcessPrec != _wNumInfoProcess)
            {
                _wIdTache = w_ElementImport.NomFichier;
                _wIdInfoProcessPrec = _wNumInfoProcess;

                try
                {

                    if (!_oGestionConfigInfoProcess.Charger(w_ElementImport.NumElement))
                    {
                        _wEchec = true;
                    }
                    else
                    {
                        _wEchec = false;
                    }
                }
                catch 
                {}

                // If the configuration cannot be loaded, its last message is journaled,
                // _erreurRencontre is set and false is returned without touching any task.
                if (_wEchec) // Erreur fatale
                {
                    fm_Ecrire_Error_Journal(_oGestionConfigInfoProcess.Dernier_Message, w_ElementImport.numLigne, w_ElementImport.NomFichier, _noError);

                    _erreurRencontre = true;

                    return false;
                }
            }

            // The column 2 suffixes set the shared flags that the two methods below read to mute
            // warnings and errors.
            _noError = w_ElementImport.listObjets[2].ToString().EndsWith("-NOERROR");
            _noWarning = w_ElementImport.listObjets[2].ToString().EndsWith("-NOWARNING");

            // The outcome of the modification is not checked here. The configuration is unloaded
            // if it is loaded, and true is returned.
            f_validerModificationInfoProcess(w_ElementImport, _oGestionConfigInfoProcess);

            if( _oGestionConfigInfoProcess.EstCharger)
            _oGestionConfigInfoProcess.Decharger();

            return true;
               
        }

        /// <summary>
        /// Resolves the task or tasks named in column 3 and applies the row to each of them through
        /// f_ModifieInformationProcess.
        /// </summary>
        void f_validerModificationInfoProcess(strListElementImport p_ElementImport, claAppGestionConfigInformationProcess p_oGestionConfigInfoProcess)
        {
            claAppGestionTache _oGestionTache = null;

            // Column 3 holds the task identifier. A blank value or a bare # is an error, journaled
            // with false as the last argument instead of _noError.
            if (p_ElementImport.listObjets[3].ToString().Trim().Length == 0 || p_ElementImport.listObjets[3].ToString() == "#")
            {
                string wErreur = _oLocal.GetText(Asy.Id_Res, "_#1486", "L'identifiant de la tâche n'est pas renseigné");

                fm_Ecrire_Error_Journal(wErreur, p_ElementImport.numLigne, p_ElementImport.NomFichier, false);
                return;
            }

            // A leading # marks a numeric task id: #1234 loads task 1234 through Factory.
            // Convert.ToInt64 throws FormatException if the rest is not a number, such as #12A.
            if (p_ElementImport.listObjets[3].ToString().StartsWith("#"))
            {
                if (claAppGestionTache.Factory(_oPlanning, Convert.ToInt64(p_ElementImport.listObjets[3].ToString().Substring(1)), out _oGestionTache, true))
                {
                    f_ModifieInformationProcess(p_ElementImport, p_oGestionConfigInfoProcess, _oGestionTache);
                }
                else
                {
                    string wErreur = _oLocal.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", p_ElementImport.listObjets[3].ToString().Substring(1));
                    fm_Ecrire_Error_Journal(wErreur, p_ElementImport.numLigne, p_ElementImport.NomFichier, false);
                }
            }
            else if (claAppGestionTache.FactoryIDERP(_oPlanning, p_ElementImport.listObjets[3].ToString(), out _oGestionTache) || p_ElementImport.listObjets[2].ToString().StartsWith("S"))
            {
                // Otherwise the value is looked up by FactoryIDERP. A row whose action starts with
                // S enters this branch even if that lookup returns false, and the outcome then
                // depends on whether the task came back loaded.
                if (_oGestionTache.EstCharger)
                {
                    f_ModifieInformationProcess(p_ElementImport, p_oGestionConfigInfoProcess, _oGestionTache);
                }
                else if (!_noError)
                {
                    string wErreur = _oLocal.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", p_ElementImport.listObjets[3].ToString());
                    fm_Ecrire_Error_Journal(wErreur, p_ElementImport.numLigne, p_ElementImport.NomFichier, false);
                }
            }
            else
            {
                // When neither lookup applies, every task returned by RechercheTacheSubdivisees
                // receives the same row. With none found, a "task does not exist" error is written
                // unless _noError is set.
                List<claAppGestionTache> lsttaches = claAppGestionTache.RechercheTacheSubdivisees(_oPlanning, p_ElementImport.listObjets[3].ToString());
                if (lsttaches.Count > 0)
                {
                    foreach (claAppGestionTache tache in lsttaches)
                    {
                        f_ModifieInformationProcess(p_ElementImport, p_oGestionConfigInfoProcess, tache);
                    }
                }
                else if (!_noError)
                {
                    string wErreur = _oLocal.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", p_ElementImport.listObjets[3].ToString());
                    fm_Ecrire_Error_Journal(wErreur, p_ElementImport.numLigne, p_ElementImport.NomFichier, false);
                }
            }
        }

       /// <summary>
       /// Applies one row to one task's process information. It checks activation on the task's
       /// resource, then finds or creates the information. It either deletes it or copies the
       /// parameter columns into it, then validates and saves the task and refreshes its
       /// incompatibility alert. It returns false when the information cannot be found or created.
       /// </summary>
       bool f_ModifieInformationProcess(strListElementImport p_ElementImport, claAppGestionConfigInformationProcess p_oGestionConfigInfoProcess, claAppGestionTache p_oGestionTache)
        {
            claAppGestionTacheInformationProcess _oGestionInformationProcess = null;
            claAppGestionRessourceInformationProcess _oGestionConfigRessSurInfosProcess = null;

            int wIndice;
            bool _wEcriture = false;
            bool   _wResErreur = false;
            bool creation = false;
            bool deleteInfProc = false;
            string wError;

            // _wCompInfoProcess is the prefix for error messages: configuration number, label and
            // the raw task id from column 3.
            string _wCompInfoProcess = _oLocal.GetText(Asy.Id_Res, "_#1702", "Tentative Création/Modification Info Process %1 ( %2 ) sur tâche [ID: %3] : ",
                p_oGestionConfigInfoProcess.Numero.ToString(), p_oGestionConfigInfoProcess.Libelle, p_ElementImport.listObjets[3].ToString());

            if (_wResErreur && !_noError)
            {
                wError = _wCompInfoProcess + _oLocal.GetText(Asy.Id_Res, "_#1703", " La tâche est introuvable.");
                fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, false);

                return false;
            }

            // The activation check is skipped when either flag is set. The resource configuration
            // for the task's resource and this process number is loaded. When it is missing or its
            // visible flag is off, only a warning is written and processing continues.
            if (!_noError && !_noWarning)
            {
                _oGestionConfigRessSurInfosProcess = new claAppGestionRessourceInformationProcess(_oBag, _oPlanning);

                if (!_oGestionConfigRessSurInfosProcess.Charger(p_oGestionTache.Code_Ressource, (short)p_ElementImport.NumElement))
                    _wEcriture = true;
                else if (!_oGestionConfigRessSurInfosProcess.Enregistrement.FLAG_INFO_PROCESS_VISIBLE)
                    _wEcriture = true;

                if (_wEcriture)
                {

                    // The wording differs only by planning type: machine for Industrie plannings,
                    // resource for the others.
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        wError = _oLocal.GetText(Asy.Id_Res, "_#1488", "L'information process %1 ( %2 ) n'est pas activée sur la machine %3",
                            p_ElementImport.NumElement.ToString(), p_oGestionConfigInfoProcess.Libelle, p_oGestionTache.Code_Ressource);
                    }
                    else
                    {
                        wError = _oLocal.GetText(Asy.Id_Res, "_#1489", "L'information process %1 ( %2 ) n'est pas activée sur la ressource %3",
                            p_ElementImport.NumElement.ToString(), p_oGestionConfigInfoProcess.Libelle, p_oGestionTache.Code_Ressource);
                    }

                    string wErreurCommune = _oLocal.GetText(Asy.Id_Res, "_#1704", "Création %1Information process %2 ( %3 ) sur tâche [ID: %4] : ", "\t",
                        p_oGestionConfigInfoProcess.Numero.ToString(), p_oGestionConfigInfoProcess.Libelle, p_ElementImport.listObjets[3].ToString());

                    wError = wErreurCommune + " " + wError;

                    fm_Ecrire_Warning_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier);
                }

                if (_oGestionConfigRessSurInfosProcess.EstCharger)
                    _oGestionConfigRessSurInfosProcess.Decharger();
            }

            // If the task already lists this number but the entry is not loaded, the entry is
            // removed and added again, and the row counts as a creation. If the task does not list
            // it, only a CM action creates it. Any other action is refused, with an error unless a
            // flag mutes it, and the task is unloaded before returning false.
            if (p_oGestionTache.InformationsProcess.InformationExiste(p_ElementImport.NumElement))
            {
                _oGestionInformationProcess = p_oGestionTache.InformationsProcess.get_Information(p_ElementImport.NumElement);

                if (!_oGestionInformationProcess.EstCharger)
                {
                    // The element number is cast to Int16 here, so it must lie between 1 and 32767
                    // to keep its value.
                    p_oGestionTache.InformationsProcess.Remove((Int16)p_ElementImport.NumElement);
                    if (!p_oGestionTache.InformationsProcess.Ajouter((Int16)p_ElementImport.NumElement))
                    {

                        wError = _wCompInfoProcess + _oLocal.GetText(Asy.Id_Res, "_#1490", "L'information process %1 ( %2 ) ne peut pas être créée",
                            p_ElementImport.NumElement.ToString(), p_oGestionConfigInfoProcess.Enregistrement.LABEL_INFO_PROCESS);

                        fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError);
                        _listFichiersErreur.Add(p_ElementImport.NomFichier);
                        p_oGestionTache.Decharger();
                        return false;
                    }
                    else
                        _oGestionInformationProcess = p_oGestionTache.InformationsProcess.get_Information(p_ElementImport.NumElement);
                    creation = true;
                }
            }

           
            else
            {
                if (p_ElementImport.listObjets[2].ToString().StartsWith("CM") )
                {
                    if (!p_oGestionTache.InformationsProcess.Ajouter((Int16)p_ElementImport.NumElement))
                    {
                        wError = _wCompInfoProcess + _oLocal.GetText(Asy.Id_Res, "_#1705", "L'information process ne peux pas être créé (%1)",
                            p_oGestionTache.InformationsProcess.Dernier_Message);

                        fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError);
                        _listFichiersErreur.Add(p_ElementImport.NomFichier);
                        p_oGestionTache.Decharger();
                        return false;
                    }
                    _oGestionInformationProcess = p_oGestionTache.InformationsProcess.get_Information(p_ElementImport.NumElement);
                    creation = true;
                }
                else
                {
                    if (!_noError && !_noWarning)
                    {
                        wError = _wCompInfoProcess + _oLocal.GetText(Asy.Id_Res, "_#1706", "L'information process %1 ( %2 ) n'existe pas",
                            p_ElementImport.NumElement.ToString(), p_oGestionConfigInfoProcess.Enregistrement.LABEL_INFO_PROCESS);

                        fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError);
                        _listFichiersErreur.Add(p_ElementImport.NomFichier);
                    }

                    p_oGestionTache.Decharger();
                    return false;

                }
                    
            }
           
            string _wNomComp;
            // EstNouveau selects the Création or Modification prefix for the zone warnings below.
            if (_oGestionInformationProcess.EstNouveau)
            {
                _wNomComp = _oLocal.GetText(Asy.Id_Res, "_#1704", "Création %1Information process %2 ( %3 ) sur tâche [ID: %4] : ", "\t",
                    p_oGestionConfigInfoProcess.Numero.ToString(), p_oGestionConfigInfoProcess.Libelle, p_ElementImport.listObjets[3].ToString());
            }
            else
            {
                _wNomComp = _oLocal.GetText(Asy.Id_Res, "_#1707", "Modification %1Information process %2 ( %3 ) sur tâche [ID: %4] : ", "\t",
                    p_oGestionConfigInfoProcess.Numero.ToString(), p_oGestionConfigInfoProcess.Libelle, p_ElementImport.listObjets[3].ToString());
            }

            // Calculation events of the process information are suspended before any value is
            // written. In the loaded branch they are reactivated after the parameter loop, and the
            // setup and passage times are then recomputed explicitly.
            p_oGestionTache.InformationsProcess.Suspend_Gestion_Evenements_Calculs();

            if (p_ElementImport.listObjets[2].ToString().StartsWith("CM")) {
                
                // CM actions go through Traitement_Arobase with the same one-entry wrapping as
                // reference data, with 4 instead of 5 and EstNouveau as the creation flag.
                Dictionary<strGestFichier, List<object>> lstelementImport = new Dictionary<strGestFichier, List<object>>();

                lstelementImport.Add(new strGestFichier(p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError, _noWarning), p_ElementImport.listObjets);
                foreach (KeyValuePair<strGestFichier, List<object>> element in lstelementImport)
                {
                    if (_oGestionInformationProcess.EstNouveau)
                    {
                        Traitement_Arobase(element, true, 4);
                    }
                    else
                    {
                        Traitement_Arobase(element, false, 4);
                    }
                }

            }

            if (_oGestionInformationProcess.EstCharger)
            {
                int _wCpt;
                // An action starting with S deletes the information and saves the task's
                // process-information list at once. deleteInfProc records this and is passed on to
                // f_enregistreInfoProcess.
                if (p_ElementImport.listObjets[2].ToString().StartsWith("S"))
                {
                    _oGestionInformationProcess.Supprimer();
                    p_oGestionTache.InformationsProcess.Enregistrer();
                    deleteInfProc = true;
                }
                else
                {
                    // Columns 4 up to iColP2_Zone10 map to parameters numbered from 1: column 4 is
                    // parameter 1, column 5 is parameter 2, and so on. Null columns and values
                    // starting with @ are skipped, which leaves the parameter unchanged.
                    for (wIndice = 4; wIndice <= (int)EInfoProcDataColumns.iColP2_Zone10; wIndice++)
                    {
                        _wCpt = wIndice - 4 + 1;

                        if (p_ElementImport.listObjets[wIndice] != null && !p_ElementImport.listObjets[wIndice].ToString().StartsWith("@")) {
                            if (p_oGestionConfigInfoProcess.get_Param_Actif(_wCpt)) {
                                eNumTypeZone w_Type = p_oGestionConfigInfoProcess.get_Type_Parametre(_wCpt);
                                string _wErreur = string.Empty;

                                if (string.IsNullOrWhiteSpace(_wErreur))
                                {
                                    // For an active parameter, an empty string clears it with
                                    // null. Any other value is stored as the row's object, with no
                                    // conversion to the parameter type.
                                    if (p_ElementImport.listObjets[wIndice].ToString().Length == 0)
                                    {
                                        _oGestionInformationProcess.set_Donnee_Param(_wCpt, null);
                                    }
                                    else
                                    {
                                        _oGestionInformationProcess.set_Donnee_Param(_wCpt, p_ElementImport.listObjets[wIndice]);
                                    }
                                }
                                else
                                {
                                    wError = _wNomComp + _oLocal.GetText(Asy.Id_Res, "_#1492", "La zone configurable %1 ( %2 ) n'est pas valide : %3", _wCpt.ToString(),
                                        p_oGestionConfigInfoProcess.Libelle, _oGestionInformationProcess.get_Libelle_Parametre(_wCpt));

                                    fm_Ecrire_Warning_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier);
                                    _listFichiersErreur.Add(p_ElementImport.NomFichier);
                                }
                            }
                            else if(!string.IsNullOrWhiteSpace(p_ElementImport.listObjets[wIndice].ToString()))
                            {
                                // A value in a parameter that the configuration leaves inactive is
                                // never stored. It raises a warning, and adds the file to the
                                // error list, only when neither flag is set.
                                if (!_noError && !_noWarning) {
                                    wError = _wNomComp + _oLocal.GetText(Asy.Id_Res, "_#1493", "La zone configurable %1 ( %2 ) est renseignée alors qu'elle n'est pas configurée",
                                        _wCpt.ToString(), p_oGestionConfigInfoProcess.Enregistrement.LABEL_INFO_PROCESS);

                                    fm_Ecrire_Warning_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier);
                                    _listFichiersErreur.Add(p_ElementImport.NomFichier);
                                }

                            }
                        }
                    }
                }

                p_oGestionTache.InformationsProcess.Active_Gestion_Evenements_Calculs();
                // With events back on, the setup and passage times are recomputed once after all
                // parameters have been written.
                p_oGestionTache.Calcul_Temps_Reglage_Prevu(false);
                p_oGestionTache.Calcul_Temps_Passage_Prevue(false);
               
                int _wErreurIndex=-1;

                // The task is validated before anything is saved. f_enregistreInfoProcess receives
                // the row's line, file, flags and the deletion marker.
                if (p_oGestionTache.Valider(ref _wErreurIndex))
                {
                    if (f_enregistreInfoProcess(new strGestFichier(p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError, _noWarning), deleteInfProc, p_oGestionTache))
                    {
                        string _wCode = string.Empty;
                        bool _wCalcul = false;
                        // After a successful save, resource compatibility is checked again. An
                        // incompatible task gets the FONCT_Tache_Incompatible error alert over its
                        // start and end dates, and a compatible one has it removed. In both cases
                        // the task is validated again and saved only if that passes.
                        if(!p_oGestionTache.Ressource.Est_Tache_Compatible(p_oGestionTache, ref _wCode, ref _wCalcul))
                        { 
                            bool _wAlerteCreee = false;
                            p_oGestionTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, p_oGestionTache.Date_Debut_Tache, p_oGestionTache.Date_Fin_Tache, ref _wAlerteCreee);
                            int _wErrIndex = -1;
                            if(p_oGestionTache.Valider(ref _wErrIndex))
                                p_oGestionTache.Enregistrer();
                        }
                        else
                        {
                            p_oGestionTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0);
                            int _wErrIndex = -1;
                            if (p_oGestionTache.Valider(ref _wErrIndex))
                                p_oGestionTache.Enregistrer();
                        }
                    }
                }
                else
                {
                    // A task validation failure is reported with the process information's
                    // message. Unless _noError is set, it is counted as a creation error, else a
                    // deletion error if the information is marked deleted, else a modification
                    // error.
                    wError = _wCompInfoProcess + _oGestionInformationProcess.Dernier_Message;

                    fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError);
                    if (!_noError)
                    {
                        if(creation)
                            _NbInfoProcess.Create.ErrorCounter++;
                        else if(_oGestionInformationProcess.EstSupprime)
                            _NbInfoProcess.Delete.ErrorCounter++;
                        else
                            _NbInfoProcess.Modify.ErrorCounter++;
                    }
                }
            }
            else
            {
                // When the information is not loaded, its last message is journaled as an error
                // and no counter changes.
                wError = _wCompInfoProcess + _oGestionInformationProcess.Dernier_Message;

                fm_Ecrire_Error_Journal(wError, p_ElementImport.numLigne, p_ElementImport.NomFichier, _noError);
            }

            // The task is unloaded and true is returned whether or not it was saved.
            p_oGestionTache.Decharger();
            return true;
        }
        
    }
}
