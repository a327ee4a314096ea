/*
 * Exposes the duration and date properties of a planning task, all read from and written to the
 * task row held in Enregistrement. Most setters follow one sequence: validate the new value, write
 * it to the row, set setModified, run the Calcul_* recomputations that depend on it, then call
 * f_Actualise_Affichage with flags naming the views to refresh. When validation fails, a localized
 * text from _oBag.Local.GetText is shown through f_Message_Court and the setter returns without
 * writing. Date arithmetic goes through the _oPlanning.Chrono calendar with GetCodeCalendrier, so
 * durations and shifts count working time only and dates can be pushed to the next working period.
 * The last group of properties decides whether planned setup and passage durations are imposed,
 * and which of those fields the user may edit, depending on Mode and Calcul_Automatique.
 */
#pragma warning disable
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace ObvaLio
{
	/// <summary>
	/// Class claAppGestionTache
	/// </summary>
	public partial class claAppGestionTache: claAppGestionRoot , IDisposable
    {
                            #region Methodes Méthodes spéciales dpAppPlanning3


                            /// <summary>
                            /// Surcharge Par défaut = 0, spécifiée via l'xml pour dpAppPlanning3
                            /// </summary>
                            public int Duree_Passage_Realise
                            {
                                // Returns the stored realised passage duration without
                                // recalculating it.
                                get
                                {
                                    return Enregistrement.DUREE_PASSAGE_REALISEE;
                                }

                                set
                                {
                                    // Assigning the value the row already holds does nothing, so
                                    // no recalculation or refresh runs.
                                    if (Enregistrement.DUREE_PASSAGE_REALISEE != value)
                                    {
                                        // A negative duration is rejected. The view is still
                                        // refreshed so the edited field shows the stored value
                                        // again, and nothing is written.
                                        if (value < 0)
                                        {
                                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1814", "Impossible d'affectée une durée négative à la durée de passage réalisée");
                                            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);
                                            f_Actualise_Affichage(eTypeActualisation.Planifier | eTypeActualisation.vueArret);
                                            return;
                                        }

                                        // Any positive passage time marks setup as finished, and
                                        // setup is recomputed before the passage value itself is
                                        // stored. Setting zero leaves FLAG_REGLAGE_REALISE_TERMINE
                                        // as it was.
                                        if (value > 0)
                                        {
                                            Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true;
                                            Calcul_Temps_Reglage_Actualise();
                                        }

                                        Enregistrement.DUREE_PASSAGE_REALISEE = value;

                                        setModified = true;

                                        // Passage is recomputed first, then the realised total,
                                        // because the total builds on the updated passage figure.
                                        Calcul_Temps_Passage_Actualise();

                                        Calcul_Temps_Total_Realise();

                                        // Only time-entry method 1 derives the declared end date
                                        // from the new duration. Methods 0 and 2 leave the dates
                                        // untouched, and any other value matches no case.
                                        switch (Methode_Saisie_Temps)
                                        {
                                            case 1:
                                                // calculer la date de fin planifiee
                                                Calcul_Date_Fin_Tache_Declaree();
                                                break;

                                            case 0:
                                                break;

                                            case 2:
                                                break;
                                                

                                        }


                                        // Both the planning view and the stoppage view are
                                        // refreshed, because the realised passage bounds the
                                        // stoppage time allowed in Duree_Arrets_Realise.
                                        f_Actualise_Affichage(eTypeActualisation.Planifier | eTypeActualisation.vueArret);

                                    }

                                }
                            }

                            /// <summary>
                            /// Affecte le temps total d'arrêt réalisé à la tâche
                            /// </summary>
                            public int Duree_Arrets_Realise
                            {
                                get
                                {
                                    // Returns the stored realised stoppage duration.
                                    return Enregistrement.DUREE_ARRETS_REALISEE;
                                }

                                set
                                {
                                    if (Enregistrement.DUREE_ARRETS_REALISEE != value)
                                    {
                                        // Stoppages must stay strictly below the realised passage
                                        // time. The only exception is when both are zero. With 60
                                        // minutes of passage, 59 is accepted and 60 is refused.
                                        // With no passage recorded, only 0 is accepted.
                                        if ((Enregistrement.DUREE_PASSAGE_REALISEE > value) || ((Enregistrement.DUREE_PASSAGE_REALISEE == 0) && (value == 0)))
                                        {
                                            Enregistrement.DUREE_ARRETS_REALISEE = (int)value;
                                            setModified = true;

                                            // Passage is recomputed before the total because
                                            // stoppages feed into the actualised passage figure.
                                            Calcul_Temps_Passage_Actualise();

                                            Calcul_Temps_Total_Realise();

                                            f_Actualise_Affichage(eTypeActualisation.vueArret);
                                        }
                                        else
                                        {
                                            // On refusal the stored value stays unchanged, and
                                            // only the stoppage view is refreshed so the field
                                            // goes back to it.
                                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1223", "Le temps d'arrêts saisi ne peut pas être supérieur au temps déjà réalisé.");
                                            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);

                                            f_Actualise_Affichage(eTypeActualisation.vueArret);
                                        }

                                    }
                                }
                            }


                            /// <summary>
                            /// Affecte les arrêts réglés réalisé à la tâche
                            /// </summary>
                            public int Duree_Arrets_Reglage_Realise
                            {
                                get
                                {
                                    // Returns the stored realised stoppage time during setup.
                                    return Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE;
                                }

                                set
                                {
                                    if (Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE != value)
                                    {
                                        // Same rule as Duree_Arrets_Realise, but checked against
                                        // Duree_Reglage_Realise: the value must be below the
                                        // realised setup time, or be zero. Zero is always
                                        // accepted, even when no setup time has been recorded.
                                        if ((Duree_Reglage_Realise > value) || (value == 0))
                                        {

                                            Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE = (int)value;
                                            setModified = true;

                                            // Unlike the passage stoppage setter, only the
                                            // realised total is recomputed here; the passage
                                            // figure is left alone.
                                            Calcul_Temps_Total_Realise();

                                            f_Actualise_Affichage(eTypeActualisation.vueArret);
                                        }
                                        else
                                        {

                                            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1223", "Le temps d'arrêts saisi ne peut pas être supérieur au temps déjà réalisé.");
                                            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Information);

                                            f_Actualise_Affichage(eTypeActualisation.vueArret);
                                        }
                                    }
                                }
                            }

                            /// <summary>
                            /// Returns the restant to evaluate.
                            /// </summary>
                            /// <value>La durée restant à évaluer.</value>
                            public int Duree_Restant_Evaluer
                            {
                                // Each read runs Calcul_Temps_Restant_Evaluer first, which
                                // refreshes _intTempsRestantEvaluer, so the value is never stale
                                // but costs a recalculation every time.
                                get
                                {
                                    Calcul_Temps_Restant_Evaluer();

                                    return _intTempsRestantEvaluer;
                                }
                            }


                            /// <summary>
                            /// Returns the durée du réglage planifié.
                            /// </summary>
                            /// <value>The durée réglage prévue.</value>
                            public int Duree_Reglage_Planifie
                            {
                                get
                                {
                                    // Returns the cached _intDureeReglagePlanifie field rather
                                    // than a row column, so it only reflects what the setup
                                    // calculation last stored there.
                                    return _intDureeReglagePlanifie;
                                }
                            }


                            /// <summary>
                            /// Returns the durée de passage planifié.
                            /// </summary>
                            /// <value>The durée passage prévue.</value>
                            public int Duree_Passage_Planifie
                            {
                                get
                                {
                                    // Read straight from the row; it has no setter, so the value
                                    // is changed elsewhere, for example through
                                    // Duree_Passage_Prevue in Calcul_Duree_Tache_Prevue.
                                    return Enregistrement.DUREE_PASSAGE_PLANIFIEE;
                                }
                            }

                            /// <summary>
                            /// Retourne la durée totale (réglage + passage) réalisée.
                            /// </summary>
                            public int Duree_Total_Realise
                            {
                                get
                                {
                                    return Enregistrement.DUREE_TACHE_REALISEE;
                                }
                            }


                            /// <summary>
                            /// Renvoi le temps prévu de la tâche.
                            /// </summary>
                            public int Duree_Total_Prevue
                            {
                                get
                                {
                                    // Returns the stored expected total, which is a separate
                                    // column from the planned total returned by
                                    // Duree_Total_Planifie.
                                    return Enregistrement.DUREE_TACHE_PREVUE; ;
                                }
                            }

                            /// <summary>
                            /// Retourn la durée totale (réglage + passage) planifiée.
                            /// </summary>
                            public int Duree_Total_Planifie
                            {
                                get
                                {
                                    return Enregistrement.DUREE_TACHE_PLANIFIEE;
                                }
                            }

                            /// <summary>
                            /// Retourne la durée totale (réglage + passage) + Transition planifiée.
                            /// </summary>
                            public object Duree_Total_Transition_Planifie
                            {
                                // Returns the same DUREE_TACHE_PLANIFIEE column as
                                // Duree_Total_Planifie, boxed as object; no transition time is
                                // added here.
                                get
                                {
                                    return Enregistrement.DUREE_TACHE_PLANIFIEE;
                                }
                            }



        /// <summary>
        /// Returns or Sets Mehode de calcul du temps Real.
        /// </summary>
        /// <value>The methode calcul duree restante.</value>
        public short Methode_Calcul_Duree_Restante
                            {
                            // Returns the stored method code used for computing the remaining
                            // duration.
                            get
                                {
                                return Enregistrement.METHODE_CALC_DUREE_RESTANTE;
                                }

                            set
                                {
                                // Only codes 1 and 2 are stored. Any other value, including 0, is
                                // silently ignored with no message.
                                if (Enregistrement.METHODE_CALC_DUREE_RESTANTE != value)
                                    {
                                    if ((value == 1) || (value == 2))
                                        {
                                        Enregistrement.METHODE_CALC_DUREE_RESTANTE = value;
                                        setModified  = true;

                                        // Changing the method changes how passage is actualised,
                                        // so passage is recomputed before the planning view
                                        // refreshes.
                                        Calcul_Temps_Passage_Actualise();

                                        f_Actualise_Affichage(eTypeActualisation.Planifier);
                                        }
                                    }
                                }
                            }



        /// <summary>
        /// Calcul du temps de la tâche en fonction de la quantité produite
        /// </summary>
        public int Calcul_Temps_Passage_Restant()
        {
            // When the planned rate is still zero, Calcul_Cadence_Prevue is run first; its return
            // value is not used here, and the division below reads Cadence_Prevue again.
            if (Cadence_Prevue == 0)
            {
                Calcul_Cadence_Prevue(false);
            }
            // Remaining quantity is divided by the planned rate and scaled by the
            // POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS factor. Ceiling rounds any fraction up, so
            // Math.Round has nothing left to change. Example with a factor of 1: 500 remaining at
            // a rate of 120 gives 4.1666, which becomes 5.
            return System.Convert.ToInt32(Math.Round(Math.Ceiling((decimal)Calcul_Quantite_Restante() / Cadence_Prevue * (decimal)POURCENTAGE_CADENCE_SEUIL_ASSEZ_MAUVAIS)));
        }

        /// <summary>
        /// Calcul de la durée restant à réaliser
        /// </summary>
        public int Calcul_Temps_Total_Restant()
        {
            // The remaining total is just the remaining passage time; no setup time is added.
            return Calcul_Temps_Passage_Restant();
        }


        /// <summary>
        /// Calcul la quantiter restant à fabriquer
        /// </summary>
        public int Calcul_Quantite_Restante()
        {
            // Clamped at zero, so overproduction does not give a negative remainder. For example,
            // 100 planned and 120 conforming gives 0, while 100 planned and 40 conforming gives
            // 60.
            return Math.Max(Quantite_Prevue - Quantite_Conforme, 0);
        }




                            /// <summary>
                            /// gets the methode saisie temps.
                            /// </summary>
                            /// <value>The methode saisie temps.</value>
                            public short Methode_Saisie_Temps
                            {
                                // Returns the time-entry method code stored on the row.
                                get
                                {
                                    return Enregistrement.METHODE_SAISIE_TEMPS;
                                }

                                set
                                {
                                    // Only codes 0 to 3 that differ from the current one are
                                    // accepted. Anything else is ignored without a message.
                                    if ((Enregistrement.METHODE_SAISIE_TEMPS != value) && (value >= 0) && (value <= 3))
                                    {
                                        // Switching into or out of method 3 wipes every realised
                                        // duration, the declared end date, the pause total and the
                                        // setup-finished flag. Passage, setup and end date are
                                        // then recomputed while the row still holds the old method
                                        // code, because the new code is stored only afterwards.
                                        if ((Enregistrement.METHODE_SAISIE_TEMPS == 3)
                                            || (value == 3))
                                        {
                                            // Reinitialise les valeurs des champs modifiés par l'algo MyChrono
                                            Enregistrement.DUREE_ARRETS_REALISEE = 0;
                                            Enregistrement.DUREE_PASSAGE_REALISEE = 0;
                                            Enregistrement.DUREE_REGLAGE_REALISEE = 0;
                                            Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE = 0;
                                            Enregistrement.DUREE_TACHE_REALISEE = 0;
                                            Enregistrement.SetDATE_FIN_TACHE_DECLAREENull();
                                            _intDuree_Pauses = 0;
                                            Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = false;
                                            Calcul_Temps_Passage_Actualise();
                                            Calcul_Temps_Reglage_Actualise();
                                            Calcul_Date_Fin_Tache();
                                        }

                                        // Stored as a byte after the range check above, so the
                                        // cast cannot overflow.
                                        Enregistrement.METHODE_SAISIE_TEMPS = (byte)value;

                                        setModified = true;

                                        // Method 1 derives the declared end date. Methods 2 and 3
                                        // rebuild realised times through Calcul_Temps_Realise.
                                        // Method 0 needs no follow-up.
                                        switch (value)
                                        {
                                            case 1:
                                                // calculer la date de fin planifiee
                                                Calcul_Date_Fin_Tache_Declaree();
                                                break;

                                            case 2:
                                                Calcul_Temps_Realise();
                                                break;
                                            case 3:
                                                Calcul_Temps_Realise();
                                            break;
                                            case 0:
                                                break;

                                        }
                                        f_Actualise_Affichage(eTypeActualisation.vueArret);
                                    }
                                }
                            }


    /// <summary>
    /// Détermine si le déplacement de la tâche est possible
    /// </summary>
    private bool f_Deplacement_Possible_TacheVerrouilles(DateTime p_DateDebut_Deplacement)
    {
        // Returns true when the task may be moved to p_DateDebut_Deplacement without running into
        // a locked task that has already started. Outside planning-assistance mode, and when the
        // start does not change, the move is always allowed.
        bool blnTacheAvant = false;

        if (!_oPlanning.SysRegistre.Mode_Aide_Planification)
            return true;

        if (p_DateDebut_Deplacement == Date_Debut_Tache)
        {
            return true;
        }

        // The direction is decided here: a later requested start is a move to the right, an
        // earlier one a move to the left. An equal date was already handled above.
        if (Date_Debut_Tache > p_DateDebut_Deplacement)
        {
            blnTacheAvant = false;
        }
        else
        {
            blnTacheAvant = true;
        }

        DateTime dttDateTacheVerrouillee;

        bool blnDesactiveVerrou;

        if (blnTacheAvant)
        {
            // Sens du déplacement vers la droite
            blnDesactiveVerrou = false;

            // Looks up the date of a started locked task in the direction of the move; the first
            // argument follows that direction.
            dttDateTacheVerrouillee = GetDate_TacheVerrouilleCommencee(true, blnDesactiveVerrou, true);


            // Either sentinel date ends the check with a positive result, so the move goes ahead.
            if (dttDateTacheVerrouillee == DateTime.MinValue || dttDateTacheVerrouillee == DateTime.MaxValue)
                return true;


            // Projects the end date the task would have if started at the requested date with its
            // planned total. The move is refused only if that end falls after the locked task's
            // date.
            if (_oPlanning.Chrono.Calendrier_CalculerDateFin(p_DateDebut_Deplacement, Enregistrement.DUREE_TACHE_PLANIFIEE, GetCodeCalendrier()) > dttDateTacheVerrouillee)
            {
                // Counting the planned duration backwards from the locked date gives the latest
                // start that still ends on it. getDateChevauchements then moves that date to the
                // start of any task on the same resource that covers it.
                p_DateDebut_Deplacement = _oPlanning.Chrono.Calendrier_CalculerDateFin(dttDateTacheVerrouillee,
                                                                            -Enregistrement.DUREE_TACHE_PLANIFIEE,
                                                                            GetCodeCalendrier());
                p_DateDebut_Deplacement = getDateChevauchements(p_DateDebut_Deplacement, blnTacheAvant);
                return false;
            }
        }
        else
        {
            // Sens du déplacement vers la gauche
            blnDesactiveVerrou = false;

            dttDateTacheVerrouillee = GetDate_TacheVerrouilleCommencee(false, blnDesactiveVerrou, true);

            // In this direction only MaxValue counts as "no locked task". A MinValue result
            // carries on to the comparison below, which it never triggers.
            if (dttDateTacheVerrouillee == DateTime.MaxValue) return true;

            // Moving left past the locked task's date is refused. A start on or after that date
            // passes.
            if (p_DateDebut_Deplacement < dttDateTacheVerrouillee)
            {
                p_DateDebut_Deplacement = dttDateTacheVerrouillee;
                return false;
            }
        }

        return true;
    }

    /// <summary>
    /// Calcule la date de début possible
    /// </summary>
    /// <param name="p_Date"></param>
    /// <param name="p_blnAvance"></param>
    public DateTime getDateChevauchements(DateTime p_Date, bool p_blnAvance)
    {
        // Looks for another task on the same resource, with the same A_Planifier flag, whose span
        // contains p_Date. It returns that task's start when advancing, its end when moving back,
        // and p_Date unchanged when no task overlaps.
        dsTache.TACHERow[] clsTachesSelectionnees = null;
        string stlFiltre = string.Empty;

        // The five conditions together match rows where DATE_DEBUT_TACHE <= p_Date <=
        // DATE_FIN_TACHE. Identifiant is excluded so the task never matches itself.
        AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref stlFiltre, Code_Ressource);
        AddFiltreEgale(_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref stlFiltre, A_Planifier);
        AddFiltreDifferent(_oPlanning.dsTache.TACHE.ID_TACHEColumn, ref stlFiltre, Identifiant);
        AddFiltreInferieurEgale(_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref stlFiltre, p_Date);
        AddFiltreSuperieurEgale(_oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn, ref stlFiltre, p_Date);
        // The empty sort string leaves the row order to the DataTable. CurrentRows skips deleted
        // rows, so only live tasks can block.
        clsTachesSelectionnees = (dsTache.TACHERow[])_oPlanning.dsTache.TACHE.Select(stlFiltre, "", DataViewRowState.CurrentRows);
        if (clsTachesSelectionnees.Length == 0)
            return p_Date;

        // When several tasks overlap, only the first row returned is used.
        if (p_blnAvance)
        {
            return clsTachesSelectionnees[0].DATE_DEBUT_TACHE;
        }
        else
        {
            return clsTachesSelectionnees[0].DATE_FIN_TACHE;
        }
    }


    /// <summary>
    /// Gets/Sets Date de début de la tâche
    /// </summary>
    public DateTime Date_Debut_Tache
    {
        get
        {
            // Returns the planned start stored on the row.
            return Enregistrement.DATE_DEBUT_TACHE;

        }

        set
        {
            // Only a changed value goes through Assigne_Date_Debut_Tache, which uses its default
            // of removing seconds.
            if (Enregistrement.DATE_DEBUT_TACHE != value)
            {
                Assigne_Date_Debut_Tache(value);
            }
        }
    }


    /// <summary>
    /// Assigne la date de début de tache comme il faut
    /// </summary>
    public void Assigne_Date_Debut_Tache(DateTime p_DateDebut, bool p_blnSuppSecondes = true)
    {



        // Out-of-range dates are replaced by the current time only when the task has no usable
        // start yet. A task with a valid start keeps it, and an error is shown instead.
        if (p_DateDebut <= claGlobalInfo.XGANTT_DATE_NULLE || p_DateDebut >= claGlobalInfo.XGANTT_DATE_MAX)
        {
            if (Enregistrement.DATE_DEBUT_TACHE == DateTime.MinValue || Enregistrement.DATE_DEBUT_TACHE <= claGlobalInfo.XGANTT_DATE_NULLE)
            {
                p_DateDebut = _oPlanning.SysRegistre.GetDateNow();
            }
            else
            {
                //erreur date invalide
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0995", "La date fournie n'est pas valide");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

        }



        // A planned task on a loaded resource is pushed to the next working time in its calendar,
        // but only when seconds are being removed. Passing false keeps the exact requested date
        // even in a non-working period.
        if (_oclaGestionRessource.EstCharger && Est_Planifier)
            if (p_blnSuppSecondes)
            {
                Enregistrement.DATE_DEBUT_TACHE = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(p_DateDebut,
                                                                                                      GetCodeCalendrier());
            }
            else
            {
                Enregistrement.DATE_DEBUT_TACHE = p_DateDebut;
            }
        else
        {
            Enregistrement.DATE_DEBUT_TACHE = p_DateDebut;
        }


        // Seconds are removed after any snapping, so the stored start is always whole minutes when
        // the flag is true.
        if (p_blnSuppSecondes)
        {
            Enregistrement.DATE_DEBUT_TACHE = f_SupprimerSecondes(Enregistrement.DATE_DEBUT_TACHE);
        }

        // The end date is recomputed from the new start before any declared date or alert logic
        // reads it.
        Calcul_Date_Fin_Tache();

        if (Methode_Saisie_Temps == 0)
        {
            // calculer la date de fin planifiee

            Calcul_Date_Fin_Tache_Declaree();
        }

        // For a started task, the planned start also seeds an empty declared start. The
        // start-mismatch alert is cleared only when the declared start equals the requested date,
        // which can differ from the stored start after snapping.
        if (Commencer)
        {
            if (Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
            {
                Enregistrement.DATE_DEBUT_TACHE_DECLAREE = Date_Debut_Tache;

            }

            if (Enregistrement.DATE_DEBUT_TACHE_DECLAREE == p_DateDebut)
            {
                // RAZ Somm des alertes  Non coincidance date de deb de travail
                Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0);
            }

        }
        else
        {
            // Planned setup and passage times are recomputed only for tasks that have not started,
            // since their durations can still depend on the start date.
            Calcul_Temps_Reglage_Prevu(false, -1, 0);
            Calcul_Temps_Passage_Prevue(false, -1);
        }

        // Start, end, planning and stoppage views are all refreshed, because moving the start
        // shifts the whole bar.
        f_Actualise_Affichage(eTypeActualisation.vueDeplacementDebut | eTypeActualisation.vueDeplacementFin | eTypeActualisation.Planifier |
                              eTypeActualisation.vueArret);

        setModified = true;
    }

    /// <summary>
    /// Gets/Sets Date de fin de la tâche
    /// </summary>
    public DateTime Date_Fin_Tache
    {
        get
        {
            // Returns the planned end stored on the row.
            return Enregistrement.DATE_FIN_TACHE;
        }

        set
        {
            if (Enregistrement.DATE_FIN_TACHE != value)
            {
                // Mirrors the start setter: an out-of-range end becomes the current time only when
                // the stored end is MinValue or already past XGANTT_DATE_MAX. Otherwise an error
                // is shown and every view is refreshed to restore the old value.
                if (value <= claGlobalInfo.XGANTT_DATE_NULLE || value >= claGlobalInfo.XGANTT_DATE_MAX)
                {
                    if (Enregistrement.DATE_FIN_TACHE == DateTime.MinValue || Enregistrement.DATE_FIN_TACHE >= claGlobalInfo.XGANTT_DATE_MAX)
                    {
                        value = _oPlanning.SysRegistre.GetDateNow();
                    }
                    else
                    {
                        //erreur date invalide

                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0995", "La date fournie n'est pas valide");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

                        f_Actualise_Affichage(eTypeActualisation.Tout);

                        return;
                    }
                }

                // Working duration from the planned start to the proposed end, counted in the
                // task's calendar.
                int intTemps = _oPlanning.Chrono.Calendrier_CalcDuration(Enregistrement.DATE_DEBUT_TACHE, value, GetCodeCalendrier());

                // 60 * 10000 is 600,000, which matches the message's 10,000-hour limit when the
                // duration is counted in minutes. Longer spans are refused before anything is
                // written.
                if (intTemps > 60 * 10000)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1346", "La durée de la tâche est trop grande > 10000 h");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

                    f_Actualise_Affichage(eTypeActualisation.Tout);

                    return;

                }

                Enregistrement.DATE_FIN_TACHE = value;


                // An end falling in a non-working period is moved to the start of the next working
                // period, but only when the resource is present and loaded.
                if (Ressource != null && Ressource.EstCharger && !_oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_FIN_TACHE, GetCodeCalendrier()))
                {
                    Enregistrement.DATE_FIN_TACHE = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(Enregistrement.DATE_FIN_TACHE, GetCodeCalendrier());
                }


                // The new span sets the planned passage duration, so the start stays fixed and the
                // passage time absorbs the change.
                Calcul_Duree_Tache_Prevue();


                // Alerts are recomputed only for tasks that already carry one, and never while an
                // import or export is running.
                if (Enregistrement.NUM_ALERTE_TACHE > 0 && 
                    _oPlanning.Statut != eStatutPlanning.ImportExportEnCours)
                    f_Calcul_Num_Alerte();
           

                setModified  = true;

                f_Actualise_Affichage(eTypeActualisation.Tout);
            }

        }
    }


    /// <summary>
    /// Returns the date début passage
    /// </summary>
    public DateTime Date_Debut_Passage()
    {
        // Start of passage is the planned start plus the planned setup time, counted in working
        // time. An unloaded task returns MinValue.
        if (EstCharger)
        {
            return _oPlanning.Chrono.Calendrier_AddDuration(Enregistrement.DATE_DEBUT_TACHE, Duree_Reglage_Prevue, GetCodeCalendrier());
        }

        return DateTime.MinValue;

    }
    /// <summary>
    /// Renvoi le temps de réglage effectué le jour indiqué
    /// </summary>
    public int Duree_ReglageJour(DateTime p_Date)
    {
        // Returns 0 for an unloaded task; otherwise the result comes from
        // f_Calcul_Temps_Reglage_Date, which returns 0 for any date.
        if (EstCharger)
        {
            return f_Calcul_Temps_Reglage_Date(p_Date);
        }
        return 0;
    }

    /// <summary>
    /// Renvoi le temps de passage effectué le jour indiqué
    /// </summary>
    public int Duree_Passage_Jour(DateTime p_Date)
    {
        // Same pattern for passage time: an unloaded task gives 0, otherwise
        // f_Calcul_Temps_Passage_Date is called, which also returns 0.
        if (EstCharger)
        {
            return f_Calcul_Temps_Passage_Date(p_Date);
        }
        return 0;
    }

    /// <summary>
    /// Renvoi le temps de réglage effectué le jour indiqué
    /// </summary>
    private int f_Calcul_Temps_Reglage_Date(DateTime p_Date)
    {
        return 0;
    }

    /// <summary>
    /// Renvoi le temps de passage effectué le jour indiqué
    /// </summary>
    private int f_Calcul_Temps_Passage_Date(DateTime p_Date)
    {

        return 0;


    }


    /// <summary>
    /// Modifie l'enregistrement en fonction de la date de fin
    /// </summary>
    public void Change_Date_Fin(DateTime p_DateFin)
    {
        // Goes through the Date_Debut_Tache setter, so the new start is validated, snapped and has
        // its seconds removed, and the end date is then recomputed from it.
        Date_Debut_Tache = get_Calcul_Date_Debut(p_DateFin);

    }
    /// <summary>
    /// Renvoi la date de début de la tache en fonction de sa date de fin
    /// </summary>
    public DateTime get_Calcul_Date_Debut(DateTime p_Datefin)
    {
        // A negative duration walks backwards through the calendar. Example: for an end of 12:00,
        // a Duree_Tache of 120 and an uninterrupted morning, the start is 10:00.
        return _oPlanning.Chrono.Calendrier_AddDuration(p_Datefin, -Duree_Tache, GetCodeCalendrier());
    }

    /// <summary>
    /// Calcule la durée prévue de la tâche
    /// </summary>
    private void Calcul_Duree_Tache_Prevue()
    {
        // Planned passage is whatever remains of the working span after the planned setup time,
        // floored at zero. Example: 480 minutes of span with 60 of setup gives 420; with 600 of
        // setup it gives 0.
        int intDuree = Calcul_Duree(Enregistrement.DATE_DEBUT_TACHE, Enregistrement.DATE_FIN_TACHE);

        intDuree -= Duree_Reglage_Prevue;

        if (intDuree < 0) intDuree = 0;

        Duree_Passage_Prevue = intDuree;

    }


    /// <summary>
    /// Durée du temps de transition prévue
    /// </summary>
    public int Duree_Transition
    {
        get
        {
            // Always returns 0, so no transition time is added anywhere this property is read.
            return 0;
        }
    }
                            #endregion Methodes Méthodes spéciales dpAppPlanning3

                #region Champs saisissable dpAppPlanning3

    /// <summary>
    /// Retourne/Défini la date de début déclarée sur la tâche
    /// </summary>
    /// <value>The date début declaree.</value>
    public DateTime Date_Debut_Declaree
    {

        get
        {
            // An empty declared start is reported as the XGANTT_DATE_NULLE sentinel rather than as
            // null.
            if (Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
            {
                return claGlobalInfo.XGANTT_DATE_NULLE;
            }
            else
            {
                return Enregistrement.DATE_DEBUT_TACHE_DECLAREE;
            }
        }

        set
        {
            // Starts as the current planned start. It becomes the date the planned start is set
            // to, possibly moved to the next working time further down.
            DateTime datClonePlanning = Enregistrement.DATE_DEBUT_TACHE;


            // Clearing the declared start on a task that has not started also clears the realised
            // passage, the realised total and the declared end. It returns without setModified or
            // a refresh.
            if (!Commencer && value <= claGlobalInfo.DATE_NULLE)
            {
                Enregistrement.SetDATE_DEBUT_TACHE_DECLAREENull();
                Enregistrement.DUREE_PASSAGE_REALISEE = 0;
                Enregistrement.DUREE_TACHE_REALISEE = 0;
                Enregistrement.SetDATE_FIN_TACHE_DECLAREENull();


                return;
            }
            else if (Commencer && value <= claGlobalInfo.DATE_NULLE)
            {
                // on ne peux mettre à blanc la date début déclaré for on commence la tâche
                f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1550", "Vous ne pouvez pas mettre la date de début déclarée à blanc, "
                   + "si la tâche est commencée."), _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                f_Actualise_Affichage(eTypeActualisation.DateDebutDeclaree);

                return;
            }





            // The remaining steps run only when the declared start is empty or actually changes.
            if (Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull() || Enregistrement.DATE_DEBUT_TACHE_DECLAREE != value)
            {
                DateTime datDebutDeclaree = value;


                dsTache.TACHERow rowTache = Enregistrement;
                // If another task has already started at that date, the user is asked whether to
                // continue. Answering No leaves everything unchanged.
                if (_oPlanning.Est_Tache_Commencee_A_Date(rowTache, datDebutDeclaree))
                {
                    if (f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1224",
                                    "Une tâche est déjà commencée à cette date, la tâche ne peut pas y être placée." + "%/" + "Voulez-vous continuer ?"),
                                _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) ==
                        DialogResult.No)
                    {
                        return;
                    }
                    else
                    {
                        datClonePlanning = datDebutDeclaree;
                    }
                }
                else
                {
                    datClonePlanning = value;
                }


                // The declared date keeps the user's exact value, but the planned start may be
                // moved to the next working time once the user agrees.
                if (Ressource != null && Ressource.EstCharger)
                {
                    if (!_oPlanning.Chrono.Calendrier_IsWorktime(datClonePlanning, GetCodeCalendrier()))
                    {
                        if (f_Message_Court(  _oBag.Local.GetText(Asy.Id_Res, "_#1225",
                                        "La date se situe sur une zone d'inactivité, la tâche ne peut pas y être placée." + "%/" + "Voulez-vous continuer ?"),
                                    _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) ==
                            DialogResult.No)
                        {
                            return;
                        }
                        else
                        {
                            datClonePlanning = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(datClonePlanning, GetCodeCalendrier());
                        }
                    }
                }

                // Reaffecte la date de début déclarée :
                Enregistrement.DATE_DEBUT_TACHE_DECLAREE = value;

                //on affecte la bonne date :
                Enregistrement.DATE_DEBUT_TACHE = datClonePlanning;

                // The order matters: the end date is recomputed from the new planned start first,
                // and then the declared end and actualised passage are derived from both.
                Calcul_Date_Fin_Tache();

                setModified  = true;

                Calcul_Date_Fin_Tache_Declaree();

                Calcul_Temps_Passage_Actualise();

                // Recalcul de la durée des pauses au niveau de la tâche
                int intDureePauses = 0, intDureeInactivites=0;

                // Pauses are measured over the new planned span. The return value becomes the
                // pause total; the pause and inactivity values are passed by value (Calcul_Duree_Pauses).
                _intDuree_Pauses = Calcul_Duree_Pauses(Enregistrement.DATE_DEBUT_TACHE, Enregistrement.DATE_FIN_TACHE, intDureePauses, intDureeInactivites);
                _intDuree_Inactivites = intDureeInactivites;

                //Changement de la date de début déclaré d'une tache ,on recalcul  les taches dependante de lui.
                
                 sNoeudReel noeud = null;
                // Tasks that depend on this one are rechecked against locked and started routings.
                // It is called with an empty node and a default DateTime.
                f_Controle_Tache_Verrouillees_Gamme_Commencee(noeud, new DateTime());

                // Only the declared-start view is refreshed here.
                f_Actualise_Affichage(eTypeActualisation.DateDebutDeclaree);

                
            }
        }
    }

    /// <summary>
    /// Indique si la date de début déclarée est valide
    /// </summary>
    public Boolean Date_Debut_Declaree_Valide
    {
        get
        {
            // An empty declared start counts as valid. A filled one is valid only when it falls in
            // working time for the task's calendar.
            if (Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
            {
                return true;
            }

            return _oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, GetCodeCalendrier());
        }
    }

    /// <summary>
    /// Gets/Sets Date de fin déclarée
    /// </summary>
    public DateTime Date_Fin_Declaree
    {
        get
        {
            // An empty declared end is reported as the XGANTT_DATE_NULLE sentinel.
            if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
            {
                return claGlobalInfo.XGANTT_DATE_NULLE;
            }
            else
            {
                return Enregistrement.DATE_FIN_TACHE_DECLAREE;
            }
        }

        set
        {
            // A blank value, or a task without a declared start, clears the declared end, because
            // an end cannot exist without a start to measure from. The branch below is reached
            // only with a real date and an existing declared start.
            if (value <= claGlobalInfo.DATE_NULLE || Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull())
            {
                Enregistrement.SetDATE_FIN_TACHE_DECLAREENull();
            }
            else if (!Enregistrement.IsDATE_FIN_TACHE_DECLAREENull() || value > claGlobalInfo.DATE_NULLE)
            {
                if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull() ||
                    Enregistrement.DATE_FIN_TACHE_DECLAREE != value)
                {
                    DateTime datFinDeclaree = value;

                    // On a loaded resource, an end in a non-working period needs the user's
                    // confirmation. Answering No refreshes the field and writes nothing.
                    if (Ressource != null && Ressource.EstCharger)
                    {
                        if (!_oPlanning.Chrono.Calendrier_IsWorktime(datFinDeclaree, GetCodeCalendrier()))
                        {
                            if (f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1316",
                                                               "La date de fin de travail déclarée se situe dans une " +
                                                               "zone d'inactivité." + "%/" +
                                                               "La tâche ne pourra pas se terminer à ce moment."
                                                               + "%/" +
                                                               "Voulez-vous continuer ?"),
                                            _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"),
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.No)
                            {
                                f_Actualise_Affichage(eTypeActualisation.DateFinDeclaree);

                                return;
                            }

                        }

                    }

                    // Same 600,000-minute ceiling as the planned end, measured from the declared
                    // start.
                    int intTemps = _oPlanning.Chrono.Calendrier_CalcDuration(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, value, GetCodeCalendrier());

                    if (intTemps > 60 * 10000)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1346", "La durée de la tâche est trop grande > 10000 h");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

                        f_Actualise_Affichage(eTypeActualisation.Tout);

                        return;

                    }


                    // Real elapsed time between the declared start and end. Despite the local
                    // variable's name, this is the whole realised span, and setup is subtracted
                    // from it below.
                    int intDureeReglage = Calcul_Duree_Reelle(Enregistrement.DATE_DEBUT_TACHE_DECLAREE, datFinDeclaree);


                    // Passage is the span minus realised setup, and it must be zero or more and at
                    // least equal to the realised stoppages. Example: span 300, setup 60 and
                    // stoppages 30 give passage 240 and total 300. With stoppages at 250 the entry
                    // is refused, and with setup at 400 it is refused as negative.
                    if (intDureeReglage - Enregistrement.DUREE_REGLAGE_REALISEE >= 0)
                    {
                        int intDureeArrets = Enregistrement.DUREE_ARRETS_REALISEE;
                        if (intDureeReglage - Enregistrement.DUREE_REGLAGE_REALISEE < intDureeArrets)
                        {
                            f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1347",
                                                             "La date de fin de travail déclarée induit une durée de passage " +
                                                             "inféreure à celle des arrêts réalisés." + "%/" +
                                                             "Veuillez vérifier votre saisie"),
                                          _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"),
                                          MessageBoxButtons.OK, MessageBoxIcon.Error);

                            f_Actualise_Affichage(eTypeActualisation.DateFinDeclaree);
                            return;
                        }

                        Enregistrement.DATE_FIN_TACHE_DECLAREE = datFinDeclaree;

                        Enregistrement.DUREE_PASSAGE_REALISEE = intDureeReglage - Enregistrement.DUREE_REGLAGE_REALISEE;

                        // As in Duree_Passage_Realise, positive passage time means setup is over,
                        // so setup is marked finished and recomputed.
                        if (Enregistrement.DUREE_PASSAGE_REALISEE > 0 && !Enregistrement.FLAG_REGLAGE_REALISE_TERMINE)
                        {
                            Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = true;
                            Calcul_Temps_Reglage_Actualise();
                        }

                        // The realised total is the full span, setup plus passage.
                        Enregistrement.DUREE_TACHE_REALISEE = intDureeReglage;

                        Calcul_Temps_Passage_Actualise();

                        setModified  = true;

                    }
                    else
                    {
                        // A negative passage only shows an error. Execution then falls through to
                        // the refresh below, which restores the displayed value.
                        f_Message_Court(_oBag.Local.GetText(Asy.Id_Res, "_#1315",
                                                         "La date de fin de travail déclarée induit une durée de passage" +
                                                         " négative." + "%/" +
                                                         "Veuillez vérifier votre saisie"),
                                      _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.OK,
                                      MessageBoxIcon.Error);
                    }

                }
            }

            // Runs after every non-returning path, including the clearing branch and the
            // negative-passage error.
            f_Actualise_Affichage(eTypeActualisation.DateFinDeclaree);
        }
    }

    /// <summary>
    /// Gets Durée du temps de pause affecté à la tâche en minutes.
    /// </summary>
    public int Duree_Pauses
    {
        get
        {
            // Cached total. In this file it is recomputed by the declared-start setter and set to
            // zero when switching to or from time-entry method 3.
            return _intDuree_Pauses;
        }
    }

    /// <summary>
    /// Gets Durée du temps d'inactivité
    /// </summary>
    public int Duree_Inactivites
    {
        get
        {
            // Cached inactivity total, copied from the local inactivity variable in the
            // declared-start setter.
            return _intDuree_Inactivites;
        }
    }

    /// <summary>
    /// Indique si la date de fin déclarée est valide
    /// </summary>
    public Boolean Date_Fin_Declaree_Valide
    {
        get
        {
            // Same rule as Date_Debut_Declaree_Valide, applied to the declared end.
            if (Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
            {
                return true;
            }

            return _oPlanning.Chrono.Calendrier_IsWorktime(Enregistrement.DATE_FIN_TACHE_DECLAREE,
                                                                GetCodeCalendrier());
        }
    }


    /// <summary>
    /// Pour l'app dpAppPlanning3>
    /// Gets/Sets Date de début initiale
    /// </summary>
    public DateTime Date_Debut_Initiale
    {
        get
        {
            // An empty initial start is reported as the XGANTT_DATE_NULLE sentinel.
            if (!Enregistrement.IsDATE_DEBUT_TACHE_INITIALENull())
            {
                return Enregistrement.DATE_DEBUT_TACHE_INITIALE;
            }

            return claGlobalInfo.XGANTT_DATE_NULLE;
        }

        set
        {
            // Stored without range or calendar checks; only a change from the current value, or a
            // first value, triggers setModified and the progress refresh.
            if (Enregistrement.IsDATE_DEBUT_TACHE_INITIALENull() || Enregistrement.DATE_DEBUT_TACHE_INITIALE != value)
            {
                Enregistrement.DATE_DEBUT_TACHE_INITIALE = value;

                setModified  = true;

                f_Actualise_Affichage(eTypeActualisation.Avancement);
            }
        }
    }



    /// <summary>
    /// Pour l'app dpAppPlanning3>
    /// Gets/Sets Date de fin de la tâche originelle
    /// </summary>
    public DateTime Date_Fin_Initiale
    {
        get
        {
            // An empty initial end is reported as the XGANTT_DATE_NULLE sentinel.
            if (!Enregistrement.IsDATE_FIN_TACHE_INITIALENull())
            {
                return Enregistrement.DATE_FIN_TACHE_INITIALE;
            }

            return claGlobalInfo.XGANTT_DATE_NULLE;
        }

        set
        {
            // Like the initial start, the value is stored as given and only the progress view is
            // refreshed.
            if (Enregistrement.IsDATE_FIN_TACHE_INITIALENull() || Enregistrement.DATE_FIN_TACHE_INITIALE != value)
            {
                Enregistrement.DATE_FIN_TACHE_INITIALE = value;

                setModified = true;
                f_Actualise_Affichage(eTypeActualisation.Avancement);
            }
        }
    }


    /// <summary>
    /// Liste des besoins matière
    /// </summary>
    public List<claAppGestionTacheBesoins> Liste_Besoins
    {
        get
        {
            // The material requirements list is reloaded on every read before _lstBesoins is
            // returned, so callers get fresh data at the cost of a reload each time.
            f_charger_liste_besoins();
            return _lstBesoins;
        }
    }

    /// <summary>
    ///  // Valeur fixée par l'utilisateur mais si on modifie la durée on actualise les dates de début et de fin
    /// </summary>
    /// <value>The duree_du tache.</value>
    public int Duree_Tache
    {
        get
        {
            // Duree_Tache and Duree_Total_Planifie read the same DUREE_TACHE_PLANIFIEE column.
            return Enregistrement.DUREE_TACHE_PLANIFIEE;
        }

        set
        {
            if (Enregistrement.DUREE_TACHE_PLANIFIEE != value)
            {
                // Changing the planned total only recomputes the end date; the start stays where
                // it is. No view refresh is triggered here.
                Enregistrement.DUREE_TACHE_PLANIFIEE = value;

                setModified = true;

                Calcul_Date_Fin_Tache();
            }

        }
    }

#endregion Champs saisissable dpAppPlanning3
                            /// <summary>
                            /// Imposer la durée
                            /// </summary>
                            public bool Imposer_Duree_Reglage_Prevue
                            {
                                get
                                {
                                    // In quantity/hour cumulative mode, a setup time that differs
                                    // from the resource's default DUREE_REGLAGE is treated as
                                    // imposed. Reading the property then sets
                                    // FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE on the row as a side
                                    // effect, without setting setModified.
                                    if (Mode == (short)eMode_Tache.Mode_Qte_Heure_Cumul)
                                    {
                                        if (!Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE)
                                        {
                                            if (_oclaGestionRessource.Enregistrement.DUREE_REGLAGE != Enregistrement.DUREE_REGLAGE_PREVUE)
                                            {
                                                Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = true;
                                                return true;
                                            }
                                            else
                                            {
                                                return false;
                                            }
                                        }
                                        else
                                        {
                                            return Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                        }
                                    }
                                    // In passage-time mode the stored flag is returned as is.
                                    // Every other mode reports the setup time as imposed.
                                    if (Mode == (short)eMode_Tache.Temps_Passage)
                                    {
                                        return Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                    }

                                    return true;
                                }
                                set
                                {
                                    // Clearing the flag recomputes the planned setup time, so the
                                    // task goes back to the calculated value. Setting it keeps the
                                    // current value.
                                    if (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE != value)
                                    {
                                        Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = value;

                                        setModified = true;

                                        if (!value)
                                        {
                                            Calcul_Temps_Reglage_Prevu(false, -1, 0);
                                        }
                                        f_Actualise_Affichage(eTypeActualisation.vueChangementTaches);
                                    }
                                }
                            }
                            /// <summary>
                            /// Tells whether the planned setup duration may be typed in. It is
                            /// never editable without a mode. In cumulative mode it is editable
                            /// when calculation is manual, or when the value is imposed. In
                            /// passage-time mode it is editable only when not imposed and the
                            /// operation is not compatible. Any other mode allows editing.
                            /// </summary>
                            public bool Active_Saisie_Duree_Reglage_Prevue
                            {
                                get
                                {
                                    if (Mode == (short)eMode_Tache.Aucun_Mode)
                                    {
                                        return false;
                                    }

                                    if (Mode == (short)eMode_Tache.Mode_Qte_Heure_Cumul)
                                    {
                                        if (!Calcul_Automatique)
                                        {
                                            return true;
                                        }
                                        else
                                        {
                                            return Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                        }
                                    }

                                    if (Mode == (short)eMode_Tache.Temps_Passage)
                                    {
                                        if (!Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE)
                                        {
                                            if (!Operation_Compatible)
                                            {
                                                return true;
                                            }
                                            else
                                            {
                                                return false;
                                            }
                                        }
                                        else
                                        {
                                            return false;
                                        }
                                    }

                                    return true;
                                }

                            }
                            /// <summary>
                            /// Tells whether the "impose setup duration" option is enabled. In
                            /// cumulative mode it follows Calcul_Automatique. In passage-time mode
                            /// it is enabled when the value is already imposed, or when calculation
                            /// is automatic and the operation compatible. Every other mode disables
                            /// it.
                            /// </summary>
                            public bool Active_Impose_Duree_Reglage_Prevue
                            {
                                get
                                {
                                    if (Mode == (short)eMode_Tache.Mode_Qte_Heure_Cumul)
                                    {
                                        if (!Calcul_Automatique)
                                        {
                                            return false;
                                        }
                                        else
                                        {
                                            return true;
                                        }
                                    }

                                    if (Mode == (short)eMode_Tache.Temps_Passage)
                                    {
                                        if (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE)
                                        {
                                            return true;
                                        }
                                        else if (!Calcul_Automatique)
                                        {
                                            return false;
                                        }
                                        else if (!Operation_Compatible)
                                        {
                                            return false;
                                        }

                                        return true;
                                    }

                                    return false;
                                }
                            }

                            #region Duree Passage

                                        /// <summary>
                                        /// Imposer la durée passage
                                        /// </summary>
                                        public bool Imposer_Duree_Passage_Prevue
                                        {
                                            get
                                            {
                                                // In cumulative mode with the flag off and automatic
                                                // calculation, passage counts as imposed when the
                                                // stored planned passage differs from
                                                // Calcul_Temps_Passage_Automatique. Unlike the setup
                                                // getter, this does not write the flag.
                                                if (Mode == (short)eMode_Tache.Mode_Qte_Heure_Cumul)
                                                {
                                                    if (!Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE)
                                                    {
                                                        if (Calcul_Automatique)
                                                        {
                                                            if (Calcul_Temps_Passage_Automatique() != Enregistrement.DUREE_PASSAGE_PREVUE)
                                                            {
                                                                return true;
                                                            }
                                                            else
                                                            {
                                                                return false;
                                                            }
                                                        }
                                                        else
                                                        {
                                                            return false;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        return Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
                                                    }
                                                }

                                                // Passage-time mode returns the stored flag; any
                                                // other mode reports passage as imposed.
                                                if (Mode == (short)eMode_Tache.Temps_Passage)
                                                {
                                                    return Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
                                                }

                                                return true;
                                            }
                                            set
                                            {
                                                if (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE != value)
                                                {
                                                    Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = value;

                                                    setModified  = true;

                                                    // Clearing the flag recomputes the planned passage
                                                    // so it goes back to the calculated value.
                                                    if (!value)
                                                    {
                                                        Calcul_Temps_Passage_Prevue(true);
                                                    }

                                                    //problème de cohérence durée passage et cadence prévue
                                                    _intCadencePrevue = Calcul_Cadence_Prevue(false);

                                                    // The planned rate is recomputed on every change of
                                                    // the flag, before the task views refresh.
                                                    f_Actualise_Affichage(eTypeActualisation.vueChangementTaches);
                                                }
                                                
                                            }
                            }
        #endregion Duree Passage

    }
}
