/*
 * Builds working-time weeks for each calendar of a planning, then uses them to move dates by
 * working minutes. Chargement_Charger_Calendriers walks each calendar week by week through
 * f_Chargement_Calendrier_2. That walk merges annual, weekly and exceptional week types
 * (f_getSemaineType, f_Creation_SemaineType) into claAppSemaineCalendrier objects shared by hash,
 * and records runs of identical weeks in _ColCalendrierSemaine. Queries resolve a week through
 * f_GetSemaine, which reads _oPlanning.Calendriers, caches the last week found and extends loading
 * past DateMax. Forward scans (Debut ≤ minute < Fin) and backward scans (Debut < minute ≤ Fin)
 * drive the duration, border, worktime and task-date methods. Static helpers shift dates around
 * the 02:00 hour of the last Sunday of March and of October.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Three caches are shared by the load and query methods: day types by code, week types by
    /// code, and computed calendar weeks by hash. The per-calendar week map must exist before
    /// f_Chargement_Calendrier_2 runs, because it indexes _ColCalendrierSemaine directly;
    /// Initialise and Charger both create it.
    /// </summary>
    public class claAppChronoDP : claAppRoot
    {
        /// <summary>
        /// Supplies the task, resource and calendar datasets read during loading, and the
        /// Calendriers object that f_GetSemaine queries.
        /// </summary>
        ClaAppPlanning _oPlanning;
        /// <summary>
        /// Week types by code, filled on demand by f_getSemaineType and unloaded and cleared by
        /// Decharger.
        /// </summary>
        SortedList<string, claAppGestionSemaine> w_tabSemaine = new SortedList<string, claAppGestionSemaine>();
        /// <summary>
        /// Read-only day types by code. Charger rebuilds this list from JOUR_TYPE, and week
        /// building adds any code it is missing.
        /// </summary>
        SortedList<string, claAppGestionJour> w_tabJourType = new SortedList<string, claAppGestionJour>();
        /// <summary>
        /// For each calendar code, maps the first date of each run of identical weeks to that run's
        /// week object. For example, weeks W1, W1, W2 starting on Monday A give A→W1 and A+14→W2.
        /// </summary>
        private Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>> _ColCalendrierSemaine;
        /// <summary>
        /// The loaded range, set by Chargement_Charger_Calendriers. _dteMax is also where
        /// f_Chargement_Calendrier_2 resumes when extending, and it moves to the end of each
        /// extension.
        /// </summary>
        private DateTime _dteMin, _dteMax;
        /// <summary>
        /// The last date passed to f_Continue_Chargement_Calendrier. Asking again for the same date
        /// does not reload.
        /// </summary>
        private DateTime _LastDateContinueChargement = DateTime.MinValue;
        /// <summary>
        /// Computed calendar weeks keyed by hash. Identical combinations of week types (plus the
        /// previous week, for night carry) therefore share one object across all calendars.
        /// </summary>
        private Dictionary<int, claAppSemaineCalendrier> w_ListSemaineCalendrier;
        /// <summary>
        /// With _strCalendrierCourant and _semCourante, this is a one-entry cache of the last
        /// f_GetSemaine result, keyed by calendar code and week start.
        /// </summary>
        private DateTime _dteSemCourante;
        private string _strCalendrierCourant;
        private claAppSemaineCalendrier _semCourante;

        #region Constructeurs
        /// <summary>
        /// Starts with an empty lookup cache. The week map stays null until Initialise or Charger
        /// creates it.
        /// </summary>
        public claAppChronoDP(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
        {
            _oPlanning = p_oPlanning;
            _dteSemCourante = DateTime.MinValue;
            _strCalendrierCourant = string.Empty;
            _semCourante = null;
        }

        /// <summary>
        /// Replaces the week map with an empty one, dropping weeks built earlier, then loads every
        /// calendar over the range derived from the tasks.
        /// </summary>
        public void Initialise()
        {
            _ColCalendrierSemaine = new Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>>();
            Chargement_Charger_Calendriers();
        }

        #endregion

        #region Methodes

        /// <summary>
        /// Rebuilds the day-type cache from current JOUR_TYPE rows, but only when the row count
        /// differs from the cache count. With equal counts the cached objects are kept as they are.
        /// Day types that fail to load are left out. It also creates the week map if missing,
        /// without clearing it.
        /// </summary>
        public void Charger()
        {
            dsCalendrier.JOUR_TYPERow[] rowsJourType;
            claAppGestionJour claJourType;

            rowsJourType = (dsCalendrier.JOUR_TYPERow[])_oPlanning.dsCalendrier.JOUR_TYPE.Select("", "", System.Data.DataViewRowState.CurrentRows);
            if (rowsJourType.Length != this.w_tabJourType.Count)
            {
                // Existing day objects are unloaded before the list is emptied.
                foreach (claAppGestionJour UnClaJournee in this.w_tabJourType.Values)
                {
                    UnClaJournee.Decharger();
                }
                this.w_tabJourType.Clear();

                foreach (dsCalendrier.JOUR_TYPERow UnRowJourType in rowsJourType)
                {
                    claJourType = new claAppGestionJour(_oBag, _oPlanning);
                    // Every cache entry in this class is opened read-only.
                    claJourType.Lecture_Seule = true;
                    if (claJourType.Charger(UnRowJourType.COD_JOUR_TYPE))
                    {
                        w_tabJourType.Add(UnRowJourType.COD_JOUR_TYPE, claJourType);
                    }
                }
            }

            if (_ColCalendrierSemaine == null)
            {
                _ColCalendrierSemaine = new Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>>();
            }
        }

        /// <summary>
        /// Unloads and clears the day-type and week-type caches. The calendar week map and
        /// w_ListSemaineCalendrier are not cleared; the map is only created when missing, so weeks
        /// already built stay in place.
        /// </summary>
        public void Decharger()
        {
            if (w_tabJourType != null)
            {
                foreach (claAppGestionJour UnClaJournee in this.w_tabJourType.Values)
                {
                    UnClaJournee.Decharger();
                }
                w_tabJourType.Clear();
            }

            if (w_tabSemaine != null)
            {
                foreach (claAppGestionSemaine UnClaSemaine in this.w_tabSemaine.Values)
                {
                    UnClaSemaine.Decharger();
                }
                w_tabSemaine.Clear();
            }

            if (_ColCalendrierSemaine == null)
            {
                _ColCalendrierSemaine = new Dictionary<string, Dictionary<DateTime, claAppSemaineCalendrier>>();
            }
        }


        /// <summary>
        /// Works out the date range and builds calendar weeks for BaseCalendar and for each
        /// resource's calendar. The range start is the earliest task start, clamped to now when it
        /// is later, DBNull or DateTime.MinValue. That start is then moved two months earlier and
        /// pulled back to the first day of the first week of its year when that is earlier. The
        /// range end is the first day of the first week of the year after the latest task end.
        /// </summary>
        private void Chargement_Charger_Calendriers()
        {
            DateTime dateA, dateFin, dateDebut, dateDebutReference, dateFinReference;
            Object ob;



            //calcul de la date la plus ancienne et la plus tardive trouvé dans le plan.
            //en plus des semaines standards.
            if (_oPlanning.dsTache.TACHE.GetCurrentRowsCount > 0)
            {
                // Compute returns DBNull when no row has a start date; that case falls back to
                // now, like an empty task table.
                ob = _oPlanning.dsTache.TACHE.Compute("MIN(" + this._oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + ")", "");
                if (!(ob is System.DBNull))
                {
                    dateDebutReference = (DateTime)ob;
                    if (dateDebutReference > DateTime.Now)
                    {
                        dateDebutReference = DateTime.Now;
                    }
                    else if (dateDebutReference == DateTime.MinValue)
                    {
                        dateDebutReference = DateTime.Now;
                    }
                }
                else
                {
                    dateDebutReference = DateTime.Now;
                }

                ob = _oPlanning.dsTache.TACHE.Compute("MAX(" + this._oPlanning.dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + ")", "");
                if (ob is System.DBNull)
                {
                    dateFinReference = DateTime.Now;
                }
                else
                {
                    dateFinReference = (DateTime)ob;
                }
            }
            else
            {
                dateDebutReference = DateTime.Now;
                dateFinReference = DateTime.Now;
            }

            // Example: an earliest start in March of year Y becomes January Y after the two-month
            // step. If the first week of Y begins before that, it becomes the range start.
            dateDebutReference = dateDebutReference.AddMonths(-2);
            DateTime dateDebutSemaine = DateTimeTools.GetFirstDayOfFirstWeek((Int16)dateDebutReference.Year);
            if (dateDebutSemaine < dateDebutReference)
            {
                dateDebutReference = dateDebutSemaine;
            }

            // The end moves to the first week of the following year, so the whole year of the
            // latest task is covered.
            dateFinReference = DateTimeTools.GetFirstDayOfFirstWeek((Int16)(dateFinReference.Year + 1));

            _dteMin = dateDebutReference;
            _dteMax = dateFinReference;

            claAppGestionCalendrier claCalendrier = new claAppGestionCalendrier(_oBag, _oPlanning);

            // Refreshes day types and makes sure the week map exists before any calendar is
            // walked.
            Charger();
            claCalendrier.Lecture_Seule = true;

            if (_oBag.Progression.Visible)
            {
                _oBag.Progression.ModifierProgression1(30, _oBag.Local.GetText(Asy.Id_Res, "_#1525", "Actualisation des calendriers"));
            }

            dsRessource0.RESSOURCERow[] rowsRessource = (dsRessource0.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select("", "", System.Data.DataViewRowState.CurrentRows);
            // Capacity grows with the resource count plus one for BaseCalendar. This dictionary is
            // shared by every calendar walked below.
            w_ListSemaineCalendrier = new Dictionary<int, claAppSemaineCalendrier>(162 * (rowsRessource.Length + 1));

            dateA = dateFinReference;
            // When CALENDRIER_ANNEE holds years, the walk runs to the first week of the year after
            // the highest defined year, replacing the task-derived end.
            ob = _oPlanning.dsCalendrier.CALENDRIER_ANNEE.Compute("MAX(" + _oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName + ")", "");
            if (!(ob is System.DBNull))
            {
                dateA = DateTimeTools.GetFirstDayOfFirstWeek((Int16)(((Int16)ob) + 1));
            }
            dateDebut = DateTimeTools.GetFirstDayOfFirstWeek((Int16)dateDebutReference.Year);
            dateFin = dateA;
            // BaseCalendar is walked first, from the first week of the start year. Inside
            // f_Chargement_Calendrier_2 its weeks get the condensed time scale.
            f_Chargement_Calendrier_2("BaseCalendar", "BaseCalendar", dateDebut, dateFin, w_tabJourType, w_tabSemaine, w_ListSemaineCalendrier, false);

            // Any exception silently stops the resource loop; calendars already walked keep their
            // weeks.
            try
            {
                int x = 0;
                int y = rowsRessource.Length;
                foreach (dsRessource0.RESSOURCERow rowRessource in rowsRessource)
                {
                    if (_oBag.Progression.Visible)
                    {
                        // Progress moves from 30 towards 75 as 30 + 45 × x / y. With 3 resources
                        // the steps are 30, 45 and 60. y cannot be zero here, because the loop
                        // only runs when rows exist.
                        _oBag.Progression.ModifierProgression1((Int16)Math.Round(30d + 45d / y * x), _oBag.Local.GetText(Asy.Id_Res, "_#1525", "Actualisation des calendriers"));
                    }

                    dateA = dateFinReference;
                    ob = _oPlanning.dsCalendrier.CALENDRIER_ANNEE.Compute("MAX(" + _oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName + ")", "");
                    if (!(ob is System.DBNull))
                    {
                        dateA = DateTimeTools.GetFirstDayOfFirstWeek((Int16)(((Int16)ob) + 1));
                    }

                    // The start is aligned to its week start, and the end to the week after the
                    // end date's week start, so a partial last week is included. A calendar code
                    // shared by several resources is walked again; its entries are overwritten and
                    // week objects are reused by hash.
                    dateDebutReference = DateTimeTools.GetFirstDayOfWeek(dateDebutReference);
                    dateA = DateTimeTools.GetFirstDayOfWeek(dateA).AddDays(7);
                    f_Chargement_Calendrier_2(rowRessource.COD_CALENDRIER, rowRessource.COD_CALENDRIER, dateDebutReference, dateA, w_tabJourType, w_tabSemaine, w_ListSemaineCalendrier, false);
                    x++;
                }

            }
            catch
            { }
        }


        /// <summary>
        /// Extends loading of one calendar when f_GetSemaine asks for a date past the loaded range.
        /// A request for the same date as the previous call returns false without loading.
        /// Otherwise it returns the result of the continuation walk from _dteMax to the first week
        /// of the next calendar year.
        /// </summary>
        private bool f_Continue_Chargement_Calendrier(DateTime p_Date, string p_CodeCalendrier)
        {
            // Created when the full load never ran, so the continuation walk has a place to store
            // weeks.
            if (w_ListSemaineCalendrier == null)
            {
                w_ListSemaineCalendrier = new Dictionary<int, claAppSemaineCalendrier>();
            }

            // The day-type cache is refreshed first, because the walk builds weeks from it.
            Charger();

            if (_LastDateContinueChargement != p_Date)
            {
                _LastDateContinueChargement = p_Date;
                return f_Chargement_Calendrier_2(p_CodeCalendrier, p_CodeCalendrier, p_Date, p_Date, this.w_tabJourType, this.w_tabSemaine, this.w_ListSemaineCalendrier, true);
            }

            return false;
        }

        #region f_Chargement_Calendrier_2
        /// <summary>
        /// Walks one calendar week by week from p_dteMin to p_dteMax. For each week start it
        /// combines the year's annual week type with any active weekly and exceptional types, then
        /// reuses or builds the matching week in p_ListSemaineCalendrier. Each run of identical
        /// weeks is recorded in _ColCalendrierSemaine under its first date. It returns false only
        /// when a continuation starts in a year the calendar does not define. A calendar that fails
        /// to load, or any exception, still returns true.
        /// </summary>
        private bool f_Chargement_Calendrier_2(string p_Calendar, string p_codeCalendrier, DateTime p_dteMin, DateTime p_dteMax, SortedList<string, claAppGestionJour> p_tabJourType, SortedList<string, claAppGestionSemaine> p_tabSemaine, Dictionary<int, claAppSemaineCalendrier> p_ListSemaineCalendrier, bool p_ContinueChargement = false)
        {
            DateTime dateA;
            claAppGestionCalendrier claCalendrier = new claAppGestionCalendrier(_oBag, _oPlanning);
            Int16 intAnnee = -1;
            claAppGestionSemaine claSemaineAnnuelle = null;
            claAppGestionSemaine claSemaineHebdo = null;
            claAppGestionSemaine claSemaineExcep = null;
            string strCodeSemaineAnnuelle = string.Empty;
            claAppSemaineCalendrier cla;
            claAppGestionJour claJour;
            claAppSemaineCalendrier w_claSemaineCourante = null;
            bool w_blnEchelleTemps = false;
            string w_strEchelleTemps = string.Empty;

            // BaseCalendar weeks add the suffix "-1" to the annual code in every hash and are
            // built on the condensed scale. They therefore never share an object with a resource
            // calendar week made from the same week types.
            if ((p_codeCalendrier ?? "") == "BaseCalendar")
            {
                w_blnEchelleTemps = true;
                w_strEchelleTemps = "-1";
            }

            claCalendrier.Lecture_Seule = true;
            try
            {
                // When no range was computed yet, the start of this walk becomes the resume point.
                if (_dteMax == DateTime.MinValue)
                {
                    _dteMax = p_dteMin;
                }

                if (claCalendrier.Charger(p_codeCalendrier))
                {
                    // Each calendar gets its own date map on its first walk; later walks add to it
                    // or overwrite entries.
                    if (!_ColCalendrierSemaine.ContainsKey(p_codeCalendrier))
                    {
                        _ColCalendrierSemaine.Add(p_codeCalendrier, new Dictionary<DateTime, claAppSemaineCalendrier>());
                    }
                    // dateA is the week start being processed. dateFinSemaine is the first date of
                    // the current run of identical weeks, which is not stored yet.
                    dateA = new DateTime(p_dteMin.Year, p_dteMin.Month, p_dteMin.Day);
                    intAnnee = -1;
                    w_claSemaineCourante = null;
                    DateTime dateFinSemaine = dateA;
                    int hashKeySemCal;

                    //recuperation standart week and corrections week for the minimum date required.
                    if (p_ContinueChargement)
                    {
                        // In continuation mode the walk resumes at the previous end _dteMax and
                        // runs to the first week of the year after p_dteMin's calendar year.
                        // Example: a request whose calendar year is Y+1, with _dteMax at the first
                        // week of Y+1, walks all of Y+1. The week already built at the resume
                        // date, when found by hash, seeds w_claSemaineCourante, so the first new
                        // week can extend or close that run.
                        p_dteMax = DateTimeTools.GetFirstDayOfFirstWeek((Int16)(claCalendrier.GetCalendarYear(p_dteMin) + 1));
                        dateA = this._dteMax;
                        intAnnee = claCalendrier.GetCalendarYear(dateA);
                        if (claCalendrier.Annees.SetAnneeCourante(intAnnee))
                        {
                            strCodeSemaineAnnuelle = claCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                            claSemaineAnnuelle = f_getSemaineType(ref p_tabSemaine, strCodeSemaineAnnuelle);
                            if (claCalendrier.Semaines.Find_Dich(dateA))
                            {
                                if (claCalendrier.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                                {
                                    claSemaineHebdo = f_getSemaineType(ref p_tabSemaine, claCalendrier.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO);
                                }
                                if (claCalendrier.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
                                {
                                    claSemaineExcep = f_getSemaineType(ref p_tabSemaine, claCalendrier.Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
                                }
                            }
                            string w_strCodeSemaineHebdo = string.Empty;
                            string w_strCodeSemaineExceptionnelle = string.Empty;
                            if (claSemaineHebdo != null)
                            {
                                w_strCodeSemaineHebdo = claSemaineHebdo.Code_Semaine_Type;
                            }
                            if (claSemaineExcep != null)
                            {
                                w_strCodeSemaineExceptionnelle = claSemaineExcep.Code_Semaine_Type;
                            }
                            hashKeySemCal = claAppSemaineCalendrier.GetHash(claSemaineAnnuelle.Code_Semaine_Type + w_strEchelleTemps, w_strCodeSemaineHebdo, w_strCodeSemaineExceptionnelle, string.Empty);
                            w_claSemaineCourante = null;
                            if (!p_ListSemaineCalendrier.TryGetValue(hashKeySemCal, out w_claSemaineCourante))
                            {
                                w_claSemaineCourante = null;
                            }
                            // The new end is stored before walking, so a later extension starts
                            // where this one stops.
                            _dteMax = p_dteMax;
                        }
                        else
                        {
                            return false;
                        }
                        // Resetting the year makes the first loop pass reload the annual week type
                        // for dateA.
                        intAnnee = -1;
                    }

                    // The hash of the previous week, rebuilt from its codes, used by the
                    // night-carry step.
                    int w_intOldNomSem = 0;
                    // Calcul d'une semaine.
                    while (dateA <= p_dteMax)
                    {
                        #region calcul types semaine
                        // On each change of calendar year, the pending run is stored and the
                        // year's annual week type is loaded. A year the calendar does not define
                        // is skipped by jumping to the first week of the next year, and a new run
                        // starts there.
                        if (intAnnee != claCalendrier.GetCalendarYear(dateA))
                        {
                            if (dateA != dateFinSemaine && w_claSemaineCourante != null)
                            {
                                if (_ColCalendrierSemaine[p_codeCalendrier].ContainsKey(dateFinSemaine))
                                {
                                    this._ColCalendrierSemaine[p_codeCalendrier][dateFinSemaine] = w_claSemaineCourante;
                                }
                                else
                                {
                                    this._ColCalendrierSemaine[p_codeCalendrier].Add(dateFinSemaine, w_claSemaineCourante);
                                }
                                dateFinSemaine = dateA;
                            }
                            intAnnee = claCalendrier.GetCalendarYear(dateA);
                            if (!claCalendrier.Annees.SetAnneeCourante(intAnnee))
                            {
                                dateA = DateTimeTools.GetFirstDayOfFirstWeek((Int16)(intAnnee + 1));
                                dateFinSemaine = dateA;
                                continue;
                            }

                            strCodeSemaineAnnuelle = claCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                            claSemaineAnnuelle = f_getSemaineType(ref p_tabSemaine, strCodeSemaineAnnuelle);
                        }

                        // Weekly and exceptional types are cleared every week. They are set only
                        // from the week record found for dateA whose active flag is on.
                        claSemaineHebdo = null;
                        claSemaineExcep = null;
                        if (claCalendrier.Semaines.Find_Dich(dateA))
                        {
                            if (claCalendrier.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                            {
                                claSemaineHebdo = f_getSemaineType(ref p_tabSemaine, claCalendrier.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO);
                            }
                            if (claCalendrier.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
                            {
                                claSemaineExcep = f_getSemaineType(ref p_tabSemaine, claCalendrier.Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE);
                            }
                        }

                        string w_strCodeSemaineHebdo = string.Empty;
                        string w_strCodeSemaineExceptionnelle = string.Empty;
                        if (claSemaineHebdo != null)
                        {
                            w_strCodeSemaineHebdo = claSemaineHebdo.Code_Semaine_Type;
                        }
                        if (claSemaineExcep != null)
                        {
                            w_strCodeSemaineExceptionnelle = claSemaineExcep.Code_Semaine_Type;
                        }
                        // The fourth hash part is empty for a plain week. Night-carry variants put
                        // the previous week's hash there, so both kinds live in the same
                        // dictionary.
                        hashKeySemCal = claAppSemaineCalendrier.GetHash(claSemaineAnnuelle.Code_Semaine_Type + w_strEchelleTemps, w_strCodeSemaineHebdo, w_strCodeSemaineExceptionnelle, string.Empty);
                        cla = null;
                        // A new combination is built, added under its own Hash and computed once.
                        // A failing Calcul is ignored and the week stays stored.
                        if (!p_ListSemaineCalendrier.TryGetValue(hashKeySemCal, out cla))
                        {
                            cla = f_Creation_SemaineType(ref claSemaineAnnuelle, ref claSemaineHebdo, ref claSemaineExcep, ref p_tabJourType, w_blnEchelleTemps);
                            p_ListSemaineCalendrier.Add(cla.Hash, cla);
                            try
                            {
                                cla.Calcul(w_blnEchelleTemps);
                            }
                            catch { }
                        }
                        #endregion

                        #region report faction nuit
                        if (w_claSemaineCourante != null)
                        {
                            // The previous week's hash is rebuilt from its annual, weekly and
                            // exceptional codes with the same scale suffix.
                            w_intOldNomSem = claAppSemaineCalendrier.GetHash(w_claSemaineCourante.CodeSemaineAnnuelle + w_strEchelleTemps, w_claSemaineCourante.CodeSemaineHebdo, w_claSemaineCourante.CodeSemaineExceptionnell, string.Empty);
                        }
                        // When the previous week has FlagFactionNuitJ7 set, its CodeJourJ7 day
                        // type is carried into this week. A copy of the current week with
                        // ReportFactionNuitPrecedente applied is built once for each pair of
                        // current combination and previous week hash, and it replaces cla for this
                        // date.
                        if (w_claSemaineCourante != null && w_claSemaineCourante.FlagFactionNuitJ7 == true)
                        {
                            // The carried day type is loaded read-only on first use and cached
                            // with the others.
                            if (!p_tabJourType.ContainsKey(w_claSemaineCourante.CodeJourJ7))
                            {
                                claJour = new claAppGestionJour(_oBag, this._oPlanning);
                                claJour.Lecture_Seule = true;
                                claJour.Charger(w_claSemaineCourante.CodeJourJ7);
                                p_tabJourType.Add(w_claSemaineCourante.CodeJourJ7, claJour);
                            }
                            else
                            {
                                claJour = p_tabJourType[w_claSemaineCourante.CodeJourJ7];
                            }

                            // The variant key is the current combination plus the previous week's
                            // hash as text, so each predecessor gets its own copy.
                            hashKeySemCal = claAppSemaineCalendrier.GetHash(claSemaineAnnuelle.Code_Semaine_Type + w_strEchelleTemps, w_strCodeSemaineHebdo, w_strCodeSemaineExceptionnelle, w_intOldNomSem.ToString());
                            if (!p_ListSemaineCalendrier.ContainsKey(hashKeySemCal))
                            {
                                claAppSemaineCalendrier w_claNewSemaine = cla.Copy();
                                w_claNewSemaine.ReportFactionNuitPrecedente(ref claJour);
                                w_claNewSemaine.CodeSemainePrecedente = w_intOldNomSem.ToString();
                                w_claNewSemaine.Calcul(w_blnEchelleTemps);
                                p_ListSemaineCalendrier.Add(w_claNewSemaine.Hash, w_claNewSemaine);
                                cla = w_claNewSemaine;
                            }
                            else
                            {
                                cla = p_ListSemaineCalendrier[hashKeySemCal];
                            }

                            // When the carried variant's hash differs from the previous week's,
                            // the pending run is stored and a new run starts at dateA.
                            if (dateA != dateFinSemaine && w_claSemaineCourante != null)
                            {
                                if (w_intOldNomSem != cla.Hash)
                                {
                                    if (_ColCalendrierSemaine[p_codeCalendrier].ContainsKey(dateFinSemaine))
                                    {
                                        this._ColCalendrierSemaine[p_codeCalendrier][dateFinSemaine] = w_claSemaineCourante;
                                    }
                                    else
                                    {
                                        this._ColCalendrierSemaine[p_codeCalendrier].Add(dateFinSemaine, w_claSemaineCourante);
                                    }
                                    dateFinSemaine = dateA;
                                }
                            }
                        }

                        // A run ends when the week object changes, and also after any week that
                        // has a weekly or exceptional code, so such weeks are stored one at a
                        // time. Example with W1, W1, W2 from A: at A+14 the hash differs, so A→W1
                        // is stored and the run restarts at A+14.
                        if (w_claSemaineCourante != null)
                        {
                            if (w_claSemaineCourante.Hash != cla.Hash || !string.IsNullOrEmpty(w_claSemaineCourante.CodeSemaineHebdo) || !string.IsNullOrEmpty(w_claSemaineCourante.CodeSemaineExceptionnell))
                            {
                                if (dateFinSemaine != dateA)
                                {
                                    if (_ColCalendrierSemaine[p_codeCalendrier].ContainsKey(dateFinSemaine))
                                    {
                                        this._ColCalendrierSemaine[p_codeCalendrier][dateFinSemaine] = w_claSemaineCourante;
                                    }
                                    else
                                    {
                                        this._ColCalendrierSemaine[p_codeCalendrier].Add(dateFinSemaine, w_claSemaineCourante);
                                    }
                                }
                                w_claSemaineCourante = cla;
                                dateFinSemaine = dateA;
                            }
                        }

                        // The week just processed becomes the previous week for the next pass.
                        // Dates advance by exactly 7 days, so every key is p_dteMin plus whole
                        // weeks, or a first-week date after a skipped year.
                        w_claSemaineCourante = cla;
                        dateA = dateA.AddDays(7);
                    }

                    // The last open run is stored after the loop. For W1, W1, W2 from A, this
                    // stores A+14→W2.
                    if (dateA != dateFinSemaine && w_claSemaineCourante != null)
                    {
                        if (this._ColCalendrierSemaine[p_codeCalendrier].ContainsKey(dateFinSemaine))
                        {
                            this._ColCalendrierSemaine[p_codeCalendrier][dateFinSemaine] = w_claSemaineCourante;
                        }
                        else
                        {
                            this._ColCalendrierSemaine[p_codeCalendrier].Add(dateFinSemaine, w_claSemaineCourante);
                        }
                    }

                    #endregion
                }
            }
            catch { }
            return true;
        }
        #endregion
        
        #region f_getSemaineType
        /// <summary>
        /// Returns the week type for a code from the cache, loading and caching it read-only on
        /// first use. A blank or whitespace code returns null. A load failure throws; inside
        /// f_Chargement_Calendrier_2 that ends the calendar's walk through its catch.
        /// </summary>
        private claAppGestionSemaine f_getSemaineType(ref SortedList<string, claAppGestionSemaine> p_tabSemaine, string p_strCodeSemaine)
        {
            claAppGestionSemaine claSemaine = null;
            if (p_strCodeSemaine.Trim().Length == 0)
            {
                return claSemaine;
            }
            if (!p_tabSemaine.TryGetValue(p_strCodeSemaine, out claSemaine))
            {
                claSemaine = new claAppGestionSemaine(_oBag, _oPlanning);
                claSemaine.Lecture_Seule = true;
                if (!claSemaine.Charger(p_strCodeSemaine))
                {
                    throw new Exception("Internal error while loading standard week : " + p_strCodeSemaine);
                }
                else
                {
                    p_tabSemaine.Add(p_strCodeSemaine, claSemaine);
                }
            }
            return claSemaine;
        }
        #endregion
        
        #region f_Creation_SemaineType
        /// <summary>
        /// Builds an uncomputed calendar week from up to three week types. For each day 1 to 7 it
        /// takes the exceptional week's day type when that week defines the day (not on the
        /// condensed scale), else the weekly week's, else the annual week's. A weekly or annual
        /// week that leaves the day undefined gives JT_NT. Example: exceptional defines day 3 and
        /// weekly defines days 1–5. Day 3 then comes from exceptional, days 1, 2, 4 and 5 from
        /// weekly, and days 6 and 7 are JT_NT.
        /// </summary>
        private claAppSemaineCalendrier f_Creation_SemaineType(ref claAppGestionSemaine p_claSemaineAnnuelle, ref claAppGestionSemaine p_claSemaineHebdo, ref claAppGestionSemaine p_claSemaineExcep, ref SortedList<string, claAppGestionJour> w_tabJourType, bool p_blnEchelleTemps)
        {
            claAppSemaineCalendrier claSemaineCalend;
            string strCodeJourType = string.Empty;
            bool flaggp = false;
            bool flagDone;
            claAppGestionJour claJour = null;
            string w_strEchelleTemps = string.Empty;
            string w_strCodeSemaineHebdo = string.Empty;
            string w_strCodeSemaineExceptionnelle = string.Empty;

            if (p_claSemaineHebdo != null)
            {
                w_strCodeSemaineHebdo = p_claSemaineHebdo.Code_Semaine_Type;
            }

            if (p_claSemaineExcep != null)
            {
                w_strCodeSemaineExceptionnelle = p_claSemaineExcep.Code_Semaine_Type;
            }

            if (p_blnEchelleTemps)
            {
                w_strEchelleTemps = "-1";
            }

            // The codes given here follow the caller's lookup key pattern, including the "-1"
            // suffix on the condensed scale.
            claSemaineCalend = new claAppSemaineCalendrier(p_claSemaineAnnuelle.Code_Semaine_Type + w_strEchelleTemps, w_strCodeSemaineHebdo, w_strCodeSemaineExceptionnelle);
            
            if (p_blnEchelleTemps)
            {
                claSemaineCalend.EstEchelleCondensee();
            }
            for (Int16 i = 1; i <= 7; i++)
            {
                strCodeJourType = string.Empty;
                flaggp = false;
                flagDone = false;
                if (p_claSemaineExcep != null && p_blnEchelleTemps == false)
                {
                    if (p_claSemaineExcep.Est_Jour_Definit(i, ref strCodeJourType, ref flaggp))
                    {
                        flagDone = true;
                    }
                }

                if (!flagDone)
                {
                    strCodeJourType = string.Empty;
                    flaggp = false;
                    // Once a weekly week is present, it decides every day the exceptional one does
                    // not set, and the annual week is never consulted.
                    if (p_claSemaineHebdo != null)
                    {
                        if (!p_claSemaineHebdo.Est_Jour_Definit(i, ref strCodeJourType, ref flaggp))
                        {
                            strCodeJourType = "JT_NT";
                            flaggp = true;
                        }
                        flagDone = true;
                    }
                }

                if (p_claSemaineAnnuelle != null && !flagDone)
                {
                    strCodeJourType = string.Empty;
                    flaggp = false;
                    if (!p_claSemaineAnnuelle.Est_Jour_Definit(i, ref strCodeJourType, ref flaggp))
                    {
                        strCodeJourType = "JT_NT";
                        flaggp = true;
                    }
                }

                // Day types missing from the cache are loaded read-only and added, so later weeks
                // reuse them.
                if (!w_tabJourType.TryGetValue(strCodeJourType, out claJour))
                {
                    claJour = new claAppGestionJour(_oBag, _oPlanning);
                    claJour.Lecture_Seule = true;
                    claJour.Charger(strCodeJourType);
                    w_tabJourType.Add(strCodeJourType, claJour);
                }
                claSemaineCalend.SetJour(i, ref claJour);
            }

            return claSemaineCalend;
        }
        #endregion

        #region Calcul de chemin critique
        /// <summary>
        /// Finds the start that lies p_Duree working minutes before p_DateFin, walking intervals
        /// backwards with f_getCurrentIntervalRev. An end in non-working time first moves back to
        /// the previous working date, and a zero duration returns that date. Example with work
        /// 08:00–12:00 and 13:00–17:00: end 14:00 and 300 minutes take 60 minutes from the
        /// afternoon, skip the break, then take 240 from the morning, giving 08:00.
        /// </summary>
        public DateTime Calendrier_CalculerDateDebut(DateTime p_DateFin, long p_Duree, string p_Cod_Calendrier)
        {
            claAppIntervalCalendrier w_claInt = null;
            claAppCollectionIntervalCalendrier w_colJour = null;
            claAppSemaineCalendrier w_claSemaine = null;
            Int16 w_intNumJour = 0;
            DateTime w_dteMax = p_DateFin;
            Int32 w_intTempsRestant = (Int32)p_Duree;
            Int32 w_intTemps = 0;
            bool w_blnLoop = true;

            // Day number from 1 (Monday) to 7 (Sunday), kept in step as the walk crosses midnight.
            w_intNumJour = f_GetNumJourSemaine(p_DateFin);

            if (!Calendrier_IsWorktimeRev(p_DateFin, p_Cod_Calendrier))
            {
                w_dteMax = Calendrier_GetPreviousWorkingDate(p_DateFin, p_Cod_Calendrier);
            }
            if (p_Duree == 0)
            {
                return w_dteMax;
            }

            do
            {
                w_claInt = f_getCurrentIntervalRev(w_dteMax, p_Cod_Calendrier, ref w_colJour, ref w_claSemaine);
                if (w_claInt != null)
                {
                    // The working minutes available from the interval start up to the current
                    // position.
                    w_intTemps = (Int32)Math.Round(w_dteMax.TimeOfDay.TotalMinutes - w_claInt.Debut);
                    if (w_claInt.Travailler)
                    {
                        if (w_intTemps >= w_intTempsRestant)
                        {
                            w_dteMax = w_dteMax.AddMinutes(-w_intTempsRestant);
                            w_intTempsRestant = 0;
                            break;
                        }
                        else
                        {
                            w_intTempsRestant -= w_intTemps;
                        }
                    }

                    // The position moves to the interval start. At a day start it moves to
                    // 23:59:59 of the previous day, so the next reverse lookup finds that day's
                    // last interval.
                    w_dteMax = w_dteMax.Date.AddMinutes(w_claInt.Debut);
                    if (w_claInt.Debut == 0)
                    {
                        w_dteMax = w_dteMax.Date.AddSeconds(-1);
                    }
                    if (w_claInt.Debut == 0)
                    {
                        // Stepping back past day 1 reloads the week for the new date, and the walk
                        // stops if there is none. The day's intervals are reloaded for the new day
                        // number.
                        w_intNumJour--;
                        if (w_intNumJour == 0)
                        {
                            w_intNumJour = 7;
                            w_claSemaine = f_GetSemaine(w_dteMax, p_Cod_Calendrier);
                            if (w_claSemaine == null)
                            {
                                break;
                            }
                        }
                        w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
                    }
                }
                else
                {
                    w_blnLoop = false;
                }
            }
            while (w_blnLoop);

            // Removes the one-second offset left when the walk ends on a day boundary, so 23:59:59
            // becomes midnight.
            if (w_dteMax.TimeOfDay.Seconds == 59)
            {
                w_dteMax = w_dteMax.AddSeconds(1);
            }

            // If the walk did not move, or could not use all the minutes, the remaining minutes
            // are subtracted on the clock from p_DateFin itself. Example: 90 minutes with no
            // usable interval gives p_DateFin minus 90 minutes.
            if (w_dteMax == p_DateFin || w_intTempsRestant > 0)
            {
                w_dteMax = p_DateFin.Subtract(new TimeSpan(0, w_intTempsRestant, 0));    //take off on the duration 
            }

            // A result inside the hour after 02:00 on the last Sunday of March is pushed one hour
            // later.
            return HeureEte_ValideDate(w_dteMax);
        }


        /// <summary>
        /// Forwards to Calendrier_AddDuration, so a negative duration walks backwards.
        /// </summary>
        public DateTime Calendrier_CalculerDateFin(DateTime p_DateDebut, long p_Duree, string p_Cod_Calendrier)
        {
            return Calendrier_AddDuration(p_DateDebut, p_Duree, p_Cod_Calendrier);
        }

        /// <summary>
        /// Returns p_Date when it lies inside a working interval. Otherwise it returns the start of
        /// the next working interval, walking forward day by day and week by week up to
        /// claGlobalInfo.XGANTT_DATE_MAX. With no calendar code, or no week for the date, p_Date
        /// comes back unchanged.
        /// </summary>
        public DateTime Calendrier_GetStartOfNextWorktime(DateTime p_Date, string p_Cod_Calendrier)
        {
            /* Check :
                if the "p_date" is in a worktime calendarn interval -> return itself
                else if "p_date" isn't in a work time calendarn interval -> return the start of next interval where it's worktime
            */

            claAppIntervalCalendrier w_claInt = null;
            DateTime w_dteMax = p_Date;

            if (string.IsNullOrEmpty(p_Cod_Calendrier))
            {
                return p_Date;
            }

            claAppSemaineCalendrier w_claSemaine = f_GetSemaine(w_dteMax, p_Cod_Calendrier);

            if (w_claSemaine == null)
            {
                return p_Date;
            }

            Int16 w_intNumJour = f_GetNumJourSemaine(w_dteMax);

            claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

            //Check :
            //if the "p_date" is in a worktime calendarn interval -> return itself
            foreach (claAppIntervalCalendrier interval in w_colJour.IntervalesCalcules.Values)
            {
                w_claInt = interval;
                if (w_claInt.Debut <= p_Date.TimeOfDay.TotalMinutes)
                {
                    if (w_claInt.Fin > p_Date.TimeOfDay.TotalMinutes)
                    {
                        if (w_claInt.Travailler)
                        {
                            return p_Date;
                        }
                    }
                }
            }

            // else if "p_date" isn't in a work time calendarn interval -> return the start of next interval where it's worktime
            DateTime w_dtePositionCalc = w_dteMax;
            DateTime w_dteFin;

            do
            {
                w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

                for (int i = 0; i <= w_colJour.IntervalesCalcules.Count - 1; i++)
                {
                    w_claInt = w_colJour.IntervalesCalcules[i];
                    // Intervals are visited in index order. After a non-working interval the
                    // position jumps to its end, so the next interval in the list matches.
                    // Example: 12:30 in a 12:00–13:00 break before 13:00–17:00 work moves to 13:00
                    // and returns that start.
                    if (w_claInt.Debut <= w_dtePositionCalc.TimeOfDay.TotalMinutes)
                    {
                        if (w_claInt.Fin > w_dtePositionCalc.TimeOfDay.TotalMinutes)
                        {
                            w_dteFin = w_dtePositionCalc.Date.Add(TimeSpan.FromMinutes(w_claInt.Fin));

                            // The position != p_Date test keeps the first matched interval from
                            // returning p_Date, a case already settled above.
                            if (w_dtePositionCalc != p_Date && w_claInt.Travailler)
                            {
                                return w_dtePositionCalc.Date.Add(TimeSpan.FromMinutes(w_claInt.Debut));
                            }

                            // An interval ending at minute 1440 (24 × 60) moves the position to
                            // the next day's midnight.
                            w_dtePositionCalc = w_dteFin;
                        }
                    }
                }

                w_intNumJour++;

                // After day 7 the week is looked up again for the new position. A missing week
                // returns the first day of that position's week.
                if (w_intNumJour == 8)
                {
                    w_intNumJour = 1;
                    w_claSemaine = f_GetSemaine(w_dtePositionCalc, p_Cod_Calendrier);

                    if (w_claSemaine == null)
                    {
                        return DateTimeTools.GetFirstDayOfWeek(w_dtePositionCalc).Date;
                    }
                }

            } while (w_dtePositionCalc <= claGlobalInfo.XGANTT_DATE_MAX && w_claInt != null);


            return p_Date;
        }

        /// <summary>
        /// Non-negative durations walk forward and negative ones backward. Zero takes the forward
        /// path, which only moves a non-working start to the next border.
        /// </summary>
        public DateTime Calendrier_AddDuration(DateTime p_Date, long p_Duree, string p_Cod_Calendrier)
        {
            if (p_Duree >= 0)
            {
                return f_Calendrier_AddDuration_Pos(p_Date, p_Duree, p_Cod_Calendrier);
            }
            else
            {
                return f_Calendrier_AddDuration_Neg(p_Date, p_Duree, p_Cod_Calendrier);
            }
        }
        #endregion

        #region Calcul de durée + avec ou sans fonction spécifique au faction journée
        /// <summary>
        /// Adds p_Duree working minutes to p_Date. With no calendar code, the minutes are added on
        /// the clock. A start in non-working time first moves to the next interval border. The walk
        /// uses the working part of each interval and jumps over non-working ones; if no interval
        /// matches, the rest is added on the clock. Example with work 08:00–12:00 and 13:00–17:00:
        /// start 08:00 plus 300 minutes uses 240 by 12:00, skips the break, and 60 more gives
        /// 14:00.
        /// </summary>
        private DateTime f_Calendrier_AddDuration_Pos(DateTime p_Date, long p_Duree, string p_Cod_Calendrier)
    {
        Int32 w_intTempsRestant = (Int32)p_Duree;
        Int32 w_intTemps = 0;
            bool w_blnLoop = true;
            DateTime w_dteMax = p_Date;
            claAppIntervalCalendrier w_claInt = null;
            claAppCollectionIntervalCalendrier w_colJour = null;
            claAppSemaineCalendrier w_claSemaine = null;
            Int16 w_intNumJour = 0;


            if (string.IsNullOrEmpty(p_Cod_Calendrier))
            {
                w_dteMax = p_Date.AddMinutes(p_Duree);
                // Clock-change rules are still applied, using the BaseCalendar calendar.
                HeureEte_Hiver_Indates("BaseCalendar", ref p_Date, ref w_dteMax);
                return w_dteMax;
            }

            w_intNumJour = f_GetNumJourSemaine(w_dteMax);

            if (!Calendrier_IsWorktime(w_dteMax, p_Cod_Calendrier))
            {
                w_dteMax = Calendrier_GetNextIntervalBorder(w_dteMax, p_Cod_Calendrier);
                w_intNumJour = f_GetNumJourSemaine(w_dteMax);
            }

            if (p_Duree == 0)
            {
                HeureEte_Hiver_Indates(p_Cod_Calendrier, ref p_Date, ref w_dteMax);
                return w_dteMax;
            }

            do
            {
                // f_getCurrentInterval fills w_claSemaine and w_colJour on first use. They are
                // only refreshed below, when the walk crosses midnight.
                w_claInt = f_getCurrentInterval(w_dteMax, p_Cod_Calendrier, ref w_colJour, ref w_claSemaine);
                if (w_claInt != null)
                {
                    if (w_claInt.Travailler)
                    {
                        // Minutes left in the current working interval after the position. At
                        // 08:00 in 480–720 this is 240.
                        w_intTemps = (Int32)Math.Round(w_claInt.Fin - w_dteMax.TimeOfDay.TotalMinutes);
                        if (w_intTemps >= w_intTempsRestant)
                        {
                            w_dteMax = w_dteMax.AddMinutes(w_intTempsRestant);
                            break;
                        }
                        else
                        {
                            w_intTempsRestant -= w_intTemps;
                        }
                    }
                    w_dteMax = w_dteMax.Date.AddMinutes(w_claInt.Fin);
                    // A Fin of 1440 ends the day. The day number advances, wrapping from 7 to 1
                    // with a new week lookup, and the next day's intervals are loaded. If no week
                    // exists after the wrap, the walk stops at that midnight.
                    if (w_claInt.Fin == 1440)
                    {
                        w_intNumJour++;
                        if (w_intNumJour == 8)
                        {
                            w_intNumJour = 1;
                            w_claSemaine = f_GetSemaine(w_dteMax, p_Cod_Calendrier);
                            if (w_claSemaine == null)
                            {
                                break;
                            }
                        }
                        if (w_claSemaine == null)
                        {
                            w_dteMax = w_dteMax.AddMinutes(w_intTempsRestant);
                            break;
                        }
                        w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
                    }
                }
                else
                {
                    w_dteMax = w_dteMax.AddMinutes(w_intTempsRestant);
                    w_blnLoop = false;
                }
            }
            while (w_blnLoop == true);

            // The clock-change rules are applied last and may shift the computed end by one hour.
            HeureEte_Hiver_Indates(p_Cod_Calendrier, ref p_Date, ref w_dteMax);
            return w_dteMax;
        }

        /// <summary>
        /// Mirrors the forward walk for negative durations. A non-working start moves back to the
        /// previous interval border, then working minutes are taken backwards from each interval.
        /// Crossing a day lands on 23:59:59 of the previous day, and a final time ending in 59
        /// seconds is rounded up to the full minute. Example: 14:00 minus 300 minutes with work
        /// 08:00–12:00 and 13:00–17:00 gives 08:00.
        /// </summary>
        private DateTime f_Calendrier_AddDuration_Neg(DateTime p_Date, long p_Duree, string p_Cod_Calendrier)
        {
            // The walk works with the positive magnitude of the duration.
            Int32 w_intTempsRestant = (Int32)(-(p_Duree));
            Int32 w_intTemps = 0;
            bool w_blnLoop = true;
            DateTime w_dteMax = p_Date;
            claAppIntervalCalendrier w_claInt = null;
            claAppCollectionIntervalCalendrier w_colJour = null;
            claAppSemaineCalendrier w_claSemaine = null;
            Int16 w_intNumJour = 0;
            if (string.IsNullOrEmpty(p_Cod_Calendrier))
            {
                w_dteMax = p_Date.AddMinutes(p_Duree);
                HeureEte_Hiver_Indates("BaseCalendar", ref p_Date, ref w_dteMax);
                return w_dteMax;
            }

            w_intNumJour = f_GetNumJourSemaine(w_dteMax);

            if (!Calendrier_IsWorktime(w_dteMax, p_Cod_Calendrier))
            {
                w_dteMax = Calendrier_GetPreviousIntervalBorder(w_dteMax, p_Cod_Calendrier);
                w_intNumJour = f_GetNumJourSemaine(w_dteMax);
            }

            if (p_Duree == 0)
            {
                HeureEte_Hiver_Indates(p_Cod_Calendrier, ref p_Date, ref w_dteMax);
                return w_dteMax;
            }

            do
            {
                w_claInt = f_getCurrentIntervalRev(w_dteMax, p_Cod_Calendrier, ref w_colJour, ref w_claSemaine);

                if (w_claInt != null)
                {
                    if (w_claInt.Travailler)
                    {
                        w_intTemps = (Int32)Math.Round(w_dteMax.TimeOfDay.TotalMinutes - w_claInt.Debut);
                        if (w_intTemps >= w_intTempsRestant)
                        {
                            w_dteMax = w_dteMax.AddMinutes(-w_intTempsRestant);
                            break;
                        }
                        else
                        {
                            w_intTempsRestant -= w_intTemps;
                        }
                    }
                    w_dteMax = w_dteMax.Date.AddMinutes(w_claInt.Debut);
                    if (w_claInt.Debut == 0)
                    {
                        w_intNumJour--;
                        w_dteMax = w_dteMax.AddSeconds(-1); 
                        if (w_intNumJour == 0)
                        {
                            w_intNumJour = 7;
                            w_claSemaine = f_GetSemaine(w_dteMax, p_Cod_Calendrier);
                            if (w_claSemaine == null)
                            {
                                break;
                            }
                        }
                        w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
                    }
                }
                else
                {
                    // With no matching interval at exactly midnight, the walk still steps into the
                    // previous day, because reverse lookup at minute 0 only matches an interval
                    // starting at 0. Anywhere else, the remaining minutes are subtracted on the
                    // clock.
                    if (w_dteMax.TimeOfDay.TotalMinutes == 0)
                    {
                        w_intNumJour--;
                        w_dteMax = w_dteMax.AddSeconds(-1);

                        if (w_intNumJour == 0)
                        {
                            w_intNumJour = 7;
                            w_claSemaine = f_GetSemaine(w_dteMax, p_Cod_Calendrier);
                            if (w_claSemaine == null)
                            {
                                w_dteMax = w_dteMax.AddMinutes(-w_intTempsRestant);
                                break;
                            }
                        }
                        if (w_claSemaine == null)
                        {
                            w_dteMax = w_dteMax.AddMinutes(-w_intTempsRestant);
                            break;
                        }
                        w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
                    }
                    else
                    {
                        w_dteMax = w_dteMax.AddMinutes(-w_intTempsRestant);
                        w_blnLoop = false;
                    }
                }
                if (w_intTempsRestant < 0)
                {
                    w_blnLoop = false;
                }
            }

            while (w_blnLoop == true);

            if (w_dteMax.TimeOfDay.Seconds == 59)
            {
                w_dteMax = w_dteMax.AddSeconds(1);
            }

            HeureEte_Hiver_Indates(p_Cod_Calendrier, ref p_Date, ref w_dteMax);
            return w_dteMax;
        }
        #endregion
        #region Calcul Pause ou inactif entre 2 dates.
        /// <summary>
        /// Counts non-working minutes between two dates, split into pauses and inactive time. It
        /// returns their sum minus the parts lying outside the range at each end. The dates are put
        /// in order first. Equal dates give 0, as does a non-working start whose next working time
        /// is at or after the end. Both counters are by-value parameters reset here, so only the
        /// returned total reaches the caller.
        /// </summary>
        public int Calendrier_CalcPauses(DateTime p_Date1, DateTime p_Date2, string p_Cod_Calendrier, int p_intPauses, int p_intInactif)
        {
            p_intPauses = 0;
            p_intInactif = 0;
            DateTime w_dteDebut, w_dteFin;
            int w_intDecalageDebut = 0;
            int w_intDecalageFin = 0;

            if (p_Date1 == p_Date2)
            {
                return 0;
            }
            if (p_Date1 > p_Date2)
            {
                DateTime w_dtetemp = p_Date2;
                p_Date2 = p_Date1;
                p_Date1 = w_dtetemp;
            }
            f_GetNumJourSemaine(p_Date2);

            if (!(Calendrier_IsWorktime(p_Date1, p_Cod_Calendrier)) && _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(p_Date1, p_Cod_Calendrier) >= p_Date2)
            {
                return 0;
            }

            w_dteFin = p_Date2;
            w_dteDebut = p_Date2;

            // Walks backwards from the later date, border by border. Each non-working stretch
            // ending at w_dteDebut is added to pauses when Calendrier_IsPause holds one second
            // after its start, and to inactive time otherwise; a 12:00–13:00 break gives 60 pause
            // minutes. The walk stops when the previous border no longer moves.
            while (w_dteDebut > p_Date1)
            {
                if (Calendrier_IsWorktime(w_dteDebut.AddSeconds(-1), p_Cod_Calendrier) == false)
                {
                    w_dteFin = Calendrier_GetPreviousIntervalBorder(w_dteDebut, p_Cod_Calendrier);
                    if (Calendrier_IsPause(w_dteFin.AddSeconds(1), p_Cod_Calendrier))
                        p_intPauses = (int)Math.Round(p_intPauses + (w_dteDebut.Subtract(w_dteFin)).TotalMinutes);
                    else
                        p_intInactif = (int)Math.Round(p_intInactif + (w_dteDebut.Subtract(w_dteFin)).TotalMinutes);

                }
                else
                {
                    w_dteFin = w_dteDebut;
                }
                w_dteDebut = Calendrier_GetPreviousIntervalBorder(w_dteFin, p_Cod_Calendrier);
                if (w_dteDebut == w_dteFin)
                {
                    break;
                }
            }

            // A start inside non-working time has the part from the previous border up to the start
            // subtracted, since the walk counted that whole stretch.
            if (!Calendrier_IsWorktime(p_Date1, p_Cod_Calendrier))
            {
                DateTime w_dteDeb = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(p_Date1, p_Cod_Calendrier);
                w_intDecalageDebut = (int)Math.Round(p_Date1.Subtract(w_dteDeb).TotalMinutes);
            }

            // An end inside non-working time has the part from the previous border up to the end
            // subtracted in the same way.
            if (!Calendrier_IsWorktime(p_Date2, p_Cod_Calendrier))
            {
                DateTime w_dte = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(p_Date2, p_Cod_Calendrier);
                w_intDecalageFin = (int)Math.Round(p_Date2.Subtract(w_dte).TotalMinutes);
            }

            return (p_intPauses + p_intInactif) - (w_intDecalageDebut + w_intDecalageFin);
        }
        #endregion

        #region Calcul de durée entre 2 dates
        /// <summary>
        /// Counts working minutes between two dates given in either order. With no calendar code it
        /// returns plain clock minutes. Otherwise each end inside non-working time moves to the
        /// next border, and the walk adds the working part of each interval until it finds one
        /// reaching p_Date2. Example with work 08:00–12:00 and 13:00–17:00: from 08:00 to 14:00
        /// gives 240 + 60 = 300.
        /// </summary>
        public int Calendrier_CalcDuration(DateTime p_Date1, DateTime p_Date2, string p_Cod_Calendrier)
        {
            int w_intRetour = 0;
            bool blnContinue = true;
            DateTime w_dtePosition = p_Date1;
            DateTime w_dteFin;
            claAppIntervalCalendrier w_claInt = null;
            claAppCollectionIntervalCalendrier w_colJour = null;
            claAppSemaineCalendrier w_claSemaine = null;
            Int16 w_intNumJour = 0;

            if (string.IsNullOrEmpty(p_Cod_Calendrier))
            {
                if (p_Date1 > p_Date2)
                {
                    w_intRetour = (int)Math.Round(p_Date1.Subtract(p_Date2).TotalMinutes);
                }
                else
                {
                    w_intRetour = (int)Math.Round(p_Date2.Subtract(p_Date1).TotalMinutes);
                }
                HeureEte_Hiver_Indates(p_Cod_Calendrier, ref p_Date1, ref w_dtePosition);
                return w_intRetour;
            }

            if (p_Date1 == p_Date2)
            {
                return 0;
            }
            if (p_Date1 > p_Date2)
            {
                DateTime w_dtetemp = p_Date2;
                p_Date2 = p_Date1;
                p_Date1 = w_dtetemp;
            }
            w_dtePosition = p_Date1;
            w_intNumJour = f_GetNumJourSemaine(p_Date1);
            if (!Calendrier_IsWorktime(p_Date1, p_Cod_Calendrier))
            {
                p_Date1 = Calendrier_GetNextIntervalBorder(p_Date1, p_Cod_Calendrier);
            }
            if (!Calendrier_IsWorktime(p_Date2, p_Cod_Calendrier))
            {
                p_Date2 = Calendrier_GetNextIntervalBorder(p_Date2, p_Cod_Calendrier);
            }
            do
            {
                w_claInt = f_getCurrentInterval(w_dtePosition, p_Cod_Calendrier, ref w_colJour, ref w_claSemaine);
                if (w_claInt != null)
                {
                    w_dteFin = w_dtePosition.Date.AddMinutes(w_claInt.Fin);
                    // A working interval that reaches the end closes the count, adding the minutes
                    // from the position to the end.
                    if (w_dteFin >= p_Date2 && w_claInt.Travailler)
                    {
                        w_intRetour = (int)Math.Round(w_intRetour + p_Date2.Subtract(w_dtePosition).TotalMinutes);
                        break;
                    }
                    else
                    {
                        if (w_claInt.Travailler)
                        {
                            w_intRetour = (int)Math.Round(w_intRetour + (w_claInt.Fin - w_dtePosition.TimeOfDay.TotalMinutes));
                        }
                        w_dtePosition = w_dteFin;
                        if (w_claInt.Fin == 1440)
                        {
                            w_intNumJour++;
                            if (w_intNumJour == 8)
                            {
                                w_intNumJour = 1;
                                w_claSemaine = f_GetSemaine(w_dtePosition, p_Cod_Calendrier);

                                if (w_claSemaine == null)
                                {
                                    // When no week follows, the result becomes the plain clock
                                    // minutes from the current position to the end, replacing the
                                    // running sum; the no-interval case below does the same.
                                    w_intRetour = (int)Math.Round((p_Date2.Subtract(w_dtePosition)).TotalMinutes);
                                    break;
                                }
                            }

                            w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
                        }
                    }
                }
                else
                {
                    w_intRetour = (int)Math.Round((p_Date2.Subtract(w_dtePosition)).TotalMinutes);
                    blnContinue = false;
                }
            }

            while (blnContinue);

            return w_intRetour;

        }
        #endregion
        #region f_getCurrentInterval
        /// <summary>
        /// Finds the interval that contains p_Date with Debut ≤ minute &lt; Fin. It loads the week
        /// and day on first use and keeps them in the ref parameters for the caller's next call.
        /// Returns null when there is no week or no interval matches. The cached day is not checked
        /// against p_Date again, so callers reload it when they cross midnight.
        /// </summary>
        private claAppIntervalCalendrier f_getCurrentInterval(DateTime p_Date, string p_cod_Calendrier, ref claAppCollectionIntervalCalendrier p_calJour, ref claAppSemaineCalendrier p_calSemaine)
        {
            if (p_calSemaine == null)
            {
                p_calSemaine = f_GetSemaine(p_Date, p_cod_Calendrier);
                if (p_calSemaine == null)
                {
                    return null;
                }
            }
            if (p_calJour == null)
            {
                Int16 w_intNumJour = f_GetNumJourSemaine(p_Date);
                p_calJour = p_calSemaine.get_GetJour(w_intNumJour);
            }
            foreach (claAppIntervalCalendrier interval in p_calJour.IntervalesCalcules.Values)
            {
                if (interval.Debut <= p_Date.TimeOfDay.TotalMinutes)
                {
                    if (interval.Fin > p_Date.TimeOfDay.TotalMinutes)
                    {
                        return interval;
                    }
                }
                if (interval.Travailler && interval.Debut == 0 && interval.Fin == 1440)
                {
                    return interval;
                }
            }
            return null;
        }
        #endregion
        #region f_getCurrentIntervalRev
        /// <summary>
        /// Reverse counterpart of f_getCurrentInterval. It scans from the last interval and matches
        /// Debut &lt; minute ≤ Fin, so a time on a border belongs to the interval ending there:
        /// 13:00 matches 12:00–13:00, not 13:00–17:00. At midnight only an interval starting at 0
        /// matches.
        /// </summary>
        private claAppIntervalCalendrier f_getCurrentIntervalRev(DateTime p_Date, string p_cod_Calendrier, ref claAppCollectionIntervalCalendrier p_calJour, ref claAppSemaineCalendrier p_calSemaine)
        {
            if (p_calSemaine == null)
            {
                p_calSemaine = f_GetSemaine(p_Date, p_cod_Calendrier);
                if (p_calSemaine == null)
                    return null;
            }
            if (p_calJour == null)
            {
                Int16 w_intNumJour = f_GetNumJourSemaine(p_Date);
                p_calJour = p_calSemaine.get_GetJour(w_intNumJour);
            }
            for (Int32 i = p_calJour.IntervalesCalcules.Count - 1; i >= 0; i += -1)
            {
                claAppIntervalCalendrier p_action = p_calJour.IntervalesCalcules.Values[i];
                if (p_action.Debut < p_Date.TimeOfDay.TotalMinutes)
                {
                    if (p_action.Fin >= p_Date.TimeOfDay.TotalMinutes)
                    {
                        return p_action;
                    }
                }
                if (p_action.Debut == 0)
                {
                    if (p_Date.TimeOfDay.TotalMinutes == 0)
                    {
                        return p_action;
                    }
                }
            }
            return null;
        }
        #endregion
        #region Calendrier_GetNextIntervalBorder
        /// <summary>
        /// Returns the start of the first interval, from p_date onwards, whose working flag differs
        /// from the state at p_date. 12:30 in a 12:00–13:00 break before 13:00–17:00 work returns
        /// 13:00, and 09:00 inside 08:00–12:00 work returns 12:00. No calendar, no week or any
        /// exception returns p_date. A missing week after day 7 returns the first day of the
        /// position's week.
        /// </summary>
        public DateTime Calendrier_GetNextIntervalBorder(DateTime p_date, string p_cod_Calendrier)
        {
            claAppIntervalCalendrier w_claInt = null;
            DateTime w_dteDebut = p_date;
            DateTime w_dteMax = p_date;
            try
            {
                if (string.IsNullOrEmpty(p_cod_Calendrier))
                {
                    return p_date;
                }

                claAppSemaineCalendrier w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);

                if (w_claSemaine == null)
                {
                    return p_date;
                }

                Int16 w_intNumJour = f_GetNumJourSemaine(w_dteDebut);
                bool experience = Calendrier_IsWorktime(p_date, ref w_claSemaine, w_intNumJour);

                do
                {
                    claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

                    for (int i = 0; i <= w_colJour.IntervalesCalcules.Count - 1; i++)
                    {
                        w_claInt = w_colJour.IntervalesCalcules[i];
                        if (w_claInt.Debut <= w_dteDebut.TimeOfDay.TotalMinutes)
                        {
                            if (w_claInt.Fin > w_dteDebut.TimeOfDay.TotalMinutes)
                            {
                                // w_dteDebut moves to the end of each matched interval so the next
                                // interval in the list matches; after an interval ending at 1440
                                // it moves to the next midnight.
                                w_dteMax = w_dteDebut;
                                w_dteDebut = w_dteDebut.Date.Add(TimeSpan.FromMinutes(w_claInt.Fin));

                                if (w_claInt.Travailler != experience)
                                {
                                    return w_dteMax.Date.Add(TimeSpan.FromMinutes(w_claInt.Debut));
                                }
                            }
                        }
                    }

                    w_intNumJour++;

                    if (w_intNumJour == 8)
                    {
                        w_intNumJour = 1;
                        w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);

                        if (w_claSemaine == null)
                        {
                            return DateTimeTools.GetFirstDayOfWeek(w_dteDebut).Date;
                        }
                    }

                } while (w_claInt != null && w_dteDebut.Date <= claGlobalInfo.XGANTT_DATE_MAX);

            }
            catch
            {
                return p_date;
            }

            return w_dteDebut;
        }
        #endregion
        #region Calendrier_GetPreviousIntervalBorder
        /// <summary>
        /// Returns the border before p_date where the work state changes, walking intervals
        /// backwards across days and weeks down to _oPlanning.Calendriers.DateMin. A time on a
        /// border gives the start of the interval ending there. With work 08:00–12:00, a break
        /// until 13:00 and work until 17:00, 14:00 gives 13:00 and 13:00 gives 12:00. Any
        /// exception, no calendar or no week returns p_date. A missing week while crossing back
        /// returns the first day of the following week.
        /// </summary>
        public DateTime Calendrier_GetPreviousIntervalBorder(DateTime p_date, string p_cod_Calendrier)
        {
            bool blnExperienceA = false; 
            bool experience = false;
            claAppIntervalCalendrier w_claInt = null;
            DateTime w_dteDebut = p_date;

            try
            {
                if (string.IsNullOrEmpty(p_cod_Calendrier))
                {
                    return p_date;
                }

                claAppSemaineCalendrier w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);
                if (w_claSemaine == null)
                {
                    return p_date;
                }

                Int16 w_intNumJour = f_GetNumJourSemaine(w_dteDebut);

                // At a non-working midnight that follows working time, midnight itself is the
                // border and is returned.
                if (!Calendrier_IsWorktime(p_date, ref w_claSemaine, w_intNumJour))
                {
                    if (w_dteDebut.TimeOfDay.TotalMinutes == 0)
                    {
                        w_dteDebut = w_dteDebut.Date.AddSeconds(-1);

                        w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);
                        w_intNumJour = f_GetNumJourSemaine(w_dteDebut);

                        if (Calendrier_IsWorktime(w_dteDebut, ref w_claSemaine, w_intNumJour))
                        {
                            return p_date;
                        }
                    }
                }

                do
                {
                    claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

                    // blnExperienceA and experience carry the state of the last interval passed,
                    // so same-state intervals across days are skipped as one stretch. At midnight
                    // after the first pass, the position steps back one second into the previous
                    // day.
                    if (w_dteDebut.TimeOfDay.TotalMinutes == 0 && w_claInt != null)
                    {
                        blnExperienceA = true;
                        experience = w_claInt.Travailler;
                        w_dteDebut = w_dteDebut.Date.AddSeconds(-1);
                    }
                    else
                    {
                        // A day with a single interval is crossed whole. Its end is returned as
                        // the border only when its state differs from the carried one.
                        if (w_colJour.IntervalesCalcules.Count == 1)
                        {
                            w_claInt = w_colJour.IntervalesCalcules[0];
                            if (w_dteDebut.TimeOfDay.TotalMinutes == w_claInt.Debut)
                            {
                                blnExperienceA = true;
                                experience = w_claInt.Travailler;
                                w_dteDebut = w_dteDebut.Date.AddSeconds(-1);
                            }
                            else if (w_claInt.Debut < w_dteDebut.TimeOfDay.TotalMinutes)
                            {
                                if (w_claInt.Fin >= w_dteDebut.TimeOfDay.TotalMinutes)
                                {
                                    if (blnExperienceA && experience != w_claInt.Travailler)
                                    {
                                        return w_dteDebut.Date.AddMinutes(w_claInt.Fin);
                                    }

                                    w_dteDebut = w_dteDebut.Date.AddMinutes(w_claInt.Debut).AddSeconds(-1);
                                }
                            }

                            blnExperienceA = true;
                            experience = w_claInt.Travailler;
                        }
                        else
                        {
                            for (Int32 i = w_colJour.IntervalesCalcules.Count - 1; i >= 0; i += -1)
                            {
                                w_claInt = w_colJour.IntervalesCalcules[i];

                                if (w_claInt.Debut < w_dteDebut.TimeOfDay.TotalMinutes)
                                {
                                    if (w_claInt.Fin >= w_dteDebut.TimeOfDay.TotalMinutes)
                                    {
                                        // An inner interval whose state matches the carried one
                                        // moves the position to one second before its start, and
                                        // the scan continues. Otherwise the interval's start is
                                        // returned when its end reaches p_date, and its end when
                                        // it does not.
                                        if (i > 0)
                                        {
                                            if (blnExperienceA && experience == w_claInt.Travailler)
                                            {
                                                w_dteDebut = w_dteDebut.Date.AddMinutes(w_claInt.Debut).AddSeconds(-1);
                                                continue;
                                            }
                                            if (w_dteDebut.Date.AddMinutes(w_claInt.Fin) >= p_date)
                                            {
                                                return w_dteDebut.Date.AddMinutes(w_claInt.Debut);
                                            }
                                            return w_dteDebut.Date.AddMinutes(w_claInt.Fin);

                                        }
                                        else
                                        {
                                            // For the day's first interval, a working one ends the
                                            // search the same way. A non-working one moves the
                                            // position back to the previous day.
                                            blnExperienceA = true;
                                            experience = w_claInt.Travailler;

                                            if (w_claInt.Travailler)
                                            {
                                                if (w_dteDebut.Date.AddMinutes(w_claInt.Fin) >= p_date)
                                                {
                                                    return w_dteDebut.Date.AddMinutes(w_claInt.Debut);
                                                }
                                                return w_dteDebut.Date.AddMinutes(w_claInt.Fin);
                                            }
                                            else
                                            {
                                                w_dteDebut = w_dteDebut.Date.AddMinutes(w_claInt.Debut).AddSeconds(-1);
                                            }
                                        }

                                        break;
                                    }
                                }
                            }
                        }
                    }

                    w_intNumJour--;
                    if (w_intNumJour == 0)
                    {
                        w_intNumJour = 7;
                        w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);
                        if (w_claSemaine == null)
                        {
                            return DateTimeTools.GetFirstDayOfWeek(w_dteDebut).AddDays(7).Date;
                        }
                    }
                } while (w_claInt != null && w_dteDebut.Date > _oPlanning.Calendriers.DateMin);
            }
            catch
            {
                return p_date;
            }

            return p_date;
        }
        #endregion
        #region Calendrier_GetPreviousWorkingDate
        /// <summary>
        /// Returns p_date when it is in working time. Otherwise it walks back to the end of the
        /// previous working interval: 12:30 in a 12:00–13:00 break after 08:00–12:00 work steps to
        /// 11:59 and returns 12:00. A non-working interval starting at 0 sends the walk to 23:59 of
        /// the previous day. It returns default(DateTime) when no week exists after crossing day 1,
        /// and p_date when the day scan ends without leaving through midnight.
        /// </summary>
        public DateTime Calendrier_GetPreviousWorkingDate(DateTime p_date, string p_cod_Calendrier)
        {
            claAppIntervalCalendrier w_claInt = null;
            DateTime w_dteDebut = p_date;
            if (string.IsNullOrEmpty(p_cod_Calendrier))
            {
                return p_date;
            }

            claAppSemaineCalendrier w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);
            if (w_claSemaine == null)
            {
                return p_date;
            }

            Int16 w_intNumJour = f_GetNumJourSemaine(w_dteDebut);
            do
            {
                claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

                for (Int32 i = w_colJour.IntervalesCalcules.Count - 1; i >= 0; i += -1)
                {
                    w_claInt = w_colJour.IntervalesCalcules[i];
                    if (w_claInt.Debut <= w_dteDebut.TimeOfDay.TotalMinutes)
                    {
                        if (w_claInt.Fin > w_dteDebut.TimeOfDay.TotalMinutes)
                        {
                            if (w_claInt.Travailler)
                            {
                                if (w_dteDebut == p_date)
                                {
                                    return p_date;
                                }
                                return w_dteDebut.Date.Add(TimeSpan.FromMinutes(w_claInt.Fin));
                            }
                            else
                            {
                                if (w_claInt.Debut > 0)
                                {
                                    // One minute before the interval start, so a lower interval of
                                    // the same day matches next.
                                    w_dteDebut = w_dteDebut.Date.Add(TimeSpan.FromMinutes(w_claInt.Debut - 1));
                                }
                                else
                                {
                                    w_dteDebut = w_dteDebut.Date.Add(TimeSpan.FromMinutes(w_claInt.Debut - 1));
                                    w_claInt = null;
                                    break;
                                }
                            }
                        }
                    }
                }

                w_intNumJour--;
                if (w_intNumJour == 0)
                {
                    w_intNumJour = 7;
                    w_claSemaine = f_GetSemaine(w_dteDebut, p_cod_Calendrier);
                    if (w_claSemaine == null)
                    {
                        return default(DateTime);
                    }
                }
            } while (w_claInt == null);

            return p_date;
        }
        #endregion

        #region f_GetSemaine
        /// <summary>
        /// Returns the computed week containing p_date on a calendar, reusing the last result when
        /// code and week start match. Within _oPlanning.Calendriers.DateMax it takes the exact
        /// week-start entry, else the nearest earlier entry in the same calendar year, else a
        /// ListeSemaine week built from the year's annual code. ClaSemaineFullWork is the fallback
        /// for unknown calendars, undefined years and misses. Past DateMax, loading is extended
        /// first, and a refusal returns null.
        /// </summary>
        private claAppSemaineCalendrier f_GetSemaine(DateTime p_date, string p_cod_Calendrier)
        {
            DateTime w_dteDebutSemaine = DateTimeTools.GetFirstDayOfWeek(p_date);
            claAppSemaineCalendrier cla = null;

            // The cache test treats a null code and an empty code as equal.
            if ((this._strCalendrierCourant ?? "") == (p_cod_Calendrier ?? "") && w_dteDebutSemaine == this._dteSemCourante && this._semCourante != null)
            {
                return this._semCourante;
            }

            if (p_date <= _oPlanning.Calendriers.DateMax)
            {
                if (_oPlanning.Calendriers.ListeSemaineCalendrier.ContainsKey(p_cod_Calendrier))
                {
                    // A calendar with no weeks is cached as null for this week. Callers then treat
                    // the time as unconstrained; for example, Calendrier_IsWorktime returns true.
                    if (_oPlanning.Calendriers.ListeSemaineCalendrier[p_cod_Calendrier].Values.Count == 0)
                    {
                        this._semCourante = null;
                        this._dteSemCourante = w_dteDebutSemaine;
                        this._strCalendrierCourant = p_cod_Calendrier;
                        return null;
                    }

                    if (_oPlanning.Calendriers.ListeSemaineCalendrier[p_cod_Calendrier].ContainsKey(w_dteDebutSemaine))
                    {
                        cla = _oPlanning.Calendriers.ListeSemaineCalendrier[p_cod_Calendrier][w_dteDebutSemaine];
                    }
                    else
                    {

                        claAppGestionCalendrier w_claCalendrier = _oPlanning.Calendriers.ColCalendriers[p_cod_Calendrier];
                        Int16 w_intAnnee = w_claCalendrier.GetCalendarYear(p_date);

                        if (w_claCalendrier.Annees.SetAnneeCourante(w_intAnnee))
                        {
                            // Steps back 7 days at a time until an entry is found, the date drops
                            // below DateMin, or the calendar year changes. A hit here is returned
                            // without updating the cache.
                            DateTime w_dteAvant = w_dteDebutSemaine.AddDays(-7);
                            do
                            {
                                if (_oPlanning.Calendriers.ListeSemaineCalendrier[p_cod_Calendrier].ContainsKey(w_dteAvant))
                                {
                                    cla = _oPlanning.Calendriers.ListeSemaineCalendrier[p_cod_Calendrier][w_dteAvant];
                                    return cla;
                                }
                                w_dteAvant = w_dteAvant.AddDays(-7);

                            }
                            while (!(w_dteAvant < _oPlanning.Calendriers.DateMin || w_claCalendrier.GetCalendarYear(w_dteAvant) != w_intAnnee));
                        }

                        int w_intNoSemaine = DateTimeTools.GetWeekOfYear(p_date);
                        string w_strSemaineAnnuelle;
                        string w_ancienne;

                        if (w_claCalendrier.Annees.SetAnneeCourante(w_intAnnee))
                        {
                            w_strSemaineAnnuelle = w_claCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                        }
                        else
                        {
                            return _oPlanning.Calendriers.ClaSemaineFullWork;
                        }

                        // In week 0 or 1 the previous year's annual code becomes the fourth hash
                        // part, falling back to the literal ST24. Other weeks repeat the current
                        // annual code.
                        if (w_intNoSemaine == 0 | w_intNoSemaine == 1)
                        {
                            if (w_claCalendrier.Annees.SetAnneeCourante((Int16)(w_intAnnee - 1)))
                            {
                                w_ancienne = w_claCalendrier.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                            }
                            else
                            {
                                w_ancienne = "ST24";
                            }
                        }
                        else
                        {
                            w_ancienne = w_strSemaineAnnuelle;
                        }

                        // The plain hash is tried first and returned without caching; only the
                        // variant with the previous code is cached.
                        int hashCode = claAppSemaineCalendrier.GetHash(w_strSemaineAnnuelle, string.Empty, string.Empty, string.Empty);
                        if (_oPlanning.Calendriers.ListeSemaine.ContainsKey(hashCode))
                        {
                            return _oPlanning.Calendriers.ListeSemaine[hashCode];
                        }

                        hashCode = claAppSemaineCalendrier.GetHash(w_strSemaineAnnuelle, string.Empty, string.Empty, w_ancienne);
                        if (_oPlanning.Calendriers.ListeSemaine.ContainsKey(hashCode))
                        {
                            this._semCourante = _oPlanning.Calendriers.ListeSemaine[hashCode];
                            this._dteSemCourante = w_dteDebutSemaine;
                            this._strCalendrierCourant = p_cod_Calendrier;
                            return this._semCourante;
                        }
                    }
                }
            }
            else
            {
                // After a successful extension, this call still falls through to
                // ClaSemaineFullWork.
                if (!this.f_Continue_Chargement_Calendrier(p_date, p_cod_Calendrier))
                {
                    return cla;
                }
            }

            if (cla == null)
            {
                cla = _oPlanning.Calendriers.ClaSemaineFullWork;
            }
            this._semCourante = cla;
            this._dteSemCourante = w_dteDebutSemaine;
            this._strCalendrierCourant = p_cod_Calendrier;

            return cla;
        }
        #endregion
        #region Calendrier_IsWorktime
        /// <summary>
        /// Tells whether p_date is working time. The first interval with Debut ≤ minute &lt; Fin
        /// decides, but a working interval reached earlier whose start or end equals the minute
        /// also counts as work. With 08:00–12:00 work and a 12:00–13:00 break, 12:00 is therefore
        /// working time, because the first interval's end matches first. No calendar code, no week
        /// or no match returns true.
        /// </summary>
        public bool Calendrier_IsWorktime(DateTime p_date, string p_cod_Calendrier)
        {
            if (string.IsNullOrEmpty(p_cod_Calendrier))
            {
                return true;
            }

            claAppSemaineCalendrier w_claSemaine = f_GetSemaine(p_date, p_cod_Calendrier);

            if (w_claSemaine == null)
            {
                return true;
            }

            Int16 w_intNumJour = f_GetNumJourSemaine(p_date);

            claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
            foreach (claAppIntervalCalendrier p_action in w_colJour.IntervalesCalcules.Values)
            {

                if (p_action.Debut <= p_date.TimeOfDay.TotalMinutes)
                {
                    if (p_action.Fin > p_date.TimeOfDay.TotalMinutes)
                    {
                        return p_action.Travailler;
                    }
                }
                if (p_action.Travailler)
                {
                    if (p_action.Debut == p_date.TimeOfDay.TotalMinutes
                    || p_action.Fin == p_date.TimeOfDay.TotalMinutes)
                    {
                        return p_action.Travailler;
                    }
                }
            }

            return true;
        }
        #endregion Calendrier_IsWorktime
        /// <summary>
        /// Uses the same scan as Calendrier_IsWorktime but reports EstPause, and border matches
        /// count only for non-working intervals. There is no empty-code shortcut; no week or no
        /// match returns true.
        /// </summary>
        public bool Calendrier_IsPause(DateTime p_date, string p_cod_Calendrier)
        {
            claAppSemaineCalendrier w_claSemaine = f_GetSemaine(p_date, p_cod_Calendrier);

            if (w_claSemaine == null)
            {
                return true;
            }

            Int16 w_intNumJour = f_GetNumJourSemaine(p_date);

            claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);

            foreach (claAppIntervalCalendrier p_action in w_colJour.IntervalesCalcules.Values)
            {
                if (p_action.Debut <= p_date.TimeOfDay.TotalMinutes)
                {
                    if (p_action.Fin > p_date.TimeOfDay.TotalMinutes)
                    {
                        return p_action.EstPause;
                    }
                }

                if (!p_action.Travailler)
                {
                    if (p_action.Debut == p_date.TimeOfDay.TotalMinutes || p_action.Fin == p_date.TimeOfDay.TotalMinutes)
                    {
                        return p_action.EstPause;
                    }
                }
            }

            return true;
        }


        /// <summary>
        /// Overload for an already resolved week and day number, used by the two border searches
        /// without another f_GetSemaine call. A null week counts as working time.
        /// </summary>
        private bool Calendrier_IsWorktime(DateTime p_date, ref claAppSemaineCalendrier p_sem, Int32 p_intJourSem)
        {
            bool retour;
            claAppCollectionIntervalCalendrier w_colJour;
            retour = true;

            if (p_sem != null)
            {
                w_colJour = p_sem.get_GetJour((Int16)p_intJourSem);

                foreach (claAppIntervalCalendrier p_action in w_colJour.IntervalesCalcules.Values)
                {
                    if (p_action.Debut <= p_date.TimeOfDay.TotalMinutes)
                    {
                        if (p_action.Fin > p_date.TimeOfDay.TotalMinutes)
                        {
                            return p_action.Travailler;
                        }
                    }
                    if (p_action.Travailler)
                    {
                        if (p_action.Debut == p_date.TimeOfDay.TotalMinutes
                        || p_action.Fin == p_date.TimeOfDay.TotalMinutes)
                        {
                            return p_action.Travailler;
                        }
                    }
                }
            }
            return retour;
        }
        /// <summary>
        /// Reverse check: scans from the last interval and matches Debut &lt; minute ≤ Fin, so a
        /// border time takes the state of the interval ending there. 12:00 after 08:00–12:00 work
        /// is working, while 13:00 after a 12:00–13:00 break is not. Midnight matches nothing and
        /// returns true, as does a missing week.
        /// </summary>
        public bool Calendrier_IsWorktimeRev(DateTime p_date, string p_cod_Calendrier)
        {
            claAppSemaineCalendrier w_claSemaine = f_GetSemaine(p_date, p_cod_Calendrier);
            if (w_claSemaine == null)
            {
                return true;
            }

            Int16 w_intNumJour = f_GetNumJourSemaine(p_date);

            claAppCollectionIntervalCalendrier w_colJour = w_claSemaine.get_GetJour(w_intNumJour);
            for (Int32 i = w_colJour.IntervalesCalcules.Count - 1; i >= 0; i += -1)
            {
                claAppIntervalCalendrier p_action = w_colJour.IntervalesCalcules.Values[i];
                if (p_action.Debut < p_date.TimeOfDay.TotalMinutes)
                {
                    if (p_action.Fin >= p_date.TimeOfDay.TotalMinutes)
                    {
                        return p_action.Travailler;
                    }
                }
            }

            return true;
        }
        #endregion
        #region f_GetNumJourSemaine
        /// <summary>
        /// Maps DayOfWeek to 1 for Monday through 7 for Sunday, the numbering passed to get_GetJour
        /// throughout; Sunday (0) becomes 7.
        /// </summary>
        private Int16 f_GetNumJourSemaine(DateTime p_Date)
        {
            if ((Int32)p_Date.DayOfWeek == 0)
            {
                return 7;
            }
            else
            {
                return (Int16)(int)p_Date.DayOfWeek;
            }

        }
        #endregion
        #region Gestion des Tâches

        /// <summary>
        /// Writes the given start, end and duration to the task row. A duration below
        /// DUREE_REGLAGE_PLANIFIEE is raised to it, and only in that case is the end recomputed
        /// from the start on the task's calendar.
        /// </summary>
        public void Tache_Modifier_DateDebut_DateFin_Duree(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache, DateTime p_Date_Fin_Tache, long p_Duree)
        {
            if (p_Duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE)
            {
                p_Duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE;
                p_Date_Fin_Tache = this.Calendrier_CalculerDateFin(p_Date_Debut_Tache, p_Duree, this.Tache_GetCodCalendrier(p_rowTache));
            }

            p_rowTache.DATE_DEBUT_TACHE = p_Date_Debut_Tache;
            p_rowTache.DATE_FIN_TACHE = p_Date_Fin_Tache;
            p_rowTache.DUREE_TACHE_PLANIFIEE = (int)p_Duree;
        }

        /// <summary>
        /// Moves the start to the next working time on the task's calendar and recomputes the end
        /// from the stored DUREE_TACHE_PLANIFIEE. The duration itself is unchanged.
        /// </summary>
        public void Tache_Modifier_DateDebut(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache)
        {
            string w_strCodCalendrier = Tache_GetCodCalendrier(p_rowTache);
            p_Date_Debut_Tache = this.Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, w_strCodCalendrier);
            p_rowTache.DATE_DEBUT_TACHE = p_Date_Debut_Tache;
            p_rowTache.DATE_FIN_TACHE = this.Calendrier_CalculerDateFin(p_Date_Debut_Tache, p_rowTache.DUREE_TACHE_PLANIFIEE, w_strCodCalendrier);
        }

        /// <summary>
        /// Snaps the start to working time, raises the duration to at least
        /// DUREE_REGLAGE_PLANIFIEE, and derives the end from both.
        /// </summary>
        public void Tache_Modifier_DateDebut_Duree(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache, long p_Duree)
        {
            string w_strCodCalendrier = Tache_GetCodCalendrier(p_rowTache);
            p_Date_Debut_Tache = Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, w_strCodCalendrier);

            if (p_Duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE)
            {
                p_Duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE;
            }

            p_rowTache.DATE_DEBUT_TACHE = p_Date_Debut_Tache;
            p_rowTache.DATE_FIN_TACHE = this.Calendrier_CalculerDateFin(p_Date_Debut_Tache, p_Duree, w_strCodCalendrier);
            p_rowTache.DUREE_TACHE_PLANIFIEE = (int)p_Duree;
        }

        /// <summary>
        /// Both dates are snapped to the next working time and the duration is measured between
        /// them. With DUREE_REGLAGE_PLANIFIEE at 60 and a measured 30 minutes, the duration becomes
        /// 60 and the end is recomputed from the start.
        /// </summary>
        public void Tache_Modifier_DateDebut_DateFin(dsTache1.TACHERow p_rowTache, DateTime p_Date_Debut_Tache, DateTime p_Date_Fin_Tache)
        {
            string w_strCodCalendrier = Tache_GetCodCalendrier(p_rowTache);
            p_Date_Debut_Tache = Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, w_strCodCalendrier);
            p_Date_Fin_Tache = Calendrier_GetStartOfNextWorktime(p_Date_Fin_Tache, w_strCodCalendrier);
            long w_lngDuree = this.Calendrier_CalcDuration(p_Date_Debut_Tache, p_Date_Fin_Tache, w_strCodCalendrier);

            if (w_lngDuree < p_rowTache.DUREE_REGLAGE_PLANIFIEE)
            {
                w_lngDuree = p_rowTache.DUREE_REGLAGE_PLANIFIEE;
                p_Date_Fin_Tache = this.Calendrier_CalculerDateFin(p_Date_Debut_Tache, w_lngDuree, w_strCodCalendrier);
            }

            p_rowTache.DATE_DEBUT_TACHE = p_Date_Debut_Tache;
            p_rowTache.DATE_FIN_TACHE = p_Date_Fin_Tache;
            p_rowTache.DUREE_TACHE_PLANIFIEE = (int)w_lngDuree;
        }

        /// <summary>
        /// Keeps the end as given and computes the start backwards over at least
        /// DUREE_REGLAGE_PLANIFIEE working minutes. The end is not snapped to working time.
        /// </summary>
        public void Tache_Modifier_DateFin_Duree(dsTache1.TACHERow p_rowTache, DateTime p_Date_Fin_Tache, long p_Duree)
        {
            string w_strCodCalendrier = Tache_GetCodCalendrier(p_rowTache);

            if (p_Duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE)
            {
                p_Duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE;
            }

            p_rowTache.DATE_DEBUT_TACHE = this.Calendrier_CalculerDateDebut(p_Date_Fin_Tache, p_Duree, w_strCodCalendrier);
            p_rowTache.DATE_FIN_TACHE = p_Date_Fin_Tache;
            p_rowTache.DUREE_TACHE_PLANIFIEE = (int)p_Duree;
        }

        /// <summary>
        /// Tasks flagged FLAG_TACHE_A_PLANIFIER use BaseCalendar; all others use the calendar of
        /// their resource, looked up by COD_RESSOURCE.
        /// </summary>
        public string Tache_GetCodCalendrier(dsTache1.TACHERow p_rowTache)
        {
            string w_cod_calendrier;
            if (p_rowTache.FLAG_TACHE_A_PLANIFIER)
            {
                w_cod_calendrier = "BaseCalendar";
            }
            else
            {
                w_cod_calendrier = _oPlanning.dsRessource.RESSOURCE.GetCodCalendrier(p_rowTache.COD_RESSOURCE);
            }
            return w_cod_calendrier;
        }
        #endregion

        #region Functions Static

        /// <summary>
        /// Returns a date half the interval's length away from p_DateDebut, backwards when
        /// p_Precedent is set and forwards otherwise, and writes the full length in minutes to
        /// p_duree. 10:00 to 14:00 gives p_duree 240 and 12:00, or 08:00 going back. Integer
        /// halving drops an odd minute, so 241 moves 120. The result is moved out of the March
        /// 02:00 hour if it lands there.
        /// </summary>
        public static DateTime GetDateDemiEcran(DateTime p_DateDebut, DateTime p_DateFin, bool p_Precedent, [Optional, DefaultParameterValue(0)] ref Int32 p_duree)
        {
            p_duree = Convert.ToInt32(p_DateFin.Subtract(p_DateDebut).TotalMinutes);
            DateTime w_datemax;
            if (p_Precedent)
            {
                w_datemax = p_DateDebut.AddMinutes(-(p_duree / 2));
            }
            else
            {
                w_datemax = p_DateDebut.AddMinutes((p_duree / 2));
            }

            HeureEte_ValideDateByRef(ref w_datemax);
            return w_datemax;
        }

        /// <summary>
        /// False only inside the hour from 02:00 on the last Sunday of October. Only days after the
        /// 24th of October are checked, because the last Sunday always falls between the 25th and
        /// the 31st.
        /// </summary>
        public static bool HeureHiver_IsDateValide(DateTime p_date)
        {

            if (p_date.Month == 10 && p_date.Day > 24)
            {
                bool blnOk;
                DateTime date = new DateTime(p_date.Year, 10, 31, 2, 0, 0);
                blnOk = false;

                // Steps back from the 31st until it reaches a Sunday. If the 31st is a Wednesday,
                // the date becomes the 28th at 02:00.
                do
                {
                    if (date.DayOfWeek == DayOfWeek.Sunday)
                    {
                        blnOk = true;
                    }
                    else
                    {
                        date = date.AddDays(-1);
                    }
                } while (blnOk == false);

                if (p_date >= date && p_date < date.AddHours(1))
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// True when a range starting in late October begins at or before 02:00 on the last Sunday
        /// and ends at or after 03:00 that day, so it covers the whole hour. Ranges starting on
        /// other dates return false.
        /// </summary>
        public static bool HeureHiver_IsInDates(DateTime p_dateDebut, DateTime p_dateFin)
        {
            bool blnOk;
            if (p_dateDebut.Month == 10 && p_dateDebut.Day > 24)
            {
                // on vérifie que se soit le dernier Dimanche du mois d'Octobre
                DateTime date = new DateTime(p_dateDebut.Year, 10, 31, 2, 0, 0);
                blnOk = false;
                do
                {
                    if (date.DayOfWeek == DayOfWeek.Sunday)
                    {
                        blnOk = true;
                    }
                    else
                    {
                        date = date.AddDays(-1);
                    }
                } while (blnOk == false);

                DateTime heureFinSD = date.AddHours(1);

                if (p_dateDebut <= date && p_dateFin >= heureFinSD)
                {
                    return true;
                }
                return false;
            }

            return false;
        }

        /// <summary>
        /// The same test for the last Sunday of March: true when a range starting after the 24th
        /// covers 02:00 to 03:00 of that Sunday.
        /// </summary>
        public static bool HeureEte_IsInDates(DateTime p_dateDebut, DateTime p_dateFin)
        {
            if (p_dateDebut.Month == 3 && p_dateDebut.Day > 24)
            {
                // on vérifie que se soit le dernier Dimanche du mois de Mars
                DateTime date = new DateTime(p_dateDebut.Year, 3, 31, 2, 0, 0);
                bool blnOk = false;
                do
                {
                    if (date.DayOfWeek == DayOfWeek.Sunday)
                    {
                        blnOk = true;
                    }
                    else
                    {
                        date = date.AddDays(-1);
                    }
                } while (blnOk == false);

                if (p_dateDebut <= date && p_dateFin >= date.AddHours(1))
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

        /// <summary>
        /// False only for times from 02:00 up to, but not including, 03:00 on the last Sunday of
        /// March. 02:30 that day is invalid and 03:00 is valid.
        /// </summary>
        public static bool HeureEte_IsDateValide(DateTime p_date)
        {
            if (p_date.Month == 3 && p_date.Day > 24)
            {
                bool blnOk;
                DateTime date = new DateTime(p_date.Year, 3, 31, 2, 0, 0);

                blnOk = false;
                do
                {
                    if (date.DayOfWeek == DayOfWeek.Sunday)
                    {
                        blnOk = true;
                    }
                    else
                    {
                        date = date.AddDays(-1);
                    }
                } while (blnOk == false);

                if (p_date >= date && p_date < date.AddHours(1))
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Applies the March adjustment, and applies the October one only if March did not apply.
        /// The return value is the October result, so after a March change it is false even though
        /// the dates moved.
        /// </summary>
        public bool HeureEte_Hiver_Indates(string p_codCalendrier, ref DateTime p_dateDebut, ref DateTime p_Datefin)
        {
            bool w_blnApplique = false;
            w_blnApplique = HeureEte_InDates(p_codCalendrier, ref p_dateDebut, ref p_Datefin);
            if (!w_blnApplique)
            {
                return this.HeureHiver_InDates(p_codCalendrier, ref p_dateDebut, ref p_Datefin);
            }
            return false;
        }

        /// <summary>
        /// Shortens the range by one hour around the October hour, but only when the calendar is
        /// working at 02:00 on the last Sunday of October of the start's year. It applies when the
        /// start or the end falls in that hour, or the range spans it. If shortening makes the end
        /// equal the start, the end becomes the start plus one hour. Example: 01:00 to 05:00 that
        /// Sunday becomes 01:00 to 04:00.
        /// </summary>
        public bool HeureHiver_InDates(string p_codCalendrier, ref DateTime p_dateDebut, ref DateTime p_Datefin)
        {
            bool blnOk;
            // on vérifie que se soit le dernier Dimanche du mois d'Octobre
            DateTime date = new DateTime(p_dateDebut.Year, 10, 31, 2, 0, 0);
            blnOk = false;
            do
            {
                if (date.DayOfWeek == DayOfWeek.Sunday)
                {
                    blnOk = true;
                }
                else
                {
                    date = date.AddDays(-1);
                }
            } while (blnOk == false);

            DateTime heureFinSD = date.AddHours(1);

            // Vérification que la date fais partie d'un interval définit par le calendrier et si on travail.
            if (!Calendrier_IsWorktime(date, p_codCalendrier))
            {
                return false;
            }

            if (!HeureHiver_IsDateValide(p_dateDebut))
            {
                p_Datefin = p_Datefin.AddHours(-1);
                if (p_Datefin == p_dateDebut)
                {
                    p_Datefin = p_dateDebut.AddHours(1);
                }
                return true;
            }

            if (!HeureHiver_IsDateValide(p_Datefin))
            {
                p_Datefin = p_Datefin.AddHours(-1);
                if (p_Datefin == p_dateDebut)
                {
                    p_Datefin = p_dateDebut.AddHours(1);
                }
                return true;
            }

            if (p_dateDebut <= date && p_Datefin >= heureFinSD)
            {
                p_Datefin = p_Datefin.AddHours(-1);
                if (p_Datefin == p_dateDebut)
                {
                    p_Datefin = p_dateDebut.AddHours(1);
                }
                return true;
            }

            return false;
        }

        /// <summary>
        /// Shifts or lengthens the range by one hour around the March hour, but only when the
        /// calendar is working at 02:00 on the last Sunday of March of the start's year. A start
        /// inside the hour moves both dates forward, and an end inside it moves only the end. A
        /// range with start ≤ 02:00 ≤ end also moves the end. Example: 01:00 to 05:00 becomes 01:00
        /// to 06:00.
        /// </summary>
        public bool HeureEte_InDates(string p_codCalendrier, ref DateTime p_dateDebut, ref DateTime p_Datefin)
        {
            bool w_blnContinue;
            // on vérifie que se soit le dernier Dimanche du mois de Mars
            DateTime date = new DateTime(p_dateDebut.Year, 3, 31, 2, 0, 0);
            w_blnContinue = false;
            do
            {
                if (date.DayOfWeek == DayOfWeek.Sunday)
                {
                    w_blnContinue = true;
                }
                else
                {
                    date = date.AddDays(-1);
                }
            } while (w_blnContinue == false);

            // Vérification que la date fais partie d'un interval définit par le calendrier et si on travail.
            if (!Calendrier_IsWorktime(date, p_codCalendrier))
            {
                return false;
            }

            if (!HeureEte_IsDateValide(p_dateDebut))
            {
                p_dateDebut = p_dateDebut.AddHours(1);
                p_Datefin = p_Datefin.AddHours(1);
                return true;
            }

            if (!HeureEte_IsDateValide(p_Datefin))
            {
                p_Datefin = p_Datefin.AddHours(1);
                return true;
            }

            if (p_dateDebut <= date && p_Datefin >= date)
            {
                p_Datefin = p_Datefin.AddHours(1);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Pushes a time inside the March 02:00–03:00 hour forward by one hour, so 02:30 becomes
        /// 03:30. Other dates pass through unchanged.
        /// </summary>
        public static DateTime HeureEte_ValideDate(DateTime p_date)
        {
            if (!HeureEte_IsDateValide(p_date))
            {
                return p_date.AddHours(1);
            }
            else
            {
                return p_date;
            }
        }

        /// <summary>
        /// Same as HeureEte_ValideDate, but writes the result back into the caller's variable.
        /// </summary>
        public static void HeureEte_ValideDateByRef(ref DateTime p_date_by_ref)
        {
            p_date_by_ref = HeureEte_ValideDate(p_date_by_ref);
        }

        /// <summary>
        /// Returns true when both dates are valid. A start inside the March hour moves both dates
        /// forward an hour; otherwise an invalid end moves forward on its own. The result is false
        /// whenever a date moved.
        /// </summary>
        public static bool HeureEte_ValidDatesByRef(ref DateTime p_date_debut, ref DateTime p_date_fin)
        {
            if (HeureEte_IsDateValide(p_date_debut))
            {
                if (HeureEte_IsDateValide(p_date_fin))
                {
                    return true;
                }
                else
                {
                    p_date_fin = p_date_fin.AddHours(1);
                    return false;
                }
            }
            else
            {
                p_date_debut = p_date_debut.AddHours(1);
                p_date_fin = p_date_fin.AddHours(1);
                return false;
            }
        }

        /// <summary>
        /// Three-date version of the same rule. The first invalid date in the order given moves
        /// forward an hour together with every later date, and the result is false. If all three
        /// are valid, it returns true.
        /// </summary>
        public static bool HeureEte_ValidTripleDatesByRef(ref DateTime p_date_debutSSD, ref DateTime p_date_debutTache, ref DateTime p_date_finTache)
        {
            if (HeureEte_IsDateValide(p_date_debutSSD))
            {
                if (HeureEte_IsDateValide(p_date_debutTache))
                {
                    if (HeureEte_IsDateValide(p_date_finTache))
                    {
                        return true;
                    }
                    else
                    {
                        p_date_finTache = p_date_finTache.AddHours(1);
                        return false;
                    }
                }
                else
                {
                    p_date_debutTache = p_date_debutTache.AddHours(1);
                    p_date_finTache = p_date_finTache.AddHours(1);
                    return false;
                }
            }
            else
            {
                p_date_debutSSD = p_date_debutSSD.AddHours(1);
                p_date_debutTache = p_date_debutTache.AddHours(1);
                p_date_finTache = p_date_finTache.AddHours(1);
                return false;
            }
        }
        #endregion
    }
}
