/*
 * Validates and saves rows parsed from import files for task comments, secondary-resource
 * availabilities, entities, technical elements, reference data, process info, tasks and task
 * links. Each method gets either a parsed line (positional listObjets plus numLigne and
 * NomFichier) or a strGestFichier, together with a loaded business object. It checks or validates
 * that object, calls Enregistrer, increments the matching Ok or Error counter and writes to the
 * journal. Successful task and link changes are queued in _oPlanning.ColModifTache or
 * ColModifLiens, and the identifiers of touched tasks go into _ListeTaches_Import. The _noError
 * and _noWarning fields are shared between calls: f_validerDispoRessourcesSec sets them from the
 * action code, while other methods read a NoError flag or the action-code suffix directly.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        #region Validation

        #region Memos

        /// <summary>
        /// Valide la création ou modification d'un commentaire
        /// </summary>
        /// <param name="p_Element"></param>
        /// <param name="p_suppression"></param>
        /// <returns></returns>
        private bool f_validerModification1Memo(strListElementImport p_Element, bool p_suppression)
        {
            // Finds the task from column 3 and the user from column 4 or 5, then looks up that
            // user's existing comment on the task. It then either deletes the comment or
            // overwrites its text, alert flag and alert date from columns 6, 7 and 9, and
            // validates and saves it. A missing comment only gives a warning and returns true. A
            // task or user that cannot be resolved is journaled as an error and returns false.
            claAppGestionTache oInfoTache;
            claAppGestionTacheCommentaire oInfoMemoTache;
            bool blnVu = false;

            oInfoMemoTache = new claAppGestionTacheCommentaire(_oBag, _oPlanning);
            oInfoMemoTache.Active_Evenement_Message = false;
            //Chargement des tâches
            oInfoTache = new claAppGestionTache(_oBag, _oPlanning);

            bool chargement = false;
            // A leading '#' marks an internal task identifier. For example "#1250" is trimmed to
            // "1250", parsed to 1250 and loaded with Factory. Any other text is treated as an ERP
            // identifier and loaded with FactoryIDERP. A non-numeric value after '#' makes
            // Int64.Parse throw.
            if (p_Element.listObjets[3].ToString().StartsWith("#"))
            {
                chargement = claAppGestionTache.Factory(_oPlanning, Int64.Parse(p_Element.listObjets[3].ToString().Trim(new char[] { '#' })), out oInfoTache, true);
            }
            else
            {
                chargement = claAppGestionTache.FactoryIDERP(_oPlanning, p_Element.listObjets[3].ToString(), out oInfoTache);
            }

            // Handlers are attached before the load result is checked, so every return path after
            // this point calls f_RemoveHandlers on the task.
            f_AddHandlers(oInfoTache);

            // The task's Dernier_Message is always journaled, but the error counter only moves
            // when the line is not in no-error mode.
            if (!chargement)
            {
                this.fm_Ecrire_Error_Journal(oInfoTache.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError)
                    _NbComms.Modify.ErrorCounter++;
                this.f_RemoveHandlers(oInfoTache);
                return false;
            }



            //Chargement de l'utilisateur
            claAppGestionUtilisateur oInfoUser = new claAppGestionUtilisateur(_oBag, _oPlanning);
            bool userok = false;
            int ID_USER;
            // Column 4 is used first, and only when it holds an integer, which is loaded as an ID.
            // If column 4 is blank or not numeric, the raw text of column 5 is passed to
            // Charger(string). If both are blank, the line fails.
            if (p_Element.listObjets[4].ToString().Trim().Length > 0 && int.TryParse(p_Element.listObjets[4].ToString(), out int tentativeParsID))
            {
                userok = oInfoUser.Charger((object)tentativeParsID);
                ID_USER = tentativeParsID;
            }
            else if (p_Element.listObjets[5].ToString().Trim().Length > 0)
            {
                userok = oInfoUser.Charger(p_Element.listObjets[5].ToString());
                // Here TryParse only serves to give ID_USER a value. A non-numeric column 5 leaves
                // it at 0, and the value is replaced below once the user is loaded.
                int.TryParse(p_Element.listObjets[5].ToString(), out ID_USER);
            }
            else
            {
                this.fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1272", "Identifiant de l'utilisateur(%1) non présent", new string[] { }), p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError)
                    _NbComms.Create.ErrorCounter++;
                this.f_RemoveHandlers(oInfoTache);
                return false;
            }

            // The identifier used from here on always comes from the loaded user record, whichever
            // column located the user.
            if (userok == true)
                ID_USER = oInfoUser.Enregistrement.ID_USER;
            else
            {
                this.fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1626", "Utilisateur (%1) inconnu", new string[] { p_Element.listObjets[3].ToString() }), p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError)
                    _NbComms.Create.ErrorCounter++;
                this.f_RemoveHandlers(oInfoTache);
                return false;
            }

            oInfoMemoTache = oInfoTache.Commentaires.Get_Commentaire(ID_USER, true);
            // This treats a null result and an unloaded comment the same way. The line counts as
            // handled (true), and nothing is created for the missing comment.
            if (oInfoMemoTache == null || !oInfoMemoTache.EstCharger)
            {
                if (!_noWarning)
                    this.fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1251", "Le commentaire pour la tâche %1 et l'utilisateur %2 n'existe pas", new string[] { p_Element.listObjets[3].ToString(), oInfoUser.Enregistrement.NOM + " " + oInfoUser.Enregistrement.PRENOM }), p_Element.numLigne, "");
                this.f_RemoveHandlers(oInfoTache);
                return true;
            }

            //Suppression
            if (p_suppression)
            {
                // Deletion only marks the comment. It still goes through Valider and
                // f_enregistre1Commentaires below, just as a modification does.
                oInfoMemoTache.Supprimer();
            }
            //Sinon modification
            else
            {
                //Modification du commentaire
                if (!string.IsNullOrEmpty(p_Element.listObjets[6].ToString())) //cas ou la valeur du commentaire dans l'export csv est vide
                {
                    if (p_Element.listObjets[6].ToString()!="@")//cas ou la valeur du commentaire est vide (fichier d'import: commentaire = @)
                        oInfoMemoTache.Commentaire_Export = p_Element.listObjets[6].ToString();
                }

                //Modification de l'alerte
                if (!string.IsNullOrEmpty(p_Element.listObjets[7].ToString()))
                {
                    // The object in column 7 is unboxed directly to bool, so the parser must have
                    // stored a boolean there; a string would throw InvalidCastException. Column 8
                    // is not read by this method.
                    if (p_Element.listObjets[7].ToString()!="@")
                        oInfoMemoTache.Alerter = (bool)p_Element.listObjets[7];
                }

                //Date Alerte
                if (!string.IsNullOrEmpty(p_Element.listObjets[9].ToString()))
                {
                    // Column 9 is unboxed the same way and must already hold a DateTime object.
                    if (p_Element.listObjets[9].ToString()!="@")
                        oInfoMemoTache.Date_Alerte = (DateTime)p_Element.listObjets[9];
                }
            }

            int position = -1;
            // Saving and the info message happen only when Valider succeeds. The position value
            // returned through ref is not read afterwards.
            if (oInfoMemoTache.Valider(ref position))
            {
                // Saving is delegated to f_enregistre1Commentaires with both the source line and
                // the edited comment.
                this.f_enregistre1Commentaires(p_Element, oInfoMemoTache);

                string message;
                // The journal text names the external ERP identifier only when the task has a
                // non-blank one.
                if (string.IsNullOrWhiteSpace(oInfoTache.Identifiant_ERP.Trim()))
                {
                    message = _oLocal.GetText(Asy.Id_Res, @"_#1325", "Modification du commentaire : de %1 ( %2  )pour la tâche %3", new string[] { oInfoUser.Enregistrement.LOGIN, oInfoUser.Enregistrement.NOM + " " + oInfoUser.Enregistrement.PRENOM, oInfoTache.Identifiant.ToString() });
                }
                else
                {
                    message = _oLocal.GetText(Asy.Id_Res, @"_#1274", "Modification du commentaire : de %1 ( %2 ) pour la tâche %3 (soit ID Externe de [%4])", new string[] { oInfoUser.Enregistrement.LOGIN, oInfoUser.Enregistrement.NOM + " " + oInfoUser.Enregistrement.PRENOM, oInfoTache.Identifiant.ToString(), oInfoTache.Identifiant_ERP });
                }

                this.fm_Ecrire_Info_Journal("+ " + message);
                blnVu = true;
            }
            else
            {
                this.fm_Ecrire_Error_Journal(oInfoMemoTache.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, _noError);
                if (!_noError)
                    _NbComms.Modify.ErrorCounter++;
                blnVu = false;
            }

            // The task identifier is recorded here whether validation succeeded or failed, and it
            // is cast to int.
            _ListeTaches_Import.Add((int)oInfoTache.Identifiant);
            this.f_RemoveHandlers(oInfoTache);
            // The user loaded for this line is released before returning.
            oInfoUser.Decharger();
            return blnVu;
        }

        #endregion

        #region DispoRessourcesSec

        /// <summary>
        /// Checks one secondary-resource availability line and hands it to
        /// f_valider_CreaModif_Sup_DispoRessourcesSec. The line is rejected with false when the
        /// resource reference, either date or the quantity is unusable, or when any field starts
        /// with "@". Once those checks pass, the method returns true whatever the save step
        /// returns.
        /// </summary>
        private bool f_validerDispoRessourcesSec(strListElementImport p_Element)
        {
            // These class-level flags stay set after this call, so later journal calls and
            // counters keep using them. An action code can end with only one of the two suffixes,
            // so at most one flag is true.
            _noError = p_Element.listObjets[2].ToString().EndsWith("-NOERROR");
            _noWarning = p_Element.listObjets[2].ToString().EndsWith("-NOWARNING");

            // A blank value, "0" or a bare "#" cannot identify a secondary resource.
            if (p_Element.listObjets[3].ToString().Trim().Length == 0 || p_Element.listObjets[3].ToString() == "0" || p_Element.listObjets[3].ToString() == "#")
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1913", "Valeur de la Ressource secondaire est incorrecte : %1", new string[] { p_Element.listObjets[3].ToString() }), p_Element.numLigne, p_Element.NomFichier, _noError);
                return false;
            }

            // This check covers every column, including the record type and action code. A "@"
            // prefix anywhere drops the line silently, with no journal entry.
            foreach (object var in p_Element.listObjets)
            {
                if (var.ToString().StartsWith("@"))
                {
                    return false;
                }
            }

            // The dates are unboxed as DateTime objects and must be strictly later than
            // DATE_NULLE. A value equal to the null date is rejected.
            if (p_Element.listObjets[4] == null || (DateTime)p_Element.listObjets[4] <= claGlobalInfo.DATE_NULLE)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1914", "Valeur de la date de début est incorrecte", new string[] { p_Element.listObjets[4].ToString() }), p_Element.numLigne, p_Element.NomFichier, _noError);
                return false;
            }

            if (p_Element.listObjets[5] == null || (DateTime)p_Element.listObjets[5] <= claGlobalInfo.DATE_NULLE)
            {
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1915", "Valeur de la date de fin est incorrecte", new string[] { p_Element.listObjets[5].ToString() }), p_Element.numLigne, p_Element.NomFichier, _noError);
                return false;
            }

            // A negative quantity only produces a warning and skips the line, while a quantity of
            // zero is accepted.
            if (p_Element.listObjets[6] == null || (double)fm_Convert_Decimal_Import(p_Element.listObjets[6].ToString(), p_Element.numLigne, p_Element.NomFichier) < 0)
            {
                if (!_noWarning)
                    fm_Ecrire_Warning_Journal(_oBag.Local.GetText(Asy.Id_Res, @"_#1916", "La quantité est inférieur à 0. Ligne ingorée", new string[] { }), p_Element.numLigne, p_Element.NomFichier);

                return false;
            }

            // CM, C-NOWARNING and C-NOERROR lead to create or modify, and the three S codes lead
            // to deletion. Any other code, or a non-string value in column 2, matches no case and
            // does nothing.
            switch (p_Element.listObjets[2] as string)
            {
                case "CM":
                case "C-NOWARNING":
                case "C-NOERROR":
                    f_valider_CreaModif_Sup_DispoRessourcesSec(p_Element, false);
                    break;
                case "S":
                case "S-NOWARNING":
                case "S-NOERROR":
                    f_valider_CreaModif_Sup_DispoRessourcesSec(p_Element, true);
                    break;
            }

            return true;
        }

        /// <summary>
        /// Parses the dates and quantity, then resolves the resource code: by numeric identifier
        /// for record type DISP-RS-C, or by exact label for DISP-RS-L. Next it fetches or creates
        /// the availability controller for that code, applies a single date range to it, and saves.
        /// Failures along the way set blnReturn to false instead of returning early, so later
        /// errors are still journaled.
        /// </summary>
        private bool f_valider_CreaModif_Sup_DispoRessourcesSec(strListElementImport p_Element, bool p_blnSuppression = false)
        {
            int w_rs_code = -1;
            claControleurDisponibilitesRS oClaCtrlDispoRS;
            DateTime w_dteDebut = DateTime.MinValue;
            DateTime w_dteFin = DateTime.MinValue;
            double w_decQteDispo = 0.00;
            string w_message = string.Empty;
            bool blnReturn = true;
            claAppGestionRessourceSecondaire oClaAppForcerRessource;

            #region Récupération des datas
            // fm_Convert_Date_Import reports problems through w_message by ref. A non-empty
            // message after the conversions is journaled and marks the line as failed, but
            // resource resolution still runs below.
            try
            {
                //Dates en string
                w_dteDebut = fm_Convert_Date_Import(p_Element.listObjets[4].ToString(), ref w_message);
                w_dteFin = fm_Convert_Date_Import(p_Element.listObjets[5].ToString(), ref w_message);

                // The quantity is converted again here, this time with the field name "QUANTITE"
                // passed for error reporting.
                w_decQteDispo = (double)fm_Convert_Decimal_Import(p_Element.listObjets[6].ToString(), p_Element.numLigne, p_Element.NomFichier, "QUANTITE");

                if (w_message != string.Empty)
                {
                    fm_Ecrire_Error_Journal(w_message, p_Element.numLigne, p_Element.NomFichier, _noError);
                    blnReturn = false;
                }

            }
            catch (Exception ex)
            {
                // This condition reduces to !_noError, so the exception message is journaled
                // unless no-error mode is on. The line fails in both cases.
                if (!_noError && !p_blnSuppression || !_noError && p_blnSuppression)
                {
                    fm_Ecrire_Error_Journal(ex.Message, p_Element.numLigne, p_Element.NomFichier, _noError);
                }
                blnReturn = false;
            }

            #endregion

            #region Récupération Ressource secondaire
            // For record type DISP-RS-C, column 3 must parse as a positive int. For example "12"
            // gives w_rs_code 12, and a resource with that Identifiant must exist in the
            // planning's secondary resources.
            if (p_Element.listObjets[0].ToString() == "DISP-RS-C" && int.TryParse( p_Element.listObjets[3].ToString(), out w_rs_code) && w_rs_code>0)
            {
                {
                    oClaAppForcerRessource = _oPlanning.Collection_Ressources_Secondaires.Values.OfType<claAppGestionRessourceSecondaire>()
                                                        .FirstOrDefault(rs => ( rs.Identifiant == w_rs_code));

                    if (oClaAppForcerRessource == null)
                    {
                        w_message = _oBag.Local.GetText(Asy.Id_Res, @"_#1917", "L'identifiant %1 de ressource secondaire n'existe pas", new string[] { w_rs_code.ToString() });
                        fm_Ecrire_Error_Journal(w_message, p_Element.numLigne, p_Element.NomFichier, _noError);
                        blnReturn = false;
                    }
                }
            }
            else if (p_Element.listObjets[0].ToString() == "DISP-RS-L" && !string.IsNullOrEmpty(p_Element.listObjets[3].ToString()))
            {
                {
                    // Labels are compared exactly, and if two resources share a label the first
                    // one found wins. Its Identifiant then becomes the code used for the
                    // controller.
                    oClaAppForcerRessource = _oPlanning.Collection_Ressources_Secondaires.Values.OfType<claAppGestionRessourceSecondaire>()
                                                            .FirstOrDefault(rs => (rs.Libelle == p_Element.listObjets[3].ToString()));

                    if (oClaAppForcerRessource != null)
                    {
                        //Récupération du Code RS
                        w_rs_code = oClaAppForcerRessource.Identifiant;
                    }
                    else
                    {
                        w_message = _oBag.Local.GetText(Asy.Id_Res, @"_#1918", "Le libellé %1 de ressource secondaire n'existe pas", new string[] { p_Element.listObjets[3].ToString() });
                        fm_Ecrire_Error_Journal(w_message, p_Element.numLigne, p_Element.NomFichier, _noError);
                        blnReturn = false;
                    }
                }
            }
            else
            {
                // An unknown record type, or a DISP-RS-C line whose column 3 is not a positive
                // integer, fails here with no journal message.
                blnReturn = false;
            }
            #endregion

            #region Enregistrement et Fermeture
            if (blnReturn)
            {
                // One controller per resource code is cached for the whole import. Several lines
                // on the same resource therefore accumulate in the same controller, which is saved
                // after each line.
                if (_dicClaCtrlDispoRS.ContainsKey(w_rs_code))
                {
                    oClaCtrlDispoRS = _dicClaCtrlDispoRS[w_rs_code];
                }
                else
                {
                    oClaCtrlDispoRS = new claControleurDisponibilitesRS(_oBag, _oPlanning);
                    // If Initialise fails, the method returns false without a journal entry and
                    // without caching, so the next line for that resource tries again.
                    if (!oClaCtrlDispoRS.Initialise(w_rs_code))
                    {
                        return false;
                    }
                    _dicClaCtrlDispoRS.Add(w_rs_code, oClaCtrlDispoRS);
                }

                // Each import line contributes exactly one range, so the controller methods always
                // receive a list of one item.
                PlagesRSDisponibilite item = new PlagesRSDisponibilite(w_dteDebut, w_dteFin, w_decQteDispo);
                List<PlagesRSDisponibilite> list = new List<PlagesRSDisponibilite>();
                list.Add(item);
                if (p_blnSuppression)
                {
                    // Enregistrer runs only if Supprime_Disponibilites reports success. Otherwise
                    // blnReturn keeps its earlier true value.
                    if (oClaCtrlDispoRS.Supprime_Disponibilites(list))
                    {
                        blnReturn = oClaCtrlDispoRS.Enregistrer();
                    }

                }
                else if (oClaCtrlDispoRS.Modifie_Disponibilites(list, w_decQteDispo, oClaCtrlDispoRS.Ressource_Secondaire.Interval_Saisie))
                {
                    blnReturn = oClaCtrlDispoRS.Enregistrer();
                }

            }
            #endregion

            return blnReturn;
        }

        #endregion

        #region Entites

        /// <summary>
        /// Fills the entity's nine linked-entity slots from the matching source line, then
        /// validates and saves the entity, counting the result in _NbEntite by entity number. The
        /// method returns false only when a link is rejected; an invalid entity or a failed save
        /// still returns true.
        /// </summary>
        private bool f_enregistreEntites(strGestFichier p_infoFichier, claAppGestionEntite p_entite)
        {
            strGestFichier w_fichierGest;
            int validation;

            if (p_entite.EstValide)
            {
                w_fichierGest = p_infoFichier;
                // The originating line is found in _listTraitements by line number and file name.
                // First() throws if no such line exists.
                strListElementImport w_Element = (from s_entite in _listTraitements
                                                  where (s_entite.numLigne == w_fichierGest.LigneFichier) &&
                                                        (s_entite.NomFichier == w_fichierGest.NomFichier)
                                                  select s_entite).First();

                // Columns 16 to 24 map to link slots 1 to 9 through i - 15, so column 18 fills
                // slot 3. A non-empty value sets the link, an empty value clears the slot with "",
                // and a "@" value leaves the slot unchanged.
                for (int i = 16; i <= 24; i++)
                {
                    if (w_Element.listObjets[i].ToString().Length != 0 &&
                        !w_Element.listObjets[i].ToString().StartsWith("@"))
                    {
                        if (!p_entite.set_Liaison((i - 15), w_Element.listObjets[i].ToString()))
                        {
                            this.fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#0143", "Impossible d'ajouter l'entité : %1. L'entité liée %2 est incorrecte", new string[] { w_Element.listObjets[3].ToString(), w_Element.listObjets[i].ToString() }), w_Element.numLigne, w_Element.NomFichier, _noError);
                            // _NbEntite is indexed by NUM_ENTITE - 1, so entity numbers are
                            // treated as starting at 1. This error is counted even in no-error
                            // mode.
                            _NbEntite[p_entite.Enregistrement.NUM_ENTITE - 1].ErrorCounter++;
                            p_entite.Decharger();
                            return false;
                        }
                    }
                    else if (w_Element.listObjets[i].ToString().Length == 0)
                        p_entite.set_Liaison((i - 15), "");
                }

                // The result of Valider is ignored, and the outcome depends only on Enregistrer.
                validation = -1;
                p_entite.Valider(ref validation);

                if (!p_entite.Enregistrer())
                {
                    // In no-error mode the counter is skipped, but the message is still handed to
                    // the journal together with the NoError flag.
                    if (!p_infoFichier.NoError)
                        _NbEntite[p_entite.Enregistrement.NUM_ENTITE - 1].ErrorCounter++;
                    this.fm_Ecrire_Error_Journal(p_entite.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else
                    _NbEntite[p_entite.Enregistrement.NUM_ENTITE - 1].OkCounter++;

            }
            // The entity is released whether or not it was valid or saved.
            p_entite.Decharger();
            return true;
        }

        #endregion

        #region Techniques

        /// <summary>
        /// Saves a valid technical element and counts the result in _NbTexchnique, indexed by
        /// NUM_ELEMENT_TECHNIQUE - 1. The element is released in every case, and the method always
        /// returns true.
        /// </summary>
        private bool f_enregistreElements(strGestFichier p_infoFichier, claAppGestionElementTechnique p_Technique)
        {
            int validation;

            if (p_Technique.EstValide)
            {
                validation = -1;
                p_Technique.Valider(ref validation);

                if (!p_Technique.Enregistrer())
                {
                    if (!p_infoFichier.NoError)
                        _NbTechnique[p_Technique.Enregistrement.NUM_ELEMENT_TECHNIQUE - 1].ErrorCounter++;
                    this.fm_Ecrire_Error_Journal(p_Technique.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else
                    _NbTechnique[p_Technique.Enregistrement.NUM_ELEMENT_TECHNIQUE - 1].OkCounter++;

            }
            p_Technique.Decharger();
            return true;
        }
        #endregion

        #region Données de Ref.

        /// <summary>
        /// Enregistrement des données de référence.
        /// </summary>
        /// <param name="p_infoFichier">Information sur le fichier.</param>
        /// <param name="p_DonneeRef">Donnée de référence.</param>
        /// <returns></returns>
        private bool f_enregistreDonneeRef(strGestFichier p_infoFichier, claAppGestionDonneeReference p_DonneeRef)
        {
            // An invalid object is skipped silently. Unlike the entity and technique savers, this
            // method does not call Decharger.
            if (p_DonneeRef.EstValide)
            {
                int position = -1;
                p_DonneeRef.Valider(ref position);

                if (!p_DonneeRef.Enregistrer())
                {
                    if (!p_infoFichier.NoError)
                    {
                        // EstNouveau is read after the failed save to choose between the Create
                        // and Modify counters.
                        if (p_DonneeRef.EstNouveau)
                        {
                            _NbDonneeRef.Create.ErrorCounter++;
                        }
                        else
                        {
                            _NbDonneeRef.Modify.ErrorCounter++;
                        }
                    }
                    fm_Ecrire_Error_Journal(p_DonneeRef.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else
                {
                    if (p_DonneeRef.EstNouveau)
                    {
                        _NbDonneeRef.Create.OkCounter++;
                    }
                    else
                    {
                        _NbDonneeRef.Modify.OkCounter++;
                    }
                }
            }
            return true;
        }
        #endregion


        #region InfoProcess
        /// <summary>
        /// Validates and saves a task carrying process info, counting Create, Delete or Modify in
        /// _NbInfoProcess. Valider runs before the EstValide check. The method always returns true
        /// and does not release the task.
        /// </summary>
        private bool f_enregistreInfoProcess(strGestFichier p_infoFichier, bool p_Suppression, claAppGestionTache p_InfoTache)
        {
            int position = -1;
            p_InfoTache.Valider(ref position);

            if (p_InfoTache.EstValide)
            {
                if (!p_InfoTache.Enregistrer())
                {
                    if (!p_infoFichier.NoError)
                    {
                        if (p_InfoTache.EstNouveau)
                        {
                            _NbInfoProcess.Create.ErrorCounter++;
                        }
                        else
                        {
                            // The Delete and Modify counters are chosen from the p_Suppression
                            // argument, not from the task's own state.
                            if (p_Suppression)
                            {
                                _NbInfoProcess.Delete.ErrorCounter++;
                            }
                            else
                            {
                                _NbInfoProcess.Modify.ErrorCounter++;
                            }
                        }
                    }
                    fm_Ecrire_Error_Journal(p_InfoTache.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                    p_InfoTache.Calcul_Temps_Reglage_Prevu(false, -1, 0);
                    p_InfoTache.Calcul_Temps_Reglage_Prevu(false, -1, 0);
                    // Even though the save failed, the setup time is recalculated and a
                    // Modification entry for the task is queued in ColModifTache.
                    _oPlanning.ColModifTache.Add(new claModifTache(p_InfoTache.Identifiant, eTypeActionModification.Modification));
                }
                else
                {
                    if (p_InfoTache.EstNouveau)
                        _NbInfoProcess.Create.OkCounter++;
                    else
                    {
                        if (p_Suppression)
                            _NbInfoProcess.Delete.OkCounter++;
                        else
                            _NbInfoProcess.Modify.OkCounter++;
                    }
                }
            }
            return true;
        }
        #endregion

        #region Taches

        /// <summary>
        /// Saves a task from a file-level entry and queues the matching change: Ajout, Suppression
        /// or Modification. After a deletion it recalculates and resaves the following task. In
        /// planning-aid mode it may push the task's children later. The optional initial dates
        /// default to DateTime.MinValue, and the method always returns true.
        /// </summary>
        private bool f_enregistreTaches(strGestFichier p_infoFichier, claAppGestionTache p_tache, bool p_blnSubdivision = false, DateTime p_dteDateDebutPlustotInitiale = default, DateTime p_dteDateFinInitiale = default)
        {
            claModifTache oEltModif;
            claModifTache oEltModif2;
            bool ajout;
            bool suppression;
            claAppGestionTache w_TacheSuivante = null;
            // EstModifie is captured before Enregistrer. For a subdivision, a Modification entry
            // is queued only if the task had pending changes before this save.
            bool w_TacheAModifier = p_tache.EstModifie;
            long noeudCourant = 0L;

            suppression = p_tache.ASupprimer;
            if (suppression)
            {
                //ID courant utilisé pour la modification d'offset
                noeudCourant = p_tache.Identifiant;
            }

            if (p_tache.EstValide)
            {
                ajout = p_tache.EstNouveau;

                if (suppression)
                {
                    //récupérer la tache suivante pour pallier au problème
                    //de non conservation de l'offset dans la base
                    w_TacheSuivante = p_tache.GetTacheSuivante();
                }

                // The ajout and suppression flags captured before this call decide which counter
                // and which change entry apply.
                if (!p_tache.Enregistrer())
                {
                    if (!p_infoFichier.NoError)
                    {
                        if (ajout)
                        {
                            _NbTask.Create.ErrorCounter++;
                        }
                        else
                        {
                            if (p_tache.ASupprimer)
                            {
                                _NbTask.Delete.ErrorCounter++;
                            }
                            else
                            {
                                _NbTask.Modify.ErrorCounter++;
                            }
                        }
                    }

                    fm_Ecrire_Error_Journal(p_tache.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else
                {
                    if (ajout)
                    {
                        //Action d'ajout
                        _NbTask.Create.OkCounter++;
                        // New tasks get an Ajout entry with every field marked modified, and their
                        // identifier joins _ListeTaches_Import.
                        oEltModif = new claModifTache(p_tache.Identifiant, eTypeActionModification.Ajout);
                        oEltModif.ModifierTout();
                        _oPlanning.ColModifTache.Add(oEltModif);

                        _ListeTaches_Import.Add((int)p_tache.Identifiant);
                    }
                    else
                    {
                        if (suppression)
                        {
                            //Action de suppression
                            _NbTask.Delete.OkCounter++;
                            oEltModif = new claModifTache(noeudCourant, eTypeActionModification.Suppression);
                            _oPlanning.ColModifTache.Add(oEltModif);


                            //Modification de la tâche suivante
                            if (w_TacheSuivante != null && w_TacheSuivante.EstCharger)
                            {
                                // The next task, found before the deletion, is only touched if it
                                // is still loaded. Its setup time, passage time and alerts are
                                // recalculated, and it is validated and saved with
                                // EnregistrerFull(true, true).
                                w_TacheSuivante.Calcul_Temps_Reglage_Prevu(false);
                                w_TacheSuivante.Calcul_Temps_Passage_Prevue(false);

                                //Evol #1478
                                w_TacheSuivante.Calcul_Alertes(false); // S'il n'y a plus aucune tâche en ouvrable dans le compte le planning il faut éventuellement supprimer les alertes sur la fin
                                int validation = -1;
                                if (w_TacheSuivante.Valider(ref validation))
                                {
                                    // The next task is queued as a Modification only when its full
                                    // save succeeds.
                                    if (w_TacheSuivante.EnregistrerFull(true, true))
                                    {
                                        oEltModif2 = new claModifTache(w_TacheSuivante.Identifiant, eTypeActionModification.Modification);
                                        oEltModif2.ModifierTout();
                                        _oPlanning.ColModifTache.Add(oEltModif2);
                                    }
                                }
                            }
                        }
                        else if (!p_blnSubdivision || w_TacheAModifier)
                        {
                            //Action de modification
                            _NbTask.Modify.OkCounter++;
                            // This branch is skipped for a subdivision whose task had no changes
                            // before the save. In that case no counter moves and no entry is
                            // queued.
                            claModifTache elt = new claModifTache(p_tache.Identifiant);
                            elt.ModifierTout();
                            _oPlanning.ColModifTache.Add(elt);

                            _ListeTaches_Import.Add((int)p_tache.Identifiant);
                        }
                    }

                    //EVOL 1496

                    if (!suppression && _oPlanning.SysRegistre.Mode_Aide_Planification)
                    {
                        List<claAppGestionTache> list = null;

                        // Tasks that are started or locked never push their children.
                        if (!p_tache.Commencer && !p_tache.Verrouiller)
                        {
                            // Children are pushed when the earliest start is later than the task
                            // start, when the earliest start moved later than its initial value,
                            // or when the end moved earlier than its initial value. With the
                            // default initial start of DateTime.MinValue, the second test is true
                            // for any later earliest start.
                            if (p_tache.Date_Debut_Plus_Tot > p_tache.Date_Debut_Tache
                                            || p_dteDateDebutPlustotInitiale < p_tache.Date_Debut_Plus_Tot
                                            || p_dteDateFinInitiale > p_tache.Date_Fin_Tache)
                            {
                                list = p_tache.Reporter_Enfants(false, null, 2);
                            }
                        }

                        if (list != null)
                        {
                            foreach (claAppGestionTache item in list)
                            {
                                int validation = -1;
                                // A child that fails Valider is neither queued, saved nor
                                // released.
                                if (item.Valider(ref validation))
                                {
                                    oEltModif2 = new claModifTache(item.Identifiant);
                                    oEltModif2.ModifierTout();
                                    _oPlanning.ColModifTache.Add(oEltModif2);

                                    //Enregistrer la modif
                                    item.Enregistrer();
                                    item.Decharger();
                                }
                            }
                        }
                    }

                    //Fin Evol 1496
                }
            }
            // The task is released on every path, including a failed save.
            p_tache.Decharger();
            return true;
        }

        /// <summary>
        /// Same flow as the file-level overload, driven by a parsed line. No-error mode comes from
        /// the action-code suffix, and journal messages start with the task's ERP identifier. A
        /// Modification is always queued for an existing task. Children are pushed under a looser
        /// date rule.
        /// </summary>
        private bool f_enregistreTaches(strListElementImport p_Element, claAppGestionTache p_tache)
        {
            claModifTache oEltModif;
            claModifTache oEltModif2;
            bool ajout;
            bool suppression;
            claAppGestionTache w_TacheSuivante = null;
            long noeudCourant = 0L;
            // This is a local flag; the shared _noError field is neither read nor changed here.
            bool noError = p_Element.listObjets[2].ToString().EndsWith("-NOERROR");

            suppression = p_tache.ASupprimer;
            if (suppression)
            {
                //ID courant utilisé pour la modification d'offset
                noeudCourant = p_tache.Identifiant;
            }

            if (p_tache.EstValide)
            {
                ajout = p_tache.EstNouveau;

                if (suppression)
                {
                    //récupérer la tache suivante pour pallier au problème
                    //de non conservation de l'offset dans la base
                    w_TacheSuivante = p_tache.GetTacheSuivante();
                }

                if (!p_tache.Enregistrer())
                {
                    if (!noError)
                    {
                        if (ajout)
                        {
                            _NbTask.Create.ErrorCounter++;
                        }
                        else
                        {
                            if (p_tache.ASupprimer)
                            {
                                _NbTask.Delete.ErrorCounter++;
                            }
                            else
                            {
                                _NbTask.Modify.ErrorCounter++;
                            }
                        }
                    }

                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1734", "Tentative Création/Modification de tâche:  [ID: %1].", new string[] { p_tache.Identifiant_ERP }) + " " + p_tache.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, noError);
                }
                else
                {
                    if (ajout)
                    {
                        //Action d'ajout

                        _NbTask.Create.OkCounter++;
                        // Here the action is set after construction rather than passed to the
                        // constructor.
                        oEltModif = new claModifTache(p_tache.Identifiant);
                        oEltModif.Action = eTypeActionModification.Ajout;
                        oEltModif.ModifierTout();
                        _oPlanning.ColModifTache.Add(oEltModif);

                        _ListeTaches_Import.Add((int)p_tache.Identifiant);
                    }
                    else
                    {
                        if (suppression)
                        {
                            //Action de suppression
                            _NbTask.Delete.OkCounter++;
                            // The deletion entry uses the task identifier captured before the
                            // save.
                            oEltModif = new claModifTache(noeudCourant);
                            oEltModif.Action = eTypeActionModification.Suppression;
                            _oPlanning.ColModifTache.Add(oEltModif);

                            //Modification de la tâche suivante
                            if (w_TacheSuivante != null && w_TacheSuivante.EstCharger)
                            {
                                w_TacheSuivante.Calcul_Temps_Reglage_Prevu(false);
                                w_TacheSuivante.Calcul_Temps_Passage_Prevue(false);
                                //Evol #1478
                                w_TacheSuivante.Calcul_Alertes(false); // S'il n'y a plus aucune tâche en ouvrable dans le compte le planning il faut éventuellement supprimer les alertes sur la fin
                                int validation = -1;
                                if (w_TacheSuivante.Valider(ref validation))
                                {
                                    if (w_TacheSuivante.EnregistrerFull(true, true))
                                    {
                                        oEltModif2 = new claModifTache(w_TacheSuivante.Identifiant);
                                        oEltModif2.Action = eTypeActionModification.Modification;
                                        oEltModif2.ModifierTout();
                                        _oPlanning.ColModifTache.Add(oEltModif2);
                                    }
                                }
                            }
                        }
                        else
                        {
                            //Action de modification

                            _NbTask.Modify.OkCounter++;
                            oEltModif = new claModifTache(p_tache.Identifiant);
                            oEltModif.ModifierTout();
                            _oPlanning.ColModifTache.Add(oEltModif);

                            _ListeTaches_Import.Add((int)p_tache.Identifiant);
                        }
                    }

                    //EVOL 1496

                    if (!suppression && _oPlanning.SysRegistre.Mode_Aide_Planification)
                    {
                        List<claAppGestionTache> list = null;

                        if (!p_tache.Commencer && !p_tache.Verrouiller)
                        {
                            // Any earliest start after XGANTT_DATE_NULLE is enough to push the
                            // children, so the comparison with initial dates made by the other
                            // overload does not apply here.
                            if (p_tache.Date_Debut_Plus_Tot > p_tache.Date_Debut_Tache
                                            || p_tache.Date_Debut_Plus_Tot > claGlobalInfo.XGANTT_DATE_NULLE)
                            {
                                list = p_tache.Reporter_Enfants(false, null, 2);
                            }
                        }

                        if (list != null)
                        {
                            foreach (claAppGestionTache item in list)
                            {
                                int validation = -1;
                                if (item.Valider(ref validation))
                                {
                                    // The child identifier is cast to int before the change entry
                                    // is built.
                                    oEltModif2 = new claModifTache((int)item.Identifiant);
                                    oEltModif2.ModifierTout();
                                    _oPlanning.ColModifTache.Add(oEltModif2);

                                    //Enregistrer la modif
                                    item.Enregistrer();
                                    item.Decharger();
                                }
                            }
                        }
                    }

                    //Fin Evol 1496

                }

            }
            p_tache.Decharger();
            return true;
        }

        #endregion

        #region Liens
        /// <summary>
        /// Saves one link and keeps ColModifLiens consistent. A link added and then deleted in the
        /// same import cancels its pending Ajout entry instead of queuing a deletion. The method
        /// returns false only when the save fails, and it returns before Decharger.
        /// </summary>
        private bool f_enregistre1Liens(strListElementImport p_infoFichier, claAppGestionLien p_lien)
        {
            claModifLien modifLien;
            bool ajout;
            // No-error mode is read from the line's action-code suffix.
            bool noError = p_infoFichier.listObjets[2].ToString().EndsWith("-NOERROR");
            // EstNouveau is captured before the save so that the add case is still recognised
            // afterwards.
            ajout = p_lien.EstNouveau;
            if (p_lien.EstValide)
            {
                // Enregistrer(true) is used for links; a failure is counted unless no-error mode
                // is on, then journaled with both ERP identifiers.
                if (!p_lien.Enregistrer(true))
                {
                    if (!noError)
                    {
                        if (ajout)
                        {
                            _NbLink.Create.ErrorCounter++;
                        }
                        else
                        {
                            if (p_lien.ASupprimer)
                            {
                                _NbLink.Delete.ErrorCounter++;
                            }
                            else
                            {
                                _NbLink.Modify.ErrorCounter++;
                            }
                        }
                    }

                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, @"_#1735", "Tentative de création/modification d'un lien entre tâche [ID : %1] vers [ID: %2] : ", new string[] { p_lien.Identifiant_ERP_Source, p_lien.Identifiant_ERP_Destination }) + " " + p_lien.Dernier_Message, p_infoFichier.numLigne, p_infoFichier.NomFichier, noError);
                    return false;
                }
                if (ajout)
                {
                    //Action d'ajout

                    _NbLink.Create.OkCounter++;
                    // The constant 1 is passed the same way for add, delete and modify entries.
                    modifLien = new claModifLien(p_lien.Enregistrement.ID_TACHE_SOURCE, p_lien.Enregistrement.ID_TACHE_DESTINATION, 1, eTypeActionModification.Ajout);
                    _oPlanning.ColModifLiens.Add(modifLien);
                }
                else if (p_lien.ASupprimer)
                {
                    //Action de suppression
                    //On test la version "Original" pour determiner si le lien existait d'origine
                    if (p_lien.Enregistrement.HasVersion(DataRowVersion.Original))
                    {
                        // In ADO.NET a row has an Original version only if it existed before the
                        // current changes were accepted. In that case the deletion is queued using
                        // the source and destination values as they were originally stored.
                        _NbLink.Delete.OkCounter++;
                        modifLien = new claModifLien((long)p_lien.Enregistrement["ID_TACHE_SOURCE", DataRowVersion.Original], (long)p_lien.Enregistrement["ID_TACHE_DESTINATION", DataRowVersion.Original], 1, eTypeActionModification.Suppression);
                        _oPlanning.ColModifLiens.Add(modifLien);
                    }
                    //Si il ne possede pas de version "Original", on le supprime de la liste des ajouts.
                    else
                    {
                        // NewRow creates a detached row that is never added to the table. It only
                        // holds the saved item array so the source and destination identifiers can
                        // be read.
                        dsLien0.LIENRow rowSave = (dsLien0.LIENRow)_oPlanning.dsLien.LIEN.NewRow();
                        rowSave.ItemArray = p_lien.Tableau_Sauvegarde;
                        modifLien = new claModifLien((long)rowSave["ID_TACHE_SOURCE"], (long)rowSave["ID_TACHE_DESTINATION"], 1, eTypeActionModification.Suppression);

                        //Recherche dans la liste des modif d'un ajout, je le supprime
                        for (int i = _oPlanning.ColModifLiens.Count - 1; i >= 0; i--)
                        {
                            // The scan runs from the end, and only the most recent Ajout with the
                            // same source and destination is removed. The modifLien built above is
                            // used only for this comparison and is never queued.
                            claModifLien elem = _oPlanning.ColModifLiens[i];
                            if (elem.Noeud_Source == modifLien.Noeud_Source &&
                                elem.Noeud_Destination == modifLien.Noeud_Destination &&
                                elem.Action == eTypeActionModification.Ajout)
                            {
                                // Decrementing the Create counter cancels the earlier successful
                                // add, so a link added and deleted in one import leaves no net
                                // count.
                                _NbLink.Create.OkCounter--;
                                _oPlanning.ColModifLiens.RemoveAt(i);
                                break;
                            }
                        }
                    }
                }
                else
                {
                    //Action de modification

                    _NbLink.Modify.OkCounter++;
                    modifLien = new claModifLien(p_lien.Enregistrement.ID_TACHE_SOURCE, p_lien.Enregistrement.ID_TACHE_DESTINATION, 1, eTypeActionModification.Modification);
                    _oPlanning.ColModifLiens.Add(modifLien);
                }
            }
            // The link is released only on paths that reach here, that is after a successful save
            // or when the link is not valid.
            p_lien.Decharger();
            return true;
        }
        #endregion

        #endregion
    }
}
