/*
 * Builds and edits the availability grid of one secondary resource. Once a resource is bound,
 * through the id constructor or an Initialise overload, Charger_Dataset copies the planning
 * calendar DataSet and adds a "Calendriers" table with five columns per day of the requested
 * range. It then fills that table with one row per time slot, or one row per faction when the
 * interval is a whole day, holding stored availability, the default quantity and min/max markers.
 * The edit methods add, trim or delete availability records through the resource's Disponibilite
 * collection and then raise Actualiser. Every faction boundary comes from _oPlanning.SysRegistre,
 * and the resource's active-faction flags decide which factions produce rows.
 */
using System;
using System.Collections.Generic;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Availability records are never held here: every query and edit goes through
    /// _oclaRessourceSecondaire.Disponibilite. The grid in _oDsSource is a snapshot built by
    /// Charger_Dataset, and none of the edit methods write into it, so it shows later edits only
    /// after another Charger_Dataset.
    /// </summary>
    public class claControleurDisponibilitesRS
    {
        //Toutes les déclarations
        //incluant la variable globale pour le Bag
        private claBag _oBag;

        /// <summary>
        /// Supplies the calendar DataSet copied into the grid and, through SysRegistre, the start
        /// and end time of each faction used by every boundary check below.
        /// </summary>
        private ObvaLio.AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>
        /// Null until the first Charger_Dataset; each load replaces it with a new DataSet, so a
        /// reference read earlier through DataSource keeps the previous grid.
        /// </summary>
        private System.Data.DataSet _oDsSource;
        /// <summary>
        /// The "Calendriers" table added to _oDsSource; f_Ajout_ligne creates its rows and
        /// f_Remplit_DataTable_Unique appends them once their day columns are filled.
        /// </summary>
        private System.Data.DataTable _oDtSource;
        private bool _blnModifications;
        /// <summary>
        /// The bound resource. It stays null after the two-argument constructor until an Initialise
        /// overload sets it, and most methods of the class dereference it without a null check.
        /// </summary>
        private ObvaLio.claAppGestionRessourceSecondaire _oclaRessourceSecondaire;
        /// <summary>
        /// Interval passed to Disponibilite.Ajouter and getDisponibiliteParDefaut. Charger_Dataset
        /// overwrites it with its own argument, so edits made after a load use the loaded grid's
        /// interval unless Interval_Saisie is set again.
        /// </summary>
        private ObvaLio.eTypeInterval _intervalSaisie;

        #region "Constructeurs de la classe"
        /// <summary>
        /// Constructeur sans paramètre,
        /// juste pour charger le bag
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        public claControleurDisponibilitesRS(ObvaLio.claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
        {
            // This overload binds no resource; call Initialise before any method that reads
            // _oclaRessourceSecondaire.
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
            _blnModifications = false;
        }

        /// <summary>
        /// Constructeur avec paramètre
        /// elle charge une Ressource_secondaire
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_IdRessourceSecondaire"></param>
        public claControleurDisponibilitesRS(ObvaLio.claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, Int32 p_IdRessourceSecondaire)
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;


            // A failed load throws a localized error, so this overload never returns an object
            // whose Factory call returned false.
            if (!this.Initialise(p_IdRessourceSecondaire))
            {
                throw new Exception(_oBag.Local.GetText(Asy.Id_Res, "_#1895", "Erreur lors de l'initialisation de la classe de gestion", new string[0]));
            }
            _blnModifications = false;
        }
        #endregion

        #region "Propriété Lecture seulement"
        /// <summary>
        /// Exposes the whole copied DataSet, including the planning calendar tables and the
        /// "Calendriers" grid, not only the grid table.
        /// </summary>
        public System.Data.DataSet DataSource
        {
            get
            {
                return _oDsSource;
            }
        }

        /// <summary>
        /// Reads only the Disponibilite collection's own change flag; answers false rather than
        /// throwing while no resource is bound.
        /// </summary>
        public System.Boolean EstModifier
        {
            get
            {
                return ((_oclaRessourceSecondaire != null) && (_oclaRessourceSecondaire.Disponibilite.EstModifie == true));
            }
        }

        public ObvaLio.claAppGestionRessourceSecondaire Ressource_Secondaire
        {
            get
            {
                return _oclaRessourceSecondaire;
            }
        }

        /// <summary>
        /// The setter affects later Modifie_Disponibilites and Supprime_Disponibilites calls but
        /// not an already built grid.
        /// </summary>
        public ObvaLio.eTypeInterval Interval_Saisie
        {
            get
            {
                return _intervalSaisie;
            }
            set
            {
                _intervalSaisie = value;
            }
        }
        #endregion
        #region "Évènement de la classe"
        public delegate void ActualiserEventHandler(System.Object sender, System.EventArgs e);
        /// <summary>
        /// Raised synchronously, once per call, at the end of Modifie_Disponibilites and
        /// Supprime_Disponibilites so a view can reload the grid.
        /// </summary>
        public event ActualiserEventHandler Actualiser;

        #endregion
        #region "Fonctions de la classe"
        /// <summary>
        /// Save les changements dans les dispos
        /// </summary>
        /// <returns></returns>
        public bool Valider()
        {
            // The error number passed by ref starts at -1 and is not returned; callers see only
            // the boolean from Disponibilite.Valider.
            int l_intNum_Erreur = -1;
            return _oclaRessourceSecondaire.Disponibilite.Valider(ref l_intNum_Erreur);
        }

        /// <summary>
        /// Persisting and reverting are left entirely to the Disponibilite collection; neither call
        /// rebuilds the grid in _oDsSource.
        /// </summary>
        public bool Enregistrer()
        {
            return _oclaRessourceSecondaire.Disponibilite.Enregistrer();
        }

        public bool Annuler()
        {
            return _oclaRessourceSecondaire.Disponibilite.Annuler();
        }

        /// <summary>
        /// Fonction d'initialisation qui charge la classe par rapport à la classe maitre déjà chargée passée en paramètre
        /// </summary>
        /// <param name="p_ClasseMaitre"></param>
        /// <returns></returns>
        public Boolean Initialise(ObvaLio.claAppGestionRessourceSecondaire p_ClasseMaitre)
        {
            // Accepts only a master that reports itself loaded; on false the previously bound
            // resource, if any, stays in place.
            if (p_ClasseMaitre != null && p_ClasseMaitre.EstCharger)
            {
                _oclaRessourceSecondaire = p_ClasseMaitre;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Fonction d'initialisation de la classe il charge une Ressource_secondaire par rapport à son id
        /// </summary>
        /// <param name="p_IdRessourceSecondaire"></param>
        /// <returns></returns>
        public bool Initialise(System.Int32 p_IdRessourceSecondaire)
        {
            // Factory fills _oclaRessourceSecondaire through its out argument, and its boolean is
            // what the id constructor checks before throwing.
            return ObvaLio.claAppGestionRessourceSecondaire.Factory(_oPlanning, p_IdRessourceSecondaire, out _oclaRessourceSecondaire, false);
        }

        public bool Charger_Dataset(DateTime p_dteDebut, DateTime p_dteFin, eTypeInterval p_interval)
        {
            // Stored first because f_Remplit_DataTable_Unique reads _intervalSaisie, not its
            // parameter, both for default quantity lookups and for choosing between slot rows and
            // whole-faction rows.
            this._intervalSaisie = p_interval;
            // The table must exist before filling; if building it fails, no filling is attempted.
            if (!f_Initialise_DataTable(p_dteDebut, p_dteFin))
            {
                return false;
            }
            // The end is moved to 23:59 of its date. Day loops compare dates only, so a call from
            // the 2nd at 08:00 to the 4th at 09:00 still fills three full days.
            return f_Remplit_DataTable_Unique(p_dteDebut, p_dteFin.Date.AddMinutes(1439), p_interval);
        }

        public bool Modifie_Disponibilites(System.Collections.Generic.List<ObvaLio.PlagesRSDisponibilite> p_plages, double p_decDisponibilite, ObvaLio.eTypeInterval p_interval)
        {
            try
            {
                _blnModifications = false;
                // Every range gets the same quantity. The loop stops at the first Ajouter that
                // returns false; ranges already added stay added, and Actualiser is not raised.
                foreach (PlagesRSDisponibilite l_plage in p_plages)
                {
                    if (!(_oclaRessourceSecondaire.Disponibilite.Ajouter(l_plage.DateDebut, l_plage.DateFin, p_decDisponibilite, _intervalSaisie)))
                    {
                        return false;
                    }
                }
                if ((Actualiser != null))
                {
                    Actualiser(this, new System.EventArgs());
                }
            }
            catch
            {
                // Any exception, whether from Ajouter or from an Actualiser handler, is turned
                // into false.
                return false;
            }
            return true;
        }

        public bool Copier(System.Collections.Generic.List<ObvaLio.PlagesRSDisponibilite> p_plages)
        {
            return false;
        }

        public bool Coller(System.Collections.Generic.List<ObvaLio.PlagesRSDisponibilite> p_plages)
        {
            return false;
        }

        public bool Supprime_Disponibilites(System.Collections.Generic.List<ObvaLio.PlagesRSDisponibilite> p_plages)
        {
            _blnModifications = false;
            List<claAppGestionCalRs> l_rec_Disponibilites;
            DateTime l_dteNewdate;
            foreach (PlagesRSDisponibilite l_plage in p_plages)
            {
                // Each record FindAll returns for the range is matched against four overlap
                // shapes, tested in order, so a record matching an earlier test never reaches a
                // later one.
                l_rec_Disponibilites = _oclaRessourceSecondaire.Disponibilite.FindAll(l_plage.DateDebut, l_plage.DateFin);
                foreach (claAppGestionCalRs l_rec_disponibilite in l_rec_Disponibilites)
                {
                    // With zone 10:00–14:00, record 11:00–13:00 is deleted, record 08:00–12:00 is
                    // trimmed to 08:00–10:00, and record 12:00–16:00 becomes 14:00–16:00.
                    if (l_rec_disponibilite.DATE_DEBUT >= l_plage.DateDebut && l_rec_disponibilite.DATE_FIN <= l_plage.DateFin)
                        //L_rec_Disponibilite est Complètement à l'intérieur de la zone a supprimer
                        l_rec_disponibilite.Supprimer();
                    else if (l_rec_disponibilite.DATE_DEBUT < l_plage.DateDebut && l_rec_disponibilite.DATE_DEBUT < l_plage.DateFin && l_rec_disponibilite.DATE_FIN < l_plage.DateFin)
                        //L_rec_Disponibilite 'Extrémité de Gauche est à l'extérieur de la zone et l'autre à l'intérieur
                        l_rec_disponibilite.DATE_FIN = l_plage.DateDebut;
                    else if (l_rec_disponibilite.DATE_DEBUT >= l_plage.DateDebut && l_rec_disponibilite.DATE_FIN > l_plage.DateDebut && l_rec_disponibilite.DATE_FIN > l_plage.DateFin)
                        //L_rec_Disponibilite 'Extrémité de Droite est a l'extérieur de la zone et l'autre à l'intérieur
                        l_rec_disponibilite.DATE_DEBUT = l_plage.DateFin;
                    else if (l_rec_disponibilite.DATE_DEBUT < l_plage.DateDebut && l_rec_disponibilite.DATE_DEBUT < l_plage.DateFin && l_rec_disponibilite.DATE_FIN >= l_plage.DateFin)
                    {
                        //L_rec_Disponibilite est plus grand que la zone à supprimer
                        //on add une nouvelle date

                        l_dteNewdate = l_rec_disponibilite.DATE_FIN;
                        // A record covering the whole zone is split. With zone 10:00–12:00 and
                        // record 08:00–18:00, the record keeps 08:00–10:00 and a new record
                        // 12:00–18:00 with the same QTE_DISPONIBLE is added. The old end is saved
                        // in l_dteNewdate because DATE_FIN is overwritten first.
                        l_rec_disponibilite.DATE_FIN = l_plage.DateDebut;
                        _oclaRessourceSecondaire.Disponibilite.Ajouter(l_plage.DateFin, l_dteNewdate, l_rec_disponibilite.QTE_DISPONIBLE, _intervalSaisie);
                    }
                }

            }
            // Raised once after every range is processed; the method then reports true.
            if ((Actualiser != null))
            {
                Actualiser(this, new System.EventArgs());
            }
            return true;
        }



        public bool Existe_Disponibilites(System.Collections.Generic.List<ObvaLio.PlagesRSDisponibilite> p_plages)
        {
            foreach (PlagesRSDisponibilite l_plage in p_plages)
            {
                // Stops at the first range that has at least one record; an empty list gives
                // false.
                if (_oclaRessourceSecondaire.Disponibilite.FindAll(l_plage.DateDebut, l_plage.DateFin).Count > 0)
                {
                    return true;
                }
            }
            return false;
        }

        public Int32 getValeurDisponibilite(ref ObvaLio.PlagesRSDisponibilite p_plage)
        {
            // Int32.MaxValue is the start value and comes back unchanged when FindAll finds no
            // record, so callers must read it as "no record".
            Int32 l_retVal = Int32.MaxValue;
            foreach (claAppGestionCalRs l_rec_disponibilite in _oclaRessourceSecondaire.Disponibilite.FindAll(p_plage.DateDebut, p_plage.DateFin))
            {
                // Math.Min on an int and a double uses the double overload, and Math.Round rounds
                // halves to even. With records 2.6 and 4 the result is min(3, 4) = 3; a lone 2.5
                // gives 2.
                l_retVal = (Int32)Math.Round(Math.Min(l_retVal, l_rec_disponibilite.QTE_DISPONIBLE));
            }
            return l_retVal;
        }

        public Int32 getValeurDisponibiliteouDefaut(ref ObvaLio.PlagesRSDisponibilite p_plage, eTypeInterval p_Interval)
        {
            Int32 l_retVal = Int32.MaxValue;
            eFaction l_eFaction = eFaction.Jour;
            foreach (claAppGestionCalRs l_rec_disponibilite in _oclaRessourceSecondaire.Disponibilite.FindAll(p_plage.DateDebut, p_plage.DateFin))
            {
                l_retVal = (Int32)Math.Round(Math.Min(l_retVal, l_rec_disponibilite.QTE_DISPONIBLE));
            }
            // Still at the sentinel means no stored record covers the range. Only the time of day
            // of each bound is passed to the default lookup, so the dates of the range do not
            // change the default.
            if (l_retVal == Int32.MaxValue)
            {
                l_retVal = (Int32)Math.Round(_oclaRessourceSecondaire.getDisponibiliteParDefaut(p_plage.DateDebut.TimeOfDay, p_plage.DateFin.TimeOfDay, ref l_eFaction, p_Interval));
            }
            return l_retVal;
        }

        public Double getValeurDisponibiliteParDefaut(ObvaLio.PlagesRSDisponibilite p_plage, eTypeInterval p_Interval)
        {
            eFaction l_eFaction = eFaction.Jour;
            // The faction passed by ref is a local seeded with Jour; whatever the call writes into
            // it is discarded.
            return _oclaRessourceSecondaire.getDisponibiliteParDefaut(p_plage.DateDebut.TimeOfDay, p_plage.DateFin.TimeOfDay, ref l_eFaction, p_Interval);
        }

        public List<claAppGestionCalRs> getListeDisponibilites(PlagesRSDisponibilite p_plage)
        {
            // Passes the range straight to Disponibilite.FindAll; the returned list holds the
            // records themselves, so changing their dates or quantities edits the availability.
            return _oclaRessourceSecondaire.Disponibilite.FindAll(p_plage.DateDebut, p_plage.DateFin);
        }


        /// <summary>
        /// Initialise le Datatable pour le remplissage des valeurs de disponibiliites
        /// plusieurs différents intervals selon les dates choisies
        /// </summary>
        /// <param name="p_dteDebut"></param>
        /// <param name="p_dteFin"></param>
        /// <returns></returns>
        private bool f_Initialise_DataTable(System.DateTime p_dteDebut, System.DateTime p_dteFin)
        {
            System.Collections.Generic.List<System.Data.DataRelation> l_lstDataRelations = new System.Collections.Generic.List<System.Data.DataRelation>();
            try
            {
                _oDsSource = null;
                _oDsSource = new System.Data.DataSet();
                // Copy takes the schema and rows of the planning calendar, so adding the grid
                // table never touches _oPlanning's own DataSet.
                _oDsSource = _oPlanning.dsCalendrier.Copy();

                _oDtSource = new System.Data.DataTable("Calendriers");
                // If the copied DataSet already contains a table named "Calendriers", Add throws
                // and the catch turns that into false.
                _oDsSource.Tables.Add(_oDtSource);

                // Fixed columns: the row's date, the faction as enum and as text, and De/A as
                // minutes since midnight.
                _oDtSource.Columns.Add("Date", typeof(DateTime));
                _oDtSource.Columns.Add("Num_Faction", typeof(Int32));
                _oDtSource.Columns.Add("Faction", typeof(String));
                _oDtSource.Columns.Add("De", typeof(Int32));
                _oDtSource.Columns.Add("A", typeof(Int32));

                DateTime l_dteCur = p_dteDebut;
                // A do-while, so at least one day's columns exist even when the end precedes the
                // start. A range from the 2nd to the 4th yields 5 fixed plus 15 day columns.
                do
                {
                    // Each day column is named by the Ticks of that day's midnight, with five
                    // siblings per day. The value defaults to -1, which f_Remplit_Jours_Interval
                    // tests as "not written yet". -Mod marks a value taken from stored records,
                    // -Min/-Max hold their spread, and -Def holds the default quantity.
                    _oDtSource.Columns.Add(l_dteCur.Date.Ticks.ToString(), typeof(Double)).DefaultValue = -1;
                    _oDtSource.Columns.Add(l_dteCur.Date.Ticks.ToString() + "-Mod", typeof(Boolean)).DefaultValue = false;
                    _oDtSource.Columns.Add(l_dteCur.Date.Ticks.ToString() + "-Min", typeof(Double)).DefaultValue = 0;
                    _oDtSource.Columns.Add(l_dteCur.Date.Ticks.ToString() + "-Max", typeof(Double)).DefaultValue = 0;
                    _oDtSource.Columns.Add(l_dteCur.Date.Ticks.ToString() + "-Def", typeof(Double)).DefaultValue = 0;

                    l_dteCur = l_dteCur.AddDays(1);
                }
                while (l_dteCur.Date <= p_dteFin.Date);
            }
            catch
            {
                return false;
            }

            return true;
        }

        private bool f_Remplit_DataTable_Unique(System.DateTime p_dteDebut, System.DateTime p_dteFin, ObvaLio.eTypeInterval p_interval)
        {
            // Walks one day from 00:00 to 24:00 in slots of the chosen length and adds a row for
            // each slot that has a default quantity. A slot crossing a faction boundary is split
            // into one row per side. Each row is then filled for every day of the range by
            // f_Remplit_Jours_Interval. When the interval is Jour, whole-faction rows are added
            // instead.
            System.DateTime l_dteCur = p_dteDebut;
            System.TimeSpan l_tsIntervalCur = new System.TimeSpan(0);
            System.Data.DataRow l_recCurrent = null;
            ObvaLio.eFaction l_eFaction = ObvaLio.eFaction.Jour;
            Int32 l_dblInterval = 0;
            System.TimeSpan l_tsIntervalDebut;
            System.TimeSpan l_tsIntervalFin;
            Double l_QteDisponibiliteDefaut;
            Boolean l_blnAjoute_Ligne = false;

            // Returns false before touching the table when the resource is not loaded.
            if (!_oclaRessourceSecondaire.EstCharger)
            {
                return false;
            }
            try
            {
                // Slot length in minutes: 15, 30, 60, or 1440 for Jour. With Jour the outer loop
                // runs once; with Quart_Heure it runs 96 times.
                switch (p_interval)
                {
                    case ObvaLio.eTypeInterval.Quart_Heure:
                        l_dblInterval = 15;
                        break;

                    case ObvaLio.eTypeInterval.Demi_Heure:
                        l_dblInterval = 30;
                        break;

                    case ObvaLio.eTypeInterval.Heure:
                        l_dblInterval = 60;
                        break;

                    case ObvaLio.eTypeInterval.Jour:
                        l_dblInterval = 1440;
                        break;

                }

                l_tsIntervalDebut = new System.TimeSpan(0);
                do
                {
                    l_blnAjoute_Ligne = false;
                    l_tsIntervalFin = System.TimeSpan.FromMinutes(l_tsIntervalDebut.TotalMinutes + l_dblInterval);

                    // A default of -1 or less means the slot produces no row. The call also writes
                    // l_eFaction by ref, and the Jour branch uses that value as the faction of its
                    // row.
                    l_QteDisponibiliteDefaut = _oclaRessourceSecondaire.getDisponibiliteParDefaut(l_tsIntervalDebut, l_tsIntervalFin, ref l_eFaction, this._intervalSaisie);
                    if (l_QteDisponibiliteDefaut > -1)
                    {
                        l_blnAjoute_Ligne = true;
                    }


                    if (l_blnAjoute_Ligne)
                    {
                        // f_getFaction answers Jour for every time when the Jour faction is
                        // active, and Jour as a fallback when no active faction covers the time.
                        // With Jour inactive, such uncovered slots therefore fail
                        // f_Faction_EstActive and add no row.
                        eFaction l_eCurrentfaction = f_getFaction(l_tsIntervalDebut);
                        eFaction l_eEndfaction = f_getFaction(l_tsIntervalFin);
                        Boolean l_blnFactionchangement = false;
                        System.TimeSpan l_tsIntervalFinFaction = l_tsIntervalFin;

                        DateTime l_dteCurrdatedebut;
                        DateTime l_dteCurrdateFin;
                        if (this._intervalSaisie != eTypeInterval.Jour)
                        {
                            // Example with settings where Matin ends and Apres_Midi starts at
                            // 12:30: the hourly slot 12:00–13:00 starts in Matin and ends in
                            // Apres_Midi, so it becomes a Matin row 12:00–12:30 and an Apres_Midi
                            // row 12:30–13:00.
                            if (l_eCurrentfaction != l_eEndfaction)
                            {
                                l_blnFactionchangement = true;
                                // The split point is the start of the faction at the slot end when
                                // that faction is active. Otherwise it is the end of the current
                                // faction, and the rest of the slot gets no row.
                                if (f_Faction_EstActive(l_eEndfaction))
                                {
                                    l_dteCurrdatedebut = l_dteCur.Date;
                                    l_dteCurrdatedebut = l_dteCurrdatedebut.Add(f_getDebutFaction(l_eEndfaction));
                                    l_tsIntervalFinFaction = l_dteCurrdatedebut.TimeOfDay;
                                }
                                else
                                {
                                    l_dteCurrdateFin = l_dteCur.Date;
                                    l_dteCurrdateFin = l_dteCurrdateFin.Add(f_getFinFaction(l_eCurrentfaction));
                                    l_tsIntervalFinFaction = l_dteCurrdateFin.TimeOfDay;
                                }
                            }
                            else if (l_eCurrentfaction == eFaction.Jour && l_eCurrentfaction == l_eEndfaction)
                            {
                                //valider qu'il chevauche les début et fin de faction
                                if (f_getDebutFaction(ObvaLio.eFaction.Jour) > l_tsIntervalDebut && f_getDebutFaction(ObvaLio.eFaction.Jour) < l_tsIntervalFin)
                                {
                                    // The Jour start lies strictly inside the slot, so the row
                                    // starts there and the part of the slot before the Jour start
                                    // gets no row.
                                    l_tsIntervalDebut = f_getDebutFaction(ObvaLio.eFaction.Jour);
                                }
                                else if (f_getFinFaction(ObvaLio.eFaction.Jour) > l_tsIntervalDebut && f_getFinFaction(ObvaLio.eFaction.Jour) < l_tsIntervalFin)
                                {
                                    // The Jour end lies strictly inside the slot, so the row stops
                                    // there. No second row follows, because l_blnFactionchangement
                                    // stays false.
                                    l_tsIntervalFinFaction = f_getFinFaction(ObvaLio.eFaction.Jour);
                                }
                            }

                            // The default is recomputed on the possibly narrowed range, so a split
                            // row's default reflects only its own part of the slot.
                            if (f_Faction_EstActive(l_eCurrentfaction))
                            {
                                l_QteDisponibiliteDefaut = _oclaRessourceSecondaire.getDisponibiliteParDefaut(l_tsIntervalDebut, l_tsIntervalFinFaction, ref l_eCurrentfaction, this._intervalSaisie);
                                f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, l_eCurrentfaction, l_tsIntervalDebut.TotalMinutes, l_tsIntervalFinFaction.TotalMinutes);
                                f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, l_tsIntervalDebut, l_tsIntervalFinFaction, l_QteDisponibiliteDefaut);
                                _oDtSource.Rows.Add(l_recCurrent);
                            }
                            // The second row is added only when the slot changed faction, the
                            // later faction is active, and the split point is not already the slot
                            // end.
                            if (f_Faction_EstActive(l_eEndfaction) & l_blnFactionchangement)
                            {
                                if (l_tsIntervalFin != l_tsIntervalFinFaction)
                                {
                                    l_QteDisponibiliteDefaut = _oclaRessourceSecondaire.getDisponibiliteParDefaut(l_tsIntervalFinFaction, l_tsIntervalFin, ref l_eEndfaction, this._intervalSaisie);
                                    f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, l_eEndfaction, l_tsIntervalFinFaction.TotalMinutes, l_tsIntervalFin.TotalMinutes);
                                    f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, l_tsIntervalFinFaction, l_tsIntervalFin, l_QteDisponibiliteDefaut);
                                    _oDtSource.Rows.Add(l_recCurrent);
                                }
                            }
                        }
                        else
                        {
                            //Valider l'interval Complet
                            if (this._oclaRessourceSecondaire.FlagFactionJourActif)
                            {
                                // One Jour row spanning that faction's configured bounds, with
                                // QteDispoJour as the default; l_eFaction is whatever the default
                                // lookup above left in it.
                                f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, l_eFaction, f_getDebutFaction(l_eFaction).TotalMinutes, f_getFinFaction(l_eFaction).TotalMinutes);
                                f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, f_getDebutFaction(l_eFaction), f_getFinFaction(l_eFaction), this._oclaRessourceSecondaire.QteDispoJour);
                                _oDtSource.Rows.Add(l_recCurrent);
                            }
                            else
                            {
                                // Nuit wraps past midnight, so it gives two rows: 00:00 to the
                                // Nuit end here, and the Nuit start to 24:00 last. With Matin and
                                // Apres_Midi between them, the rows follow clock order.
                                if (this._oclaRessourceSecondaire.FlagFactionNuitActif)
                                {
                                    f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, eFaction.Nuit, 0, f_getFinFaction(eFaction.Nuit).TotalMinutes);
                                    f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, System.TimeSpan.Zero, f_getFinFaction(eFaction.Nuit), this._oclaRessourceSecondaire.QteDispoNuit);
                                    _oDtSource.Rows.Add(l_recCurrent);
                                }

                                if (this._oclaRessourceSecondaire.FlagFactionMatinActif)
                                {
                                    f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, eFaction.Matin, f_getDebutFaction(eFaction.Matin).TotalMinutes, f_getFinFaction(eFaction.Matin).TotalMinutes);
                                    f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, f_getDebutFaction(eFaction.Matin), f_getFinFaction(eFaction.Matin), this._oclaRessourceSecondaire.QteDispoMatin);
                                    _oDtSource.Rows.Add(l_recCurrent);
                                }

                                if (this._oclaRessourceSecondaire.FlagFactionApremActif)
                                {
                                    f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, eFaction.Apres_Midi, f_getDebutFaction(eFaction.Apres_Midi).TotalMinutes, f_getFinFaction(eFaction.Apres_Midi).TotalMinutes);
                                    f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, f_getDebutFaction(eFaction.Apres_Midi), f_getFinFaction(eFaction.Apres_Midi), this._oclaRessourceSecondaire.QteDispoAprem);
                                    _oDtSource.Rows.Add(l_recCurrent);
                                }

                                if (this._oclaRessourceSecondaire.FlagFactionNuitActif)
                                {
                                    f_Ajout_ligne(out l_recCurrent, l_dteCur.Date, eFaction.Nuit, f_getDebutFaction(eFaction.Nuit).TotalMinutes, 1440);
                                    f_Remplit_Jours_Interval(l_recCurrent, p_dteDebut, p_dteFin, f_getDebutFaction(eFaction.Nuit), System.TimeSpan.FromMinutes(1440), this._oclaRessourceSecondaire.QteDispoNuit);
                                    _oDtSource.Rows.Add(l_recCurrent);
                                }
                            }
                        }
                        l_blnAjoute_Ligne = false;
                    }
                    // The next slot starts at the unclipped slot end, so slots stay on the fixed
                    // 15/30/60-minute grid whatever splitting happened.
                    l_tsIntervalDebut = l_tsIntervalFin;
                }
                while (l_tsIntervalDebut.TotalMinutes < 1440);
            }
            catch (Exception ex)
            {
                // Only the stack trace is logged. Rows appended before the failure remain in the
                // table when false is returned.
                _oBag.AjouterJournalEtTrace(ex.StackTrace, 0);
                return false;

            }
            return true;
        }

        private void f_Remplit_Jours_Interval(System.Data.DataRow p_recCourant, DateTime p_dteDebut, DateTime p_dteFin, System.TimeSpan p_intervalDebut, System.TimeSpan p_intervalFin, double p_decQteDispoDefaut)
        {
            // The same time-of-day window is checked on each day from p_dteDebut's date to
            // p_dteFin's date. A window ending at 24:00 lands on the next midnight.
            System.DateTime l_dteDebutCurrentDate = p_dteDebut.Date.AddMinutes(p_intervalDebut.TotalMinutes);
            System.DateTime l_dteFinCurrentDate = p_dteDebut.Date.AddMinutes(p_intervalFin.TotalMinutes);
            ObvaLio.claAppGestionCalRs l_rec_disponibilite;
            System.Collections.Generic.List<ObvaLio.claAppGestionCalRs> l_lstDispo;
            Double l_curDispo = 0;

            do
            {
                l_lstDispo = _oclaRessourceSecondaire.Disponibilite.FindAll(l_dteDebutCurrentDate, l_dteFinCurrentDate);
                // Exactly one record: the stored quantity is used as is when it covers the whole
                // window. Otherwise the smaller of the record and the default is shown, with
                // Min/Max giving both, so with default 4 and a partial record of 2 the cell shows
                // 2, Min 2, Max 4.
                if (l_lstDispo.Count == 1)
                {
                    foreach (claAppGestionCalRs l_rec_disponibilite_tmp in l_lstDispo)
                    {
                        l_rec_disponibilite = l_rec_disponibilite_tmp;

                        if ((l_rec_disponibilite.DATE_DEBUT == l_dteDebutCurrentDate && l_rec_disponibilite.DATE_FIN == l_dteFinCurrentDate)
                              || (l_rec_disponibilite.DATE_DEBUT <= l_dteDebutCurrentDate && l_rec_disponibilite.DATE_FIN >= l_dteFinCurrentDate))
                        {
                            //c'est l'inverse mais on sait que c'est le cas, donc on se sauve un if
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()] = l_rec_disponibilite.QTE_DISPONIBLE;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Mod"] = true;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Min"] = -1;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Max"] = -1;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Def"] = p_decQteDispoDefaut;
                        }
                        else
                        {

                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()] = p_decQteDispoDefaut < l_rec_disponibilite.QTE_DISPONIBLE ? p_decQteDispoDefaut : l_rec_disponibilite.QTE_DISPONIBLE;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Mod"] = true;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Min"] = Math.Min(p_decQteDispoDefaut, l_rec_disponibilite.QTE_DISPONIBLE);
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Max"] = Math.Max(p_decQteDispoDefaut, l_rec_disponibilite.QTE_DISPONIBLE);
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Def"] = p_decQteDispoDefaut;
                        }
                    }

                }
                else if (l_lstDispo.Count > 1)
                {
                    // Several records: the cell gets their smallest quantity, and -Def always gets
                    // the default.
                    l_curDispo = 0;
                    Double l_minDispo = Double.MaxValue;
                    Double l_maxDispo = Double.MinValue;

                    foreach (claAppGestionCalRs l_rec_disponibilite_temp in l_lstDispo)
                    {
                        l_rec_disponibilite = l_rec_disponibilite_temp;
                        l_minDispo = Math.Min(l_minDispo, l_rec_disponibilite.QTE_DISPONIBLE);
                        l_maxDispo = Math.Max(l_maxDispo, l_rec_disponibilite.QTE_DISPONIBLE);

                        // The -1 sentinel is treated as Double.MaxValue, so the first record's
                        // quantity wins and later ones can only lower it. Records 3 then 5 give 3.
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()] = Math.Min(l_rec_disponibilite.QTE_DISPONIBLE, Convert.ToDouble(p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()]) == -1 ? Double.MaxValue : Convert.ToDouble(p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()]));
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Mod"] = true;
                        // Min/Max are written only when a quantity differs from the previous
                        // nonzero one, so with records 3 then 5 they become 3 and 5. When all
                        // quantities are equal, both keep the column default 0.
                        if (l_curDispo != 0 && l_rec_disponibilite.QTE_DISPONIBLE != l_curDispo)
                        {
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Min"] = l_minDispo;
                            p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Max"] = l_maxDispo;
                        }
                        l_curDispo = l_rec_disponibilite.QTE_DISPONIBLE;
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Def"] = p_decQteDispoDefaut;
                    }

                }
                else
                {
                    // No record: the default is written only when nothing has been written to the
                    // cell yet, and -Mod false marks it as not taken from stored records.
                    if (Convert.ToDouble(p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()]) == -1)
                    {
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString()] = p_decQteDispoDefaut;
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Mod"] = false;
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Min"] = -1;
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Max"] = -1;
                        p_recCourant[l_dteDebutCurrentDate.Date.Ticks.ToString() + "-Def"] = p_decQteDispoDefaut;
                    }
                }
                //on change de journée
                l_dteDebutCurrentDate = l_dteDebutCurrentDate.AddDays(1);
                l_dteFinCurrentDate = l_dteFinCurrentDate.AddDays(1);
            }
            while (l_dteDebutCurrentDate.Date <= p_dteFin.Date);
        }

        /// <summary>
        /// Fonction qui retourne quelle faction est active pour une vérification au timespan en paramêtre
        /// </summary>
        /// <param name="p_timeSpan"></param>
        /// <returns></returns>
        private ObvaLio.eFaction f_getFaction(System.TimeSpan p_timeSpan)
        {
            // Returns the faction covering p_timeSpan among active factions only. Apres_Midi is
            // tested before Matin, so it wins where their configured ranges overlap. Both use
            // half-open ranges: the start is included, the end is not.
            ObvaLio.eFaction l_eFaction = ObvaLio.eFaction.Jour;

            // An active Jour faction takes every time of day, so slots never split between other
            // factions in that case.
            if (this._oclaRessourceSecondaire.FlagFactionJourActif)
            {
                return l_eFaction;
            }
            if (this._oclaRessourceSecondaire.FlagFactionApremActif && this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi <= p_timeSpan && this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi > p_timeSpan)
            {
                l_eFaction = ObvaLio.eFaction.Apres_Midi;
            }
            else if (this._oclaRessourceSecondaire.FlagFactionMatinActif && this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin <= p_timeSpan && this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin > p_timeSpan)
            {
                l_eFaction = ObvaLio.eFaction.Matin;
            }
            else if (this._oclaRessourceSecondaire.FlagFactionNuitActif)
            {
                // Nuit wraps midnight: a time matches when it is at or after the Nuit start, or
                // before the Nuit end. 00:00 and 24:00 are compared as 00:00, so the end of the
                // last slot of the day can still read as Nuit.
                if (this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit <= p_timeSpan)
                {
                    l_eFaction = ObvaLio.eFaction.Nuit;
                }
                else if (System.TimeSpan.Zero == p_timeSpan || System.TimeSpan.FromDays(1) == p_timeSpan) //Faut être capable de vérifier 12:00 AM pour le bon changement
                {
                    p_timeSpan = TimeSpan.Zero;
                    if (this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit > p_timeSpan)
                    {
                        l_eFaction = ObvaLio.eFaction.Nuit;
                    }
                }
                else if (this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit > p_timeSpan)
                {
                    l_eFaction = ObvaLio.eFaction.Nuit;
                }
            }

            // Jour is also the answer when no active faction covers the time; callers then filter
            // it through f_Faction_EstActive.
            return l_eFaction;
        }

        private System.TimeSpan f_getDebutFaction(ObvaLio.eFaction p_efaction)
        {
            // Any other faction value falls through to a zero start; f_getFinFaction below does
            // the same for ends.
            switch (p_efaction)
            {
                case ObvaLio.eFaction.Apres_Midi:
                    return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi;

                case ObvaLio.eFaction.Jour:
                    return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour;

                case ObvaLio.eFaction.Matin:
                    return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin;

                case ObvaLio.eFaction.Nuit:
                    return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit;

            }
            return new System.TimeSpan(0);
        }

        private System.TimeSpan f_getFinFaction(ObvaLio.eFaction p_efaction)
        {
            switch (p_efaction)
            {
                case ObvaLio.eFaction.Apres_Midi:
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi;

                case ObvaLio.eFaction.Jour:
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour;

                case ObvaLio.eFaction.Matin:
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin;

                case ObvaLio.eFaction.Nuit:
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit;

            }
            return new System.TimeSpan(0);
        }

        private Boolean f_Faction_EstActive(ObvaLio.eFaction p_faction)
        {
            // Maps each faction to the resource's active flag; any value not listed returns false.
            switch (p_faction)
            {
                case ObvaLio.eFaction.Matin:
                    if (this._oclaRessourceSecondaire.FlagFactionMatinActif)
                    {
                        return true;
                    }
                    break;

                case ObvaLio.eFaction.Apres_Midi:
                    if (this._oclaRessourceSecondaire.FlagFactionApremActif)
                    {
                        return true;
                    }
                    break;

                case ObvaLio.eFaction.Nuit:
                    if (this._oclaRessourceSecondaire.FlagFactionNuitActif)
                    {
                        return true;
                    }
                    break;

                case ObvaLio.eFaction.Jour:
                    if (this._oclaRessourceSecondaire.FlagFactionJourActif)
                    {
                        return true;
                    }
                    break;

                default:
                    return false;
            }

            return false;
        }

        /// <summary>
        /// Fonction qui valide si l'interval va depasser le dispo d'interval pour une faction chirrurgicale
        /// ou si l'interval est dans la faction mais coupe pas dans la faction. Boolean True = heure depasser debut ou FIN
        /// </summary>
        /// <param name="p_eFaction"></param>
        /// <param name="p_interval"></param>
        /// <param name="p_blnDebutFaction"></param>
        /// <param name="p_intervalChoisi"></param>
        /// <returns></returns>
        private Boolean f_Heure_Faction_Interval_Depasse(ObvaLio.eFaction p_eFaction, System.TimeSpan p_interval, Boolean p_blnDebutFaction, Double p_intervalChoisi)
        {
            Object l_debutFaction = null;
            Object l_finFaction = null;

            // Loads the faction bounds. Nuit's end is 24:00 when p_interval is after the
            // Apres_Midi end, which is the evening part, and the configured Nuit end otherwise.
            switch (p_eFaction)
            {
                case ObvaLio.eFaction.Apres_Midi:
                    l_debutFaction = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi;
                    l_finFaction = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi;
                    break;

                case ObvaLio.eFaction.Jour:
                    l_debutFaction = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour;
                    l_finFaction = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour;
                    break;

                case ObvaLio.eFaction.Matin:
                    l_debutFaction = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin;
                    l_finFaction = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin;
                    break;

                case ObvaLio.eFaction.Nuit:
                    l_debutFaction = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit;
                    if (p_interval > this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi)
                    {
                        //debut de jour
                        l_finFaction = System.TimeSpan.FromMinutes(1440);
                    }
                    else
                    {
                        l_finFaction = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit;
                    }
                    break;

                default:
                    return false;
            }

            if (l_debutFaction != null && l_finFaction != null)
            {
                if (p_blnDebutFaction)
                {
                    // For Jour, true when the Jour start lies strictly inside the window of
                    // p_intervalChoisi minutes ending at p_interval: with a 07:00 start,
                    // p_interval 07:15 and 30 minutes, 420 < 435 and 420 > 405, so true.
                    if (p_eFaction == ObvaLio.eFaction.Jour)
                    {
                        if (((TimeSpan)l_debutFaction) < p_interval && ((TimeSpan)l_debutFaction).TotalMinutes > (p_interval.TotalMinutes - p_intervalChoisi))
                            return true;
                    }
                    else if (((TimeSpan)l_debutFaction) < p_interval)
                    {
                        return true;
                    }
                }
                else
                {
                    if (p_eFaction == ObvaLio.eFaction.Jour)
                    {
                        // True when the slot starting at p_interval runs past the Jour end. For
                        // Nuit, also true when it runs past 24:00.
                        if (((TimeSpan)l_finFaction).TotalMinutes < (p_interval.TotalMinutes + p_intervalChoisi))
                        {
                            return true;
                        }
                    }
                    else if (p_eFaction == ObvaLio.eFaction.Nuit)
                    {
                        if (1440 < (p_interval.TotalMinutes + p_intervalChoisi) || ((TimeSpan)l_finFaction) < p_interval)
                        {
                            return true;
                        }
                    }
                    else if (((TimeSpan)l_finFaction) < p_interval)
                    {
                        return true;
                    }
                }
            }

            return false;
        }




        /// <summary>
        /// renvoie la valeur Min Plus grande que l'interval
        /// ou la valeure Max plus petite que la fin d'interval
        /// dans une faction chirurgicale specifique
        /// ou la valeur trouvée
        /// </summary>
        /// <param name="p_eFaction"></param>
        /// <param name="p_intervalDebut"></param>
        /// <param name="p_intervalFin"></param>
        /// <param name="p_intervalChoisi"></param>
        /// <returns></returns>
        private Boolean f_Heure_Faction_Interval_Chevauche(ObvaLio.eFaction p_eFaction, ref System.TimeSpan p_intervalDebut, ref System.TimeSpan p_intervalFin, Double p_intervalChoisi)
        {
            // When the range straddles the faction start, its start is clipped to it; otherwise,
            // when it straddles the faction end, its end is clipped. Only one bound changes per
            // call. With faction 08:00–12:00, the range 07:30–08:30 becomes 08:00–08:30.
            System.TimeSpan l_Start;
            System.TimeSpan l_End;
            switch (p_eFaction)
            {
                case ObvaLio.eFaction.Apres_Midi:
                    l_Start = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi;
                    l_End = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi;
                    break;

                case ObvaLio.eFaction.Jour:
                    l_Start = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour;
                    l_End = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour;
                    break;

                case ObvaLio.eFaction.Matin:
                    l_Start = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin;
                    l_End = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin;
                    break;

                case ObvaLio.eFaction.Nuit:
                    l_Start = this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit;
                    l_End = this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit;
                    break;

                default:
                    return false;
            }
            if (p_intervalDebut < l_Start && p_intervalFin > l_Start)
            {
                p_intervalDebut = l_Start;
                return true;
            }
            if (p_intervalDebut < l_End && p_intervalFin > l_End)
            {
                p_intervalFin = l_End;
                return true;
            }
            return false;
        }

        private Double f_heure_defaut_faction(ObvaLio.eFaction p_eFaction, Boolean p_blnDebut, Double p_intervalFin)
        {
            // Returns the faction start or end in minutes; any faction not listed returns 0.
            switch (p_eFaction)
            {
                case ObvaLio.eFaction.Apres_Midi:
                    if (p_blnDebut)
                    {
                        return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Apres_Midi.TotalMinutes;
                    }
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi.TotalMinutes;
                case ObvaLio.eFaction.Jour:
                    if (p_blnDebut)
                    {
                        return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour.TotalMinutes;
                    }
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour.TotalMinutes;
                case ObvaLio.eFaction.Matin:
                    if (p_blnDebut)
                    {
                        return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Matin.TotalMinutes;
                    }
                    return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Matin.TotalMinutes;

                case ObvaLio.eFaction.Nuit:
                    if (p_blnDebut)
                    {
                        return this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Nuit.TotalMinutes;
                    }
                    else
                    {
                        // For the evening part of Nuit, when p_intervalFin is after the Apres_Midi
                        // end, the end is 1440 rather than the morning end time.
                        if (p_intervalFin > (this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Apres_Midi.TotalMinutes))
                        {
                            return 1440;
                        }
                        return this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Nuit.TotalMinutes;
                    }
            }
            return 0;
        }

        /// <summary>
        /// Both comparisons are strict, so a range starting exactly at the Jour start or ending
        /// exactly at the Jour end gives false.
        /// </summary>
        private Boolean f_Affiche_Interval_Faction_Jour(System.TimeSpan p_tsIntervalDebut, System.TimeSpan p_tsIntervalFin)
        {
            //juste pour long type jour, il faut que l'interval doit entrer dans faction jour
            if (this._oPlanning.SysRegistre.Heure_Debut_Faction_Ressource_Secondaire_Jour < p_tsIntervalDebut && this._oPlanning.SysRegistre.Heure_Fin_Faction_Ressource_Secondaire_Jour > p_tsIntervalFin)
            {
                //on affiche seulement l'interval
                return true;
            }
            return false;
        }

        private void f_Ajout_ligne(out System.Data.DataRow p_Rec, System.DateTime p_dateCur, ObvaLio.eFaction p_eFaction, double p_De, double p_A)
        {
            // The row is created from the grid table but not added. Callers fill its day columns
            // through f_Remplit_Jours_Interval and then call Rows.Add, so a partly filled row
            // never appears in the table.
            p_Rec = _oDtSource.NewRow();
            p_Rec["Date"] = p_dateCur;
            p_Rec["Num_Faction"] = p_eFaction;
            p_Rec["Faction"] = ObvaLio.claEnumAcces.GetDescription(p_eFaction);
            p_Rec["De"] = p_De;
            p_Rec["A"] = p_A;
        }
    }

    #endregion
}
