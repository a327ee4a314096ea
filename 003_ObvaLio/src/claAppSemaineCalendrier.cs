/*
 * Builds a week of seven day interval collections from per-day schedule settings and identifies
 * the week by a hash of four week codes. SetJour turns a day's active factions and their pauses
 * into intervals on that day. A night faction that crosses midnight also writes onto the next day;
 * on day 7 it instead records a flag and the day type, which ReportFactionNuitPrecedente can use
 * to put the spillover on day 1 of another week. Results depend on call order, because a day
 * faction is trimmed against worked intervals already on its day, such as those carried over from
 * the previous day. Calcul then recomputes every day once, ReCalcul does so on each call, and
 * setting any code property refreshes the hash.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    public class claAppSemaineCalendrier
    {
        /// <summary>
        /// Keyed 1 to 7. The constructor creates all seven entries, so indexing with any value in
        /// that range never misses.
        /// </summary>
        private SortedList <short , claAppCollectionIntervalCalendrier > _colJours;

        private string _strCodeSemaineAnuelle;

        private string _strCodeSemaineHebdo;

        private string _strCodeSemaineExcept;

        private string _strCodeSemainePrecedente;


        /// <summary>
        /// Set by SetJour when day 7 has a night faction crossing midnight, since there is no next
        /// day in this week to receive the part after midnight.
        /// </summary>
        private bool _blnFlagJ7FactionNuit;

        /// <summary>
        /// Day type code of that day 7 night faction. It is only set together with the flag above.
        /// </summary>
        private string _strCodeJourJ7;

        /// <summary>
        /// Cached result of GetHash over the four week codes. Each code setter and constructor
        /// recomputes it.
        /// </summary>
        private int _hash;

        /// <summary>
        /// Makes Calcul run only once. Only the constructor sets it back to false.
        /// </summary>
        private bool _blnCalculer;

        /// <summary>
        /// Suffix appended to day codes built by SetJour and ReportFactionNuitPrecedente. It is
        /// empty unless EstEchelleCondensee has been called before those calls.
        /// </summary>
        private string _strEchelleTemps;





        public claAppSemaineCalendrier()
        {
            _colJours = new SortedList<short, claAppCollectionIntervalCalendrier>(7);

            _colJours.Add((short)1, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)2, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)3, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)4, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)5, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)6, new claAppCollectionIntervalCalendrier(DateTime.MinValue));
            _colJours.Add((short)7, new claAppCollectionIntervalCalendrier(DateTime.MinValue));

            _blnCalculer = false;
            _strCodeJourJ7 = string.Empty;
            _blnFlagJ7FactionNuit = false;

            _strCodeSemaineAnuelle = string.Empty;
            _strCodeSemaineHebdo = string.Empty;
            _strCodeSemaineExcept = string.Empty;
            _strCodeSemainePrecedente = string.Empty;

            f_CalculHashCode();

            _strEchelleTemps = string.Empty;
        }

        /// <summary>
        /// Runs the default constructor first so all seven empty days exist, then stores the codes
        /// and rehashes.
        /// </summary>
        public claAppSemaineCalendrier(string p_strCodeSemaineAnnuelle, string p_strCodeSemaineHebdo , string p_strCodeSemaineExcep)
            : this()
        {
            _strCodeSemaineAnuelle = p_strCodeSemaineAnnuelle;
            _strCodeSemaineHebdo = p_strCodeSemaineHebdo;
            _strCodeSemaineExcept = p_strCodeSemaineExcep;

            f_CalculHashCode();
        }

        /// <summary>
        /// Takes the four codes, the day 7 night flag and code, and a new collection built from
        /// each source day. The hash is recomputed from the copied codes rather than read from the
        /// source.
        /// </summary>
        public claAppSemaineCalendrier(ref claAppSemaineCalendrier p_Source)
            : this()
        {
            _strCodeSemaineAnuelle = p_Source.CodeSemaineAnnuelle;
            _strCodeSemaineHebdo = p_Source.CodeSemaineHebdo;
            _strCodeSemaineExcept = p_Source.CodeSemaineExceptionnell;
            _strCodeSemainePrecedente = p_Source.CodeSemainePrecedente;
            f_CalculHashCode();

            _blnFlagJ7FactionNuit = p_Source.FlagFactionNuitJ7;

            for (int intI = 1; intI <= 7; intI++)
                _colJours[(short)intI] = new claAppCollectionIntervalCalendrier(p_Source.get_GetJour((short)intI));

            _strCodeJourJ7 = p_Source.CodeJourJ7;
        }


        /// <summary>
        /// Returns null for any number outside 1 to 7 instead of throwing.
        /// </summary>
        public claAppCollectionIntervalCalendrier get_GetJour(short p_intJour)
        {
            if (p_intJour > 0 && p_intJour < 8)
            {
                return _colJours[p_intJour];
            }
            return null;
        }

        public string CodeSemaineAnnuelle
        {
            get { return _strCodeSemaineAnuelle; }
            set
            {
                _strCodeSemaineAnuelle = value;
                f_CalculHashCode();
            }
        }

        public string CodeSemaineHebdo
        {
            get { return _strCodeSemaineHebdo; }
            set
            {
                _strCodeSemaineHebdo = value;
                f_CalculHashCode();
            }
        }

        public string CodeSemaineExceptionnell
        {
            get { return _strCodeSemaineExcept; }
            set
            {
                _strCodeSemaineExcept = value;
                f_CalculHashCode();
            }
        }

        public string CodeSemainePrecedente
        {
            get { return _strCodeSemainePrecedente; }
            set
            {
                _strCodeSemainePrecedente = value;
                f_CalculHashCode();
            }
        }

        public int Hash { get { return _hash; } }

        public bool FlagFactionNuitJ7 { get { return _blnFlagJ7FactionNuit; } }
        public string CodeJourJ7 { get { return _strCodeJourJ7; } }

        /// <summary>
        /// Only changes codes produced by later SetJour or ReportFactionNuitPrecedente calls.
        /// </summary>
        public void EstEchelleCondensee()
        {
            _strEchelleTemps = "-1";
        }

        /// <summary>
        /// Returns true at once if already computed. Any exception from a day is swallowed and
        /// reported as false, leaving the flag unset so a later call retries.
        /// </summary>
        public bool Calcul(bool p_SansPause)
        {
            try
            {
                if (_blnCalculer)
                {
                    return true;
                }

                foreach (claAppCollectionIntervalCalendrier item in _colJours.Values)
                {
                    item.ReCalcul(p_SansPause);
                }

                _blnCalculer = true;

                return true;
            }
            catch { return false; }
        }

        /// <summary>
        /// Same as Calcul without the already-computed check, so it can be used after days have
        /// changed.
        /// </summary>
        public bool ReCalcul(bool p_SansPause)
        {
            try
            {
                foreach (claAppCollectionIntervalCalendrier item in _colJours.Values)
                {
                    item.ReCalcul(p_SansPause);
                }

                _blnCalculer = true;

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Does nothing for day numbers outside 1 to 7 or when p_Jour is not loaded.
        /// </summary>
        public void SetJour(short p_shtNumJour, ref claAppGestionJour p_Jour)
        {
            claAppCollectionIntervalCalendrier J = null;
            claAppCollectionIntervalCalendrier Jplus1 = null;
            int shtHeureDeb = 0;
            int shtHeureFin = 0;
            int shtIntervaleCalculFin = 0;
            claAppIntervalCalendrier Intervale;
            string strCodeJ = string.Empty;
            string strCodeJplus1 = string.Empty;
            string strCodeJplus1Tmp = string.Empty;

            if (p_shtNumJour <= 0 || p_shtNumJour > 7) return;

            if (!p_Jour.EstCharger)
            {
                return;
            }

            J = _colJours[p_shtNumJour];

            // Only days 1 to 6 have a next day in this week. Its code is captured before any
            // interval is added so the final code can be rebuilt from it.
            if (p_shtNumJour <= 6)
            {
                Jplus1 = _colJours[(short)(p_shtNumJour + 1)];
                strCodeJplus1 = Jplus1.Code;
            }

            strCodeJ = J.Code;

            // A day with no active faction gets one non-worked interval spanning 0 to 1440 and a
            // "JT_NT" code prefix. This path returns early, so _strEchelleTemps is not appended
            // and the next day's code is left untouched.
            if (!p_Jour.FLAG_FACTION_JOUR_ACTIVE &&
                !p_Jour.FLAG_FACTION_MATIN_ACTIVE &&
                !p_Jour.FLAG_FACTION_APRESMIDI_ACTIVE &&
                !p_Jour.FLAG_FACTION_NUIT_ACTIVE)
            {
                Intervale = new claAppIntervalCalendrier(false, 0, 1440, false);
                J.AddInterval(Intervale);

                J.Code = "JT_NT" + strCodeJ;
                return;
            }

            // Latest end among worked intervals already on this day, 0 if there are none. For
            // example, a previous night spillover of 0 to 360 gives 360.
            shtIntervaleCalculFin = f_getHeureFinIntervalCourant(ref J);

            if (p_Jour.FLAG_FACTION_JOUR_ACTIVE)
            {
                p_Jour.getHeureFaction(eFaction.Jour, ref shtHeureDeb, ref shtHeureFin);
                // A day faction starting before that end is trimmed to start at it. With
                // carry-over ending at 360, a faction 300 to 1020 becomes 360 to 1020, while a
                // faction 120 to 300 adds nothing and returns before any code is updated.
                if (shtIntervaleCalculFin > shtHeureDeb)
                {
                    if (shtHeureFin > shtIntervaleCalculFin)
                    {
                        Intervale = new claAppIntervalCalendrier(true, shtIntervaleCalculFin, shtHeureFin, false);
                    }
                    else
                    {
                        return;
                    }
                }
                else
                {
                    Intervale = new claAppIntervalCalendrier(true, shtHeureDeb, shtHeureFin, false);
                }

                J.AddInterval(Intervale);

                // Up to four pauses, stopping at the first one getPauseFaction does not return. A
                // pause after the carry-over end is kept whole, one straddling it is cut to start
                // there, and one ending before it is dropped.
                for (int intI = 1; intI <= 4; intI++)
                {
                    if (!p_Jour.getPauseFaction(eFaction.Jour, intI, ref shtHeureDeb, ref shtHeureFin))
                        break;
                    else
                    {
                        if (shtIntervaleCalculFin < shtHeureDeb)
                        {
                            Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                            J.AddInterval(Intervale);
                        }
                        else if (shtIntervaleCalculFin > shtHeureDeb && shtIntervaleCalculFin < shtHeureFin)
                        {
                            Intervale = new claAppIntervalCalendrier(false, shtIntervaleCalculFin, shtHeureFin, true);
                            J.AddInterval(Intervale);
                        }
                    }
                }

            }
            else
            {
                // Without a day faction, morning, afternoon and night can each add a span and its
                // pauses, with no trimming against earlier intervals.
                if (p_Jour.FLAG_FACTION_MATIN_ACTIVE)
                {
                    p_Jour.getHeureFaction(eFaction.Matin, ref shtHeureDeb, ref shtHeureFin);
                    Intervale = new claAppIntervalCalendrier(true, shtHeureDeb, shtHeureFin, false);
                    J.AddInterval(Intervale);

                    for (int intI = 1; intI <= 4; intI++)
                    {
                        if (!p_Jour.getPauseFaction(eFaction.Matin, intI, ref shtHeureDeb, ref shtHeureFin))
                            break;
                        else
                        {
                            Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                            J.AddInterval(Intervale);
                        }
                    }
                }

                if (p_Jour.FLAG_FACTION_APRESMIDI_ACTIVE)
                {
                    p_Jour.getHeureFaction(eFaction.Apres_Midi, ref shtHeureDeb, ref shtHeureFin);
                    Intervale = new claAppIntervalCalendrier(true, shtHeureDeb, shtHeureFin, false);
                    J.AddInterval(Intervale);

                    for (int intI = 1; intI <= 4; intI++)
                    {
                        if (!p_Jour.getPauseFaction(eFaction.Apres_Midi, intI, ref shtHeureDeb, ref shtHeureFin))
                            break;
                        else
                        {
                            Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                            J.AddInterval(Intervale);
                        }
                    }
                }

                if (p_Jour.FLAG_FACTION_NUIT_ACTIVE)
                {
                    p_Jour.getHeureFaction(eFaction.Nuit, ref shtHeureDeb, ref shtHeureFin);
                    // An end earlier than the start means the night crosses midnight. For example,
                    // 1320 to 360 gives 1320 to 1440 here and 0 to 360 on the next day.
                    if (shtHeureFin < shtHeureDeb)
                    {
                        Intervale = new claAppIntervalCalendrier(true, shtHeureDeb, 1440, false);
                        J.AddInterval(Intervale);

                        if (Jplus1 != null)
                        {
                            Intervale = new claAppIntervalCalendrier(true, 0, shtHeureFin, false);
                            Jplus1.AddInterval(Intervale);

                            strCodeJplus1Tmp = p_Jour.CODE_JOUR_TYPE;
                        }
                        else
                        {
                            // Day 7 keeps only the part before midnight; the flag and day type
                            // record the rest.
                            _blnFlagJ7FactionNuit = true;
                            _strCodeJourJ7 = p_Jour.CODE_JOUR_TYPE;
                        }
                    }
                    else
                    {
                        Intervale = new claAppIntervalCalendrier(true, shtHeureDeb, shtHeureFin, false);
                        J.AddInterval(Intervale);
                    }

                    for (int intI = 1; intI <= 4; intI++)
                    {
                        if (!p_Jour.getPauseFaction(eFaction.Nuit, intI, ref shtHeureDeb, ref shtHeureFin))
                            break;
                        else
                        {
                            // Night pauses starting before 480 are put entirely on the next day,
                            // or dropped on day 7. A pause whose end is below its start is split
                            // across midnight, and any other pause stays on this day.
                            if (shtHeureDeb < 480)
                            {
                                if (Jplus1 != null)
                                {
                                    Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                                    Jplus1.AddInterval(Intervale);
                                }
                            }
                            else if (shtHeureDeb > shtHeureFin)
                            {
                                Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, 1440, true);
                                J.AddInterval(Intervale);
                                if (Jplus1 != null)
                                {
                                    Intervale = new claAppIntervalCalendrier(false, 0, shtHeureFin, true);
                                    Jplus1.AddInterval(Intervale);
                                }
                            }
                            else
                            {
                                Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                                J.AddInterval(Intervale);
                            }
                        }
                    }
                }
            }
            // The new day type goes in front of the day's previous code.
            J.Code = p_Jour.CODE_JOUR_TYPE + strCodeJ + _strEchelleTemps;
            if (Jplus1 != null)
            {
                // The next day's code is rewritten even when nothing spilled onto it; in that case
                // only _strEchelleTemps is appended.
                Jplus1.Code = strCodeJplus1 + strCodeJplus1Tmp + _strEchelleTemps;
            }
        }

        /// <summary>
        /// Places a night faction's after-midnight part and its early pauses on day 1. It does
        /// nothing for a null or unloaded day or one without an active night faction.
        /// </summary>
        public void ReportFactionNuitPrecedente(ref claAppGestionJour p_Jour)
        {
            claAppCollectionIntervalCalendrier J1 = null;
            int shtHeureDeb = 0;
            int shtHeureFin = 0;
            claAppIntervalCalendrier Intervale;

            string strCodeJ1 = string.Empty;

            if (p_Jour == null || !p_Jour.EstCharger) return;

            if (!p_Jour.FLAG_FACTION_NUIT_ACTIVE) return;

            J1 = _colJours[(short)1];
            // Built before any interval is added. Once the night faction check passes, it replaces
            // day 1's code even when the night does not cross midnight.
            strCodeJ1 = J1.Code + p_Jour.CODE_JOUR_TYPE + _strEchelleTemps;

            p_Jour.getHeureFaction(eFaction.Nuit, ref shtHeureDeb, ref shtHeureFin);
            if (shtHeureFin < shtHeureDeb)
            {
                Intervale = new claAppIntervalCalendrier(true, 0, shtHeureFin, false);
                J1.AddInterval(Intervale);

                for (int intI = 1; intI <= 4; intI++)
                {
                    if (!p_Jour.getPauseFaction(eFaction.Nuit, intI, ref shtHeureDeb, ref shtHeureFin))
                        break;
                    else
                    {
                        // Only pauses starting before 480 belong to the after-midnight part. The
                        // others fell on the day the night started.
                        if (shtHeureDeb < 480)
                        {
                            Intervale = new claAppIntervalCalendrier(false, shtHeureDeb, shtHeureFin, true);
                            J1.AddInterval(Intervale);
                        }
                    }

                }
            }
            J1.Code = strCodeJ1;
        }

        /// <summary>
        /// The copy constructor takes its argument by ref, and this cannot be passed by ref, so it
        /// goes through a local variable.
        /// </summary>
        public claAppSemaineCalendrier  Copy()
        {
            claAppSemaineCalendrier S = this;
            return new claAppSemaineCalendrier(ref S);
        }

        #region " Fonctions rivées "

        /// <summary>
        /// Only intervals whose Travailler is true count. Pauses and non-worked spans do not push
        /// the end forward.
        /// </summary>
        private int f_getHeureFinIntervalCourant(ref claAppCollectionIntervalCalendrier p_Jour)
        {
            int shtHeureFin = 0;

            foreach (claAppIntervalCalendrier Intervale in p_Jour.Intervales)
            {
                if (Intervale.Travailler)
                {
                    shtHeureFin = Math.Max(shtHeureFin, Intervale.Fin);
                }
            }

            return shtHeureFin;
        }
        
        private void f_CalculHashCode()
        {
            _hash = GetHash(_strCodeSemaineAnuelle,_strCodeSemaineHebdo,_strCodeSemaineExcept, _strCodeSemainePrecedente);
        }

        /// <summary>
        /// Hashes the four codes joined without a separator. The static form lets callers compute
        /// the same value from codes without building a week.
        /// </summary>
        public static int GetHash(string p_strCodeSemaineAnnuelle, string p_strCodeSemaineHebdo, string p_strCodeSemaineExcep , string p_strCodeSemainePrecedente)
        {
            return (p_strCodeSemaineAnnuelle + p_strCodeSemaineHebdo + p_strCodeSemaineExcep + p_strCodeSemainePrecedente ).ToString().GetHashCode();
        }
        #endregion
    }
}
