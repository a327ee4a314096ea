/*
 * Works out the durations, rates and dates of one planned task held in Enregistrement, and keeps
 * the fields that depend on each other in step. The planned passage time is chosen from the
 * time-entry method, the progress and the recorded times. It is added to the setting time to give
 * the planned total, and that total drives the end date through the planning calendar. Declared
 * start and end dates and realised durations are derived from each other in the same way, and most
 * writes are skipped when the field already holds the computed value. Other methods load
 * requirements with programmable formulas, take earliest dates from markers and recompute alerts
 * across the real routing graph, while _intDuree_Pauses and _intDuree_Inactivites are overwritten
 * by whichever duration calculation ran last.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        #region Méthodes

        /// <summary>
        /// Sets DUREE_PASSAGE_PLANIFIEE from the first matching case below, then refreshes the
        /// planned total and, when p_DateFin is true, the end date. Calcul_Date_Fin_Tache calls
        /// back into this method with false when the planned total is 0, and that false stops the
        /// two methods from calling each other again.
        /// </summary>
        private void Calcul_Temps_Passage_Actualise(bool p_DateFin = true)
        {
            //Le planificateur remplace maintenant désormais les champs DUREE_PASSAGE_REALISEE et DUREE_REALISEE_TACHE par DUREE_PASSAGE_PLANIFIEE et DUREE_TACHE_PLANIFIEE

            //Calcule le nouveau temps de passage actualisé 
            //En fonction de la méthode de saisie : soit en fonction de la quantité restante à produire ( méthode = 0 ), soit en fonction de l'état d'avancement ( méthode = 1 )
            if ((Methode_Saisie_Temps == 3 && ((_oPlanning.Type_Planning == eTypePlanning.Industrie && Quantite_Conforme == 0) | (_oPlanning.Type_Planning != eTypePlanning.Industrie && Etat_Avancement == 0))))
            {
                // Method 3 with nothing recorded yet (no conforming quantity on industry
                // plannings, no progress on the others): the plan falls back to the forecast
                // passage time.
                Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_PREVUE;
            }
            else if (Methode_Saisie_Temps == 1 && _oPlanning.Type_Planning != eTypePlanning.Industrie && (Etat_Avancement >= 100 || Terminer))
            {
                // Method 1 on a non-industry planning that is finished or at 100 % or more: the
                // realised time becomes the plan, and the forecast is used when no realised time
                // was recorded.
                if (Enregistrement.DUREE_PASSAGE_REALISEE > 0) { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_REALISEE; }
                else { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_PREVUE; }
            }
            else if (Quantite_Conforme == 0 && !Terminer)
            {
                //ANOMALIE 9
                Enregistrement.DUREE_PASSAGE_PLANIFIEE = (Enregistrement.DUREE_PASSAGE_REALISEE > Enregistrement.DUREE_PASSAGE_PREVUE ? Enregistrement.DUREE_PASSAGE_REALISEE : Enregistrement.DUREE_PASSAGE_PREVUE);
            }
            else
            {
                // Reached when some conforming quantity exists or the task is finished. An
                // unfinished task with no conforming quantity was handled just above: it keeps the
                // larger of realised and forecast, so realised 130 against forecast 100 gives 130.
                // The remaining-time evaluation runs first because the sums below read
                // _intTempsRestantEvaluer.
                Calcul_Temps_Restant_Evaluer();

                // With both progress and recorded time, plan = realised + remaining, e.g. 120 min
                // done and 30 min estimated left gives 150.
                if ((Etat_Avancement > 0) && (Enregistrement.DUREE_PASSAGE_REALISEE > 0))
                {
                    if (Enregistrement.DUREE_PASSAGE_PLANIFIEE != Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer)
                    { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer; }
                }
                else if (!Terminer)
                {
                    // In this unfinished case the plan ends up as the larger of forecast plus
                    // recorded stop time and realised time, e.g. forecast 100, stops 20 and
                    // realised 90 give 120.
                    if ((Etat_Avancement > 0) && (Enregistrement.DUREE_PASSAGE_REALISEE > 0))
                    {
                        if (Enregistrement.DUREE_PASSAGE_PLANIFIEE != Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer)
                        { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer; }
                    }
                    else if (Enregistrement.DUREE_PASSAGE_PLANIFIEE != Math.Max(Enregistrement.DUREE_PASSAGE_PREVUE + Enregistrement.DUREE_ARRETS_REALISEE, Enregistrement.DUREE_PASSAGE_REALISEE))
                    { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Math.Max(Enregistrement.DUREE_PASSAGE_PREVUE + Enregistrement.DUREE_ARRETS_REALISEE, Enregistrement.DUREE_PASSAGE_REALISEE); }
                }
                else if (Enregistrement.DUREE_PASSAGE_REALISEE > 0)
                {
                    // Finished without a progress figure: a recorded realised time still counts,
                    // plus the remaining estimate. With no realised time either, the plan is reset
                    // to the forecast.
                    if (Enregistrement.DUREE_PASSAGE_PLANIFIEE != Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer)
                    { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_REALISEE + _intTempsRestantEvaluer; }
                }
                else if (Enregistrement.DUREE_PASSAGE_PLANIFIEE != Enregistrement.DUREE_PASSAGE_PREVUE)
                { Enregistrement.DUREE_PASSAGE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_PREVUE; }
            }
            // Every branch ends here, so the planned total is recomputed from the passage time
            // just chosen.
            Calcul_Temps_Total_Actualise(p_DateFin);
        }

        /// <summary>
        /// Calcule la durée totale et modifie la date de fin
        /// </summary>
        /// <remarks></remarks>
        private void Calcul_Temps_Total_Prevu()
        {
            // Forecast total = forecast passage + forecast setting, e.g. 90 + 15 = 105 minutes,
            // written only when it differs.
            if (Enregistrement.DUREE_TACHE_PREVUE != Enregistrement.DUREE_PASSAGE_PREVUE + Enregistrement.DUREE_REGLAGE_PREVUE)
            {
                Enregistrement.DUREE_TACHE_PREVUE = Enregistrement.DUREE_PASSAGE_PREVUE + Enregistrement.DUREE_REGLAGE_PREVUE;
            }
            // Then refreshes the planned total and, through the default p_DateFin = true, the end
            // date.
            Calcul_Temps_Total_Actualise();
        }

        /// <summary>
        /// Calcule la durée totale de la tâche en fonction du temps saisie en temps réel
        /// </summary>
        /// <remarks></remarks>
        private void Calcul_Temps_Total_Realise()
        {
            // Realised total = realised passage + realised setting, e.g. 75 + 15 = 90.
            if (Enregistrement.DUREE_TACHE_REALISEE != Enregistrement.DUREE_PASSAGE_REALISEE + Enregistrement.DUREE_REGLAGE_REALISEE)
            { Enregistrement.DUREE_TACHE_REALISEE = Enregistrement.DUREE_PASSAGE_REALISEE + Enregistrement.DUREE_REGLAGE_REALISEE; }
            //Suppression des durées des pauses et inactivités sur la tache
            if (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull() && !Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
            { Calcul_Duree_Pauses(Enregistrement.DATE_DEBUT_TACHE, Enregistrement.DATE_FIN_TACHE, _intDuree_Pauses, _intDuree_Inactivites); }
            // The end-date step behind this call works from DUREE_TACHE_PLANIFIEE, not from the
            // realised total set above.
            Calcul_Temps_Total_Actualise();
        }
        /// <summary>
        /// Planned total = planned passage + planned setting, e.g. 150 + 20 = 170 minutes.
        /// </summary>
        private void Calcul_Temps_Total_Actualise(bool p_DateFin = true)
        {
            if (Enregistrement.DUREE_TACHE_PLANIFIEE != Enregistrement.DUREE_PASSAGE_PLANIFIEE + Enregistrement.DUREE_REGLAGE_PLANIFIEE)
            {
                Enregistrement.DUREE_TACHE_PLANIFIEE = Enregistrement.DUREE_PASSAGE_PLANIFIEE + Enregistrement.DUREE_REGLAGE_PLANIFIEE;
            }
            // Skipped when false: Calcul_Date_Fin_Tache calls the passage recalculation with
            // false, and without this guard it would be entered again from inside itself.
            if (p_DateFin)
            {
                Calcul_Date_Fin_Tache();
            }
        }
        /// <summary>
        /// Returns the forecast rate per hour. When the resource is loaded and either
        /// p_blnAutomatique is set or the passage time is not flagged as imposed, it starts from
        /// the resource's average rate and refines it from the activity row for this task's
        /// resource. Otherwise it derives the rate from the forecast quantity and passage time. A
        /// result of 0 or less is raised to 1.
        /// </summary>
        public decimal Calcul_Cadence_Prevue(bool p_blnAutomatique = false)
        {
            decimal l_Cadence_Prevue = 0;
            double l_dblQuantitePar1 = 1;
            decimal? l_cadence_TM = null;
            // p_blnAutomatique bypasses FLAG_IMPOSE_DUREE_PASSAGE_PREVUE, so an automatic
            // recalculation uses resource rates even when the passage time is flagged as imposed.
            // The non-short-circuit & evaluates both sides.
            if (_oclaGestionRessource.EstCharger & (p_blnAutomatique || !Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE))
            {
                l_Cadence_Prevue = (decimal)_oclaGestionRessource.Enregistrement.CADENCE_MOYENNE; //Cadence moyenne est gérée en Heure
                if (_oclaGestionActivite.EstCharger)
                {
                    // Only the first activity-resource row whose COD_RESSOURCE matches the task's
                    // is used, because the loop breaks after it. Null codes compare as empty
                    // strings, so two null codes match.
                    foreach (dsActiviteRessource0.ACTIVITE_RESSOURCERow l_enrActiviteRessource in _oclaGestionActivite.ActiviteRessource.Enregistrements)
                    {
                        if ((l_enrActiviteRessource.COD_RESSOURCE ?? "") == (Enregistrement.COD_RESSOURCE ?? ""))
                        {
                            //Lors d'une modif de la cadence : Est-ce que la case "imposer cadence est cochée"
                            if (l_enrActiviteRessource.TYPE_IMPOSITION_CADENCE > 0)
                            {
                                //Imposer cadence est coché
                                if (l_enrActiviteRessource.TYPE_IMPOSITION_CADENCE > 0) //Cochée sur Tâche uniquement (1) ou sur tâche et dans ressource (3)
                                {
                                    // The quantity tiers are tested from the highest (6) down, and
                                    // the first threshold strictly below Quantite_Operatoire_GVC
                                    // wins, with null tiers skipped. E.g. QUANTITE_3 = 500,
                                    // QUANTITE_4 = 1000 and a quantity of 800 give CADENCE_3,
                                    // while a quantity of exactly 500 falls to tier 2 or the base
                                    // rate.
                                    if (!l_enrActiviteRessource.IsQUANTITE_6Null() && Quantite_Operatoire_GVC > l_enrActiviteRessource.QUANTITE_6)
                                    {
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE_6;
                                    }
                                    else if (!l_enrActiviteRessource.IsQUANTITE_5Null() && Quantite_Operatoire_GVC > l_enrActiviteRessource.QUANTITE_5)
                                    {
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE_5;
                                    }
                                    else if (!l_enrActiviteRessource.IsQUANTITE_4Null() && Quantite_Operatoire_GVC > l_enrActiviteRessource.QUANTITE_4)
                                    {
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE_4;
                                    }
                                    else if (!l_enrActiviteRessource.IsQUANTITE_3Null() && Quantite_Operatoire_GVC > l_enrActiviteRessource.QUANTITE_3)
                                    {
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE_3;
                                    }
                                    else if (!l_enrActiviteRessource.IsQUANTITE_2Null() && Quantite_Operatoire_GVC > l_enrActiviteRessource.QUANTITE_2)
                                    {
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE_2;
                                    }
                                    else
                                    {
                                        // No tier threshold was exceeded, so the base CADENCE of
                                        // the row applies.
                                        l_Cadence_Prevue = (decimal)l_enrActiviteRessource.CADENCE;
                                    }
                                }
                                // Types above 2 also apply an automatic rate when the
                                // activity-resource object is loaded. Its rate table is loaded
                                // first, then f_getValeurCadenceAutomatique supplies the factor
                                // that is multiplied in and rounded up below.
                                if (l_enrActiviteRessource.TYPE_IMPOSITION_CADENCE > 2 && _oclaActiviteRessource.EstCharger)
                                {
                                    //METIER : Activité Ressource.Cadence automatique

                                    //Application d'une cadence automatique
                                    _oclaActiviteRessource.Charger_RessourceCadence();
                                    l_dblQuantitePar1 = f_getValeurCadenceAutomatique(_oclaActiviteRessource);
                                }
                            }
                            //On ajuste au nombre par 1 corrspondant (i.e. si 2000 pces / 100, alors obligatoirement une cadence inférieure à 1 demie)
                            l_Cadence_Prevue = (decimal)Math.Ceiling((double)l_Cadence_Prevue * l_dblQuantitePar1);

                            //Application d'une cadence expert éventuelle... 

                            if (l_enrActiviteRessource.FLAG_MODE_EXPERT_CADENCE_ACTIF && !_blnBloqueCalculAutomatiques)
                            {
                                // _lngIdTachePrededenteCalcul is reset to 0 before the expert
                                // method of type CalculCadenceExpert is run with the current rate
                                // as its only argument.
                                _lngIdTachePrededenteCalcul = 0;
                                l_cadence_TM = (decimal?)Lance_Recalcul_MethodesByType(eTypeMethodeCalcul.CalculCadenceExpert, new Object[] { l_Cadence_Prevue });
                                // Only a positive expert result replaces the rate, so null or 0
                                // keeps the value computed so far.
                                if (l_cadence_TM != null && l_cadence_TM.HasValue && l_cadence_TM.Value > 0)
                                {
                                    l_Cadence_Prevue = l_cadence_TM.Value;
                                }
                            }
                            // The factor goes back to 1 once it has been applied, so the
                            // multiplication in the return statement does not apply it a second
                            // time.
                            l_dblQuantitePar1 = 1;

                            break;
                        }
                    }
                }
            }
            else
            {
                // Rate from the forecast = quantity / passage hours, rounded up, e.g. 500 pieces
                // over 120 minutes gives 500 / 2 = 250 per hour. It is 0 when either value is
                // missing, and that 0 is then raised to 1.
                if (Quantite_Operatoire_GVC > 0 && Enregistrement.DUREE_PASSAGE_PREVUE > 0)
                {
                    l_Cadence_Prevue = (decimal)Math.Ceiling(Quantite_Operatoire_GVC / (((double)Enregistrement.DUREE_PASSAGE_PREVUE / 60)));
                }
                else
                {
                    l_Cadence_Prevue = 0;
                }
            }
            // The floor of 1 also covers a matched row whose tier rate is 0 or negative.
            if (l_Cadence_Prevue <= 0)
            {
                l_Cadence_Prevue = 1;
            }

            return (decimal)((double)l_Cadence_Prevue * l_dblQuantitePar1);
        }

        /// <summary>
        /// Returns the realised rate per hour of running time: 60 × conforming quantity / (realised
        /// passage − recorded stops), rounded up. E.g. 90 pieces, 50 min passage and 5 min stops
        /// give 5400 / 45 = 120. Returns 0 when realised minus non-conforming quantity is not
        /// positive or when the net running time is not positive, and the second check keeps the
        /// divisor above zero.
        /// </summary>
        public int Calcul_Cadence_Realisee()
        {
            long l_lngQteConforme = Quantite_Conforme;
            if ((Enregistrement.QTE_REALISEE - Enregistrement.QTE_NON_CONFORME) > 0
                && (Enregistrement.DUREE_PASSAGE_REALISEE - Enregistrement.DUREE_ARRETS_REALISEE) > 0)
            {
                return (int)Math.Round(Math.Ceiling((double)(60 * l_lngQteConforme) / (Enregistrement.DUREE_PASSAGE_REALISEE - Enregistrement.DUREE_ARRETS_REALISEE)));
            }
            return 0;
        }

        /// <summary>
        /// Calcule la date de fin tache en fonction de la durée et de la date de début, 
        /// en faisant abstraction de toutes les autres tâches
        /// </summary>
        /// <remarks></remarks>
        private void Calcul_Date_Fin_Tache()
        {
            string l_strCodCalendrier;
            DateTime l_dteDateFinTache = new DateTime();

            // End date = start + planned total, counted on the task's calendar when the resource
            // is loaded and in plain minutes otherwise (08:00 + 90 min gives 09:30), then rounded
            // up to a whole minute.
            l_strCodCalendrier = GetCodeCalendrier();
            // s'il n'y a pas de durée, on initialise qqs variable (lors de l'annulation d'une tache ou d'une demande)
            if (Enregistrement.DUREE_TACHE_PLANIFIEE == 0)
            {
                // A zero total first triggers both planned-time recalculations with false so they
                // don't come back here. If the total is still 0 afterwards, the end date is set
                // equal to the start.
                Calcul_Temps_Reglage_Actualise(false);
                Calcul_Temps_Passage_Actualise(false);
            }
            if (Enregistrement.DUREE_TACHE_PLANIFIEE > 0)
            {
                if (_oclaGestionRessource.EstCharger)
                {
                    DateTime l_dteDateDebut = Enregistrement.DATE_DEBUT_TACHE;
                    l_dteDateFinTache = _oPlanning.Chrono.Calendrier_CalculerDateFin(l_dteDateDebut, Enregistrement.DUREE_TACHE_PLANIFIEE, l_strCodCalendrier);
                }
                else
                { l_dteDateFinTache = Enregistrement.DATE_DEBUT_TACHE.AddMinutes(Enregistrement.DUREE_TACHE_PLANIFIEE); }
            }
            else
            {
                // If reading the start date throws, the error is ignored and the end date stays
                // DateTime.MinValue from its initialisation.
                try
                {
                    l_dteDateFinTache = Enregistrement.DATE_DEBUT_TACHE;
                }
                catch { }
            }
            // The field is written only when the rounded date differs from the stored one.
            l_dteDateFinTache = f_SupprimerSecondes(l_dteDateFinTache);
            if (l_dteDateFinTache != Enregistrement.DATE_FIN_TACHE)
            {
                Enregistrement.DATE_FIN_TACHE = l_dteDateFinTache;
            }
        }

        private void Calcul_Date_Fin_Tache_Declaree()
        {
            // Derives the declared end from the declared start according to Methode_Saisie_Temps:
            // 0 clears it, 1 places it after the realised total in working time, and 2 keeps it no
            // earlier than realised setting plus passage. Any other method leaves the fields
            // untouched. Without a declared start, the declared end is cleared and nothing else
            // changes.
            string l_strCodCalendrier;
            DateTime l_dteTemp;
            int l_intDureeTotaleTravaille = 0;
            int l_intDureePauses = 0;
            int l_intDureeInactivite = 0;
            l_strCodCalendrier = GetCodeCalendrier();
            if (Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
            {
                Enregistrement.SetDATE_FIN_TACHE_DECLAREENull();
                return;
            }
            switch (Methode_Saisie_Temps)
            {
                // Method 0 does not work from declared times, so any declared end is cleared.
                case 0: //Temps prévu / Cocher 
                    if (!Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
                    { Enregistrement.SetDATE_FIN_TACHE_DECLAREENull(); }
                    break;
                // Method 1: a start outside working time is moved to the next working start, and
                // the skipped minutes are counted in l_intDureeIntro, e.g. a 06:00 start with work
                // from 07:00 gives 60.
                case 1: //Temps réalisé / Durée
                    int l_intDureeIntro = 0;
                    DateTime l_dteDebut = Enregistrement.DATE_DEBUT_TACHE_DECLAREE;
                    if (!_oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, l_strCodCalendrier))
                    {
                        l_dteDebut = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, l_strCodCalendrier);
                        l_intDureeIntro = (int)Math.Round(l_dteDebut.Subtract(Enregistrement.DATE_DEBUT_TACHE_DECLAREE).TotalMinutes);
                    }
                    //Si la durée de début hors interval n'est pas suffisant pour déterminer la date de fin,
                    if (l_intDureeIntro < Duree_Total_Realise)
                    {
                        // The skipped minutes count toward the total: with 90 min realised, the
                        // calendar adds the remaining 30 from 07:00.
                        l_dteTemp = _oPlanning.Chrono.Calendrier_CalculerDateFin(l_dteDebut, Duree_Total_Realise - l_intDureeIntro, l_strCodCalendrier);
                        if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull() || Enregistrement.DATE_FIN_TACHE_DECLAREE != l_dteTemp)
                        { Enregistrement.DATE_FIN_TACHE_DECLAREE = l_dteTemp; }
                    }
                    else
                    {
                        //Si la durée de début est suffisante pour déterminer la date de fin, on recale la date de fin de tâche en fonction de la durée
                        l_dteTemp = Enregistrement.DATE_DEBUT_TACHE_DECLAREE.AddMinutes((double)Duree_Total_Realise);
                        // The total fits inside the skipped gap, so plain minutes are added to the
                        // original start: 45 min from 06:00 gives 06:45.
                        if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull() || Enregistrement.DATE_FIN_TACHE_DECLAREE != l_dteTemp)
                        { Enregistrement.DATE_FIN_TACHE_DECLAREE = l_dteTemp; }
                    }
                    // The calendar's pause figure over the declared span goes into
                    // _intDuree_Pauses, and _intDuree_Inactivites takes l_intDureeInactivite.
                    l_intDureePauses = _oPlanning.Chrono.Calendrier_CalcPauses(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, Enregistrement.DATE_FIN_TACHE_DECLAREE, l_strCodCalendrier, l_intDureeTotaleTravaille, l_intDureeInactivite);
                    _intDuree_Pauses = l_intDureePauses;
                    _intDuree_Inactivites = l_intDureeInactivite;
                    // Realised passage = realised total − realised setting, e.g. 90 − 15 = 75. A
                    // total of 0 or less resets both realised durations to 0.
                    if (Duree_Total_Realise > 0)
                    {
                        if (Enregistrement.DUREE_PASSAGE_REALISEE != Duree_Total_Realise - Enregistrement.DUREE_REGLAGE_REALISEE)
                        { Enregistrement.DUREE_PASSAGE_REALISEE = Duree_Total_Realise - Enregistrement.DUREE_REGLAGE_REALISEE; }
                        if (Enregistrement.DUREE_TACHE_REALISEE != Duree_Total_Realise)
                        { Enregistrement.DUREE_TACHE_REALISEE = Duree_Total_Realise; }
                    }
                    else
                    {
                        if (Enregistrement.DUREE_PASSAGE_REALISEE != 0)
                        { Enregistrement.DUREE_PASSAGE_REALISEE = 0; }
                        if (Enregistrement.DUREE_TACHE_REALISEE != 0)
                        { Enregistrement.DUREE_TACHE_REALISEE = 0; }
                    }
                    break;
                // Method 2: minimum end = declared start + realised setting + realised passage,
                // e.g. 08:00 + 15 + 45 gives 09:00.
                case 2:
                    //Date de fin de la tâche prévue minimum = date début des temps réalisés + durée réglage + durée passage
                    DateTime l_dteDateDebutMin = Enregistrement.DATE_DEBUT_TACHE_DECLAREE.AddMinutes((double)(Enregistrement.DUREE_REGLAGE_REALISEE + Enregistrement.DUREE_PASSAGE_REALISEE));
                    if ((!Enregistrement.IsDATE_FIN_TACHE_DECLAREENull()) && (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull()))
                    {
                        // An end earlier than that minimum is moved to it, and so is any end while
                        // no passage time is recorded.
                        if ((Enregistrement.DATE_FIN_TACHE_DECLAREE < l_dteDateDebutMin || Enregistrement.DUREE_PASSAGE_REALISEE == 0) && Enregistrement.DATE_FIN_TACHE_DECLAREE != l_dteDateDebutMin)
                        { Enregistrement.DATE_FIN_TACHE_DECLAREE = l_dteDateDebutMin; }
                    }
                    else
                    {
                        // No declared end yet: a finished task gets the minimum as its end. An
                        // unfinished one has its realised passage cleared and its realised total
                        // brought back to the setting time alone.
                        if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull() && !Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull() && Terminer)
                        {
                            Enregistrement.DATE_FIN_TACHE_DECLAREE = l_dteDateDebutMin;
                        }
                        else//Si pas de date de fin, on remet les durées réalisés à 0
                        {
                            if (Enregistrement.DUREE_PASSAGE_REALISEE != 0)
                            { Enregistrement.DUREE_PASSAGE_REALISEE = 0; }

                            if (Enregistrement.DUREE_TACHE_REALISEE != Enregistrement.DUREE_REGLAGE_REALISEE)
                            { Enregistrement.DUREE_TACHE_REALISEE = Enregistrement.DUREE_REGLAGE_REALISEE; }
                        }
                    }
                    break;
            }
            return;
        }

        /// <summary>
        /// Calcule la durée du temps passé en heures travaillées, en fonction de la date de début et de la date de fin
        /// </summary>
        /// <remarks></remarks>
        private void Calcul_Temps_Realise()
        {
            // Works the other way from the method-1 path of Calcul_Date_Fin_Tache_Declaree: from
            // declared start and end it measures the realised total in working minutes, adds back
            // any time before the first or after the last working instant, and takes the realised
            // setting off to get the realised passage. E.g. 10:00–12:00 fully worked with 20 min
            // setting gives a total of 120 and a passage of 100.
            string l_strCodeCalendrier;
            int l_intDureeTotaleTravaille = 0;
            int l_intDureeTotaleRestante = 0;
            int l_intDureePauses = 0;
            int l_intDureeInactivite = 0;
            int l_intDureePauseInactif = 0;
            try
            {
                if (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull() && !Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
                {
                    l_strCodeCalendrier = GetCodeCalendrier();
                    DateTime l_dteDebut = Enregistrement.DATE_DEBUT_TACHE_DECLAREE;
                    DateTime l_dteFin = Enregistrement.DATE_FIN_TACHE_DECLAREE;
                    int l_intTmpDebut = 0;
                    int l_intTmpFin = 0;
                    // A start outside working time: the gap up to the next working start is
                    // counted in l_intTmpDebut and added to the calendar duration.
                    if (!_oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, l_strCodeCalendrier))
                    {
                        l_dteDebut = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, l_strCodeCalendrier);
                        l_intTmpDebut = (int)Math.Round(l_dteDebut.Subtract(Enregistrement.DATE_DEBUT_TACHE_DECLAREE).TotalMinutes);
                    }
                    // An end outside working time works the same way, measured back from the end
                    // to the previous working date.
                    if (!_oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_FIN_TACHE_DECLAREE, l_strCodeCalendrier))
                    {
                        l_dteFin = _oPlanning.Chrono.Calendrier_GetPreviousWorkingDate(Enregistrement.DATE_FIN_TACHE_DECLAREE, l_strCodeCalendrier);
                        l_intTmpFin = (int)Math.Round(Enregistrement.DATE_FIN_TACHE_DECLAREE.Subtract(l_dteFin).TotalMinutes);
                    }
                    l_intDureeTotaleTravaille = _oPlanning.Chrono.Calendrier_CalcDuration(l_dteDebut, l_dteFin, l_strCodeCalendrier) + l_intTmpDebut + l_intTmpFin;
                    l_intDureePauses = _oPlanning.Chrono.Calendrier_CalcPauses(l_dteDebut, l_dteFin, l_strCodeCalendrier, l_intDureePauseInactif, l_intDureeInactivite);
                    _intDuree_Pauses = l_intDureePauses;
                    _intDuree_Inactivites = l_intDureeInactivite;
                    l_intDureeTotaleRestante = l_intDureeTotaleTravaille - Enregistrement.DUREE_REGLAGE_REALISEE;

                    // A clock change between the dates corrects both figures by one hour: minus 60
                    // for the summer change, plus 60 for the winter one.
                    if (claAppChronoDP.HeureEte_IsInDates(l_dteDebut, l_dteFin))
                    {
                        l_intDureeTotaleRestante -= 60;
                        l_intDureeTotaleTravaille -= 60;
                    }
                    else if (claAppChronoDP.HeureHiver_IsInDates(l_dteDebut, l_dteFin))
                    {
                        l_intDureeTotaleRestante += 60;
                        l_intDureeTotaleTravaille += 60;
                    }
                }
                else if (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
                {
                    // Only a start date: the realised total is the setting time and the passage is
                    // 0. With no start at all, both realised durations become 0.
                    l_intDureeTotaleRestante = 0;
                    l_intDureeTotaleTravaille = Enregistrement.DUREE_REGLAGE_REALISEE;
                }
                // Both fields are written unconditionally, unlike most fields here. An exception
                // before this point leaves them unchanged, because the catch swallows it.
                Enregistrement.DUREE_TACHE_REALISEE = l_intDureeTotaleTravaille;
                Enregistrement.DUREE_PASSAGE_REALISEE = l_intDureeTotaleRestante;
            }
            catch { }
        }

        /// <summary>
        /// Calcule la date de debut tache éventuelle en fonction de la durée et de la date de fin, 
        /// en faisant abstraction de toutes les autres tâches
        /// </summary>
        /// <remarks></remarks>
        private void Calcul_Date_Debut_Tache()
        {
            // Counts the planned total backwards from the end date on the task's calendar. A zero
            // total uses 10 minutes instead, so the start still precedes the end.
            string l_strCodCalendrier = GetCodeCalendrier();
            if (Enregistrement.DUREE_TACHE_PLANIFIEE > 0)
            {
                // The end date is read before the start is set and written back afterwards, so
                // DATE_FIN_TACHE keeps the value it had before DATE_DEBUT_TACHE was assigned.
                var l_dteDateFinTache = Enregistrement.DATE_FIN_TACHE;
                Enregistrement.DATE_DEBUT_TACHE = _oPlanning.Chrono.Calendrier_CalculerDateDebut(l_dteDateFinTache, Enregistrement.DUREE_TACHE_PLANIFIEE, l_strCodCalendrier);
                //POUR CORRIGER ANO
                Enregistrement.DATE_FIN_TACHE = l_dteDateFinTache;
            }
            else
            {
                var l_dteDateFinTache = Enregistrement.DATE_FIN_TACHE;
                Enregistrement.DATE_DEBUT_TACHE = _oPlanning.Chrono.Calendrier_CalculerDateDebut(l_dteDateFinTache, 10, l_strCodCalendrier);
                Enregistrement.DATE_FIN_TACHE = l_dteDateFinTache;
            }
            // Only the start is rounded up to a whole minute; the end date is written back exactly
            // as it was read.
            Enregistrement.DATE_DEBUT_TACHE = f_SupprimerSecondes(Enregistrement.DATE_DEBUT_TACHE);
        }


        /// <summary>
        /// Charge la liste des besoins
        /// </summary>
        private void f_charger_liste_besoins()
        {
            // Rebuilds _lstBesoins from the requirements of the task's resource. A task
            // requirement already in _ocolGestionBesoins under the same Identifiant_Besoin is
            // reused. Otherwise a new one is created for this task, given the default quantity and
            // added to the list only. Because the list is cleared first, an unloaded task ends up
            // with an empty list.
            _lstBesoins.Clear();
            if (EstCharger)
            {
                claAppGestionRessourceBesoinsCollection l_colGestionBessoins = new claAppGestionRessourceBesoinsCollection(_oBag, _oPlanning);
                l_colGestionBessoins.RessourceMaitre = Ressource;
                l_colGestionBessoins.Charger(Enregistrement.COD_RESSOURCE);
                foreach (claAppGestionRessourceBesoin l_oclaRessourceBesoinsCommun in l_colGestionBessoins.Values)
                {
                    if (l_oclaRessourceBesoinsCommun.EstCharger)
                    {
                        if (_ocolGestionBesoins.ContainsKey(l_oclaRessourceBesoinsCommun.Identifiant_Besoin))
                        {
                            _lstBesoins.Add(_ocolGestionBesoins[l_oclaRessourceBesoinsCommun.Identifiant_Besoin]);
                        }
                        else
                        {
                            claAppGestionTacheBesoins l_oclaGestionBesoins = new claAppGestionTacheBesoins(_oBag, _oPlanning);
                            l_oclaGestionBesoins.TacheMaitre = this;
                            // A new requirement is kept only when Ajouter succeeds; a failed add
                            // leaves it out of the list.
                            if (l_oclaGestionBesoins.Ajouter(Identifiant, l_oclaRessourceBesoinsCommun.Identifiant_Besoin, true))
                            {
                                l_oclaGestionBesoins.Quantite_Besoin = (double)l_oclaRessourceBesoinsCommun.Quantite_Par_Defaut;
                                // A formula id above -1 runs the QuantiteBesoin formula. A
                                // non-null result must be a boxed decimal, since unboxing with
                                // (decimal) fails for any other type. A null result, such as after
                                // an execution error, keeps the default quantity.
                                if (l_oclaRessourceBesoinsCommun.Identifiant_Formule > -1)
                                {
                                    object l_objQuantite = Lance_Calcul_Besoin(l_oclaRessourceBesoinsCommun.Identifiant_Formule, l_oclaRessourceBesoinsCommun.Identifiant_Besoin, l_oclaRessourceBesoinsCommun.Quantite_Par_Defaut);
                                    if (l_objQuantite != null) { l_oclaGestionBesoins.Quantite_Besoin = (double)(decimal)l_objQuantite; }
                                }
                                _lstBesoins.Add(l_oclaGestionBesoins);
                            }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Calcule la date de début au plus tôt d'une tâche pur les marqueurs
        /// </summary>
        public bool Calcul_Date_Plus_Tot_Marqueurs()
        {
            // Copies the earliest start given by the task's markers into
            // DATE_DEBUT_PLUS_TOT_MARQUEURS, clearing it when the markers return
            // XGANTT_DATE_NULLE. Returns true only when the field changed.
            bool l_blnModification = false;
            DateTime l_dteDebutPlusTotMarqueur = _oColGestionMarqueurs.GetDateDebutPlusTot() ;
            if (l_dteDebutPlusTotMarqueur == claGlobalInfo.XGANTT_DATE_NULLE)
            {
                if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
                {
                    Enregistrement.SetDATE_DEBUT_PLUS_TOT_MARQUEURSNull();
                    l_blnModification = true;
                }
            }
            else
            {
                if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull()
                   || Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS != l_dteDebutPlusTotMarqueur)
                {
                    //On force la date de reception
                    Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS = l_dteDebutPlusTotMarqueur;
                    l_blnModification = true;
                }
            }
            if (l_blnModification)
            {
                // On a change, the cached earliest-predecessor and latest-successor dates are
                // cleared so the earliest and latest dates are recalculated with them unset.
                // Marker alerts and the alert number are recomputed next.
                _blnDateContrainteModifiee = true;
                //Réinitialise les valeurs pour recalculer les dates
                _dteDebutplusTotPredecesseurs = null;
                _dteFinPlusTardSucesseurs = null;
                f_Calcul_Date_Plus_Tot_Reelle();
                f_Calcul_Date_Plus_Tard_Reelle();
                _oColGestionMarqueurs.SetAlerte_Marqueurs(true);
                f_Calcul_Num_Alerte(true, false);
                // In planning-help mode, a task that is neither locked nor started and whose start
                // lies before the new marker date is moved onto that date. A start already at or
                // after it is left alone.
                if (_oPlanning.SysRegistre.Mode_Aide_Planification && !Verrouiller && !Commencer && Date_Debut_Tache < l_dteDebutPlusTotMarqueur)
                {
                    bool l_blnRecalFait = false;
                    DateTime l_dteDebutTacheVerrou = GetDate_TacheVerrouilleCommencee(true, l_blnRecalFait, true);
                    if (!l_blnRecalFait) { Date_Debut_Tache = l_dteDebutPlusTotMarqueur; }
                    else { Date_Debut_Tache = l_dteDebutTacheVerrou; }
                    }
                // The display is refreshed only when something changed.
                f_Actualise_Affichage(eTypeActualisation.AfficherTout);

             }
            return l_blnModification;

        }
        /// <summary>
        /// Contrôle si la date de contrainte est modifiée
        /// </summary>
        public void f_Controle_Date_Contraite_Modifiee()
        {
            //Si date contrainte modifiée, on force la date et le numéro d'alerte
            if (_oColGestionMarqueurs.Date_Reception_Prevu_Est_Modifiee())
            {
                // When the markers report a changed planned reception date, both the constraint
                // flag and the earliest-entered-date flag are set. Otherwise neither flag is
                // touched, so any earlier values stay.
                _blnDateContrainteModifiee = true;
                setModifiedDateDebutPlusTotSaisie = true;
                return;
            }
        }


        #endregion
        #region FONCTIONS
        public object Lance_Calcul_Besoin(int p_idFormule, int p_idBesoin, double p_Defaut)
        {
            double l_dbl = p_Defaut;
            object l_objReturn = null;

            // Runs a QuantiteBesoin formula with (task, resource, default) and returns its result.
            // Null comes back when the task is not loaded, no compiler exists or the execution
            // fails. An unknown or inactive formula also yields null, since nothing runs.
            if (!EstCharger) return null;
            if (_oPlanning.Compilateur == null) return null;
            if (claGlobalInfo.ModeTrace)
                _oBag.AjouterTrace("Lancement d'une méthode de besoin : " + p_idFormule + " sur la tâche identifiant : " + Identifiant.ToString(), 0);
            claAppGestionMethodeCalcul l_oGps = _oPlanning.MethodesCalculPlanning.FindByID(p_idFormule);
            if (l_oGps != null)
            {
                if (l_oGps.EstCharger && l_oGps.Actif)
                { 
                    if (claGlobalInfo.ModeTrace)
                        _oBag.AjouterTrace("Identifiant de la méthode de calcul : " + l_oGps.Identifiant, 0);
                    // Only formulas of type QuantiteBesoin run; any other type leaves the result
                    // null.
                    if (l_oGps.Type == eTypeMethodeCalcul.QuantiteBesoin)
                    {
                        Object[] l_args = new Object[] { this, Ressource, l_dbl };
                        l_objReturn = _oPlanning.Compilateur.ExecuteMethode(l_oGps.Identifiant, l_args);
                        // On an execution error, the user gets a message and the journal a copy,
                        // and the error text is stored on the formula. The formula is saved only
                        // if Valider accepts it.
                        if (_oPlanning.Compilateur.LastExecutionInError)
                        {
                            Active_Evenement_Message = true;
                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1896", "La formule programmable %1, présente une erreur d'exécution sur la tâche : %3 et le besoin %4.%/%/Erreur :%/%2", l_oGps.Libelle, _oPlanning.Compilateur.LastExecutionErrorMessage, Identifiant.ToString(), p_idBesoin.ToString()); //@
                            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                            _oBag.AjouterJournal(_strMessage, 0);
                            if (claGlobalInfo.ModeTrace)
                                _oBag.AjouterTrace("Erreur dans le du besoin : " + _strMessage, 0);

                            l_oGps.Erreur_Execution = _oPlanning.Compilateur.LastExecutionErrorMessage;

                            Int32 l_intErr = -1;
                            if (l_oGps.Valider(ref l_intErr))
                                l_oGps.Enregistrer();
                            // After an error, null is returned even if the compiler produced a
                            // value.
                            return null;
                        }
                    }
                }
            }
            return l_objReturn;
        }
        private string f_GetCodeElementTechnique(int p_intNumElement)
        {
            // Returns an empty string when the element number is absent or its entry is not
            // loaded.
            string l_return = string.Empty;
            if (_oclaGestionElementTechnique.ContainsKey(p_intNumElement))
            {
                if (_oclaGestionElementTechnique[p_intNumElement].EstCharger)
                {
                    l_return = _oclaGestionElementTechnique[p_intNumElement].Enregistrement.COD_ELEMENT_TECHNIQUE;
                }

            }

            return l_return;
        }
        /// <summary>
        /// Méthode permettant de supprimer les secondes
        /// </summary>
        /// <param name="p_Date">date à traiter</param>
        /// <returns></returns>
        /// <remarks></remarks>
        private DateTime f_SupprimerSecondes(System.DateTime p_Date)
        {
            // Rounds up rather than truncating: 10:15:20 gets 40 s added and becomes 10:16:00, and
            // milliseconds are not cleared on this path. With 0 seconds but some milliseconds it
            // moves to the next whole second, e.g. 10:15:00.250 becomes 10:15:01. A date with
            // neither is returned as is.
            if (p_Date.Second > 0)
            {
                int l_intTotalAddition = 60 - p_Date.Second;
                return p_Date.AddSeconds(l_intTotalAddition);
            }
            else if (p_Date.Millisecond > 0)
            {
                int l_intTotalAddition = 1000 - p_Date.Millisecond;
                return p_Date.AddMilliseconds(l_intTotalAddition);
            }
            return p_Date;
        }


        /// <summary>
        /// Retourne la duree de travail en considérant la durée de ressource
        /// </summary>
        /// <param name="p_Date_Debut">Date de depart</param>
        /// <param name="p_Date_Fin">Date de fin</param>
        /// <returns>Duree de travail calculée</returns>
        /// <remarks></remarks>
        public int Calcul_Duree(DateTime p_Date_Debut, DateTime p_Date_Fin)
        {
            // Working minutes between the dates on the task's calendar, taken only when the
            // resource is loaded; without it the base is 0.
            int l_duree = 0;
            int l_intTotalHeureRes = 0;
            if (Ressource != null && Ressource.EstCharger)
            {
                l_duree = _oPlanning.Chrono.Calendrier_CalcDuration(p_Date_Debut, p_Date_Fin, GetCodeCalendrier());
                l_duree -= l_intTotalHeureRes;
            }

            // A winter clock change inside the range adds 60 minutes and a summer one removes 60.
            // The winter test comes first, so only one correction applies.
            if (claAppChronoDP.HeureHiver_IsInDates(p_Date_Debut, p_Date_Fin))
            {
                l_duree += 60;
            }
            else if (claAppChronoDP.HeureEte_IsInDates(p_Date_Debut, p_Date_Fin))
            {
                l_duree -= 60;
            }

            return l_duree;
        }
        /// <summary>
        /// Calcule la durée totale de pause de la tâche entre deux dates
        /// </summary>
        /// <param name="p_Date_Debut"></param>
        /// <param name="p_Date_Fin"></param>
        /// <param name="p_intPauses"></param>
        /// <param name="p_intInactif"></param>
        /// <returns></returns>
        public int Calcul_Duree_Pauses(System.DateTime p_Date_Debut, System.DateTime p_Date_Fin, int p_intPauses, int p_intInactif)
        {
            string l_strCodePlanning;

            int l_intTotalHeureWorkTime = 0;
            int l_intTotalHeurePausesInactivites = 0;
            int l_intTotalHeurePauses = 0;

            // The calendar code comes from Chrono.Tache_GetCodCalendrier for this record, not from
            // GetCodeCalendrier.
            l_strCodePlanning = _oPlanning.Chrono.Tache_GetCodCalendrier(Enregistrement);
            p_intPauses = 0;
            p_intInactif = 0;
            if (Ressource != null && Ressource.EstCharger)
            {
                // The returned pause minutes come from the calendar; without a loaded resource the
                // method returns 0.
                l_intTotalHeurePauses = _oPlanning.Chrono.Calendrier_CalcPauses(p_Date_Debut, p_Date_Fin, l_strCodePlanning, l_intTotalHeureWorkTime, l_intTotalHeurePausesInactivites);
                p_intPauses = l_intTotalHeureWorkTime;
                p_intInactif = l_intTotalHeurePausesInactivites;
            }
            return l_intTotalHeurePauses;
        }

        /// <summary>
        /// Calcule la durée réelle de la tâche en tenant compte des dates pauses et inactivités
        /// </summary>
        /// <param name="p_DateDebut"></param>
        /// <param name="p_DateFin"></param>
        /// <returns></returns>
        public int Calcul_Duree_Reelle(DateTime p_DateDebut, DateTime p_DateFin)
        {
            int l_intTotalHeureTravaille = 0;
            int l_intTotalHeureRes = 0;
            int l_intDureePauses = 0;
            int l_intDureeInactivite = 0;
            int l_intTotalHeureWorkTimeDebut = 0;
            int l_intTotalHeureWorkTimeFin = 0;
            string l_strCodeCalendrier;

            DateTime l_dtePeriodeSuivante = new DateTime();
            // Elapsed working minutes between the dates, where time spent in non-working gaps
            // before the start or after the end is added to the calendar duration. The same gap
            // minutes are then taken off _intDuree_Pauses.
            l_strCodeCalendrier = GetCodeCalendrier();
            // The test looks one second after the start, so a start exactly on a boundary is
            // judged by the interval that follows it.
            if (!_oPlanning.Chrono.Calendrier_IsWorktime(p_DateDebut.AddSeconds(1), l_strCodeCalendrier))
            {
                // E.g. a 06:00 start with work from 07:00 adds 60 both to the total and to
                // l_intTotalHeureWorkTimeDebut.
                l_dtePeriodeSuivante = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(p_DateDebut, l_strCodeCalendrier);
                l_intTotalHeureTravaille = (int)Math.Round(l_intTotalHeureTravaille + l_dtePeriodeSuivante.Subtract(p_DateDebut).TotalMinutes);
                l_intTotalHeureWorkTimeDebut = (int)Math.Round(l_dtePeriodeSuivante.Subtract(p_DateDebut).TotalMinutes);
            }
            // Calcul_Duree adds the calendar minutes with its own clock-change correction.
            l_intTotalHeureTravaille = l_intTotalHeureTravaille + Calcul_Duree(p_DateDebut, p_DateFin);
            int l_intDureeIntro = 0;
            // The pause total for the whole span is stored here and corrected at the end of the
            // method.
            _intDuree_Pauses = Calcul_Duree_Pauses(p_DateDebut, p_DateFin, l_intDureeIntro, l_intDureeInactivite);
            _intDuree_Inactivites = l_intDureeInactivite;
            if (!_oPlanning.Chrono.Calendrier_IsWorktime(p_DateFin, l_strCodeCalendrier))
            {
                // An end outside working time adds the minutes since the previous interval border.
                DateTime l_dtePeriodePrecedente = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(p_DateFin, l_strCodeCalendrier);
                l_intTotalHeureTravaille = (int)Math.Round(l_intTotalHeureTravaille + p_DateFin.Subtract(l_dtePeriodePrecedente).TotalMinutes);
                l_intTotalHeureWorkTimeFin = (int)Math.Round(p_DateFin.Subtract(l_dtePeriodePrecedente).TotalMinutes);
                //La tâche se trouve sur un interval non travaillé : on redéfinie les durées
                if (l_dtePeriodePrecedente < l_dtePeriodeSuivante)
                {
                    // When the start was also outside working time and the end's previous border
                    // lies before the next working start found for it, both dates sit in one gap.
                    // The result becomes raw elapsed minutes, and no gap is taken off the pauses.
                    l_intTotalHeureTravaille = (int)Math.Round(p_DateFin.Subtract(p_DateDebut).TotalMinutes);
                    l_intTotalHeureWorkTimeFin = 0;
                    l_intTotalHeureWorkTimeDebut = 0;
                }
                else
                {
                    //On vérifie si la date de fin se trouve sur un interval non fermé, si non, on retire les heures d'intévalles non fermées à la durée de l'opération
                    int l_intShortActivityDuration = 0;
                    int l_intLongActivityDuration = 0;
                    // Otherwise the pauses between the borders around the end are queried. When
                    // l_intLongActivityDuration is 0, the trailing gap is not taken off the
                    // pauses.
                    l_dtePeriodeSuivante = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(p_DateFin, l_strCodeCalendrier);

                    Calcul_Duree_Pauses(l_dtePeriodePrecedente, l_dtePeriodeSuivante, l_intLongActivityDuration, l_intShortActivityDuration);

                    if (l_intLongActivityDuration == 0)  { l_intTotalHeureWorkTimeFin = 0; }           
                }
            }
            // E.g. pauses of 90 with a 60-minute leading gap and no trailing gap leave
            // _intDuree_Pauses at 30.
            _intDuree_Pauses = _intDuree_Pauses - (l_intTotalHeureWorkTimeDebut + l_intTotalHeureWorkTimeFin);
            return l_intTotalHeureTravaille;
        }
        public void Calcul_Alertes_Enfants()
        {
            sNoeudReel oNoeudCourant = null;
            // Loads the real routing when GammeReel is null, then finds this task's node. Nothing
            // happens when the task has no node.
            if (GammeReel == null) Recherche_Gamme_Reelle();

            foreach (sNoeudReel l_sNoeud in _oListeGammeReelle)
            {
                if (l_sNoeud.lngIdentifiant == Identifiant)
                {
                    oNoeudCourant = l_sNoeud;
                    break;
                }
            }
            if (oNoeudCourant != null)
            {
                foreach (sNoeudReel l_sNoeud in oNoeudCourant.Sortant)
                {
                    // Each successor's alerts are recomputed and the walk continues through its
                    // own successors. A task reachable by several paths is recomputed once per
                    // path.
                    l_sNoeud.Tache.Calcul_Alertes(true);
                    l_sNoeud.Tache.Calcul_Alertes_Enfants(); // Appel récursif
                }
            }
        }
        public void Calcul_Alertes_Parents()
        {
            sNoeudReel oNoeudCourant = null;
            // Mirror of Calcul_Alertes_Enfants, walking predecessors through Entrant instead of
            // successors.
            if (GammeReel == null) Recherche_Gamme_Reelle();

            foreach (sNoeudReel l_sNoeud in _oListeGammeReelle)
            {
                if (l_sNoeud.lngIdentifiant == Identifiant)
                {
                    oNoeudCourant = l_sNoeud;
                    break;
                }
            }
            if (oNoeudCourant != null)
            {
                foreach (sNoeudReel l_sNoeudParent in oNoeudCourant.Entrant)
                {
                    l_sNoeudParent.Tache.Calcul_Alertes(true);
                    l_sNoeudParent.Tache.Calcul_Alertes_Parents(); // Appel récursif
                }
            }
        }

        public bool Calcul_Alertes(bool p_blnForcerEnregistrement=false)
        {
            // Recomputes the alert number with true as first argument, passes through whether
            // saving is forced, and returns what f_Calcul_Num_Alerte returns.
            return f_Calcul_Num_Alerte(true, p_blnForcerEnregistrement);
        }

        #endregion
    }
}
