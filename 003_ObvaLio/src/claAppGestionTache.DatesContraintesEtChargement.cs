/*
 * Wraps a task row (Enregistrement) of the planning dataset and exposes its constraint dates,
 * alert fields and load/unload lifecycle. Stored values (entered or calculated dates) are read and
 * written straight on the row, while derived dates (real earliest start, real latest finish,
 * predecessor, successor, range and marker dates) are cached in nullable fields that are filled
 * lazily on first read and reset to null when an input changes. The setters mark the row as
 * modified through setModified, recompute the dependent dates and alerts, then refresh the
 * display. Charger or Ajouter must run before any property is used, and DechargerInt releases the
 * sub-objects and clears every cache.
 */
using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using static ObvaLio.claGlobalInfo;
namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        #region Propriétés Publiques

        /// <summary>
        /// Indique si la saisie de duree de passage prevue est activée
        /// </summary>
        public bool Active_Saisie_Duree_Passage_Prevue
        {
            get
            {
                // A mode value of 0 disables entry of the planned run duration whatever the other
                // flags are.
                if (_shtMode == 0) return false; // mode non planifiable
                // In simple mode entry is open when automatic calculation is off. When it is on,
                // entry is open only if the duration has been imposed on the row.
                if (_shtMode == (int)eModePlanification.Mode_Simple) 
                {
                    if (!Calcul_Automatique) return true;
                    return (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE);
                }
                // In detailed mode an imposed duration locks entry. Otherwise entry is open only
                // when automatic calculation is off or the operation is not compatible, so with
                // auto on and a compatible operation the result is false.
                if (_shtMode == (int)eModePlanification.Mode_Détaillé)
                {
                    if (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE) return false;
                    if (!Calcul_Automatique || !Operation_Compatible) return true;
                    return(false);
                }
                // Any other mode value leaves entry open.
                return (true);
            }
        }

        /// <summary>
        /// Indique que la saisie de duree de passage prevue est impose
        /// </summary>
        public bool Active_Impose_Duree_Passage_Prevue
        {
            get
            {
                // In simple mode the impose option simply follows Calcul_Automatique.
                if (_shtMode == (int)eModePlanification.Mode_Simple)
                {
                    if (!Calcul_Automatique) return (false);
                    return (true);
                }
                // In detailed mode, once the flag is already set the option stays available so it
                // can be cleared. Otherwise it needs automatic calculation, a compatible operation
                // and a non-blank activity code. For example, an activity code of "   " trims to
                // length 0 and gives false.
                if (_shtMode == (int)eModePlanification.Mode_Détaillé)
                {
                    if (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE) return true;
                    if (!Calcul_Automatique || !Operation_Compatible || Enregistrement.COD_ACTIVITE.Trim().Length == 0) return false;
                    return (true);
                }
                // Any other mode, including 0, never offers the impose option.
                return (false);
            }
        }
       
        #endregion

        #region Modification des Dates Contraintes
        /// <summary>
        /// Récupérer la date de début au plus tot calculée ( Post Evacuation )
        /// </summary>
        public DateTime Date_Debut_Plus_Tot
        {
            get
            {
                // The first read triggers CalculerDateDebutAuPlusTot once;
                // w_blnCalculInitDtePlusTot guards against repeating it. If the cached real date
                // is still null afterwards, the null date is returned instead of throwing.
                if (!w_blnCalculInitDtePlusTot) this.CalculerDateDebutAuPlusTot(null, null);
                if (_dteDebutplusTotReelle == null) return XGANTT_DATE_NULLE;
                return (_dteDebutplusTotReelle.Value);
            }
        }

        /// <summary>
        /// Récupérer la date de FIN au plus tard calculée ( Post Evacuation )
        /// </summary>
        public DateTime Date_Fin_Plus_Tard
        {
            get
            {
                // Same lazy pattern as Date_Debut_Plus_Tot, guarded by w_blnCalculInitDtePlusTart
                // and fed through CalculerDateFinAuPlusTard.
                if (!w_blnCalculInitDtePlusTart) this.CalculerDateFinAuPlusTard(null, null);
                if (_dteFinPlusTardReelle == null) return XGANTT_DATE_NULLE;
                return (this._dteFinPlusTardReelle.Value);
            }
        }
        #endregion

        #region Modification des Dates Contraintes Saisies
        /// <summary>
        /// Récupérer ou affecter la date de début au plus tot saisie
        /// </summary>
        public DateTime Date_Debut_Plus_Tot_Saisie
        {
            get
            {
                //si valeur saisie on la retoune sinon date null
                if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
                {
                    return Enregistrement.DATE_DEBUT_PLUS_TOT_SAISIE;
                }
                return XGANTT_DATE_NULLE;
            }
            set
            {
                // Both DateTime(1,1,1) (the value of an unset DateTime) and XGANTT_DATE_NULLE
                // count as "no constraint". The column is cleared only if it holds a value, so
                // clearing an empty constraint does not raise setModified.
                if (value == new DateTime(1, 1, 1) || value.CompareTo(claGlobalInfo.XGANTT_DATE_NULLE) == 0)
                {
                    //si valeur date mise à null et  que contrainte date saisie existe  on l'efface
                    if (!this.Enregistrement.IsDATE_DEBUT_PLUS_TOT_SAISIENull())
                    {
                        this.Enregistrement.SetDATE_DEBUT_PLUS_TOT_SAISIENull();
                        // setModifiedDateDebutPlusTotSaisie records which constraint changed,
                        // separately from the general modified flag.
                        setModified = true;
                        setModifiedDateDebutPlusTotSaisie = true;
                    }
                }
                else
                {
                    //Si
                    ///// valeur date non nulle et  que la contrainte date saisie n'existe pas et que la valeur est différente 
                    ///// ou
                    ///// valeur date non nulle et  que la contrainte date saisie existe et qu'elle est dirrérente 
                    if (this.Enregistrement.IsDATE_DEBUT_PLUS_TOT_SAISIENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_DEBUT_PLUS_TOT_SAISIE != value)
                    {
                        //on fait la mise à jour de la valeur dans la table 
                        //via rowTache
                        Enregistrement.DATE_DEBUT_PLUS_TOT_SAISIE = value;
                        // Because && binds tighter than ||, a null column with a real value
                        // short-circuits to true. The DATE_DEBUT_PLUS_TOT_SAISIE read is therefore
                        // only reached when the column holds a value, and an unchanged value skips
                        // the write.
                        setModified = true;
                        setModifiedDateDebutPlusTotSaisie = true;
                        // In planning-assistance mode, for a task that is neither locked nor
                        // started, a start earlier than the new constraint is pushed forward. For
                        // example, a start on the 3rd with a constraint on the 5th moves the start
                        // to the 5th. A later start is left alone.
                        if (_oPlanning.SysRegistre.Mode_Aide_Planification && !Verrouiller && !Commencer)
                        {
                            if (this.Date_Debut_Tache < value) Date_Debut_Tache = value;
                        }
                    }
                }
                // The steps below run on every assignment, even when nothing changed, so
                // re-assigning the same date still recomputes the real earliest start, the alerts
                // and the display.
                this.f_Calcul_Date_Plus_Tot_Reelle();
                // Alert numbering is skipped while the planning is importing or exporting.
                if (this._oPlanning.Statut != eStatutPlanning.ImportExportEnCours)
                {
                    this.f_Calcul_Num_Alerte(true, false);
                }
                // The range start cache is reset before GetDateContrainte is called for
                // Debut_Gamme. Its return value is not kept by this setter.
                _dteDebutplusTotGamme = null;
                this.GetDateContrainte(eTypeContrainte.Debut_Gamme, -1);
                // The Select flag is passed only here, not in the latest-finish setter.
                f_Actualise_Affichage(eTypeActualisation.TacheDate | eTypeActualisation.Alertes | eTypeActualisation.Select);
            }
        }

        /// <summary>
        /// Récupérer ou affecter la date de Fin au plus tard saisie
        /// </summary>
        public DateTime Date_Fin_Plus_Tard_Saisie
        {
            get
            {
                //si valeur saisie on la retoune sinon date null
                if (!Enregistrement.IsDATE_FIN_PLUS_TARD_SAISIENull())
                {
                    return Enregistrement.DATE_FIN_PLUS_TARD_SAISIE;
                }
                return XGANTT_DATE_NULLE;
            }
            set
            {
                // Same "no constraint" test as the earliest-start setter. This setter also raises
                // _blnDateContrainteModifiee, which the earliest-start setter does not.
                if (value == new DateTime(1, 1, 1) || value.CompareTo(claGlobalInfo.XGANTT_DATE_NULLE) == 0)
                {
                    //si valeur date mise à null et  que contrainte date saisie existe  on l'efface
                    if (!this.Enregistrement.IsDATE_FIN_PLUS_TARD_SAISIENull())
                    {
                        Enregistrement.SetDATE_FIN_PLUS_TARD_SAISIENull();
                        setModified = true;
                        setModifiedDateFinPlusTardSaisie = true;
                        _blnDateContrainteModifiee = true;
                    }
                }
                else
                {
                    //Si
                    ///// valeur date non nulle et  que la contrainte date saisie n'existe pas et que la valeur est différente 
                    ///// ou
                    ///// valeur date non nulle et  que la contrainte date saisie existe et qu'elle est dirrérente 
                    if (this.Enregistrement.IsDATE_FIN_PLUS_TARD_SAISIENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_FIN_PLUS_TARD_SAISIE != value)
                    {
                        //on fait la mise à jour de la valeur dans la table 
                        //via rowTache
                        Enregistrement.DATE_FIN_PLUS_TARD_SAISIE = value;
                        setModified = true;
                        setModifiedDateFinPlusTardSaisie = true;
                        _blnDateContrainteModifiee = true;
                    }
                }
                // The successor, real and range latest-finish caches are dropped on every
                // assignment. The successor date is then refilled before
                // f_Calcul_Date_Plus_Tard_Reelle runs, so it is always recomputed ahead of the
                // real date.
                _dteFinPlusTardSucesseurs = null;
                _dteFinPlusTardReelle = null;
                _dteFinPlusTardGamme = null;
                _dteFinPlusTardSucesseurs = GetDateFinPlusTard_Suivantes();
                this.f_Calcul_Date_Plus_Tard_Reelle();
                if (this._oPlanning.Statut != eStatutPlanning.ImportExportEnCours)
                {
                    this.f_Calcul_Num_Alerte(true, false);
                }
                // _dteFinPlusTardGamme is nulled a second time right before
                // GetDateContrainte(Fin_Gamme). Any value set in between is discarded.
                _dteFinPlusTardGamme = null;
                this.GetDateContrainte(eTypeContrainte.Fin_Gamme, -1);
                f_Actualise_Affichage(eTypeActualisation.TacheDate | eTypeActualisation.Alertes);
            }
        }
        #endregion

         #region Modification des Dates Contraintes Calculées

        /// <summary>
        /// Récupérer ou affecter la date de début au plus tot calculée ( Post Evacuation )
        /// </summary>
        public DateTime Date_Debut_Plus_Tot_Calculee
        {
            get
            {
                // Returns the stored calculated earliest start, or the null date when the column
                // is null.
                if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
                {
                    return (Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE);
                }

                if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
                {
                    return (Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE);
                }
                return XGANTT_DATE_NULLE;
            }
            set
            {
                // Clearing goes to null and returns early. Unlike the entered-date setters, this
                // setter triggers no recomputation, alerts or display refresh.
                if (value == new DateTime(1, 1, 1) || value.CompareTo(claGlobalInfo.XGANTT_DATE_NULLE) == 0)
                {
                    if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull())
                    {
                        Enregistrement.SetDATE_DEBUT_PLUS_TOT_CALCULEENull();
                        setModified = true;
                    }                
                    return;
                }
                // Writes only when the column is null or holds a different value, so setModified
                // is not raised for an identical date.
                if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_CALCULEENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE != value)
                {
                    Enregistrement.DATE_DEBUT_PLUS_TOT_CALCULEE = value;
                    setModified = true;
                }
            }
        }

        /// <summary>
        /// Récupérer ou affecter la date de FIN au plus tard calculée ( Post Evacuation )
        /// </summary>
        public DateTime Date_Fin_Plus_Tard_Calculee
        {
            get
            {
                // Returns the stored calculated latest finish, or the null date when the column is
                // null.
                if (!Enregistrement.IsDATE_FIN_PLUS_TARD_CALCULEENull())
                {
                    return (Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE);
                }

                if (!Enregistrement.IsDATE_FIN_PLUS_TARD_CALCULEENull())
                {
                    return (Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE);
                }
                return XGANTT_DATE_NULLE;
            }
            set
            {
                // Unlike the other setters, this test uses value.Date <= XGANTT_DATE_NULLE. Any
                // date on or before the null date's day, including a time later in that same day,
                // clears the column instead of being stored.
                if (value == new DateTime(1, 1, 1) || value.Date <= claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    if (!Enregistrement.IsDATE_FIN_PLUS_TARD_CALCULEENull())
                    {
                        Enregistrement.SetDATE_FIN_PLUS_TARD_CALCULEENull();
                        setModified = true;
                    }                  
                    return;
                }
                else if (Enregistrement.IsDATE_FIN_PLUS_TARD_CALCULEENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE != value)
                {
                    Enregistrement.DATE_FIN_PLUS_TARD_CALCULEE = value;
                    setModified = true;
                }
            }
        }

        /// <summary>
        /// Récupérer la date de début au plus tot réelle contrainte la plus tardive
        /// </summary>
        public DateTime Date_Debut_Au_plus_Tot_Reelle
        {
            get
            {
                // Relies on f_Calcul_Date_Plus_Tot_Reelle to fill _dteDebutplusTotReelle. If it
                // left the field null, reading .Value would throw InvalidOperationException.
                if (_dteDebutplusTotReelle == null)
                {
                    f_Calcul_Date_Plus_Tot_Reelle();
                    return _dteDebutplusTotReelle.Value;
                }
                return _dteDebutplusTotReelle.Value;
            }
            set
            {
                // Clearing nulls the column, drops the cache and always raises
                // _blnDateContrainteModifiee. setModified is raised only if the column had a
                // value.
                if (value == new DateTime(1, 1, 1) || value.CompareTo(claGlobalInfo.XGANTT_DATE_NULLE) == 0)
                {
                    if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_REELLENull())
                    {
                        Enregistrement.SetDATE_DEBUT_PLUS_TOT_REELLENull();
                        setModified = true;
                    }
                    _blnDateContrainteModifiee = true;
                    _dteDebutplusTotReelle = null;
                    return;

                }
                // A real date writes the column only if it differs. The cache and
                // _blnDateContrainteModifiee are updated in every case.
                if (Enregistrement.IsDATE_DEBUT_PLUS_TOT_REELLENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE != value)
                {
                    Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE = value;
                    setModified = true; 
                }
                _blnDateContrainteModifiee = true;
                _dteDebutplusTotReelle = value;
            }
        }

        /// <summary>
        /// Récupérer la date de début au plus tot réelle contrainte la plus tardive
        /// </summary>
        public DateTime Date_Debut_Au_plus_Tot_Predecesseur
        {
            get
            {
                // Computed once through GetDateContrainte(Debut_Predecesseur, -1) and then served
                // from the cache. The cache is cleared by DechargerInt and by any code that nulls
                // the field.
                if (_dteDebutplusTotPredecesseurs == null)
                {
                    this._dteDebutplusTotPredecesseurs = GetDateContrainte(eTypeContrainte.Debut_Predecesseur, -1);
                    return this._dteDebutplusTotPredecesseurs.Value;
                }
                return this._dteDebutplusTotPredecesseurs.Value;
            }
        }

        /// <summary>
        /// Récupérer la date de début au plus tot de la contrainte marqueurs
        /// </summary>
        public DateTime Date_Debut_Plus_Tot_Marqueurs
        {
            get
            {
                // The marker date is copied from the row on first read. A null column is cached as
                // the null date, so later reads skip the row check until the cache is reset.
                if (_dteDebutplusTotMarqueur == null)
                {
                    if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
                    {
                        _dteDebutplusTotMarqueur = Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS;
                    }
                    else
                    {
                        _dteDebutplusTotMarqueur = XGANTT_DATE_NULLE;
                    }
                }
                return _dteDebutplusTotMarqueur.Value;
            }
        }


        /// <summary>
        /// Indique la date de fin réelle
        /// </summary>
        public DateTime Date_Fin_Au_Plus_Tard_Reelle
        {
            get
            {
                // Depends on f_Calcul_Date_Plus_Tard_Reelle filling _dteFinPlusTardReelle.
                // Otherwise .Value throws.
                if (this._dteFinPlusTardReelle == null)
                {
                    f_Calcul_Date_Plus_Tard_Reelle();                  
                    return _dteFinPlusTardReelle.Value;
                }  
                return _dteFinPlusTardReelle.Value;
            }
            set
            {
                // Clearing only acts when the column holds a value. If it is already null, the
                // cache and flags are left untouched.
                if (value == new DateTime(1,1,1) || value.CompareTo(claGlobalInfo.XGANTT_DATE_NULLE) == 0)
                {
                    if (!Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
                    {
                        Enregistrement.SetDATE_FIN_AU_PLUS_TARD_REELLENull();
                        _blnDateContrainteModifiee = true;
                        this._dteFinPlusTardReelle = null;
                        setModified = true;
                    }                   
                }
                else
                {
                    // The write happens only on a real change. The cache is then re-read from the
                    // column, so it matches the stored value whether or not a write occurred.
                    if (Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull() && value != new DateTime(1, 1, 1) || Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE != value)
                    {

                        Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE = value;
                        _blnDateContrainteModifiee = true;
                        this._dteFinPlusTardReelle = value;
                        setModified = true;

                    }
                    _dteFinPlusTardReelle = Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE;
                }
            }
        }

        /// <summary>
        /// Récupérer la date de fin au plus tard Successeurs
        /// </summary>
        public DateTime Date_Fin_Plus_Tard_Successeurs
        {
            get
            {
                // The successor date is computed by GetDateFinPlusTard_Suivantes on first read.
                // The latest-finish setter also refills it.
                if (_dteFinPlusTardSucesseurs == null)
                {
                    _dteFinPlusTardSucesseurs = GetDateFinPlusTard_Suivantes();                 
                }
                return _dteFinPlusTardSucesseurs.Value;
            }
        }

        /// <summary>
        /// Récupérer la date de fin au plus tard contrainte gamme
        /// </summary>
        public DateTime Date_Fin_Plus_Tard_Gamme
        {
            get
            {
                // The range latest-finish date is filled lazily from GetDateContrainte(Fin_Gamme,
                // -1). The latest-finish setter resets it.
                if (_dteFinPlusTardGamme == null)
                {
                    _dteFinPlusTardGamme = GetDateContrainte(eTypeContrainte.Fin_Gamme, -1);
                }
                return _dteFinPlusTardGamme.Value;
            }
        }

        /// <summary>
        /// Récupérer la date de debut gamme
        /// </summary>
        public DateTime Date_Debut_Plus_Tot_Gamme
        {
            get
            {
                // The range earliest-start date is filled lazily from
                // GetDateContrainte(Debut_Gamme, -1). The earliest-start setter resets it.
                if (_dteDebutplusTotGamme == null)
                {
                    _dteDebutplusTotGamme = GetDateContrainte(eTypeContrainte.Debut_Gamme, -1);
                }
                return _dteDebutplusTotGamme.Value;
            }
        }
        #endregion

        /// <summary>
        /// Affecter ou retourner le réglage est réalisé
        /// </summary>
        public bool Reglage_Realiser_Terminer
        {
            get
            {
                return Enregistrement.FLAG_REGLAGE_REALISE_TERMINE;
            }
            set
            {
                // Only a real change triggers work. The setup time is recomputed first and the
                // task end date after it, then the setup, run and started displays are refreshed.
                if (Enregistrement.FLAG_REGLAGE_REALISE_TERMINE != value)
                {
                    Enregistrement.FLAG_REGLAGE_REALISE_TERMINE = value;
                    setModified = true;
                    Calcul_Temps_Reglage_Actualise(true);
                    Calcul_Date_Fin_Tache();
                    this.f_Actualise_Affichage(eTypeActualisation.TacheTempsReglage | eTypeActualisation.TacheTempsPassage | eTypeActualisation.TacheCommencer);
                }
            }
        }
                 
        /// <summary>
        /// Indique la date de modification de la situation
        /// </summary>
        public DateTime Date_MAJ
        {
            get
            {
                // Unlike the constraint dates, a missing update date is reported as
                // DateTime.MinValue, not as XGANTT_DATE_NULLE.
                if (!Enregistrement.IsDATE_MISE_A_JOURNull())
                {
                    return (Enregistrement.DATE_MISE_A_JOUR);
                }
                return (System.DateTime.MinValue);
            }
            set
            {
                // Every assignment raises setModified, even with the same value.
                Enregistrement.DATE_MISE_A_JOUR = value;
                setModified = true;
            }
        }
        
        /// <summary>
        /// Récupérer ou affecter le texte des notes de la tache
        /// Les notes de la tache contiennent des messages importants ( comme la raison du fait que la tache n'est pas visible ou non )
        /// </summary>
        public string Notes
        {
            get
            {
                return (Enregistrement.MEMO_TACHE);
            }
            set
            {
                // The comparison uses the trimmed value, so assigning "abc " over "abc" changes
                // nothing and does not refresh the notes display.
                if ((Enregistrement.MEMO_TACHE ?? "") != (value.Trim() ?? ""))
                {
                    Enregistrement.MEMO_TACHE = value.Trim();
                    setModified = true;
                    f_Actualise_Affichage(eTypeActualisation.Notes);
                }
            }
        }

        /// <summary>
        /// Récupérer ou affecter le commentaire sur les alertes
        /// </summary>
        public string Lib_Alerte_Manuelle
        {
            get
            {
                return (Enregistrement.LIB_ALERTE_MANUELLE);
            }
            set
             {
                // Compares trimmed text as Notes does. Note that setModified is raised before the
                // column is written here.
                if ((Enregistrement.LIB_ALERTE_MANUELLE ?? "") != (value.Trim() ?? ""))
                {
                    setModified = true;
                    Enregistrement.LIB_ALERTE_MANUELLE = value.Trim();
                    // An empty text resets the manual alert number to 0 and removes the manual
                    // notification alert from the task's alert collection.
                    if (value.Length == 0)
                    {
                        Enregistrement.NUM_ALERTE_MANUELLE = (short)0;
                        _oTacheAlertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0);
                    }
                    else
                    {
                        // Non-empty text sets the manual alert number to 1 and tries to add the
                        // matching notification alert, spanning the task's start and end dates.
                        Enregistrement.NUM_ALERTE_MANUELLE = (short)1;
                        claAppHistorique oHistorique = new claAppHistorique();
                        bool blnRevenir = false;
                        // Ajouter_Alerte returns false when no new alert was added. If blnRevenir
                        // comes back true, the existing alert is looked up and, when it is active
                        // and already acknowledged, it is set back to unacknowledged so it shows
                        // again.
                        if (!_oTacheAlertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0,  Enregistrement.DATE_DEBUT_TACHE, Enregistrement.DATE_FIN_TACHE, ref blnRevenir))
                        {
                            if (blnRevenir)
                            {
                                claAppGestionTacheAlerte oAlerte = _oTacheAlertes.Find(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0);
                                if (oAlerte != null && oAlerte.Active && oAlerte.Alerte_Acquittee)
                                {
                                    oAlerte.Alerte_Acquittee = false;
                                }
                            }
                            // No alert was added, so there is nothing to log and the history
                            // object is disposed.
                            oHistorique.Dispose();
                            oHistorique = null;
                        }
                        else
                        {
                            // A successful add is logged as an addition of the last added alert's
                            // row. If the planning history refuses the entry, the history object
                            // is disposed here, since nothing else holds it.
                            oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oTacheAlertes.Dernier_Ajouter.Enregistrement);
                            if (!_oPlanning.Historique.Ajouter_Element(oHistorique))
                            {
                                oHistorique.Dispose();
                                oHistorique = null;
                            }
                        }                        
                    }
                }
            }
        }       

        /// <summary>
        /// Récupérer ou affecter le commentaire sur les alertes
        /// </summary>
        public string Lib_Alerte_Commentaire
        {
            get
            {
                return (Enregistrement.LIB_ALERTE_COMMENTAIRE);
            }
            set
            {
                if ((Enregistrement.LIB_ALERTE_COMMENTAIRE ?? "") != (value.Trim() ?? ""))
                {
                    Enregistrement.LIB_ALERTE_COMMENTAIRE = value.Trim();
                    setModified = true;
                    f_Actualise_Affichage(eTypeActualisation.Alertes);
                }
            }
        }

        /// <summary>
        /// Récupérer ou affecter le numérode l'alerte concernant la tache dans le système d'alerte
        /// Si null l'alerte est inexistante
        /// </summary>
        public short Num_Alerte_Tache
        {
            get
            {
                // No value check is done on the getter side; the stored number is returned as is.
                return (Enregistrement.NUM_ALERTE_TACHE);
            }
            set
            {
                // Writes and raises setModified only when the number actually changes. This
                // applies equally to the cycle and marker alert numbers below.
                if (Enregistrement.NUM_ALERTE_TACHE != value)
                {
                    Enregistrement.NUM_ALERTE_TACHE = value;
                    setModified = true;
                }
            }
        }

        /// <summary>
        /// Récupérer ou affecter le numérode l'alerte concernant les cycles dans le système d'alerte
        /// Si null l'alerte est inexistante
        /// </summary>
        public short Num_Alerte_Cycle
        {
            get
            {
                return (Enregistrement.NUM_ALERTE_CYCLE);
            }
            set
            {
                if (Enregistrement.NUM_ALERTE_CYCLE != value)
                {
                    Enregistrement.NUM_ALERTE_CYCLE = value;
                    setModified = true;
                }
            }
        }

        /// <summary>
        /// Récupérer ou affecter le numérode l'alerte concernant les commentaires dans le système d'alerte
        /// Si null l'alerte est inexistante
        /// </summary>
        public short Num_Alerte_Manuelle
        {
            get
            {
                // Read-only here: the manual alert number is only set to 0 or 1 through the
                // Lib_Alerte_Manuelle setter.
                return (Enregistrement.NUM_ALERTE_MANUELLE);
            }
        }

        /// <summary>
        /// Récupérer ou affecter le numérode l'alerte concernant les marqueurs dans le système d'alerte
        /// Si null l'alerte est inexistante
        /// </summary>
        public short Num_Alerte_Marqueur
        {
            get
            {
                return (Enregistrement.NUM_ALERTE_MARQUEURS);
            }
            set
            {
                if (Enregistrement.NUM_ALERTE_MARQUEURS != value)
                {
                    Enregistrement.NUM_ALERTE_MARQUEURS = value;
                    setModified = true;
                }
            }
        }

        /// <summary>
        /// Retourner ou modifier l'indicateur d'enregistrement en cours
        /// </summary>
        public bool EnregistrementEnCours
        {
            set
            {
                // Plain flag, with no side effects on the row.
                _blnEnregistrementEnCours = value;
            }
            get
            {
                return (_blnEnregistrementEnCours);
            }
        }

        /// <summary>
        /// Retourne vrai si la tache était en mode calcul automatique à l'enregistrement
        /// </summary>
        public bool ModeCalculAutomatique
        {
            get
            {
                // Returns false unless the task is loaded and the planning type is Industrie.
                if (_blnCharger)
                {
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        // This line tests this.Mode while the branches below test _shtMode. A
                        // Mode_Aucun task counts as automatic.
                        if (this.Mode == (int)eModePlanification.Mode_Aucun) return true;
                        if (_shtMode == (int)eModePlanification.Mode_Détaillé)
                        {
                            // In detailed mode the task is automatic unless either the setup or
                            // the run duration has been imposed.
                            if (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE || Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE) return false;
                            return true;
                        }
                        if (_shtMode == (int)eModePlanification.Mode_Simple)
                        {
                            // In simple mode the task is automatic only if recomputing both
                            // durations gives the stored planned values and neither is imposed.
                            // For example, a stored run of 90 against a computed 120 gives false.
                            if (this.Calcul_Temps_Reglage_Automatique(0) != Enregistrement.DUREE_REGLAGE_PREVUE || Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE) return false;
                            if (this.Calcul_Temps_Passage_Automatique() != Enregistrement.DUREE_PASSAGE_PREVUE || Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE) return false;
                            return true;
                        }
                        // Any other mode is treated as not automatic.
                        return false;
                    }
                    return false;
                }
                return false;
            }
        }

        /// <summary>
        /// Indique si la tache est à supprimer
        /// </summary>
        public bool ASupprimer
        {
            get
            {
                return (_blnASupprimer);
            }
        }

        /// <summary>
        /// Récupérer ou affecter les restrictions sur l'application
        /// </summary>
        public claAppRestrictionsAffichage Restrictions
        {
            get
            {
                // _oRectrictions is returned and replaced as given, with no copy or validation.
                return (_oRectrictions);
            }
            set
            {
                _oRectrictions = value;
            }
        }

        #region Ajouter => Ajouter une tache
        /// <summary>
        /// Permet l'ajout d'une tache non reliée à la table tache et l'initialisation des différents objets
        /// </summary>
        /// <param name="p_Code">Identifiant de la tache</param>
        public override bool Ajouter(string p_Code)
        {
            // Refuses to add when a row is already attached and loaded. The caller has to unload
            // first.
            if (Enregistrement != null && _blnCharger) return (false);
            try
            {
                // The new row comes from InitNewRow(0), not from FindByID_TACHE, so it does not
                // have to exist in the table yet.
                _rowDetail = _oPlanning.dsTache.TACHE.InitNewRow(0);
                Int64 intCode;
                // A numeric, non-blank code overrides the row's ID. Otherwise, for an empty or
                // non-numeric code, the ID already given by InitNewRow is kept and reused for the
                // sub-collections.
                if (p_Code.Trim().Length > 0 && Int64.TryParse(p_Code, out intCode))
                {
                    Enregistrement.ID_TACHE = intCode;
                }
                else
                {
                    intCode = Enregistrement.ID_TACHE;
                }
                //création de la collection des marqueurs de la tache
                if (!_oColGestionMarqueurs.Charger(Enregistrement.ID_TACHE))
                {
                    // A marker load failure copies the collection's message into _strMessage and
                    // leaves the task unloaded.
                    _strMessage = _oColGestionMarqueurs.Dernier_Message;
                    _blnCharger = false;
                    return (false);
                }
                _oTacheAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, _oPlanning, intCode);


                // The new task starts not valid but loaded and editable. Memos, information and
                // needs are loaded only after these flags are set.
                _blnValide = false;
                _blnCharger = true;
                _blnEdition = true;
                _oTacheMemos.Charger(intCode);
                _oTacheInformations.Charger();
                _ocolGestionBesoins.Charger(this.Identifiant);
            }
            catch
            {
                // Any exception during setup shows a generic "object not created" message and
                // reports failure.
                f_Message_Objet_Non_Creer();
                _blnCharger = false;
                return (false);
            }
            // _blnNouveau and the data snapshot from f_SauvegardeData are set only on success.
            _blnNouveau = true;
            f_SauvegardeData();
            return (true);
        }
        #endregion

        #region Fonction Charger => Charger la tache
        /// <summary>
        /// Charger la tache 
        /// </summary>
        /// <param name="p_row">Ligne dont les valeurs originales sont recopiées</param>
        public bool ChargerFromOriginal(dsTache1.TACHERow p_row)
        {
            // Builds a fresh row and copies every column from the Original version of p_row. p_row
            // must therefore have an Original version, otherwise the DataRow indexer throws.
            _rowDetail = _oPlanning.dsTache.TACHE.InitNewRow(0);
            foreach (DataColumn c in _oPlanning.dsTache.TACHE.Columns)
            {
                _rowDetail[c.ColumnName] = p_row[c.ColumnName, DataRowVersion.Original];
            }
            // Only the row is loaded; markers, alerts, resources and sub-objects are not loaded by
            // this path.
            _blnCharger = true;
            _blnNouveau = false;
            return (true);
        }

        /// <summary>
        /// Charger la tache 
        /// </summary>
        /// <param name="p_Code">Identifiant de la tache</param>
        public override bool Charger(Object p_Code)
        {
            // The single-argument overload always runs the initial calculation.
            return (this.Charger(p_Code, true));
        }

        /// <summary>
        /// Charger la tache 
        /// </summary>
        /// <param name="p_Code">Identifiant de la tache</param>
        public bool Charger(Object p_Code, bool p_blnCalculInitial)
        {
            try
            {
                // Local state is reset first, so a failed load does not leave caches from a
                // previous task.
                f_ResetVariableLocales();
                Int64 code;
                // A code that does not parse leaves code at 0, and the lookup is then made on ID
                // 0.
                Int64.TryParse(p_Code.ToString(), out code);
                _rowDetail = _oPlanning.dsTache.TACHE.FindByID_TACHE(code);
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", new string[1] {code.ToString()});
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    _blnCharger = false;
                    return (false);
                }

                // The markers inherit the task's read-only state, while the activity below is
                // always loaded read-only.
                _oColGestionMarqueurs.Lecture_Seule = this.Lecture_Seule;

                //création de la collection des marqueurs de la tache
                if (!_oColGestionMarqueurs.Charger(code))
                {
                    _blnCharger = false;
                    return (false);
                }

                //Récupération de l'activité de la tache
                _oclaGestionActivite.Lecture_Seule = true;
                // A blank activity code skips loading without failing. A non-blank code that fails
                // to load aborts.
                if (Enregistrement.COD_ACTIVITE.Trim().Length > 0 && !_oclaGestionActivite.Charger(Enregistrement.COD_ACTIVITE))
                {
                    _blnCharger = false;
                    return (false);
                }
                //Récupération de la ressource de la tache
                if (!claAppGestionRessource.Factory(_oPlanning, Enregistrement.COD_RESSOURCE, out _oclaGestionRessource, false))
                {
                    _blnCharger = false;
                    _oclaGestionActivite.Decharger();
                    _oColGestionMarqueurs.Decharger();
                    _rowDetail = null;
                    return (false);
                }


                //Récupération du groupe de la ressource de la tache
                if (!claAppGestionGroupeRessource.Factory(_oPlanning, Enregistrement.COD_GROUPE_RESSOURCE, out _oclaGestionGroupeRessource, false))
                {
                    _blnCharger = false;
                    return (false);
                }

                _oclaActiviteRessource.Lecture_Seule = true;
                //Restrictions de l'affectation : affectation trouvé ?
                //Si une activité et une ressource sont définis dans la tache alors 
                //il doit exister une restriction entre cette activité et cette ressource
                if (_oclaGestionActivite.EstCharger)
                {
                    claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true);
                }

                //les element de la technique
                for (int intIndice = 1; intIndice <= 20; intIndice++)
                {
                    claAppGestionTacheElementTechnique ocla;
                    ocla = new claAppGestionTacheElementTechnique(_oBag, _oPlanning);
                    {
                        ocla.Lecture_Seule = this.Lecture_Seule;
                        if (ocla.Charger(Enregistrement.ID_TACHE, intIndice))
                        {
                            _oclaGestionElementTechnique.Add(intIndice, ocla);
                        }
                    }
                }

                //Les alertes
                _oTacheAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, _oPlanning, code);
                // The alert collection is created with forced saving off, and its CollectionChange
                // event is routed to f_AlertesChange. DechargerInt detaches this handler.
                _oTacheAlertes.ForceEnregistrement = false;
                _oTacheAlertes.CollectionChange += new claAppGestionTacheAlertesCollection.CollectionChangeEventHandler(f_AlertesChange);

                //les besoins
                _ocolGestionBesoins.Tache_Maitre = this;
                _ocolGestionBesoins.Charger(code);

                _blnCharger = true;
                //La ligne detail possede t'elle une version?
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                }

                _oTacheMemos.TacheMaitre = this;
                _oTacheMemos.Charger(code);
                _oTacheInformations.TacheMaitre = this;
                _oTacheInformations.Charger();
                // Initial values are computed only when requested and the task is editable.
                // _blnDateContrainteModifiee is cleared afterwards, so that calculation does not
                // count as a constraint change.
                if (p_blnCalculInitial & _blnEdition == true) f_InitialiseValeurLocales();
                _blnDateContrainteModifiee = false;
                // A task that is started, not finished and has realised run time is marked with
                // setup done. The setter already recomputes setup time and end date, then setup
                // and total time are recomputed again here.
                if (Commencer && !Terminer && !Reglage_Realiser_Terminer && Duree_Passage_Realise > 0)
                {
                    Reglage_Realiser_Terminer = true;
                    Calcul_Temps_Reglage_Actualise(true);
                    Calcul_Temps_Total_Actualise(true);
                }
                // setModified is cleared after the load-time adjustments, and f_SauvegardeData
                // records the loaded state.
                setModified = false;
                f_SauvegardeData();
                return (true);
            }
            catch
            {
                // Any exception shows the generic load error and reports failure. Sub-objects
                // loaded before the exception are not unloaded here.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0394", "Erreur lors du chargement de la tâche");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop);
                _blnCharger = false;
                return (false);
            }
        }
        #endregion

        #region Fonction Decharger => Décharger la tache
        /// <summary>
        /// Fonction de déchargement de la tache
        /// </summary>
        public override bool Decharger()
        {
            // Returns true without releasing anything. The actual release is done by DechargerInt.
            return (true);
        }

        /// <summary>
        /// Fonction de déchargement de la tache
        /// </summary>
        public bool DechargerInt()
        {
            //la ligne est en edition ?
            try
            {
                // Pending edits are checked only when a row is attached and editable.
                if (Enregistrement != null && _blnEdition == true)
                {
                    if (Controle_Modifications())
                    {
                        //poser la question pour la sauvegarde
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0395", "La tâche a été modifiée, désirez-vous enregistrer les modifications en cours ?");
                        // Answering Yes returns false at once, before anything is released, so the
                        // task stays loaded with its edits for the caller to save.
                        if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            return (false);
                        }
                        else
                        {
                            // Answering No cancels the row edit and rolls back every sub-object
                            // that may hold changes.
                            _rowDetail.CancelEdit();
                            _oColGestionMarqueurs.Annuler();
                            foreach (claAppGestionTacheElementTechnique ocla in _oclaGestionElementTechnique.Values)
                            {
                                ocla.Annuler();
                            }
                            _oTacheMemos.Annuler();
                            _oTacheInformations.Annuler();
                            _oclaGestionGroupeRessource.Annuler();
                            _oclaGestionRessource.Annuler();
                            _oclaGestionActivite.Annuler();
                        }
                    }
                    else
                    {
                        // With no detected modifications, the row edit is still cancelled.
                        _rowDetail.CancelEdit();
                    }
                }
            }
            catch
            {
                // An exception during the check or rollback only marks the task invalid; unloading
                // continues.
                _blnValide = false;
            }
            // From here every sub-object is unloaded whatever happened above, which frees markers,
            // technique elements, memos, information, needs and the optional activity-resource
            // link.
            _oColGestionMarqueurs.Decharger();
            foreach (claAppGestionTacheElementTechnique ocla in _oclaGestionElementTechnique.Values)
            {
                ocla.Decharger();
            }
            _oTacheMemos.Decharger();
            _oTacheInformations.Decharger();
            _ocolGestionBesoins.Decharger();
            if (_oclaActiviteRessource != null) _oclaActiviteRessource.Decharger();            
            if (_oListeGammeReelle != null)
            {
                _oListeGammeReelle.Clear();
                _oListeGammeReelle = null;
            }
            if (_oTacheAlertes != null)
            {
                // Unsubscribing with a new delegate for the same method removes the handler added
                // in Charger.
                _oTacheAlertes.CollectionChange -= new claAppGestionTacheAlertesCollection.CollectionChangeEventHandler(f_AlertesChange);
            }

            // Outgoing and incoming links are unloaded one by one before their lists are emptied.
            if (_otabLiensSortant != null)
            {
                foreach (claAppGestionLien ol in _otabLiensSortant)
                {
                    ol.Decharger();
                }
                _otabLiensSortant.Clear();
            }
            if (_otabLiensEntrant != null)
            {
                foreach (claAppGestionLien ol in _otabLiensEntrant)
                {
                    ol.Decharger();
                }
                _otabLiensEntrant.Clear();
            }
            _oclaGestionElementTechnique.Clear();
            _oclaGestionActivite.Decharger();
            _oclaGestionGroupeRessource.Decharger();
            _oclaGestionRessource.Decharger();
            _oclaGestionElementTechnique.Clear();

            // Every lazy date cache is reset, so the next read recomputes against whatever row is
            // loaded next.
            this._dteDebutplusTotGamme = null;
            this._dteDebutplusTotMarqueur = null;
            this._dteDebutplusTotPredecesseurs = null;
            this._dteDebutplusTotReelle = null;
            this._dteFinPlusTardGamme = null;
            this._dteFinPlusTardReelle = null;
            this._dteFinPlusTardSucesseurs = null;

            this._Tab_Taches_Portee = null;
            // The row is detached and the loaded, valid and editing flags are cleared, which lets
            // Ajouter or Charger be used again.
            this._rowDetail = null;
            this._blnCharger = false;
            this._blnValide = false;
            this._blnEdition = false;
            return (true);
        }
        #endregion

        #region Fonction QOF : Item Existe
        /// <summary>
        /// fonction d'existence d'une tache
        /// </summary>
        /// <param name="p_idTache">Identifiant de la tache</param>
        public object TacheExiste(Int64 p_idTache)
        {
            if (this._oPlanning.dsTache.TACHE.FindByID_TACHE(p_idTache) == null) return true;
            return false;
        }
        #endregion

        #region Fonction EndEdit => Valider la saisie sur la tache
        /// <summary>
        /// Fonction de fin d'edition de la tache
        /// </summary>
        public void EndEdit()
        {
            // Commits the row edit only while the task is editable and a row is attached.
            // Otherwise it does nothing.
            if (_blnEdition && Enregistrement != null)
            {
                Enregistrement.EndEdit();
            }
        }
        #endregion

        #region Fonction Enregistrer => Enregistrer la tache
        /// <summary>
        /// Fonction d'enregistrement de la tache 
        /// </summary>
        public override bool Enregistrer()
        {
            // Delegates to EnregistrerFull with both flags false.
            return (EnregistrerFull(false, false));
        }
        #endregion
    }
}
