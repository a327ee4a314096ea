/*
 * Computes scheduling dates for tasks joined by precedence links. The earliest start is derived
 * from predecessors and the latest finish from successors, and each can be pushed recursively
 * along the links. Other helpers build planning errors, clear cycle alerts, and compute a task's
 * duration and end date. Link rows in _dsLien.LIEN are filtered by source or destination task id,
 * and writes to tasks go through a claAppGestionTache obtained from Factory. The two calculation
 * methods compare each new value with the stored one, so the service is loaded only when something
 * differs, and they return true only when the calculated date changed.
 */
using System;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Gère les calculs relatifs à la planification.
    /// </summary>
    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>
        /// .Net 29/04/15 : Renvoi vrai si indus ressource est actif
        /// </summary>
        private bool f_IndusRessource_transitionActif(string p_codRessource)
        {
            return false;
        }

        /// <summary>
        /// Maps a planning error code to a claException whose text is localized through
        /// _oLocal.GetText, with the French literal as fallback. Codes -100 (internal error), -2
        /// (locked tasks block a required move) and -1 (constraint cycle) are recognized. Any other
        /// code returns null, so callers must test the result before throwing it.
        /// </summary>
        CalreVo.Kernel.claException f_construireErreur(int p_code)
        {
            claException er = null;
            switch (p_code)
            {
                case (-100):
                    er = new claException(_oLocal.GetText(Asy.Id_Res, "_#0032", "Internal Error : Aide à la planification", Array.Empty<string>()));
                    break;
                case (-2):
                    er = new claException(_oLocal.GetText(Asy.Id_Res, "_#0031", "Le moteur de l'aide à la planification a impérativement besoin de déplacer des tâches pour respecter les contraintes de lien ou de début au plus tôt. Certaines de ces tâches étant verrouillées, l'aide à la planification n'a pu être achevée avec succès, elle a donc été désactivée. Des alertes « Déplacement impossible » ont été générées sur les tâches incriminées.%/Merci de supprimer les verrous incorrects et de tenter à nouveau d'activer l'aide à la planification.", Array.Empty<string>()));
                    break;
                case (-1):
                    // For -1 the message joins four localized parts with Environment.NewLine: the
                    // deactivation notice, a blank line, the cycle explanation, how to remove it,
                    // and the 'Cycle détecté' alert hint.
                    er = new claException(_oLocal.GetText(Asy.Id_Res, "_#1030", "L'aide à la planification vient d'être désactivée.", Array.Empty<string>()) + Environment.NewLine +
                                            Environment.NewLine + _oLocal.GetText(Asy.Id_Res, "_#1031", "Votre planning contient un ensemble de tâches formant un cycle de contraintes non applicables.", Array.Empty<string>()) +
                                            Environment.NewLine + _oLocal.GetText(Asy.Id_Res, "_#1032", "Pour supprimer ce cycle, utilisez la fonction d'ordonnancement ou déplacez manuellement les tâches impliquées dans ce cycle.", Array.Empty<string>()) +
                                            Environment.NewLine + _oLocal.GetText(Asy.Id_Res, "_#1033", "Les tâches impliquées dans ce cycle portent un message d'alerte orange 'Cycle détecté'.", Array.Empty<string>()));
                    break;
                default:
                    // Unknown codes leave er null.
                    break;
            }
            return er;
        }



        /// <summary>
        /// Resets the cycle alert number to 0 on every task that currently carries one, and records
        /// an alert modification for each task so the change can be picked up from ColModifTache.
        /// </summary>
        private void f_retirerAlerte()
        {
            // Selects rows whose NUM_ALERTE_CYCLE is non-zero; rows already at 0 are left
            // untouched.
            String Filtre = dsTache.TACHE.NUM_ALERTE_CYCLEColumn.ColumnName + " <> 0";

            // DataTable.Select returns an array, so changing the alert value inside the loop does
            // not alter which rows are visited.
            dsTache1.TACHERow[] vRows = (dsTache1.TACHERow[])dsTache.TACHE.Select(Filtre, "", System.Data.DataViewRowState.CurrentRows);
            claAppGestionTache vOServTache = null;
            claModifTache vOModifTache;
            foreach (dsTache1.TACHERow rowTache in vRows)
            {
                // The service is loaded by task id and its Num_Alerte_Cycle is changed, not the
                // row directly.
                ObvaLio.claAppGestionTache.Factory(this, rowTache.ID_TACHE, out vOServTache, true);
                vOServTache.Num_Alerte_Cycle = 0;
                // actionPlanif starts at -1 and is passed by reference, so Valider may change it;
                // the value is not read afterwards.
                int actionPlanif = -1;
                // Validation comes before Enregistrer, and Decharger comes last, after the service
                // has been saved.
                vOServTache.Valider(ref actionPlanif);
                vOServTache.Enregistrer();
                vOServTache.Decharger();

                // A claModifTache flagged ModifAlerte is queued for each cleared task, one entry
                // per row processed.
                vOModifTache = new claModifTache(rowTache.ID_TACHE);
                vOModifTache.ModifAlerte = true;
                ColModifTache.Add(vOModifTache);

                // Ends any pending edit on the row after the service has saved it.
                rowTache.EndEdit();
            }
        }

        /// <summary>
        /// .Net 05/06/15 : 
        /// </summary>
        private void f_IndusTache_PropagerDateDebutAuPlusTot(dsTache1.TACHERow p_rowTache)
        {
            // Follows outgoing links (this task as source) to each destination task and asks its
            // service to recompute its earliest start. When CalculerDateDebutAuPlusTot reports a
            // change, the method recurses from that destination before setting its alert.
            // Recursion along a path stops when no outgoing links remain or the recomputation
            // reports no change.
            dsTache1.TACHERow vRowTache;
            claAppGestionTache vOServTache = null;
            dsLien0.LIENDataTable vTableLien = _dsLien.LIEN;
            string vFiltreLiens = _dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
            dsLien0.LIENRow[] vRowsLiens = (dsLien0.LIENRow[])vTableLien.Select(vFiltreLiens, "", System.Data.DataViewRowState.CurrentRows);
            foreach (dsLien0.LIENRow rowLien in vRowsLiens)
            {
                // Destinations whose service cannot be loaded, or whose Enregistrement is null,
                // are skipped.
                if (ObvaLio.claAppGestionTache.Factory(this, rowLien.ID_TACHE_DESTINATION, out vOServTache, true))
                {
                    vRowTache = vOServTache.Enregistrement;
                    if (vRowTache != null)
                    {
                        if (vOServTache.CalculerDateDebutAuPlusTot(null, null))
                        {
                            // Successors are updated before SetAlerte runs on this destination, so
                            // alerts are set deepest first.
                            f_IndusTache_PropagerDateDebutAuPlusTot(vRowTache);
                            vOServTache.SetAlerte();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// .Net 05/06/15 : 
        /// </summary>
        private void f_IndusTache_PropagerDateFinAuPlusTard(dsTache1.TACHERow p_rowTache)
        {
            // Mirror of the earliest-start propagation, walking backwards. It selects links whose
            // destination is this task and recomputes the latest finish of each source task. It
            // recurses from every source whose date changed, then sets that source's alert.
            dsTache1.TACHERow vRowTache;
            claAppGestionTache vOServTache = null;
            dsLien0.LIENDataTable vTableLien = _dsLien.LIEN;
            string vFiltreLiens = _dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
            dsLien0.LIENRow[] vRowsLiens = (dsLien0.LIENRow[])vTableLien.Select(vFiltreLiens, "", System.Data.DataViewRowState.CurrentRows);
            foreach (dsLien0.LIENRow rowLien in vRowsLiens)
            {
                if (ObvaLio.claAppGestionTache.Factory(this, rowLien.ID_TACHE_SOURCE, out vOServTache, true))
                {
                    vRowTache = vOServTache.Enregistrement;
                    if (vRowTache != null)
                    {
                        if (vOServTache.CalculerDateFinAuPlusTard(null, null))
                        {
                            f_IndusTache_PropagerDateFinAuPlusTard(vRowTache);
                            vOServTache.SetAlerte();
                        }
                    }
                }
            }
        }


        /// <summary>
        /// .Net 25/06/15 : 
        /// </summary>
        private bool f_IndusTache_CalculerDateDebutAuPlusTot(dsTache1.TACHERow p_rowTache)
        {
            // Recomputes the calculated earliest start of p_rowTache from its predecessors (links
            // whose destination is this task). It then derives the real earliest start from the
            // calculated and entered dates. Changes are written through one lazily loaded service.
            // Returns true only when the calculated date was set or cleared; a change to the real
            // date alone still saves but returns false.
            dsTache1.TACHERow vRowTache;
            dsLien0.LIENDataTable vTableLiens = _dsLien.LIEN;
            string vFiltreLiens = vTableLiens.ID_TACHE_DESTINATIONColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
            dsLien0.LIENRow[] vRowsLiens = (dsLien0.LIENRow[])vTableLiens.Select(vFiltreLiens, "", System.Data.DataViewRowState.CurrentRows);
            DateTime vDateDebPlusTotCal = default(DateTime);
            DateTime vDateTmp;
            bool vPremTrt = false;
            bool vReponse = false;
            // The history entry is initialised from the row before any change is made, and is
            // offered to Historique only if the calculated date changed.
            claAppHistorique vOHistorique = new claAppHistorique(); ;
            vOHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, p_rowTache);
            string vCalendar;
            claAppGestionTache vOServTache = null;

            vPremTrt = false;
            foreach (dsLien0.LIENRow rowLien in vRowsLiens)
            {
                // The predecessor row is looked up directly in _dsTache; missing rows are ignored.
                vRowTache = _dsTache.TACHE.FindByID_TACHE(rowLien.ID_TACHE_SOURCE);
                if (vRowTache != null)
                {
                    // The predecessor's calendar comes from its resource code and is used to add
                    // its planned duration.
                    vCalendar = f_getCalendrierByCodeRessource(vRowTache.COD_RESSOURCE);
                    // Each of the three predecessor dates (entered, calculated, from markers) that
                    // is not null gives a candidate, and the latest candidate over all links wins.
                    // Example: entered start 08:00, duration 120 on a calendar with no break in
                    // that span gives 10:00, then a 30 minute link delay gives 10:30.
                    if (!vRowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
                    {//Pour chaque tâche Source
                        vDateTmp = vRowTache.DATE_DEBUT_PLUS_TOT_SAISIE; //On récupère la date de début plus tot saisie
                        vDateTmp = Chrono.Calendrier_AddDuration(vDateTmp, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendar); //On lui ajoute la durée de la tâche Source
                        // The link delay is added in plain minutes, outside the calendar.
                        vDateTmp = vDateTmp.AddMinutes(rowLien.DUREE_LIEN); //On ajoute enfin le délai du lien
                        // vPremTrt marks that at least one candidate exists, so the first
                        // candidate seeds the maximum instead of being compared with
                        // default(DateTime).
                        if (!vPremTrt)
                        {
                            vDateDebPlusTotCal = vDateTmp;
                            vPremTrt = true;
                        }
                        else
                        {
                            vDateDebPlusTotCal = CalreVo.Kernel.DateTimeTools.GetMaxDate(vDateDebPlusTotCal, vDateTmp);
                        }
                    }
                    if (!vRowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
                    {
                        vDateTmp = vRowTache.DATE_DEBUT_PLUS_TOT_CALCULEE;
                        vDateTmp = Chrono.Calendrier_AddDuration(vDateTmp, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendar);
                        vDateTmp = vDateTmp.AddMinutes(rowLien.DUREE_LIEN);
                        if (!vPremTrt)
                        {
                            vDateDebPlusTotCal = vDateTmp;
                            vPremTrt = true;
                        }
                        else
                        {
                            vDateDebPlusTotCal = CalreVo.Kernel.DateTimeTools.GetMaxDate(vDateDebPlusTotCal, vDateTmp);
                        }
                    }
                    if (!vRowTache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
                    {
                        vDateTmp = vRowTache.DATE_DEBUT_PLUS_TOT_MARQUEURS;
                        vDateTmp = Chrono.Calendrier_AddDuration(vDateTmp, vRowTache.DUREE_TACHE_PLANIFIEE, vCalendar);
                        vDateTmp = vDateTmp.AddMinutes(rowLien.DUREE_LIEN);
                        if (!vPremTrt)
                        {
                            vDateDebPlusTotCal = vDateTmp;
                            vPremTrt = true;
                        }
                        else
                        {
                            vDateDebPlusTotCal = CalreVo.Kernel.DateTimeTools.GetMaxDate(vDateDebPlusTotCal, vDateTmp);
                        }
                    }
                }
            }

            //On fait les traitements en base si jamais on a trouvé quelque chose
            vReponse = false;
            // With predecessors, the service is loaded only if the stored calculated date is null
            // or differs from the new one.
            if (vPremTrt) //S'il y a des liens précédents
            {
                if (!p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
                {
                    vDateTmp = p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE;
                    if (vDateTmp != vDateDebPlusTotCal)
                    {
                        // Factory is called only on first need; every later branch reuses the same
                        // service instance.
                        if (vOServTache == null)
                            ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                        vOServTache.Date_Debut_Plus_Tot_Calculee = vDateDebPlusTotCal;
                        vReponse = true;
                    }
                }
                else
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Debut_Plus_Tot_Calculee = vDateDebPlusTotCal;
                    vReponse = true;
                }
            }
            else if (!p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
            { //Il n'y a pas de lien précédents
                if (vOServTache == null)
                    ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                vOServTache.Date_Debut_Plus_Tot_Calculee = default(DateTime);
                vReponse =true;
            }

            // MaxValue marks "no date". The real earliest start is the later of the stored
            // calculated date and the entered date. If neither is set, the real date is cleared.
            vDateDebPlusTotCal = System.DateTime.MaxValue;
            if (!p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
            {
                vDateDebPlusTotCal = p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE;
            }
            if (!p_rowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
            {
                // The entered date wins when no calculated date exists or when it is later.
                // Example: calculated 10:30 and entered 11:00 give 11:00.
                if (vDateDebPlusTotCal == System.DateTime.MaxValue || vDateDebPlusTotCal < p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE)
                {
                    vDateDebPlusTotCal = p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE;
                }
            }
            if (vDateDebPlusTotCal < System.DateTime.MaxValue)
            {
                // The real date is written only when it is null or different, avoiding a needless
                // load and save.
                if (p_rowTache.IsDATE_DEBUT_PLUS_TOT_REELLENull() || p_rowTache.DATE_DEBUT_PLUS_TOT_REELLE != vDateDebPlusTotCal)
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Debut_Au_plus_Tot_Reelle = vDateDebPlusTotCal;
                }
            }
            else
            {
                if (!p_rowTache.IsDATE_DEBUT_PLUS_TOT_REELLENull())
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Debut_Au_plus_Tot_Reelle = default(DateTime);
                }
            }

            // The service exists only if some value changed; it is validated, saved in full, asked
            // to recompute its constraint dates, and then unloaded, in that order.
            if (vOServTache != null)
            {
                int actionPlanif = -1;
                vOServTache.Valider(ref actionPlanif);
                vOServTache.EnregistrerFull(false, true);
                vOServTache.Recalcul_Dates_Contraintes(false);
                vOServTache.Decharger();
            }

            // When Historique refuses the element, the entry is disposed here.
            if (vReponse && !Historique.Ajouter_Element(vOHistorique))
            {
                vOHistorique.Dispose();
                vOHistorique = null;
            }

            return vReponse;
        }

        /// <summary>
        /// .Net 05/06/15 : 
        /// </summary>
        private bool f_IndusTache_CalculerDateFinAuPlusTard(dsTache1.TACHERow p_rowTache)
        {
            // Backward counterpart of the earliest-start calculation. It computes the calculated
            // latest finish of p_rowTache from its successors (links whose source is this task),
            // keeping the earliest candidate. It then derives the real latest finish as the
            // earlier of the calculated and entered values. The variable named vDateDebPlusTotCal
            // holds latest-finish values here.
            dsTache1.TACHERow vRowTache;
            dsLien0.LIENDataTable vTableLiens = _dsLien.LIEN;
            string vFiltreLiens = vTableLiens.ID_TACHE_SOURCEColumn.ColumnName + " = " + p_rowTache.ID_TACHE.ToString();
            dsLien0.LIENRow[] vRowsLiens = (dsLien0.LIENRow[])vTableLiens.Select(vFiltreLiens, "", System.Data.DataViewRowState.CurrentRows);
            DateTime vDateDebPlusTotCal = default(DateTime);
            DateTime vDateTmp;
            bool vPremTrt = false;
            bool vReponse = false;
            claAppGestionTache vOServTache = null;
            claAppHistorique vOHistorique = new claAppHistorique();
            vOHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, p_rowTache);

            vPremTrt = false;
            foreach (dsLien0.LIENRow rowLien in vRowsLiens)
            {
                vRowTache = _dsTache.TACHE.FindByID_TACHE(rowLien.ID_TACHE_DESTINATION);
                if (vRowTache != null)
                {
                    // Only the entered and calculated latest finishes of the successor are used.
                    // The successor's duration and the link delay are subtracted in plain minutes,
                    // not through a calendar. Example: latest finish 18:00, duration 120 and link
                    // 30 give 15:30.
                    if (!vRowTache.IsDATE_FIN_PLUS_TARD_SAISIENull())
                    {
                        vDateTmp = vRowTache.DATE_FIN_PLUS_TARD_SAISIE;
                        vDateTmp = vDateTmp.AddMinutes(-((double)vRowTache.DUREE_TACHE_PLANIFIEE));
                        vDateTmp = vDateTmp.AddMinutes(-((double)rowLien.DUREE_LIEN));
                        // The first candidate seeds the result; later ones keep the minimum
                        // through GetMinDate.
                        if (!vPremTrt)
                        {
                            vDateDebPlusTotCal = vDateTmp;
                            vPremTrt = true;
                        }
                        else
                        {
                            vDateDebPlusTotCal = CalreVo.Kernel.DateTimeTools.GetMinDate(vDateDebPlusTotCal, vDateTmp);
                        }
                    }
                    if (!vRowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull())
                    {
                        vDateTmp = vRowTache.DATE_FIN_PLUS_TARD_CALCULEE;
                        vDateTmp = vDateTmp.AddMinutes(-((double)vRowTache.DUREE_TACHE_PLANIFIEE));
                        vDateTmp = vDateTmp.AddMinutes(-((double)rowLien.DUREE_LIEN));
                        if (!vPremTrt)
                        {
                            vDateDebPlusTotCal = vDateTmp;
                            vPremTrt = true;
                        }
                        else
                        {
                            vDateDebPlusTotCal = CalreVo.Kernel.DateTimeTools.GetMinDate(vDateDebPlusTotCal, vDateTmp);
                        }
                    }
                }
            }


            //On fait les traitements en base si jamais on a trouvé quelque chose
            vReponse = false;
            // With successors, the calculated latest finish is written when it is null or differs
            // from the new minimum.
            if (vPremTrt) //S'il y a des liens suivants
            {
                if (!p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull())
                {
                    vDateTmp = p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE;
                    if (vDateTmp != vDateDebPlusTotCal)
                    {
                        if (vOServTache == null)
                            ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                        vOServTache.Date_Fin_Plus_Tard_Calculee = vDateDebPlusTotCal;
                        vReponse = true;
                    }
                }
                else
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Fin_Plus_Tard_Calculee = vDateDebPlusTotCal;
                    vReponse = true;
                }
            }
            else if (!p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull())
            {//Il n'y a pas de lien suivants
                if (vOServTache == null)
                    ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                vOServTache.Date_Fin_Plus_Tard_Calculee = default(DateTime);
                vReponse = true;
            }

            // MaxValue stands for no date. If only the entered date exists, MaxValue is greater
            // than it, so the entered date is taken. If neither date exists, the real latest
            // finish is cleared below.
            vDateDebPlusTotCal = System.DateTime.MaxValue;
            if (!p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull())
            {
                vDateDebPlusTotCal = p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE;
            }
            if (!p_rowTache.IsDATE_FIN_PLUS_TARD_SAISIENull())
            {
                // The earlier of the calculated and entered dates wins. Example: calculated 15:30
                // and entered 14:00 give 14:00.
                if ((vDateDebPlusTotCal > p_rowTache.DATE_FIN_PLUS_TARD_SAISIE))
                {
                    vDateDebPlusTotCal = p_rowTache.DATE_FIN_PLUS_TARD_SAISIE;
                }
            }
            if (vDateDebPlusTotCal < System.DateTime.MaxValue)
            {
                if (p_rowTache.IsDATE_FIN_AU_PLUS_TARD_REELLENull() || p_rowTache.DATE_FIN_AU_PLUS_TARD_REELLE != vDateDebPlusTotCal)
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Fin_Au_Plus_Tard_Reelle = vDateDebPlusTotCal;
                }
            }
            else
            {
                if (!p_rowTache.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
                {
                    if (vOServTache == null)
                        ObvaLio.claAppGestionTache.Factory(this, p_rowTache.ID_TACHE, out vOServTache, true);
                    vOServTache.Date_Fin_Au_Plus_Tard_Reelle = default(DateTime);
                }
            }

            // Same save sequence as the earliest-start calculation: Valider, EnregistrerFull,
            // Recalcul_Dates_Contraintes, Decharger.
            if (vOServTache != null)
            {
                int actionPlanif = -1;
                vOServTache.Valider(ref actionPlanif);
                vOServTache.EnregistrerFull(false, true);
                vOServTache.Recalcul_Dates_Contraintes(false);
                vOServTache.Decharger();
            }

            // The history entry is offered only when the calculated latest finish changed.
            if (vReponse && !Historique.Ajouter_Element(vOHistorique))
            {
                vOHistorique.Dispose();
                vOHistorique = null;
            }

            return vReponse;


        }



        /// <summary>
        /// .Net 08/07/15 : 
        /// </summary>
        private int f_IndusTache_Calcul_Duree_Tache_Prec(long p_idTache, long p_idTachePrec, int p_dureeCur, int p_dureeReglage)
        {
            // Returns the duration to count for p_idTache after p_idTachePrec: the planned setup
            // time from that predecessor plus the planned passage duration. Finished tasks, or
            // tasks whose service cannot be loaded, keep p_dureeCur. Example: setup 15 and passage
            // 60 give 75.
            int vReponse = p_dureeCur;
            claAppGestionTache vOServTache = null;

            if (!ObvaLio.claAppGestionTache.Factory(this, p_idTache, out vOServTache, true))
            {
                return p_dureeCur;
            }

            // Only unfinished tasks are recomputed; finished ones keep the duration passed in.
            if (!vOServTache.Terminer)
            {
                // The incoming p_dureeReglage value is replaced by the service's planned setup
                // time for the given predecessor, with -1 as first argument.
                p_dureeReglage = vOServTache.get_Temps_Reglage_Prevu(-1, p_idTachePrec);
                vReponse = p_dureeReglage + vOServTache.Duree_Passage_Planifie;
            }
            else
            {
                vReponse = p_dureeCur;
            }
            return vReponse;

        }






        /// <summary>
        /// .Net 09/07/15 : 
        /// </summary>
        private void f_IndusTache_Calcul_Date_Fin(ref TYPE_SURTACHE[] p_STache, ref TYPE_SURRESSOURCE[] p_SRessource, int p_numTache)
        {
            // Sets the end date of task p_numTache in p_STache from its start date and duration.
            // Chrono.Calendrier_CalculerDateFin uses the calendar of the resource whose index is
            // stored in the task's Ressource field.
            int vDelai = 0;
            DateTime vReponse = p_STache[p_numTache].DateFin;

            // vDelai is 0, so the span is exactly Duree. The task's Ressource value indexes
            // p_SRessource directly and must be within that array's bounds.
            vReponse = Chrono.Calendrier_CalculerDateFin(p_STache[p_numTache].DateDebutTache, vDelai + p_STache[p_numTache].Duree, p_SRessource[p_STache[p_numTache].Ressource].Calendar);

            // Only this element's DateFin is written; other elements and p_SRessource are left as
            // they were.
            p_STache[p_numTache].DateFin = vReponse;
        }

    }
}
