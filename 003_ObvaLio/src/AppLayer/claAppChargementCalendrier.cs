/*
 * Builds, for the base calendar and for each resource's calendar, the sequence of week patterns
 * over a date window derived from task dates and the last defined calendar year. Initialise resets
 * everything, creates a 24-hour day type and, if that succeeds, runs the load. The load walks each
 * calendar one week at a time, resolves annual, weekly and exceptional week types into a
 * claAppSemaineCalendrier, and groups consecutive identical weeks into cycles. Every closed cycle
 * is raised through ChargementSemaine and stored by start date under its calendar code. Week
 * patterns are shared by all calendars through a hash-keyed dictionary, while day and week type
 * objects are cached only during the load.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CalreVo.Kernel;


namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Reads task, calendar, day type and resource tables from _oPlanning, so those must hold the
    /// data to use before Initialise runs.
    /// </summary>
    public class claAppChargementCalendrier : claAppRoot
    {
        /// <summary>
        /// Raised once per closed cycle, just before that cycle is added to ListeSemaineCalendrier;
        /// handlers run synchronously inside the load loop.
        /// </summary>
        public delegate void ChargementSemaineEventHandler(object sender, EventCalendrier e);
		public event ChargementSemaineEventHandler ChargementSemaine;


        private ClaAppPlanning _oPlanning;


        /// <summary>
        /// Calendar code, then cycle start date, then the week pattern for that cycle; a code gets
        /// an entry only once its calendar has loaded.
        /// </summary>
        private Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>> _ColCalendrierSemaine;

        /// <summary>
        /// _dteMin and _dteMax bound the load window; they keep default values until
        /// Chargement_Charger_Calendriers sets them.
        /// </summary>
        private DateTime _dteMin;

        private DateTime _dteMax;
        /// <summary>
        /// Week type cache by code, filled by f_getSemaineType during a load, then unloaded and
        /// emptied at its end.
        /// </summary>
        private SortedList<string, claAppGestionSemaine> w_tabSemaine = new SortedList<string, claAppGestionSemaine>();
        /// <summary>
        /// Day type cache by code, preloaded with every JOUR_TYPE row and extended with codes met
        /// while building weeks.
        /// </summary>
        private SortedList<string, claAppGestionJour> w_tabJourType = new SortedList<string, claAppGestionJour>();
        /// <summary>
        /// Computed week patterns keyed by hash and shared by every calendar, so an identical code
        /// combination is built only once.
        /// </summary>
        private Dictionary<int, claAppSemaineCalendrier> w_ListSemaineCalendrier;
        /// <summary>
        /// Week whose seven days all use the 24-hour day type below; exposed through
        /// ClaSemaineFullWork.
        /// </summary>
        private claAppSemaineCalendrier _oClaSemaineFullWork;
        private SortedDictionary<string, claAppGestionCalendrier> _oColCalendriers;
        private const string CONST_ST24 = "INTST24";
        /// <summary>
        /// Day type open for the whole day, 0 to 1440 minutes; created in Initialise and unloaded
        /// by the finalizer.
        /// </summary>
        private claAppGestionJour _oClaJourFullWork;

        public claAppChargementCalendrier(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
        {
            this._oPlanning = p_oPlanning;
        }

        /// <summary>
        /// Can be called again: it unloads and drops the calendars of a previous load before
        /// rebuilding. Errors are journalled when a bag exists and then rethrown.
        /// </summary>
        public void Initialise()
        {
            try
            {
                if (_oColCalendriers != null)
                {
                    foreach (claAppGestionCalendrier oItem in _oColCalendriers.Values)
                        oItem.Decharger();
                    _oColCalendriers.Clear();
                }
                if (_ColCalendrierSemaine != null) _ColCalendrierSemaine.Clear();
                w_tabSemaine.Clear();
                w_tabJourType.Clear();
                if (w_ListSemaineCalendrier != null) w_ListSemaineCalendrier.Clear();
                // The full-day type is created before the load because the full-work week built
                // during the load refers to it.
                _oClaJourFullWork = new claAppGestionJour(_oBag, _oPlanning);
                if (_oClaJourFullWork.Ajouter(CONST_ST24))
                {
                    _oClaJourFullWork.Categorie = (int)eCategJour.Fermeture;
                    _oClaJourFullWork.FLAG_FACTION_JOUR_ACTIVE = true;
                    // TimeSpan.FromMinutes(1440) is 24 hours, so the day faction covers the whole
                    // day.
                    _oClaJourFullWork.get_Details_Jour(eFaction.Jour).DP_HEURE_DEBUT_FACTION = TimeSpan.Zero;
                    _oClaJourFullWork.get_Details_Jour(eFaction.Jour).DP_HEURE_FIN_FACTION = TimeSpan.FromMinutes(1440);
                    int hResult = -1;
                    this._oClaJourFullWork.Valider(ref hResult);
                }
                else
                {
                    // If the day type cannot be added, nothing is loaded and the collections stay
                    // as the clearing above left them, empty or null.
                    return;
                }
                // New collections are needed before loading because f_Chargement_Calendrier_2 adds
                // to both.
                _ColCalendrierSemaine = new Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>>();
                _oColCalendriers = new SortedDictionary<string, claAppGestionCalendrier>();
                // On charge l'ensemble des calendriers des ressources
                this.Chargement_Charger_Calendriers();
            }
            catch (Exception ex)
            {
                if (_oBag != null)
                    _oBag.AjouterJournal("Internal error while initialise calendars : " + ex.Message, 0);
                throw;
            }
        }

        /// <summary>
        /// Releases the full-day type when the object is collected; after Clear the reference is
        /// null and nothing is released.
        /// </summary>
        ~claAppChargementCalendrier()
        {
            if (_oClaJourFullWork != null)
                _oClaJourFullWork.Decharger(true);
        }

        public SortedDictionary<string, claAppGestionCalendrier> ColCalendriers
        {
            get { return _oColCalendriers; }
        }

        public Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>> ListeSemaineCalendrier
        {
            get { return _ColCalendrierSemaine; }
        }

        public Dictionary<int, claAppSemaineCalendrier> ListeSemaine
        {
            get { return w_ListSemaineCalendrier; }
        }

        public DateTime DateMax
        {
            get { return _dteMax; }
        }

        public DateTime DateMin
        {
            get { return _dteMin; }
        }

        public claAppSemaineCalendrier ClaSemaineFullWork
        {
            get { return _oClaSemaineFullWork; }
        }

        /// <summary>
        /// Empties every existing collection and drops the full-work week and day; collections that
        /// were created stay non-null but empty.
        /// </summary>
        public void Clear()
        {
            if (_ColCalendrierSemaine != null) _ColCalendrierSemaine.Clear();
            w_tabSemaine.Clear();
            w_tabJourType.Clear();
            if (w_ListSemaineCalendrier != null) w_ListSemaineCalendrier.Clear();
            if (_oColCalendriers != null) _oColCalendriers.Clear();
            _oClaSemaineFullWork = null;
            _oClaJourFullWork = null;
        }

        // Chargement (s) des calendriers depuis la base de données
        private void Chargement_Charger_Calendriers()
        {
            // Works out the load window, preloads day types, loads the base calendar, builds the
            // full-work week, then loads each distinct resource calendar while moving progress
            // from 30 towards 75. Caches are unloaded only when everything succeeds; any exception
            // is journalled with its stack trace and rethrown.
            try
            {
                DateTime dteMin, dteMax;
                object oResult;
                // With tasks, the window spans the earliest task start to the latest task end;
                // with none, both ends start at the current time.
                if (this._oPlanning.dsTache.TACHE.GetCurrentRowsCount > 0)
                {
                    oResult = this._oPlanning.dsTache.TACHE.Compute("MIN(" + this._oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + ")", "");
                    if (oResult is DBNull == false)
                    {
                        dteMin = (DateTime)oResult;
                        // The lower bound is never later than now, and a DBNull or MinValue start
                        // also falls back to now.
                        if (dteMin > DateTime.Now) dteMin = DateTime.Now;
                        else if (dteMin == DateTime.MinValue) dteMin = DateTime.Now;
                    }
                    else dteMin = DateTime.Now;
                    oResult = this._oPlanning.dsTache.TACHE.Compute("MAX(" + this._oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + ")", "");
                    if (oResult is DBNull == false)
                        dteMax = (DateTime)oResult;
                    else
                        dteMax = DateTime.Now;
                    // Pushes the upper bound to at least the first day of the first week after the
                    // last calendar year: with Y as the largest ANNEE, it becomes the start of
                    // Y+1's first week unless tasks end later.
                    oResult = this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.Compute("MAX(" + this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName + ")", "");
                    if (oResult is DBNull == false)
                    {
                        dteMax = DateTimeTools.GetMaxDate(DateTimeTools.GetFirstDayOfFirstWeek((short)(((short)oResult) + 1)), dteMax);
                    }
                }
                else
                {
                    dteMin = DateTime.Now;
                    dteMax = DateTime.Now;
                }
                // Two months of margin before the start, then widened to its year's first week: a
                // task starting in May of year Y moves to March, then back to the first week start
                // of Y.
                dteMin = dteMin.AddMonths(-2);
                DateTime dteDebutSemaine = DateTimeTools.GetFirstDayOfFirstWeek((short)dteMin.Year);
                if (dteDebutSemaine < dteMin)
                    dteMin = dteDebutSemaine;
                // The upper bound always becomes the start of a following year's first week: the
                // year after now when the bound is not in the future, otherwise the year after the
                // bound.
                if (dteMax <= DateTime.Now)
                {
                    DateTime maDateTime = DateTime.Now;
                    dteMax = DateTimeTools.GetFirstDayOfFirstWeek((short)(maDateTime.Year + 1));
                }
                else
                    dteMax = DateTimeTools.GetFirstDayOfFirstWeek((short)(dteMax.Year + 1));
                _dteMin = dteMin;
                _dteMax = dteMax;

                claAppGestionCalendrier oCal = new claAppGestionCalendrier(_oBag, this._oPlanning);
                // Preloads every current day type read-only; codes that fail to load are left out
                // and are loaded again later if a week needs them.
                foreach (dsCalendrier.JOUR_TYPERow oItem in (dsCalendrier.JOUR_TYPERow[])this._oPlanning.dsCalendrier.JOUR_TYPE.Select("", "", DataViewRowState.CurrentRows))
                {
                    claAppGestionJour oJourType = new claAppGestionJour(_oBag, this._oPlanning);
                    oJourType.Lecture_Seule = true;
                    if (oJourType.Charger(oItem.COD_JOUR_TYPE))
                        w_tabJourType.Add(oItem.COD_JOUR_TYPE, oJourType);
                }
                oCal.Lecture_Seule = true;


                if (_oBag != null && _oBag.Progression.Visible) _oBag.Progression.ModifierProgression1(30, _oBag.Local.GetText(Asy.Id_Res, "_#1525", "Actualisation des calendriers"));
                dsRessource0.RESSOURCERow[] tabRessources = (dsRessource0.RESSOURCERow[])this._oPlanning.dsRessource.RESSOURCE.Select("", "", DataViewRowState.CurrentRows);
                // Pre-sized in proportion to the number of resources, plus one for the base
                // calendar.
                w_ListSemaineCalendrier = new Dictionary<int, claAppSemaineCalendrier>(162 * (tabRessources.Length + 1));
                // The base calendar runs from the first week of the lower bound's year up to the
                // start of the year after the last calendar year; with no calendar year, the
                // combined upper bound is used.
                oResult = this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.Compute("MAX(" + this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName + ")", "");
                if (oResult is DBNull == false)
                {
                    dteMax = DateTimeTools.GetFirstDayOfFirstWeek((short)(((short)oResult) + 1));
                }
                DateTime dteMinCalendrier = DateTimeTools.GetFirstDayOfFirstWeek((short)dteMin.Year);
                DateTime dteMinCalendrier2 = dteMax;
                if (_dteMax > dteMax)
                    dteMax = _dteMax;
                // Loaded first with the condensed time scale, which the code "BaseCalendar"
                // selects, so its week patterns are hashed from codes carrying the "-1" suffix,
                // unlike resource weeks.
                f_Chargement_Calendrier_2("BaseCalendar", "BaseCalendar", dteMinCalendrier, dteMinCalendrier2, w_tabJourType, w_tabSemaine, w_ListSemaineCalendrier);

                claAppGestionSemaine oSemaine = new claAppGestionSemaine(_oBag, this._oPlanning);
                oSemaine.Lecture_Seule = true;
                // Full-work week: days 1 to 7 all use the 24-hour day, then Calcul is called with
                // false, as it is for resource weeks.
                this._oClaSemaineFullWork = new claAppSemaineCalendrier(CONST_ST24, "", "");
                _oClaSemaineFullWork.SetJour(1, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(2, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(3, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(4, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(5, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(6, ref _oClaJourFullWork);
                _oClaSemaineFullWork.SetJour(7, ref _oClaJourFullWork);
                _oClaSemaineFullWork.Calcul(false);

                int iCpt = 0;
                int iCount = tabRessources.Length;

                foreach (dsRessource0.RESSOURCERow rowItem in tabRessources)
                {
                    // Progress runs from 30 towards 75: with 9 resources, the fifth (iCpt 4) shows
                    // round(30 + 45/9*4) = 50. With no resources this body never runs.
                    if (_oBag != null && _oBag.Progression.Visible) _oBag.Progression.ModifierProgression1((short)Math.Round((30 + (45.0 / (double)iCount * (double)iCpt))), _oBag.Local.GetText(Asy.Id_Res, "_#1525", "Actualisation des calendriers"));
                    // Each resource's upper bound restarts from _dteMax and is replaced by the
                    // start of the year after the last calendar year when one exists.
                    dteMax = _dteMax;
                    oResult = this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.Compute("MAX(" + this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName + ")", "");
                    if (oResult is DBNull == false)
                    {
                        dteMax = DateTimeTools.GetFirstDayOfFirstWeek((short)(((short)oResult) + 1));
                    }
                    // Both ends are aligned on week starts, and the upper end is moved one week
                    // further, so one extra week is walked past the aligned bound.
                    dteMin = DateTimeTools.GetFirstDayOfWeek(dteMin);
                    DateTime dteMaxCal = DateTimeTools.GetFirstDayOfWeek(dteMax);
                    dteMax = dteMaxCal.AddDays(7);
                    string strRessource = rowItem.COD_CALENDRIER;
                    // Several resources can share a calendar code, and each code is loaded once. A
                    // code whose load failed has no entry, so it is tried again for the next
                    // resource that uses it.
                    if (!_ColCalendrierSemaine.ContainsKey(strRessource))
                        f_Chargement_Calendrier_2(strRessource, strRessource, dteMin, dteMax, w_tabJourType, w_tabSemaine, w_ListSemaineCalendrier);
                    iCpt++;
                }

                // The day and week type caches are needed only while building; the built week
                // patterns stay in w_ListSemaineCalendrier.
                foreach (claAppGestionJour oItem in w_tabJourType.Values)
                    oItem.Decharger();

                foreach (claAppGestionSemaine oItem in w_tabSemaine.Values)
                    oItem.Decharger();

                w_tabSemaine.Clear();
                w_tabJourType.Clear();

            }
            catch (Exception ex)
            {
                // The stack trace is journalled as a separate entry after the message.
                if (_oBag != null)
                {
                    _oBag.AjouterJournal("Internal error while creating calendars : " + ex.Message, 0);
                    _oBag.AjouterJournal(ex.StackTrace, 0);
                }
                throw;
            }
        }


        /// <summary>
        /// Builds a week pattern from up to three week types, choosing each of days 1 to 7 by
        /// priority: exceptional week (skipped in condensed scale), else weekly week, else annual
        /// week. A weekly week that leaves a day undefined gives "JT_NT" with a night faction,
        /// without falling back to the annual week. Day types come from the cache; unknown codes
        /// are loaded and cached even if their load fails. The annual week must be non-null, since
        /// its code names the result.
        /// </summary>
        private claAppSemaineCalendrier f_Creation_SemaineType(ref claAppGestionSemaine p_claSemaineAnnuelle,
                                                        ref claAppGestionSemaine p_claSemaineHebdo,
                                                        ref claAppGestionSemaine p_claSemaineExcep, ref SortedList<string, claAppGestionJour> w_tabJourType, bool p_blnEchelleTemps)
        {
            string strSuffix = "";
            string strCodeJour;
            bool blnFactionNuit;
            bool blnTrouve;
            claAppGestionJour oJour = null;

            string strCodeHebdo = "";
            string strCodeExcep = "";
            if (p_claSemaineHebdo != null) strCodeHebdo = p_claSemaineHebdo.Code_Semaine_Type;
            if (p_claSemaineExcep != null) strCodeExcep = p_claSemaineExcep.Code_Semaine_Type;
            // The "-1" suffix keeps condensed-scale weeks apart from normal weeks with the same
            // annual code.
            if (p_blnEchelleTemps) strSuffix = "-1";

            claAppSemaineCalendrier newSemaine = new claAppSemaineCalendrier(p_claSemaineAnnuelle.Code_Semaine_Type + strSuffix, strCodeHebdo, strCodeExcep);
            if (p_blnEchelleTemps)
                newSemaine.EstEchelleCondensee();


            for (short i = 1; i <= 7; i++)
            {
                strCodeJour = "";
                blnFactionNuit = false;

                //Calcul de la semaine
                blnTrouve = false;
                // If the exceptional week defines day 3, that code wins and neither the weekly nor
                // the annual week is consulted for that day.
                if (p_claSemaineExcep != null && p_blnEchelleTemps == false)
                {
                    if (p_claSemaineExcep.Est_Jour_Definit(i, ref strCodeJour, ref blnFactionNuit))
                        blnTrouve = true;
                }
                if (blnTrouve == false)
                {
                    strCodeJour = "";
                    blnFactionNuit = false;
                    if (p_claSemaineHebdo != null)
                    {
                        if (!p_claSemaineHebdo.Est_Jour_Definit(i, ref strCodeJour, ref blnFactionNuit))
                        {
                            strCodeJour = "JT_NT";
                            blnFactionNuit = true;
                        }
                        blnTrouve = true;
                    }
                }
                if (p_claSemaineAnnuelle != null && blnTrouve == false)
                {
                    strCodeJour = "";
                    blnFactionNuit = false;
                    if (!p_claSemaineAnnuelle.Est_Jour_Definit(i, ref strCodeJour, ref blnFactionNuit))
                    {
                        strCodeJour = "JT_NT";
                        blnFactionNuit = true;
                    }
                }

                if (w_tabJourType.TryGetValue(strCodeJour, out oJour) == false)
                {
                    oJour = new claAppGestionJour(_oBag, this._oPlanning);
                    oJour.Lecture_Seule = true;
                    oJour.Charger(strCodeJour);
                    w_tabJourType.Add(strCodeJour, oJour);
                }

                newSemaine.SetJour(i, ref oJour);
            }

            return newSemaine;
        }

        /// <summary>
        /// Walks one calendar week by week from p_dteMin to p_dteMax inclusive and cuts the run
        /// into cycles of identical week patterns. At each calendar year change it fetches the
        /// annual week type; a year with no record is skipped by jumping to the next year's first
        /// week. Each week's pattern is identified by the hash of its annual, weekly and
        /// exceptional codes, then reused from p_ListSemaineCalendrier or built and stored there. A
        /// pattern change raises and stores the previous cycle, and the last cycle is closed after
        /// the loop. Does nothing if the calendar fails to load.
        /// </summary>
        private void f_Chargement_Calendrier_2(string Calendar, string p_codeCalendrier, DateTime p_dteMin, DateTime p_dteMax, SortedList<string, claAppGestionJour> p_tabJourType, SortedList<string, claAppGestionSemaine> p_tabSemaine, Dictionary<int, claAppSemaineCalendrier> p_ListSemaineCalendrier)
        {
            DateTime dteDebutCycle;
            //Read Calendar parent
            claAppGestionCalendrier oCal = new claAppGestionCalendrier(_oBag, this._oPlanning);

            DateTime dteJourCal;

            short siAnneeCalendrier;

            claAppGestionSemaine oCalendrierSemaineAnnuelle = null;
            claAppGestionSemaine oCalendrierSemaineHebdo = null;
            claAppGestionSemaine oCalendrierSemaineExcep = null;
            string strCodeSemaineAnnuelle = string.Empty;
            claAppSemaineCalendrier oSemaineRef;
            claAppSemaineCalendrier newSemaine;


            bool blnBaseCalendar = false;
            string strSuffix = string.Empty;
            // The literal "BaseCalendar" selects the condensed scale: weeks get the "-1" suffix
            // and events report true for the scale.
            if (p_codeCalendrier == "BaseCalendar") //Base calendar
            {
                blnBaseCalendar = true;
                strSuffix = "-1";
            }
            SortedList<DateTime, claAppCollectionIntervalCalendrier> oClaCycle = new SortedList<DateTime, claAppCollectionIntervalCalendrier>(5000);
            oCal.Lecture_Seule = true;

            if (oCal.Charger(p_codeCalendrier) == true)
            {
                //Ajout du calendrier
                if (!_ColCalendrierSemaine.ContainsKey(p_codeCalendrier))
                    _ColCalendrierSemaine.Add(p_codeCalendrier, new Dictionary<DateTime, claAppSemaineCalendrier>());

                //Le calendrier a été chargé => il faut le calculer
                dteJourCal = new DateTime(p_dteMin.Year, p_dteMin.Month, p_dteMin.Day);
                // Starts at -1 so the first week enters the year-change branch and loads the
                // annual week.
                siAnneeCalendrier = -1;

                oSemaineRef = null;
                dteDebutCycle = dteJourCal;
                int hashPreviousSemaine = 0;
                while (dteJourCal <= p_dteMax)
                {
                    //Verification de l'année
                    if (siAnneeCalendrier != oCal.GetCalendarYear(dteJourCal))
                    {
                        // A year change closes the open cycle at this week, so a cycle does not
                        // span two calendar years.
                        if (dteJourCal != dteDebutCycle)
                        {
                            if (oSemaineRef != null)
                            {
                                EventCalendrier ctlEvent = new EventCalendrier(p_codeCalendrier,ref oSemaineRef, blnBaseCalendar, dteDebutCycle, dteJourCal);
					            if (ChargementSemaine != null) 
                                {
                                    ChargementSemaine(this, ctlEvent);
                                }
                                _ColCalendrierSemaine[p_codeCalendrier].Add(dteDebutCycle, oSemaineRef);
                                dteDebutCycle = dteJourCal;
                            }
                        }
                        siAnneeCalendrier = (short)oCal.GetCalendarYear(dteJourCal);
                        // With no year record, the walk jumps to the next year's first week and
                        // the cycle restarts there; the skipped span is never recorded, but the
                        // earlier pattern stays as the reference.
                        if (!oCal.Annees.SetAnneeCourante(siAnneeCalendrier))
                        {
                            dteDebutCycle = DateTimeTools.GetFirstDayOfFirstWeek((short)(siAnneeCalendrier + 1));
                            dteJourCal = dteDebutCycle;
                            continue;
                        }

                        strCodeSemaineAnnuelle = oCal.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                        oCalendrierSemaineAnnuelle = this.f_getSemaineType(ref p_tabSemaine, strCodeSemaineAnnuelle);
                    }

                    oCalendrierSemaineHebdo = null;
                    oCalendrierSemaineExcep = null;
                    // Weekly and exceptional week types apply only when the calendar has a week
                    // record for this date and its flag is active; otherwise they stay null.
                    if (oCal.Semaines.Find_Dich(dteJourCal) == true)
                    {
                        if (oCal.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                            oCalendrierSemaineHebdo = this.f_getSemaineType(ref p_tabSemaine, oCal.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO);
                        if (oCal.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
                            oCalendrierSemaineExcep = this.f_getSemaineType(ref p_tabSemaine,
                                                                                oCal.Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
                    }
                    string strCodeSemaineHebdo = string.Empty;
                    string strCodeSemaineExcep = string.Empty;
                    if (oCalendrierSemaineHebdo != null)
                        strCodeSemaineHebdo = oCalendrierSemaineHebdo.Code_Semaine_Type;
                    if (oCalendrierSemaineExcep != null)
                        strCodeSemaineExcep = oCalendrierSemaineExcep.Code_Semaine_Type;
                    // The fourth hash part is empty for plain weeks and holds the previous week's
                    // hash for night carry-over variants.
                    int newHash = claAppSemaineCalendrier.GetHash(oCalendrierSemaineAnnuelle.Code_Semaine_Type + strSuffix, strCodeSemaineHebdo, strCodeSemaineExcep, string.Empty);
                    newSemaine = null;
                    if (!p_ListSemaineCalendrier.TryGetValue(newHash, out newSemaine))
                    {
                        newSemaine = this.f_Creation_SemaineType(ref oCalendrierSemaineAnnuelle, ref oCalendrierSemaineHebdo, ref oCalendrierSemaineExcep, ref p_tabJourType, blnBaseCalendar);
                        p_ListSemaineCalendrier.Add(newSemaine.Hash, newSemaine);
                        // A failed Calcul is ignored; the week pattern is already stored and is
                        // used as it is.
                        try {
                            newSemaine.Calcul(blnBaseCalendar);
                        }
                        catch
                        {

                        }
                    }

                    if(oSemaineRef != null)
                        hashPreviousSemaine = claAppSemaineCalendrier.GetHash(oSemaineRef.CodeSemaineAnnuelle + strSuffix, oSemaineRef.CodeSemaineHebdo, oSemaineRef.CodeSemaineExceptionnell, string.Empty);
                    // When the previous week's day 7 has a night faction, this week is replaced by
                    // a variant carrying that night over. The variant is keyed by the same codes
                    // plus the previous week's plain hash, so one variant is built per predecessor
                    // combination.
                    if (oSemaineRef != null && oSemaineRef.FlagFactionNuitJ7 == true) //presence faction de nuit 
                    {
                        claAppGestionJour oJourJ7;
                        if (!p_tabJourType.ContainsKey(oSemaineRef.CodeJourJ7))
                        {
                            oJourJ7 = new claAppGestionJour(_oBag, this._oPlanning);
                            oJourJ7.Lecture_Seule = true;
                            oJourJ7.Charger(oSemaineRef.CodeJourJ7);
                            p_tabJourType.Add(oSemaineRef.CodeJourJ7, oJourJ7);
                        }
                        else
                        {
                            oJourJ7 = p_tabJourType[oSemaineRef.CodeJourJ7];
                        }
                        int newHashFactionNuit = claAppSemaineCalendrier.GetHash(oCalendrierSemaineAnnuelle.Code_Semaine_Type + strSuffix, strCodeSemaineHebdo, strCodeSemaineExcep, hashPreviousSemaine.ToString());


                        // The variant is a copy, so the shared plain week stays unchanged for
                        // calendars without the carry-over.
                        if (!p_ListSemaineCalendrier.ContainsKey(newHashFactionNuit))
                        {
                            claAppSemaineCalendrier oSemaineNuit = newSemaine.Copy();
                            oSemaineNuit.ReportFactionNuitPrecedente(ref oJourJ7);
                            oSemaineNuit.CodeSemainePrecedente = hashPreviousSemaine.ToString();
                            oSemaineNuit.Calcul(blnBaseCalendar);
                            p_ListSemaineCalendrier.Add(oSemaineNuit.Hash, oSemaineNuit);
                            newSemaine = oSemaineNuit;
                        }
                        else
                            newSemaine = p_ListSemaineCalendrier[newHashFactionNuit];

                        // When a differing variant closes the open cycle here, the block below
                        // finds the cycle empty and only switches the reference.
                        if (dteJourCal != dteDebutCycle && oSemaineRef != null && hashPreviousSemaine != newSemaine.Hash)
                        {
                            EventCalendrier ctlEvent = new EventCalendrier(p_codeCalendrier,ref oSemaineRef, blnBaseCalendar, dteDebutCycle, dteJourCal);
					        if (ChargementSemaine != null) 
                            {
                                ChargementSemaine(this, ctlEvent);
                            }
                            _ColCalendrierSemaine[p_codeCalendrier].Add(dteDebutCycle, oSemaineRef);
                            dteDebutCycle = dteJourCal;
                        }

                    }

                    // Run-length step: weeks 1 and 2 share hash H1 and week 3 has H2. At week 3,
                    // the cycle from week 1 is raised with end week 3 and stored under week 1's
                    // date, and a new cycle starts at week 3.
                    if (oSemaineRef != null && (oSemaineRef.Hash != newSemaine.Hash))
                    {
                        if (dteDebutCycle != dteJourCal)
                        {
                            EventCalendrier eventSemaine = new EventCalendrier(p_codeCalendrier, ref oSemaineRef, blnBaseCalendar, dteDebutCycle, dteJourCal);
					        if (ChargementSemaine != null) 
                            {
						        ChargementSemaine(this, eventSemaine);
					        }
                            _ColCalendrierSemaine[p_codeCalendrier].Add(dteDebutCycle, oSemaineRef);
                        }
                        oSemaineRef = newSemaine;
                        dteDebutCycle = dteJourCal;
                    }
                    else
                        oSemaineRef = newSemaine;

                    dteJourCal = dteJourCal.AddDays(7);
                }
                // Closes the last cycle; its end is the first week start past p_dteMax.
                if (dteJourCal != dteDebutCycle && oSemaineRef != null)
                {

                    EventCalendrier endEventSemain = new EventCalendrier(p_codeCalendrier, ref oSemaineRef, blnBaseCalendar, dteDebutCycle, dteJourCal);
					if (ChargementSemaine != null) 
                    {
						ChargementSemaine(this, endEventSemain);
					}
                    _ColCalendrierSemaine[p_codeCalendrier].Add(dteDebutCycle, oSemaineRef);
                }


                // Registered under the code the loaded calendar reports; SortedDictionary.Add
                // throws if that code is already present.
                _oColCalendriers.Add(oCal.CodeCalendrier, oCal);
            }
        }

        /// <summary>
        /// Returns null for a blank code; otherwise returns the cached week type, loading it
        /// read-only on first use. A code that cannot be loaded throws, and the exception
        /// propagates out of the whole calendar load.
        /// </summary>
        private claAppGestionSemaine f_getSemaineType(ref SortedList<string, claAppGestionSemaine> p_tabSemaine, string p_strCodeSemaine)
        {
            claAppGestionSemaine oSemaine = null;
            if (p_strCodeSemaine.Trim().Length == 0) return oSemaine;

            if (p_tabSemaine.TryGetValue(p_strCodeSemaine, out oSemaine) == false)
            {
                oSemaine = new claAppGestionSemaine(_oBag, this._oPlanning);
                oSemaine.Lecture_Seule = true;
                if (!oSemaine.Charger(p_strCodeSemaine))
                    throw new Exception("Internal error while loading standard week : " + p_strCodeSemaine);
                p_tabSemaine.Add(p_strCodeSemaine, oSemaine);
            }
            return oSemaine;
        }
    }
}
