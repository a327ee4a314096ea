/*
 * Manages one calendar, identified by a code, through two child managers: one for its year rows
 * and one for its week rows, both working on the shared planning datasets. Loading, adding,
 * validating, saving and unloading are passed to both children, years first and then weeks.
 * Duplication happens in two steps: Dupliquer only records the source code and picks a new code,
 * and Enregistrer copies years and then weeks before saving. Calendar years are made of
 * Monday-started weeks under the four-day rule, so a late-December or early-January date can
 * belong to the neighbouring year. The year, week, purge and copy methods all follow that rule.
 * Day-type lookup puts any per-week setting on top of the year's annual week type, and the copy
 * and purge routines create or delete week types and day types whose codes start with the calendar
 * code and a hyphen.
 */
using System;
using System.Collections.Generic;
using ObvaLio.AppLayer;
using ObvaLio;
using System.Data;
using CalreVo.Kernel;
using System.Windows.Forms;

namespace ObvaLio
{
    /// <summary>
    /// Inherits its loaded, new, editing and validity flags, the message helpers and the filter
    /// builders from claAppGestionRoot; the overrides below keep those flags in step with the year
    /// and week child managers.
    /// </summary>
    public class claAppGestionCalendrier : claAppGestionRoot
    {



        /// <summary>
        /// Both child managers are built even when p_oBag is null, since only the localized title
        /// needs the bag. The week start is set to Monday and the code to empty, so Libelle finds
        /// nothing until a code is assigned.
        /// </summary>
        public claAppGestionCalendrier(claBag p_oBag,ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            _dtSource = null;
            if (p_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0240", "Contrôle de gestion des calendriers");
            }
            // The children share the bag and planning with this instance, so every row they load
            // or change lives in the same dsCalendrier tables that Purger and Supprimer filter
            // directly.
            _oClaCalendriersAnnees = new claAppGestionCalendrierAnnee(_oBag ,_oPlanning);
            _oClaCalendriersSemaines = new claAppGestionCalendrierSemaine(_oBag, _oPlanning);
            _JourDebut = DayOfWeek.Monday;
            _strCodeCalendrier = string.Empty;
        }


        /// <summary>
        /// Year manager. Purger, the copy routines and the Ajoute/Supprime_Annee_Possible tests
        /// move its current year through SetAnneeCourante, so code that reads Annees.Enregistrement
        /// must position it first.
        /// </summary>
        private claAppGestionCalendrierAnnee _oClaCalendriersAnnees;
        /// <summary>
        /// Gestion des années du calendrier
        /// </summary>
        public claAppGestionCalendrierAnnee Annees
        {
            get { return _oClaCalendriersAnnees; }
        }
        /// <summary>
        /// Week manager. Its current week is moved by Find or Find_Dich, and Copie_Annee, Copie,
        /// Ouvrir_Plage_Horaire and the copy helpers read Semaines.Enregistrement straight after
        /// positioning it.
        /// </summary>
        private claAppGestionCalendrierSemaine _oClaCalendriersSemaines;
        /// <summary>
        /// Gestion des semaines du calendrier
        /// </summary>
        public claAppGestionCalendrierSemaine Semaines
        {
            get { return _oClaCalendriersSemaines; }
        }

        /// <summary>
        /// Code du Calendrier en cours
        /// </summary>
        private string _strCodeCalendrier;
        /// <summary>
        /// Code du Calendrier en cours
        /// </summary>
        public string CodeCalendrier
        {
            get { return _strCodeCalendrier; }
            set { _strCodeCalendrier = value; }
        }

        /// <summary>
        /// First day of a week for every week calculation in this class. Only Monday is ever
        /// assigned to it here, in the constructor and in Get1stDayOfWeek, and Get1stDayOfYear and
        /// GetWeekOfYear pass it to GregorianCalendar.GetWeekOfYear together with the four-day
        /// rule.
        /// </summary>
        private DayOfWeek _JourDebut;

        /// <summary>
        /// Cache for Libelle. It stays null until the first read, which fills it.
        /// </summary>
        private string _strLibelle;
        /// <summary>
        /// Libelle du Calendrier en cours
        /// </summary>
        public string Libelle
        {
            get
            {
                // The first read with an empty cache searches resources by calendar code and takes
                // the label of the first match. A miss stores an empty string, so later reads do
                // not search again. Setting CodeCalendrier does not clear this cache; assign null
                // to Libelle to force a new lookup.
                if (_strLibelle == null)
                {
                    if (_oPlanning.dsRessource.RESSOURCE.FindByCodCalendrier(_strCodeCalendrier) != null)
                    {
                        _strLibelle = _oPlanning.dsRessource.RESSOURCE.FindByCodCalendrier(_strCodeCalendrier)[0].LIB_RESSOURCE;
                    }
                    else
                    {
                        _strLibelle = string.Empty;
                    }
                }
                return _strLibelle;
            }
            set { _strLibelle = value; }
        }
        /// <summary>
        /// Purge les années antérieurs à p_Annee
        /// </summary>
        /// <returns>LE nombre d'enregistrement supprimés</returns>
        /// <param name="p_Annee"></param>
        public int Purger(ref int p_Annee)
        {
            // The result counts only the year rows removed. Weeks, week types and day types
            // deleted below do not add to it. p_Annee is passed by reference but this method does
            // not change it.
            int i_Retour = 0;
            if (_oClaCalendriersAnnees.EstCharger)
            {
                // For each year before p_Annee, every loaded week is scanned again. A week is
                // dropped when GetCalendarYear of its start is before p_Annee, so a week starting
                // in late December that belongs to p_Annee under the four-day rule is kept. Rows
                // are only marked deleted, which is why deleted or detached weeks are skipped.
                foreach (ObvaLio.dsCalendrier.CALENDRIER_ANNEERow row in _oClaCalendriersAnnees.Enregistrements)
                {
                    if (row.ANNEE < p_Annee)
                    {
                        foreach (dsCalendrier.CALENDRIER_SEMAINERow row1 in _oClaCalendriersSemaines.Enregistrements)
                        {
                            if (row1.RowState != DataRowState.Deleted && row1.RowState != DataRowState.Detached && GetCalendarYear(row1.DATE_DEBUT_SEMAINE) < p_Annee)
                            {
                                // The exceptional week type linked to the week is deleted with it.
                                if (row1.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null)
                                {
                                    row1.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE.Delete();
                                }
                                row1.Delete();
                            }
                        }
                        // The year row is marked deleted only after its weeks have been handled,
                        // and only then is the count raised.
                        row.Delete();
                        i_Retour++;
                    }
                }
                // Years for the current code are reloaded once all the deletions are marked,
                // before the week types and day types are handled.
                _oClaCalendriersAnnees.Charger(_strCodeCalendrier);
            }
            // Purge des semaines types exceptionnelles
            DateTime dteFirst = DateTimeTools.GetFirstDayOfFirstWeek((short)p_Annee);
            string strFilter = dteFirst.ToString("yyyy'-'MM'-'dd");
            ObvaLio.dsCalendrier.SEMAINE_TYPEDataTable dtSemaines = _oPlanning.dsCalendrier.SEMAINE_TYPE;            
            // Builds a DataTable filter for codes that start with the calendar code and a hyphen
            // and have category 2. For code CA3 the length used is 4, so the filter reads
            // SUBSTRING(col,1,4) = 'CA3-', which leaves CA31 week types out.
            string[] SubString = new string[] { "SUBSTRING(", _oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn.ColumnName, ",1,", (_strCodeCalendrier.Length + 1).ToString(), ") = '", _strCodeCalendrier, "-' AND ", _oPlanning.dsCalendrier.SEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn.ColumnName, " = ", "2" };
            
           foreach (ObvaLio.dsCalendrier.SEMAINE_TYPERow row1 in dtSemaines.Select(string.Concat(SubString), ""))
            {
                int _intAnnee = 0;
                if (row1.RowState != DataRowState.Deleted && row1.RowState != DataRowState.Detached)
                {
                    // The four characters right after the hyphen are read as a year, and a code
                    // whose slice does not parse is left alone. Each matched code must have at
                    // least four characters after the prefix, because Substring throws otherwise.
                    if (int.TryParse(row1.COD_SEMAINE_TYPE.Substring(_strCodeCalendrier.Length + 1, 4), out _intAnnee))
                    {
                        // Example for 2026: if DateTimeTools.GetFirstDayOfFirstWeek gives a
                        // late-December 2025 date, a code whose year part reads 2025 but which
                        // contains that date is kept, while other 2025 codes are deleted.
                        if (!row1.COD_SEMAINE_TYPE.Contains(strFilter) && _intAnnee < p_Annee)
                        {
                            row1.Delete();
                        }
                    }                    
                }
            }
            // Purge des jour type
            ObvaLio.dsCalendrier.DETAIL_JOUR_TYPEDataTable dtDetailJourType = _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE;
            // The same prefix filter without the category test, used for both DETAIL_JOUR_TYPE and
            // JOUR_TYPE.
            string[] SubStringJour = new string[] { "SUBSTRING(", _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName, ",1,", (_strCodeCalendrier.Length + 1).ToString(), ") = '", _strCodeCalendrier, "-'" };
                    
            foreach (ObvaLio.dsCalendrier.DETAIL_JOUR_TYPERow row1 in dtDetailJourType.Select(string.Concat(SubStringJour), ""))
            {
                int _intAnnee = 0;
                if (row1.RowState != DataRowState.Deleted && row1.RowState != DataRowState.Detached)
                {
                    if (int.TryParse(row1.COD_JOUR_TYPE.Substring(_strCodeCalendrier.Length + 1, 4), out _intAnnee))
                    {        
                        // Day types have no date exception: once the year part parses and is
                        // before p_Annee, the row is deleted.
                        if ( _intAnnee < p_Annee)
                        {
                            row1.Delete();
                        }
                    }
                }
            }
            ObvaLio.dsCalendrier.JOUR_TYPEDataTable dtJourType = _oPlanning.dsCalendrier.JOUR_TYPE;
                    
            // The day-type rows get the same year test as their detail rows just above.
            foreach (ObvaLio.dsCalendrier.JOUR_TYPERow row1 in dtJourType.Select(string.Concat(SubStringJour), ""))
            {
                int _intAnnee = 0;
                if (row1.RowState != DataRowState.Deleted && row1.RowState != DataRowState.Detached)
                {
                    if (int.TryParse(row1.COD_JOUR_TYPE.Substring(_strCodeCalendrier.Length + 1, 4), out _intAnnee))
                    {
                        if (_intAnnee < p_Annee)
                        {
                            row1.Delete();
                        }
                    }                    
                }
            }

            return i_Retour;
        }

        /// <summary>
        /// Renvoi le premier jour de la semaine
        /// de la date spécifiée.
        /// </summary>
        /// <param name="p_Date"></param>
        /// <returns></returns>
        public DateTime Get1stDayOfWeek(DateTime p_Date)
        {
            // _JourDebut is reset to Monday, then the date moves back one day at a time and keeps
            // its time of day. Example: Thursday at 14:00 moves back three days to Monday at
            // 14:00, and a Monday is returned unchanged.
            _JourDebut = DayOfWeek.Monday;
            while (p_Date.DayOfWeek != _JourDebut)
            {
                p_Date = p_Date.AddDays(-1);
            }
            return p_Date;
        }
        /// <summary>
        /// Renvoi l'année courante du Calendrier
        /// </summary>
        /// <param name="p_date">date du Calendrier</param>
        /// <returns></returns>
        public short GetCalendarYear(DateTime p_date)
        {
            DateTime dteLimite;
            // Only January and December can cross a year boundary, so only those months are
            // compared with the first day of a calendar year. Example: Get1stDayOfYear(2026) is
            // Monday 29 December 2025, so 30 December 2025 gives 2026. Get1stDayOfYear(2027) is 4
            // January 2027, so 2 January 2027 gives 2026.
            switch (p_date.Month)
            {
                case 1:
                    dteLimite = Get1stDayOfYear((short)p_date.Year);
                    if (p_date >= dteLimite)
                    {
                        return (short)(p_date.Year);
                    }
                    else
                    {
                        return (short)(p_date.Year - 1);
                    }
                case 12:
                    dteLimite = Get1stDayOfYear((short)(p_date.Year + 1));
                    if (p_date >= dteLimite)
                    {
                        return (short)(p_date.Year + 1);
                    }
                    else
                    {
                        return (short)p_date.Year;
                    }
                default:
                    return (short)p_date.Year;
            }
        }


        /// <summary>
        /// Retourne le 1er jour de la 1ère semaine de l'année spécifiée.
        /// </summary>
        /// <param name="p_Year"></param>
        /// <returns></returns>
        public DateTime Get1stDayOfYear(short p_Year)
        {
            // Moves forward from 1 January to the first Monday, then asks GregorianCalendar which
            // week that Monday is under the four-day rule. If it is already week 2, then 1 January
            // sat in a week holding at least four days of the new year, and the year starts one
            // week earlier.
            System.Globalization.GregorianCalendar cal = new System.Globalization.GregorianCalendar();
            DateTime dte = new DateTime(p_Year, 1, 1);
            // retour sur le premier jour de semaine.
            while (dte.DayOfWeek != _JourDebut)
            {
                dte = dte.AddDays(1);
            }
            // Example: 1 January 2026 is a Thursday, the walk reaches Monday 5 January, which is
            // week 2, so 29 December 2025 is returned. In 2027, 1 January is a Friday, 4 January
            // is week 1, and it is returned as is. A year that opens on a Monday returns 1
            // January.
            if (cal.GetWeekOfYear(dte, System.Globalization.CalendarWeekRule.FirstFourDayWeek, _JourDebut) == 2)
            {
                dte = dte.AddDays(-7);
            }
            return dte;
        }

        /// <summary>
        /// Renvoi la semaine de la date spécifiée
        /// </summary>
        /// <param name="p_Date"></param>
        /// <returns></returns>
        public void GetWeekOfYear(DateTime p_Date, out short p_Week, out short p_Year)
        {
            DateTime dteDate;
            System.Globalization.GregorianCalendar cal = new System.Globalization.GregorianCalendar();
            // p_Year starts as the plain calendar year of the date, and only the branch below can
            // change it or the week.
            p_Week = (short)cal.GetWeekOfYear(p_Date, System.Globalization.CalendarWeekRule.FirstFourDayWeek, _JourDebut);
            p_Year = (short)p_Date.Year;
            // GregorianCalendar.GetWeekOfYear can return 52 or 53 for early January days of the
            // previous year's last week, and 53 for late December days that already belong to
            // week 1 of the next year. This branch sorts the two cases apart.
            if (p_Week >= 52)
            {
                // A January date reported as week 52 or 53 belongs to the last week of the
                // previous year, so only the year moves back and the week number is kept.
                if (p_Date.Month == 1)
                {
                    p_Year--;
                }
                else
                {
                    // Finds the Sunday that ends the date's week: step one day forward, walk to
                    // the next Monday, then step back one day. The first step stops a Monday date
                    // from landing on the previous Sunday. Example: Tuesday 30 December 2025 is
                    // week 53; the walk reaches Monday 5 January 2026, backs up to Sunday 4
                    // January, which is week 1, so the result becomes week 1 of 2026.
                    dteDate = p_Date.AddDays(1);
                    // retour sur le premier jour de semaine.
                    while (dteDate.DayOfWeek != _JourDebut)
                    {
                        dteDate = dteDate.AddDays(1);
                    }
                    dteDate = dteDate.AddDays(-1);
                    // When that Sunday is not week 1, the date stays in a true week 52 or 53 of
                    // its own year.
                    if (cal.GetWeekOfYear(dteDate, System.Globalization.CalendarWeekRule.FirstFourDayWeek, _JourDebut) == 1)
                    {
                        p_Year++;
                        p_Week = 1;
                    }
                }
            }
        }

        public bool AjouteAnnee(DateTime p_dteDate)
        {
            // The date is first turned into its calendar year, so 30 December 2025 adds the year
            // 2026.
            short i_annee = GetCalendarYear(p_dteDate);
            return AjouteAnnee(i_annee);
        }
        /// <summary>
        /// Ajout l'année spécifiée au calendrier
        /// </summary>
        /// <param name="p_Annee"></param>
        /// <returns></returns>
        public bool AjouteAnnee(short p_Annee)
        {
            // Returns false both when the year already exists and when adding it fails, and true
            // only for a newly added year. SetAnneeCourante is the existence test here.
            if (!_oClaCalendriersAnnees.SetAnneeCourante(p_Annee))
            {
                if (!_oClaCalendriersAnnees.Ajouter(_strCodeCalendrier, p_Annee))
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
            return true;
        }

        public bool AjouteSemaine(DateTime p_dteDateDebut)
        {
            // The date moves back to its Monday before the week is added, so any day of a week
            // gives the same week row.
            p_dteDateDebut = Get1stDayOfWeek(p_dteDateDebut);
            if (!_oClaCalendriersSemaines.Ajouter(_strCodeCalendrier, p_dteDateDebut))
            {
                return false;
            }
            return true;
        }

        public bool Ajoute_Annee_Possible(short p_Annee)
        {
            // Keeps years contiguous. With no years, any year can be added; an existing year
            // cannot; otherwise one of its neighbours must exist. Example with 2024 and 2025
            // loaded: 2023 and 2026 are accepted and 2028 is refused. Each SetAnneeCourante call
            // is also a lookup on Annees, so its current year can change.
            if (Annees.Enregistrements.Length == 0)
            {
                return true;
            }
            if (Annees.SetAnneeCourante(p_Annee))
            {
                return false;
            }
            if (!Annees.SetAnneeCourante((short)(p_Annee - 1)) && !Annees.SetAnneeCourante((short)(p_Annee + 1)))
            {
                return false;
            }
            return true;
        }

        public bool Supprime_Annee_Possible(short p_Annee)
        {
            // Only an existing year at one end of the run can be removed, which keeps years
            // contiguous. Example with 2024, 2025 and 2026: 2024 and 2026 are accepted, 2025 is
            // refused because both its neighbours exist, and 2027 is refused because it is absent.
            // A lone year is accepted.
            if (Annees.Enregistrements.Length == 0)
            {
                return false;
            }
            if (!Annees.SetAnneeCourante(p_Annee))
            {
                return false;
            }
            if (Annees.SetAnneeCourante((short)(p_Annee - 1)) && Annees.SetAnneeCourante((short)(p_Annee + 1)))
            {
                return false;
            }
            return true;
        }

        public string getNextCodeCalendrier()
        {
            // Scans live resource rows, reads COD_CALENDRIER after its first two characters as a
            // number and keeps the largest. Example: codes CA3 and CA12 give 12, so CA13 is
            // returned; with no live rows the result is CA1. Every live code needs a numeric tail,
            // because int.Parse throws otherwise.
            int _intIdCalendrier = 0;
            int _intTemp;
            foreach (dsRessource0.RESSOURCERow rowRessource in _oPlanning.dsRessource.RESSOURCE.Rows)
            {
                if (rowRessource.RowState != DataRowState.Deleted && rowRessource.RowState != DataRowState.Detached)
                {
                    _intTemp = int.Parse(rowRessource.COD_CALENDRIER.Substring(2, rowRessource.COD_CALENDRIER.Length - 2));
                    if (_intTemp > _intIdCalendrier)
                    {
                        _intIdCalendrier = _intTemp;
                    }
                }
            }
            return "CA" + (_intIdCalendrier + 1).ToString();
        }

        public string getJourType(DateTime p_Date, SortedList<string,claAppGestionSemaine> p_tabSemaines)
        {
            // Resolves the day-type code for a date in three layers: the annual week type of the
            // date's calendar year, then the week row for the date, with fixed codes as fallbacks.
            string _strCodeJourType = string.Empty;
            bool _blnHoraireExceptionnel = false;
            claAppGestionSemaine _claSemaine = null;
            // With no year row for the date's calendar year, the fixed code JT_24H is returned and
            // no week is looked at.
            if (Annees.SetAnneeCourante(GetCalendarYear(p_Date)))
            {
                // p_tabSemaines is owned by the caller and caches annual week types by code across
                // calls, so each annual week is loaded read-only once per cache. A failed load
                // returns the empty string at once.
                if (!p_tabSemaines.ContainsKey(Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE))
                {
                    _claSemaine = new claAppGestionSemaine(_oBag, _oPlanning);
                    _claSemaine.Lecture_Seule = true;
                    if (!_claSemaine.Charger(Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE)) return _strCodeJourType;
                    p_tabSemaines.Add(Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE, _claSemaine);
                }
                // When the week came from the cache rather than just being loaded, it is taken
                // from p_tabSemaines here.
                if (_claSemaine == null) _claSemaine = p_tabSemaines[Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE];
                // The weekday index from DateTimeTools is passed as given to Est_Jour_Definit,
                // which fills the code and the exceptional-hours flag through its ref arguments.
                int _intJour = DateTimeTools.GetDayOfWeek(p_Date);
                if (!_claSemaine.Est_Jour_Definit(_intJour, ref _strCodeJourType, ref _blnHoraireExceptionnel))
                {
                    // A weekday not defined in the annual week resolves to JT_NT.
                    _strCodeJourType = "JT_NT";
                    _blnHoraireExceptionnel = true;
                }
                // If a week row exists for the date's week, its Est_Jour_Definit gets the same ref
                // variables and can replace the annual result. When it does not define the day but
                // its weekly type is active, the day falls back to JT_NT instead of keeping the
                // annual value.
                DateTime dteFirstDayOfWeek = DateTimeTools.GetFirstDayOfWeek(p_Date);
                if (Semaines.Find(dteFirstDayOfWeek))
                {
                    if (!Semaines.Est_Jour_Definit(_intJour, ref _strCodeJourType, ref _blnHoraireExceptionnel, true))
                    {
                        if (Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                        {
                            _strCodeJourType = "JT_NT";
                            _blnHoraireExceptionnel = true;
                        }
                    }
                }
            }
            else
            {
                _strCodeJourType = "JT_24H";
            }
            return _strCodeJourType;
        }




        public bool Copie_Annee(claAppGestionCalendrier p_Calendrier_Source, short p_intAnnee)
        {
            // An unloaded source counts as success with nothing copied. A source without the
            // requested year makes the copy fail.
            if (p_Calendrier_Source.EstCharger == false)
            {
                return true;
            }

            if (p_Calendrier_Source.Annees.SetAnneeCourante(p_intAnnee) == false) { return false; }
            // The target year row is reused or added, and in both paths only the annual week-type
            // code is copied. AjouteAnnee with Get1stDayOfYear maps back to p_intAnnee even when
            // that day falls in December, for example 29 December 2025 for 2026.
            if (Annees.SetAnneeCourante(p_intAnnee))
            {
                Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = p_Calendrier_Source.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
            }
            else
            {
                AjouteAnnee(Get1stDayOfYear ( p_intAnnee ));
                Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = p_Calendrier_Source.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
            }
            int _i1 = -1;
            // The year is saved before any week is touched, so it stays saved even if a later week
            // copy returns false.
            Annees.Valider(ref _i1);
            Annees.Enregistrer();

            if (p_Calendrier_Source.Semaines.Enregistrements != null)
            {
                // On copie les semaines
                foreach (dsCalendrier.CALENDRIER_SEMAINERow _row in p_Calendrier_Source.Annees.Enregistrement.GetCALENDRIER_SEMAINERows())
                {
                    // Goes through the source year's own week rows by way of the relation, and
                    // keeps a week when its Monday or its Sunday falls in p_intAnnee by plain
                    // calendar year. Example for 2026: a week starting 29 December 2025 ends 4
                    // January 2026 and is copied.
                    DateTime _dteTestAnnee = _row.DATE_DEBUT_SEMAINE;
                    if (_dteTestAnnee.Year != p_intAnnee)
                    {
                        _dteTestAnnee = _row.DATE_DEBUT_SEMAINE;
                        _dteTestAnnee = _dteTestAnnee.AddDays(6);
                        if (_dteTestAnnee.Year != p_intAnnee)
                        {
                            // la semaine ne commence ni ne ce termine par l'année courante.
                            continue;
                        }
                    }
                    // Find positions the source Semaines on this week, which f_Copie_Semaine and
                    // the flag reads below depend on.
                    if (p_Calendrier_Source.Semaines.Find(_row.DATE_DEBUT_SEMAINE))
                    {
                        if (Semaines.Find(_row.DATE_DEBUT_SEMAINE))
                        {
                            // La semaine existe déjà dans le calendrier cible
                            if (p_Calendrier_Source.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE == true)
                            {
                                if (Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE == false)
                                {
                                    if (Semaines.Supprimer() == false) { return false; }
                                    if (AjouteSemaine(p_Calendrier_Source.Semaines.Enregistrement.DATE_DEBUT_SEMAINE) == false) { return false; }
                                }
                                Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = true;
                                Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO = p_Calendrier_Source.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO;
                            }
                            else
                            {
                                if (Semaines.Supprimer() == false) { return false; }
                                if (f_Copie_Semaine(p_Calendrier_Source) == false) { return false; }
                            }
                            int _i2 = -1;
                            // The week is saved only when it validates; a failed validation leaves
                            // it unsaved and the copy goes on to the next week.
                            if (Semaines.Valider(ref _i2))
                            {
                                Semaines.Enregistrer();
                            };
                        }
                        else if (p_Calendrier_Source.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE == true || p_Calendrier_Source.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE == true)
                        {
                            // On copie les accès de la semaine sans toucher à l'original
                            if (f_Copie_Semaine(p_Calendrier_Source) == false) { return false; }
                            // The target had no such week: f_Copie_Semaine has just added it and
                            // copied the exceptional days, and an active source weekly type is
                            // copied on top.
                            if (p_Calendrier_Source.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE == true)
                            {
                                Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = true;
                                Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO = p_Calendrier_Source.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO;
                            }
                            int _i3 = -1;
                            if (Semaines.Valider(ref _i3))
                            {
                                Semaines.Enregistrer();
                            }
                        }
                    }
                }
            }
            return true;
        }

        public bool Copie(ref claAppGestionCalendrier p_Calendrier_Source, short p_intAnnee, sOptionsCopie p_Options)
        {
            int _i1;
            // Fails without a source, without a loaded source, or when the source lacks the year.
            // The source's current year is left on p_intAnnee.
            if (p_Calendrier_Source == null) return false;
            if (p_Calendrier_Source.EstCharger == false) return false;
            // The year runs from the first day of its first week to the day before the next year's
            // first week, and _dteSemaine walks that span seven days at a time.
            DateTime _dteDebutAnnee = DateTimeTools.GetFirstDayOfFirstWeek(p_intAnnee);
            DateTime _dteFinAnnee = DateTimeTools.GetFirstDayOfFirstWeek( (short) (p_intAnnee + 1));
            _dteFinAnnee = _dteFinAnnee.AddDays(-1);
            if (p_Calendrier_Source.Annees.SetAnneeCourante(p_intAnnee) == false) return false;

            // With blnSemaineAnnuelle, the target year is created when missing and takes the
            // source's annual week-type code. Without it, the target must already hold the year,
            // or the copy fails.
            if (p_Options.blnSemaineAnnuelle == true)
            {
                // Copie de la semaine annuelle
                // Si l'annee n'est pas présente, on l'ajoute.
                if (!Annees.SetAnneeCourante(p_intAnnee))
                {
                    if (!Annees.Ajouter(CodeCalendrier, p_intAnnee)) return false;
                }
                Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = p_Calendrier_Source.Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE;
                _i1 = -1;
                if (Annees.Valider(ref _i1))
                {
                    Annees.Enregistrer();
                }
                else return false;
            }
            else
            {
                // On positionne le calendrier courant sur l'année à copier.
                // Celle-ci doit exsister.
                if (!Annees.SetAnneeCourante(p_intAnnee)) return false;
            }
            // The week pass runs only for the weekly or exceptional-day options; blnJoursFeries on
            // its own changes nothing.
            if (p_Options.blnSemaineHebdo || p_Options.blnJoursExceptionnels)
            {


                claAppGestionCalendrierSemaine _claSemaineSource = p_Calendrier_Source.Semaines;
                DateTime _dteSemaine = _dteDebutAnnee;
                bool _blnHorairExceptionnel = false;
                while (_dteSemaine <= _dteFinAnnee)
                {
                    // Each week falls into one of three cases: a source week holding more than
                    // holidays, a source week holding only holidays (OnlyHollyday), or no source
                    // week at all.
                    if (_claSemaineSource.Find(_dteSemaine))
                    {
                        // Traitement à faire sur la semaine
                        if (!_claSemaineSource.OnlyHollyday())
                        {
                            // An active source weekly type is copied, and the target week is added
                            // if needed. An inactive one clears the target's weekly code but keeps
                            // the week. The week is validated and saved right away.
                            if (p_Options.blnSemaineHebdo)
                            {
                                // Copie de la semaine d'hebdo.
                                if (_claSemaineSource.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                                {
                                    if (!Semaines.Find(_dteSemaine))
                                    {
                                        // On ajoute la semaine hebdomadaire
                                        if (!Semaines.Ajouter(CodeCalendrier, _dteSemaine)) return false;
                                    }
                                    Semaines.CodeSemaineHebdomadaire = _claSemaineSource.CodeSemaineHebdomadaire;
                                }
                                else
                                {
                                    // On supprime la semaine hebdomadaire                           
                                    if (Semaines.Find(_dteSemaine))
                                    {
                                        Semaines.CodeSemaineHebdomadaire = string.Empty;
                                    }
                                }
                                _i1 = -1;
                                if (!Semaines.Valider(ref _i1))
                                {
                                    return false;
                                }
                                Semaines.Enregistrer();
                            }
                            if (p_Options.blnJoursExceptionnels)
                            {
                                // Exceptional-day copy for days 1 to 7. A defined source day is
                                // copied unless it is JT_FERIE and blnJoursFeries is off. An
                                // undefined source day clears the matching target day.
                                if (!Semaines.Find(_dteSemaine))
                                {
                                    // On ajoute la semaine si elle n'existe pas.
                                    if (!Semaines.Ajouter(CodeCalendrier, _dteSemaine)) return false;
                                }
                                string _strJourType = string.Empty;
                                for (int _intJour = 1; _intJour <= 7; _intJour++)
                                {
                                    // Traitement de la semaine exceptionnelle.
                                    _strJourType = string.Empty;
                                    // _strJourType is reset at the start of each day, so a value
                                    // from the previous day cannot leak into this test.
                                    if (_claSemaineSource.Est_Jour_Definit(_intJour, ref _strJourType, ref _blnHorairExceptionnel, false))
                                    {
                                        if (!(_strJourType == "JT_FERIE" && p_Options.blnJoursFeries == false))
                                        {
                                            // On a sélectionné un jour type sur la semaine exceptionnelle.
                                            if (_blnHorairExceptionnel == false)
                                            {
                                                // On a donc directement un jour type, on va le copier pour la nouvelle affectation.
                                                claAppGestionJour _claJourSource = new claAppGestionJour(_oBag, _oPlanning);
                                                claAppGestionJour _claJourCible = new claAppGestionJour(_oBag, _oPlanning);
                                                _claJourSource.Lecture_Seule = true;
                                                // When the source reports no exceptional hours for
                                                // the day, that day type is loaded read-only and
                                                // copied into a new Calendrier day type dated
                                                // _dteSemaine plus the day index minus one. The new
                                                // code replaces _strJourType, so the target points
                                                // to its own copy. Example: day 3 of the week
                                                // starting Monday 5 January gets 7 January.
                                                if (_claJourSource.Charger(_strJourType))
                                                {
                                                    if (!_claJourCible.Ajouter(string.Empty, Semaines.CodeSemaineExceptionnelle, _dteSemaine.AddDays(_intJour - 1), eJourType.Calendrier)) return false;
                                                    _claJourCible.Copie(ref _claJourSource, true, false);
                                                    _strJourType = _claJourCible.CODE_JOUR_TYPE;
                                                    _i1 = -1;
                                                    if (_claJourCible.Valider(ref _i1))
                                                    {
                                                        _claJourCible.Enregistrer();
                                                    }
                                                    else
                                                    {
                                                        // On a failed validation the new day type is
                                                        // cancelled and unloaded before returning, so it is
                                                        // not left loaded.
                                                        _claJourCible.Annuler();
                                                        _claJourCible.Decharger();
                                                        return false;
                                                    }
                                                    _claJourCible.Decharger();
                                                    _claJourSource.Decharger();
                                                }
                                                else
                                                {
                                                    _claJourSource.Annuler();
                                                    _claJourSource.Decharger();
                                                    return false;
                                                }
                                            }
                                            // The target's exceptional week is created the first
                                            // time it is needed, before Definit_Jour writes the
                                            // day into it.
                                            if (!Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
                                            {
                                                // On doit ajouter la semaine exceptionnelle.
                                                if (!Semaines.Ajoute_Semaine_Exceptionnelle()) return false;
                                            }
                                            // On peut traiter le jour de la semaine exceptionnelle.
                                            Semaines.Definit_Jour(_intJour, _blnHorairExceptionnel, _strJourType);
                                        }
                                    }
                                    else
                                    {
                                        // Le jour n'est pas défini sur la semaine source, 
                                        // Mais ce jour est il défini sur la semaine cible, si oui, on supprime la valeur.
                                        if (Semaines.Est_Jour_Definit(_intJour, ref _strJourType, ref _blnHorairExceptionnel, false))
                                        {
                                            // The test comes down to this: clear the day unless
                                            // the target day is JT_FERIE and blnJoursFeries is
                                            // off. Example: a target JT_FERIE day is kept when
                                            // holidays are excluded and cleared when they are
                                            // included.
                                            if (!(_strJourType == "JT_FERIE" && p_Options.blnJoursFeries == false) || _strJourType == "JT_FERIE" && p_Options.blnJoursFeries)
                                            {
                                                // On a défini un jour type sur la semaine cible alors que le second n'est pas défini
                                                Semaines.Definit_Jour(_intJour, _blnHorairExceptionnel, "");
                                            }
                                        }
                                    }
                                }
                                // An exceptional week left with no days is removed before the week
                                // is validated.
                                if (Semaines.Exceptionnelle_Est_Vide())
                                {
                                    Semaines.Supprimer_Exceptionnelle();
                                }
                                _i1 = -1;
                                if (!Semaines.Valider(ref _i1)) return false;
                                Semaines.Enregistrer();
                            }
                            else
                            {
                                // Sans copie des jours exceptionnels, on supprime la semaine cible si elle est vide.
                                if (Semaines.Find(_dteSemaine))
                                {
                                    // Without the exceptional-day copy, only an empty target week
                                    // is deleted; a week that is not empty is still validated and
                                    // saved again.
                                    if (Semaines.Est_Vide())
                                    {
                                        if (!Semaines.Supprimer()) return false;
                                    }
                                    _i1 = -1;
                                    if (!Semaines.Valider(ref _i1)) return false;
                                    Semaines.Enregistrer();
                                }
                            }
                        }
                        else
                        {
                            // Semaine jours fériés uniquement.
                            if (p_Options.blnJoursFeries || p_Options.blnSemaineHebdo)
                            {

                                // Holiday-only source week with blnJoursFeries: the exceptional
                                // week is created as soon as any source day is defined, and only
                                // JT_FERIE days are written into it.
                                if (p_Options.blnJoursFeries)
                                {
                                    if (!Semaines.Find(_dteSemaine))
                                    {
                                        // On ajoute la semaine si elle n'existe pas.
                                        if (!Semaines.Ajouter(CodeCalendrier, _dteSemaine)) return false;
                                    }

                                    string _strJourType = string.Empty;
                                    for (int _intJour = 1; _intJour <= 7; _intJour ++)
                                    {
                                        if (_claSemaineSource.Est_Jour_Definit(_intJour, ref _strJourType, ref _blnHorairExceptionnel, false))
                                        {
                                            if (!Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE)
                                            {
                                                // On doit ajouter la semaine exceptionnelle.
                                                if (!Semaines.Ajoute_Semaine_Exceptionnelle()) return false;
                                            }
                                            // Uniquement les fériés sont copiés.
                                            if (_strJourType == "JT_FERIE")
                                            {
                                                Semaines.Definit_Jour(_intJour, _blnHorairExceptionnel, _strJourType);
                                            }
                                        }
                                    }
                                }
                                // Here the weekly code is copied without checking the source's
                                // active flag, unlike the first case.
                                if (p_Options.blnSemaineHebdo)
                                {
                                    if (!Semaines.Find(_dteSemaine))
                                    {
                                        if (!Semaines.Ajouter(CodeCalendrier, _dteSemaine)) return false;
                                    }
                                    Semaines.CodeSemaineHebdomadaire = _claSemaineSource.CodeSemaineHebdomadaire;
                                }
                                _i1 = -1;
                                if (!Semaines.Valider(ref _i1)) return false;
                                Semaines.Enregistrer();
                            }
                            else
                            {
                                // La copie ne comprend pas les jours fériés, on supprime les semaines vides de l'année
                                if (Semaines.Find(_dteSemaine))
                                {
                                    // With neither the holiday option nor the weekly option, the
                                    // target week is deleted outright, even if it is not empty.
                                    if (!Semaines.Supprimer()) return false;
                                    _i1 = -1;
                                    if (!Semaines.Valider(ref _i1)) return false;
                                    Semaines.Enregistrer();
                                }
                            }
                        }
                    }
                    else
                    {
                        // On doit supprimer les semaines de l'année absente du calendrier source
                        if (Semaines.Find(_dteSemaine))
                        {
                            // Each deletion is validated and saved at once, so weeks handled
                            // earlier stay saved if a later step returns false.
                            if (!Semaines.Supprimer()) return false;
                            _i1 = -1;
                            if (!Semaines.Valider(ref _i1)) return false;
                            Semaines.Enregistrer();
                        }
                    }
                    // Moves one week on; the loop ends after the week that starts on or before
                    // _dteFinAnnee.
                    _dteSemaine = _dteSemaine.AddDays(7);
                }

            }
            return true;
        }

        public List<claAppIntervalCalendrier> getPlageHoraireJour(DateTime p_Date, bool p_blnAvecPause)
        {
            // Builds the day as a run of intervals in minutes from 0 to 1440, each marked working
            // or not, from the border and worktime queries of _oPlanning.Chrono for
            // CodeCalendrier.
            List<claAppIntervalCalendrier> lstIntervalles = new List<claAppIntervalCalendrier>();
            DateTime dt = p_Date.Date;
            DateTime dtCurrentDate;
            claAppIntervalCalendrier _intervalChoix = null;
            int iPauseCloture = 0;

            // The work test uses p_Date with its time, while dt starts at midnight. A non-working
            // start either gives a leading non-working interval up to the next work start, or,
            // when work only resumes on a later day, one interval from 0 to 1440 that is returned
            // at once.
            if (!_oPlanning.Chrono.Calendrier_IsWorktime(p_Date, CodeCalendrier))
            {
                dt = _oPlanning.Chrono.Calendrier_GetStartOfNextWorktime(dt, CodeCalendrier);
                if (dt.Date == p_Date.Date)
                {
                    // La sortie n'est pas le premier travail de la journée
                    // Sortie
                    _intervalChoix = new claAppIntervalCalendrier(false, 0, (int)Math.Round(dt.TimeOfDay.TotalMinutes));
                    lstIntervalles.Add(_intervalChoix);
                }
                else
                {
                    // Sortie complète
                    _intervalChoix = new claAppIntervalCalendrier(false, 0, 1440);
                    lstIntervalles.Add(_intervalChoix);
                    return lstIntervalles;
                }
            }
            do
            {
                dtCurrentDate = dt;
                dt = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dtCurrentDate, CodeCalendrier);
                // Samples are taken one second inside both ends of the span from dtCurrentDate to
                // the next border, and equal values mean the span is uniform. A pause span is
                // recorded only when p_blnAvecPause is set. A span running past midnight is cut at
                // 1440.
                bool blnCurrentValue = _oPlanning.Chrono.Calendrier_IsWorktime(dtCurrentDate.AddSeconds(1), CodeCalendrier);
                bool blnTestValue = _oPlanning.Chrono.Calendrier_IsWorktime(dt.AddSeconds(-1), CodeCalendrier);
                if (blnCurrentValue == blnTestValue)
                {
                    if (!_oPlanning.Chrono.Calendrier_IsPause(dtCurrentDate, CodeCalendrier) || (_oPlanning.Chrono.Calendrier_IsPause(dtCurrentDate, CodeCalendrier) & p_blnAvecPause))
                    {
                        if (dt.Date > dtCurrentDate.Date)
                        {
                            _intervalChoix = new claAppIntervalCalendrier(blnCurrentValue, (int)Math.Round(dtCurrentDate.TimeOfDay.TotalMinutes), 1440);
                        }
                        else
                        {

                            _intervalChoix = new claAppIntervalCalendrier(blnCurrentValue, (int)Math.Round(dtCurrentDate.TimeOfDay.TotalMinutes), (int)Math.Round(dt.TimeOfDay.TotalMinutes));
                        }
                        lstIntervalles.Add(_intervalChoix);
                        // continue in a do-while jumps to the loop test, so the next pass starts
                        // at dt.
                        continue;
                    }
                }
                // A mixed span, or a pause that is left out, is widened to the border after dt.
                // When that border equals dtCurrentDate, the query is repeated from one second
                // later and iPauseCloture counts the stall; the loop stops at the fifth stall or
                // once dt leaves the day. If this second test also fails, nothing is added and
                // that span is skipped.
                dt = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dt, CodeCalendrier);
                if (dtCurrentDate == dt)
                {
                    dt = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dtCurrentDate.AddSeconds(1), CodeCalendrier);
                    iPauseCloture++;
                }

                blnCurrentValue = _oPlanning.Chrono.Calendrier_IsWorktime(dtCurrentDate.AddSeconds(1), CodeCalendrier);
                blnTestValue = _oPlanning.Chrono.Calendrier_IsWorktime(dt.AddSeconds(-1), CodeCalendrier);
                if (blnCurrentValue == blnTestValue)
                {
                    if (!_oPlanning.Chrono.Calendrier_IsPause(dtCurrentDate, CodeCalendrier) || (_oPlanning.Chrono.Calendrier_IsPause(dtCurrentDate, CodeCalendrier) & p_blnAvecPause))
                    {
                        if (dt.Date > dtCurrentDate.Date)
                        {
                            _intervalChoix = new claAppIntervalCalendrier(blnCurrentValue, (int)Math.Round(dtCurrentDate.TimeOfDay.TotalMinutes), 1440);
                        }
                        else
                        {

                            _intervalChoix = new claAppIntervalCalendrier(blnCurrentValue, (int)Math.Round(dtCurrentDate.TimeOfDay.TotalMinutes), (int)Math.Round(dt.TimeOfDay.TotalMinutes));
                        }
                        lstIntervalles.Add(_intervalChoix);
                        continue;
                    }
                }
            } while (iPauseCloture <=4 && dt.Date == p_Date.Date);

            // The last interval is closed at 1440. A working interval that ends early gets a
            // non-working tail; any other interval is stretched to 1440. Example: a last working
            // interval from 480 to 1020 adds a non-working interval from 1020 to 1440.
            if (_intervalChoix.Fin < 1440 && _intervalChoix.Travailler)
            {
                _intervalChoix = new claAppIntervalCalendrier(false, _intervalChoix.Fin, 1440);
                lstIntervalles.Add(_intervalChoix);
            }
            else
            {
                _intervalChoix.Fin = 1440;
            }
            return lstIntervalles;
        }


        /// <summary>
        /// Ouvre une plage horaire dans le calendrier a la date du RDV
        /// </summary>
        /// <param name="p_Date"></param>
        /// <param name="p_blnDateDebut"></param>
        /// <param name="p_Heure"></param>
        /// <returns></returns>
        public bool Ouvrir_Plage_Horaire(DateTime p_Date, TimeSpan p_Heure, bool p_blnDateDebut)
        {
            int _intJour;
            string _strCodeJourType = string.Empty;
            bool _blnHoraireExceptionnel = false;
            bool _blnModif = false;
            SortedList<string, claAppGestionSemaine> _tabSemaines = new SortedList<string, claAppGestionSemaine>();
            ObvaLio.claAppGestionJour _claGestionJourClone = new ObvaLio.claAppGestionJour(_oBag, _oPlanning);
            claAppGestionJour _claJourType = new claAppGestionJour(_oBag, _oPlanning);
            claAppGestionSemaine _claSemaineTest = new claAppGestionSemaine(_oBag, _oPlanning);
            // The week row for p_Date is found by Find_Dich, or added from p_Date as given when
            // missing.
            if (!Semaines.Find_Dich(p_Date))
            {
                if (!Semaines.Ajouter(CodeCalendrier, p_Date)) return false;
            }
            _intJour = DateTimeTools.GetDayOfWeek(p_Date);
            // Est-ce un jour exceptionnel
            // Est-ce un jour ouvrable
            if (!Semaines.Est_Jour_Definit(_intJour, ref _strCodeJourType, ref _blnHoraireExceptionnel, _blnModif))
            {
                // For a day not yet set on the week row, the effective code comes from getJourType
                // with a new cache. It is cloned into a new Semaine day type attached to the
                // week's exceptional week type, saved, and assigned to the day. A day that is
                // already defined is left alone and true is returned.
                _strCodeJourType = getJourType(p_Date, _tabSemaines);
                // On affecte un jour-type spécifique à la journée.
                if (!_claGestionJourClone.Ajouter(string.Empty, Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE, _intJour, eJourType.Semaine)) return false;
                // Clonage du jour type
                if (!_claJourType.Charger(_strCodeJourType)) return false;
                // Any failure while adding, loading or copying the day type returns false before
                // the week row is touched.
                if (!_claGestionJourClone.Copie(ref _claJourType, false, true)) return false;
                int _i1 = -1;
                _claGestionJourClone.Valider(ref _i1);
                _claGestionJourClone.Enregistrer();
                // On affecte le jour-type à la semaine exceptionnelle.
                Semaines.Enregistrement["J" + _intJour.ToString() + "_COD_JOUR_TYPE"] = _claGestionJourClone.CODE_JOUR_TYPE;
                Semaines.Definit_Jour(_intJour, false, _claGestionJourClone.CODE_JOUR_TYPE);
            }
            return true;
        }


        /// <summary>
        /// Copie les années du calendrier spécifié
        /// </summary>
        /// <param name="p_strCodeDupliquer"></param>
        /// <returns></returns>
        private bool f_Copie_Annees(string p_strCodeDupliquer)
        {
            // Loads the source calendar into a separate instance, so this instance's state and
            // current records stay apart from it.
            claAppGestionCalendrier _oClaDupliquer = new claAppGestionCalendrier(_oBag, _oPlanning);
            if (_oClaDupliquer.Charger(p_strCodeDupliquer))
            {
                // Each source year is added with its annual week-type code. A year this calendar
                // cannot add is skipped without error, while a failed validation stops the copy
                // with false.
                foreach (dsCalendrier.CALENDRIER_ANNEERow row in _oClaDupliquer.Annees.Enregistrements)
                {
                    _oClaDupliquer.Annees.SetAnneeCourante(row.ANNEE);
                    Annees.DechargerCourant();
                    if (Annees.Ajouter(_strCodeCalendrier, row.ANNEE))
                    {
                        Annees.Enregistrement.COD_SEMAINE_TYPE_ANNUELLE = row.COD_SEMAINE_TYPE_ANNUELLE;
                        int _i = -1;
                        if (Annees.Valider(ref _i))
                        {
                            Annees.Enregistrer();
                        }
                        else
                        {
                            return false;
                        }
                    }
                }
            }
            else
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Copie les semaines du calendrier spécifié
        /// </summary>
        /// <param name="p_strCodeDupliquer"></param>
        /// <returns></returns>
        private bool f_Copie_Semaines(string p_strCodeDupliquer)
        {
            // Copies every source week that has an active exceptional or weekly type.
            // AjouteSemaine moves each start back to Monday, and a week it cannot add is skipped.
            claAppGestionCalendrier _oClaDupliquer = new claAppGestionCalendrier(_oBag, _oPlanning);
            claAppGestionSemaine _oClaSemaineExceptionnelle = new claAppGestionSemaine(_oBag, _oPlanning);
            claAppGestionJour _oClaJour = new claAppGestionJour(_oBag, _oPlanning);
            if (_oClaDupliquer.Charger(p_strCodeDupliquer))
            {
                if (_oClaDupliquer.Semaines.Enregistrements != null)
                {
                    foreach (dsCalendrier.CALENDRIER_SEMAINERow row in _oClaDupliquer.Semaines.Enregistrements)
                    {
                        if (_oClaDupliquer.Semaines.Find(row.DATE_DEBUT_SEMAINE))
                        {
                            if ((_oClaDupliquer.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE == true) || (_oClaDupliquer.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE == true))
                            {
                                if (AjouteSemaine(_oClaDupliquer.Semaines.Enregistrement.DATE_DEBUT_SEMAINE))
                                {
                                    if ((_oClaDupliquer.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE == true) && (_oClaDupliquer.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null))
                                    {
                                        // A new exceptional week type is created under the code
                                        // GetCodeSemaine builds from this calendar's code and the
                                        // week start, rather than reusing the source's code.
                                        if (_oClaSemaineExceptionnelle.Ajouter(_oClaSemaineExceptionnelle.GetCodeSemaine(eSemaineType.Exceptionnelle, _strCodeCalendrier, _oClaDupliquer.Semaines.Enregistrement.DATE_DEBUT_SEMAINE), eSemaineType.Exceptionnelle))
                                        {
                                            int _i1 = -1;
                                            if (_oClaSemaineExceptionnelle.Valider(ref _i1))
                                            {
                                                _oClaSemaineExceptionnelle.Enregistrer();
                                            }

                                            for (int _intJour = 1; _intJour <= 7; _intJour++)
                                            {
                                                // For each day: exceptional hours get a private day
                                                // type copied from the source one and relabelled
                                                // with the localized exceptional-hours text, while a
                                                // plain day type is referenced by its source code.
                                                // The exceptional week type is validated and saved
                                                // after every day.
                                                if ((bool)_oClaDupliquer.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + _intJour.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] == true)
                                                {
                                                    _oClaJour.Decharger();
                                                    if (_oClaJour.Ajouter(string.Empty, _oClaSemaineExceptionnelle.Enregistrement.COD_SEMAINE_TYPE, _intJour, eJourType.Semaine))
                                                    {
                                                        claAppGestionJour _oJourCopie = new claAppGestionJour(_oBag, _oPlanning);
                                                        if (_oJourCopie.Charger(_oClaDupliquer.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + _intJour.ToString() + "_COD_JOUR_TYPE"]) == false) return false;

                                                        _oClaJour.Copie(ref _oJourCopie, false, true);
                                                        _oClaJour.Enregistrement.LIB_JOUR_TYPE = _oBag.Local.GetText(Asy.Id_Res, "_#0241", "Horaire exceptionnel");
                                                        _i1 = -1;
                                                        if (_oClaJour.Valider(ref _i1))
                                                        {
                                                            _oClaJour.Enregistrer();
                                                        }
                                                        else
                                                        {
                                                            return false;
                                                        }
                                                    }
                                                    _oClaSemaineExceptionnelle.Definit_Jour(_intJour, false, _oClaJour.Enregistrement.COD_JOUR_TYPE);
                                                }
                                                else if ((bool)_oClaDupliquer.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + _intJour.ToString() + "_JOUR_TYPE_ACTIF"] == true)
                                                {
                                                    _oClaSemaineExceptionnelle.Definit_Jour(_intJour, true, _oClaDupliquer.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + _intJour.ToString() + "_COD_JOUR_TYPE"].ToString());
                                                }
                                                int _i2 = -1;
                                                if (_oClaSemaineExceptionnelle.Valider(ref _i2))
                                                {
                                                    _oClaSemaineExceptionnelle.Enregistrer();
                                                }
                                                else return false;
                                            }
                                        }
                                        // The new week row is then linked to the new exceptional
                                        // week type.
                                        Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = true;
                                        Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = _oClaSemaineExceptionnelle.Enregistrement.COD_SEMAINE_TYPE;
                                    }

                                    // An active source weekly type is shared by code, not copied.
                                    if (_oClaDupliquer.Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE)
                                    {
                                        Semaines.Enregistrement.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = true;
                                        Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO = _oClaDupliquer.Semaines.Enregistrement.COD_SEMAINE_TYPE_HEBDO;
                                    }
                                    int _i = -1;
                                    if (Semaines.Valider(ref _i))
                                    {
                                        Semaines.Enregistrer();
                                    }
                                    // Semaines is unloaded after each week, before the next
                                    // AjouteSemaine.
                                    Semaines.Decharger();
                                }
                            }
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Copie une semaine du calendrier spécifié
        /// </summary>
        /// <param name="p_CalendrierSource"></param>
        /// <returns></returns>
        private bool f_Copie_Semaine(claAppGestionCalendrier p_CalendrierSource)
        {
            claAppGestionSemaine _oClaSemaineExceptionnelle = new claAppGestionSemaine(_oBag, _oPlanning);
            claAppGestionJour _oClaJour = new claAppGestionJour(_oBag, _oPlanning);
            // Copies the week the source Semaines is currently positioned on. With no loaded
            // source or no current row, there is nothing to copy and the result is true.
            if (!p_CalendrierSource.Semaines.EstCharger || p_CalendrierSource.Semaines.Enregistrement == null) return true;
            if (AjouteSemaine(p_CalendrierSource.Semaines.Enregistrement.DATE_DEBUT_SEMAINE))
            {
                if ((p_CalendrierSource.Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE == true) && (p_CalendrierSource.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE != null))
                {
                    _oClaSemaineExceptionnelle.Decharger();
                    // If the exceptional week type cannot be added, the one already under that
                    // code is loaded and reused, so copying the same week again does not fail at
                    // this step.
                    if (_oClaSemaineExceptionnelle.Ajouter(_oClaSemaineExceptionnelle.GetCodeSemaine(eSemaineType.Exceptionnelle, _strCodeCalendrier, p_CalendrierSource.Semaines.Enregistrement.DATE_DEBUT_SEMAINE), eSemaineType.Exceptionnelle) == false)
                    {
                        if (!_oClaSemaineExceptionnelle.Charger(_oClaSemaineExceptionnelle.GetCodeSemaine(eSemaineType.Exceptionnelle, _strCodeCalendrier, p_CalendrierSource.Semaines.Enregistrement.DATE_DEBUT_SEMAINE))) return false;
                    }
                    int _i1 = -1;
                    if (_oClaSemaineExceptionnelle.Valider(ref _i1))
                    {
                        _oClaSemaineExceptionnelle.Enregistrer();
                    }

                    for (int _intJour = 1; _intJour <= 7; _intJour++)
                    {
                        // Unlike f_Copie_Semaines, only the active ranges 1 to 5 are copied here,
                        // field by field (flag, start and end), into the new day type, and its
                        // label is set before them.
                        if ((bool)p_CalendrierSource.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + _intJour.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] == true)
                        {
                            _oClaJour.Decharger();
                            if (_oClaJour.Ajouter(string.Empty, _oClaSemaineExceptionnelle.Enregistrement.COD_SEMAINE_TYPE, _intJour, eJourType.Semaine))
                            {
                                _oClaJour.Enregistrement.LIB_JOUR_TYPE = _oBag.Local.GetText(Asy.Id_Res, "_#0241", "Horaire exceptionnel");
                                claAppGestionJour _oJourCopie = new claAppGestionJour(_oBag, _oPlanning);
                                if (!_oJourCopie.Charger(p_CalendrierSource.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + _intJour.ToString() + "_COD_JOUR_TYPE"])) return false;
                                for (int _intPlage = 1; _intPlage <= 5; _intPlage ++)
                                {
                                    if ((bool)_oJourCopie.Enregistrement["FLAG_PLAGE_" + _intPlage.ToString() + "_ACTIVE"] == true)
                                    {
                                        _oClaJour.Enregistrement["FLAG_PLAGE_" + _intPlage.ToString() + "_ACTIVE"] = true;
                                        _oClaJour.Enregistrement["PLAGE_" + _intPlage.ToString() + "_DEBUT"] = _oJourCopie.Enregistrement["PLAGE_" + _intPlage.ToString() + "_DEBUT"];
                                        _oClaJour.Enregistrement["PLAGE_" + _intPlage.ToString() + "_FIN"] = _oJourCopie.Enregistrement["PLAGE_" + _intPlage.ToString() + "_FIN"];                                        
                                    }
                                }
                                _i1 = -1;
                                if (_oClaJour.Valider(ref _i1))
                                {
                                    _oClaJour.Enregistrer();
                                }
                                else
                                {
                                    return false;
                                }
                            }
                            // Private-hours days are bound with false and shared day types with
                            // true, as in f_Copie_Semaines; _oClaJour is unloaded before the next
                            // day.
                            _oClaSemaineExceptionnelle.Definit_Jour(_intJour, false, _oClaJour.Enregistrement.COD_JOUR_TYPE);
                            _oClaJour.Decharger();
                        }
                        else if ((bool)p_CalendrierSource.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["FLAG_J" + _intJour.ToString() + "_JOUR_TYPE_ACTIF"] == true)
                        {
                            _oClaSemaineExceptionnelle.Definit_Jour(_intJour, true, p_CalendrierSource.Semaines.Enregistrement.SEMAINE_TYPERowBySEMAINE_TYPE_EXCEPTIONNELLE["J" + _intJour.ToString() + "_COD_JOUR_TYPE"].ToString());
                        }
                    }
                    // The target week is linked before the exceptional week type is saved; a
                    // failed validation of that type returns false.
                    Semaines.Enregistrement.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = true;
                    Semaines.Enregistrement.COD_SEMAINE_EXCEPTIONNELLE = _oClaSemaineExceptionnelle.Enregistrement.COD_SEMAINE_TYPE;
                    int _i2 = -1;
                    if (_oClaSemaineExceptionnelle.Valider(ref _i2))
                    {
                        _oClaSemaineExceptionnelle.Enregistrer();
                    }
                    else
                    {
                        return false;
                    }
                    _oClaSemaineExceptionnelle.Decharger();
                }
            }
            return true;
        }

        #region Constructeurs

        /// <summary>
        /// Ajout d'un calendrier
        /// </summary>
        /// <param name="p_strCodeCalendrier">Code du calendrier</param>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Ajouter(string p_strCodeCalendrier)
        {
            // A read-only instance refuses to add. Both children are unloaded, opened for writing
            // and loaded for the new code, and the instance is marked loaded, new and in edition
            // but not yet validated.
            if (Lecture_Seule == true) return false;
            _oClaCalendriersAnnees.Decharger();
            _oClaCalendriersSemaines.Decharger();
            _strCodeCalendrier = p_strCodeCalendrier;
            _oClaCalendriersAnnees.Lecture_Seule = false;
            _oClaCalendriersSemaines.Lecture_Seule = false;
            _oClaCalendriersAnnees.Charger(_strCodeCalendrier);
            _oClaCalendriersSemaines.Charger(_strCodeCalendrier);
            _blnCharger = true;
            _blnNouveau = true;
            _blnValide = false;
            _blnEdition = true;
            return true;
        }

        /// <summary>
        /// Chargement d'un calendrier
        /// </summary>
        /// <param name="p_strCodeCalendrier">Code du calendrier</param>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Charger(object p_strCodeCalendrier)
        {
            // Any code object is turned into a string with ToString, so a null code throws.
            return Charger(p_strCodeCalendrier.ToString());
        }
        /// <summary>
        /// Chargement d'un calendrier
        /// </summary>
        /// <param name="p_strCodeCalendrier">Code du calendrier</param>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public bool Charger(string p_strCodeCalendrier)
        {
            // The children take the read-only setting before loading. Returns false only when the
            // years load and the weeks then fail; in every other path the calendar is marked
            // loaded, and edition follows the read-only flag.
            _strCodeCalendrier = p_strCodeCalendrier;
            _blnCharger = false;
            _oClaCalendriersAnnees.Lecture_Seule = _blnLectureSeule;
            _oClaCalendriersSemaines.Lecture_Seule = _blnLectureSeule;
            if (_oClaCalendriersAnnees.Charger(p_strCodeCalendrier))
            {
                if (!_oClaCalendriersSemaines.Charger(p_strCodeCalendrier))
                {
                    return false;
                }
            }
            _blnCharger = true;
            if (!_blnLectureSeule)
                _blnEdition = true;
            else
                _blnEdition = false;

            return true;
        }
        #endregion
        #region Contrôles
        /// <summary>
        /// Contrôle d'unicité
        /// </summary>
        /// <returns></returns>
        public bool Controle_Unicite()
        {
            // Checks the current year row and the current week row for duplicates by calendar code
            // and key, so both current records must be set.
            if (!_oClaCalendriersAnnees.Controle_Unicite(_oClaCalendriersAnnees.Enregistrement.COD_CALENDRIER, _oClaCalendriersAnnees.Enregistrement.ANNEE))
            {
                return false;
            }
            if (!_oClaCalendriersSemaines.Controle_Unicite(_oClaCalendriersSemaines.Enregistrement.COD_CALENDRIER, _oClaCalendriersSemaines.Enregistrement.DATE_DEBUT_SEMAINE))
            {
                return false;
            }
            return true;
      }

        /// <summary>
        /// Contrôle d'unicité: à ne pas utiliser pour ce module.
        /// </summary>
        /// <param name="p_Code"></param>
        /// <param name="p_Libelle"></param>
        /// <returns></returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }
        #endregion

        /// <summary>
        /// Déchargement de l'enregistrement
        /// </summary>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Decharger()
        {
            // On annule les modifications en cours avant de tout décharger.
            if (_oClaCalendriersAnnees.EstModifie | _oClaCalendriersSemaines.EstModifie)
            {
                // Pending changes in either child make the user choose: Yes cancels them, and No
                // stops the unload with false, leaving everything loaded.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0242", "Le calendrier a été modifié, désirez-vous annuler les modifications en cours ?");
                if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    _oClaCalendriersAnnees.Annuler();
                    _oClaCalendriersSemaines.Annuler();
                }
                else
                {
                    return false;
                }
            }
            if (!_oClaCalendriersAnnees.Decharger()) { return false; }
            if (!_oClaCalendriersSemaines.Decharger()) { return false; }
            // The inherited detail row and the state flags are cleared only after both children
            // have unloaded.
            _rowDetail = null;
            _blnCharger = false;
            _blnNouveau = false;
            _blnEdition = false;
            _blnValide = false;
            return true;
        }
        /// <summary>
        /// Dupliquer un enregistrement
        /// </summary>
        /// <param name="p_Code">Code à dupliquer</param>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Dupliquer(object p_Code)
        {
            // Records the source code and assigns the next free code; the copy itself runs in
            // Enregistrer, so the two calls must come in that order.
            _strCodeDupliquer = p_Code.ToString();
            _strCodeCalendrier = getNextCodeCalendrier();
            return true;

         }
        /// <summary>
        /// Mise à jour de l'enregistrement courant
        /// </summary>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Enregistrer()
        {
            int _i1;
            // Outside edition, saving does nothing and returns true.
            if (!_blnEdition) return true;
            // A pending duplication copies years and then weeks from the recorded code, and is
            // cleared only when both succeed.
            if (_strCodeDupliquer.Trim().Length > 0)
            {
                if (!f_Copie_Annees(_strCodeDupliquer)) return false;
                if (!f_Copie_Semaines(_strCodeDupliquer)) return false;
                _strCodeDupliquer = string.Empty;
            }
            _i1 = -1;
            // A failed years validation skips that save without failing the call. Weeks are
            // validated and saved only when loaded.
            if (_oClaCalendriersAnnees.Valider(ref _i1))
            {
                if (!_oClaCalendriersAnnees.Enregistrer()) { return false; }
            }
            _i1 = -1;
            if (_oClaCalendriersSemaines.EstCharger)
            {
                if (_oClaCalendriersSemaines.Valider(ref _i1))
                {
                    if (!_oClaCalendriersSemaines.Enregistrer()) { return false; }
                }
            }
            return true;
        }

        /// <summary>
        /// Supprimer l'enregistrement courant.
        /// </summary>
        /// <returns></returns>
        public override bool Supprimer()
        {
            string _strFiltre = string.Empty;
            // A calendar still used by any resource is refused with a message.
            AddFiltreEgale(_oPlanning .dsRessource.RESSOURCE.COD_CALENDRIERColumn, ref _strFiltre, _strCodeCalendrier);
            if (_oPlanning.dsRessource.RESSOURCE.Select(_strFiltre).Length > 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0243", "Le calendrier est utilisé par une ressource, il n'est pas possible de le supprimer.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Stop);
                return false;
            }
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0244", "Etes-vous sûr de vouloir supprimer le calendrier '%1' ?", new string[] { _strCodeCalendrier });
            // The confirmation is asked only when Active_Evenement_Message is on; otherwise the
            // deletion goes ahead.
            if (Active_Evenement_Message && f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
            {
                return false;
            }
            if (!_oClaCalendriersAnnees.Supprimer_Tout())
            {
                return false;
            }
            if (!_oClaCalendriersSemaines.Supprimer_Tout())
            {
                return false;
            }
            // Week types and day types are matched with LIKE on the code and a hyphen, for example
            // 'CA3-%', which leaves CA31 rows alone. Rows are only marked deleted.
            foreach (dsCalendrier.SEMAINE_TYPERow row1 in _oPlanning.dsCalendrier.SEMAINE_TYPE.Select(_oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn.ColumnName + " LIKE '" + _strCodeCalendrier + "-%'", ""))
            {
                row1.Delete();
            }
            foreach (dsCalendrier.DETAIL_JOUR_TYPERow row1 in _oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.Select(_oPlanning.dsCalendrier.DETAIL_JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName + " LIKE '" + _strCodeCalendrier + "-%'", ""))
            {
                row1.Delete();
            }
            foreach (dsCalendrier.JOUR_TYPERow row1 in _oPlanning.dsCalendrier.JOUR_TYPE.Select(_oPlanning.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName + " LIKE '" + _strCodeCalendrier + "-%'", ""))
            {
                row1.Delete();
            }
            return true;
        }
        /// <summary>
        /// Validation pour mise à jour
        /// </summary>
        /// <param name="p_intCodeRetour">Code retour d'erreur</param>
        /// <returns>Vrai si tout c'est bien passé</returns>
        public override bool Valider(ref int  p_intCodeRetour)
        {
            // _blnValide is cleared first and set only after both children pass. Each loaded child
            // is validated twice: first with the caller's return code, then, if it has records,
            // with a local one.
            _blnValide = false;
            if (_oClaCalendriersAnnees.EstCharger)
            {
                if (!_oClaCalendriersAnnees.Valider(ref p_intCodeRetour))
                {
                    return false;
                }
            }
            if (_oClaCalendriersSemaines.EstCharger)
            {
                if (!_oClaCalendriersSemaines.Valider(ref p_intCodeRetour))
                {
                    return false;
                }
            }
            if (_oClaCalendriersAnnees.EstCharger)
            {
                int _i1 = -1;
                if (_oClaCalendriersAnnees.Enregistrements != null && _oClaCalendriersAnnees.Enregistrements.Length > 0)
                {
                    if (!_oClaCalendriersAnnees.Valider(ref _i1)) return false;
                }
            }
            if (_oClaCalendriersSemaines.EstCharger)
            {
                int _i1 = -1;
                if (_oClaCalendriersSemaines.Enregistrements != null && _oClaCalendriersSemaines.Enregistrements.Length > 0)
                {
                    if (!_oClaCalendriersSemaines.Valider(ref _i1)) return false;
                }
            }
            _blnValide = true;
            return true;
        }
        
        // Gérer l'aspect "Calendrier" de l'Emploi-Semaine Type
        public static List<string> GetListeCalendriersEmploiSemaine(string p_StrCodeSemaine, ObvaLio.AppLayer.ClaAppPlanning _oplanning, DateTime p_dateGauche, Dictionary <string, System .Collections.Generic.List <DateTime>> p_ListDates)
        {
            // Finds calendars that use p_StrCodeSemaine as the annual week type for years from the
            // year of p_dateGauche minus one, or as the weekly type for weeks starting from the
            // first week of p_dateGauche's year. In the caller's p_ListDates, each calendar found
            // gets every date covered, and neither list takes duplicates.
            List<string> _OListeCalendriers = new List<string>();
            List<DateTime> _OListeDates;
            DateTime _DStartAnnee = default(DateTime);
            int _IYear = 0 ;
            string _StrFiltre = String.Empty;
            try
            {

                // Example: with p_dateGauche in 2026, year rows from 2025 on are considered.
                claAppGestionRoot.AddFiltreSuperieurEgale(_oplanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn, ref _StrFiltre, (p_dateGauche.Year - 1));
                claAppGestionRoot.AddFiltreEgale(_oplanning .dsCalendrier.CALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn ,ref _StrFiltre,p_StrCodeSemaine );

                // Rows are sorted by calendar code, so calendars enter the list in code order
                // within each pass.
                DataRow[] _DRows = _oplanning.dsCalendrier.CALENDRIER_ANNEE.Select(_StrFiltre, _oplanning.dsCalendrier.CALENDRIER_ANNEE.COD_CALENDRIERColumn.ColumnName);

                foreach (DataRow _DRow in _DRows)
                {
                    string _StrCalendrier = _DRow[_oplanning.dsCalendrier.CALENDRIER_ANNEE.COD_CALENDRIERColumn.ColumnName].ToString();
                    if (!_OListeCalendriers.Contains(_StrCalendrier))
                    {
                        _OListeCalendriers.Add(_StrCalendrier);
                    }

                    _OListeDates = null;

                    // An existing date list in p_ListDates is extended rather than replaced, so
                    // dates from earlier calls are kept.
                    if (!p_ListDates.TryGetValue(_StrCalendrier, out _OListeDates) )
                    {
                        _OListeDates  = new List<DateTime>();
                        p_ListDates.Add(_StrCalendrier, _OListeDates);
                    }

                    _IYear = Convert.ToInt32(_DRow[_oplanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName]);
                    // Walks week by week from the first day of the year's first week, adding seven
                    // dates per pass, until claControleurCalendriers.get_YearOfDate reports
                    // another year.
                    _DStartAnnee = CalreVo.Kernel.DateTimeTools.GetFirstDayOfFirstWeek((short)_IYear);
                    do
                    {
                        for (int i = 0; i <= 6; i++)
                        {
                            if (!_OListeDates.Contains(_DStartAnnee.AddDays(i)))
                            {
                                _OListeDates.Add(_DStartAnnee.AddDays(i));

                            }
                        }

                        _DStartAnnee = _DStartAnnee.AddDays(7);
                    } while (claControleurCalendriers.get_YearOfDate(_DStartAnnee) == _IYear );

                }


                _StrFiltre = string.Empty;
                // Second pass: weeks whose weekly type is p_StrCodeSemaine and which start on or
                // after the first week of p_dateGauche's year.
                claAppGestionRoot.AddFiltreEgale(_oplanning .dsCalendrier.CALENDRIER_SEMAINE .COD_SEMAINE_TYPE_HEBDOColumn ,ref _StrFiltre,p_StrCodeSemaine);
                claAppGestionRoot.AddFiltreSuperieurEgale(_oplanning .dsCalendrier.CALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn,ref _StrFiltre,CalreVo.Kernel.DateTimeTools .GetFirstDayOfFirstWeek((short)p_dateGauche.Year ));

                DataRow[] _DRows1 = _oplanning.dsCalendrier.CALENDRIER_SEMAINE.Select(_StrFiltre, _oplanning.dsCalendrier.CALENDRIER_SEMAINE.COD_CALENDRIERColumn.ColumnName);

                foreach (DataRow _DRow in _DRows1)
                {
                    string _StrCalendrier = _DRow[_oplanning.dsCalendrier.CALENDRIER_SEMAINE.COD_CALENDRIERColumn.ColumnName].ToString();
                    if (!_OListeCalendriers.Contains(_StrCalendrier))
                    {
                        _OListeCalendriers.Add(_StrCalendrier);
                    }

                    _OListeDates = null;

                    if (!p_ListDates.TryGetValue(_StrCalendrier, out _OListeDates))
                    {
                        _OListeDates  = new List<DateTime>();
                        p_ListDates.Add(_StrCalendrier, _OListeDates);
                    }

                    // For a weekly type, only the seven days from the week's start date are added.
                    _DStartAnnee = (DateTime)_DRow[_oplanning.dsCalendrier.CALENDRIER_SEMAINE.DATE_DEBUT_SEMAINEColumn.ColumnName];

                    for (int i = 0; i <= 6; i++)
                    {
                        if (!_OListeDates.Contains(_DStartAnnee.AddDays( i)))
                        {
                            _OListeDates.Add(_DStartAnnee.AddDays(i));

                        }
                    }
                }

            }
            catch {
                
            }
            // Also reached after an exception, which the empty catch swallows, so the list and
            // p_ListDates can be partial.
            return _OListeCalendriers;
        }
    }
}
