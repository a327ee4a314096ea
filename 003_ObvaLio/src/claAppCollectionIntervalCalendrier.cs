/*
 * Turns a sorted set of calendar intervals into a gap-free run of pieces from 0 to 1440. Calcul
 * clears each interval's Traiter flag, then f_CalculChainage groups the intervals into chains,
 * each a base interval plus the intervals lying wholly inside it. f_Parcours_Intervals then walks
 * those chains with a cursor, writing filler, contained and remainder pieces into
 * IntervalesCalcules under keys 0, 1, 2 and so on. Traiter is mutable state held on the intervals
 * themselves and serves as a visited marker, so chaining must start with every flag false.
 * IntervalesCalcules stays empty until Calcul or ReCalcul runs.
 */
using System;
using System.Collections.Generic;


namespace ObvaLio
{
    public class claAppCollectionIntervalCalendrier
    {
        private DateTime _dteBase;
        private string _strCode = string.Empty;
        /// <summary>
        /// Ordered by IComparerInterval; an interval the comparer treats as equal to one already
        /// present is dropped by SortedSet.Add.
        /// </summary>
        private SortedSet<claAppIntervalCalendrier> _lstIntervales;
        /// <summary>
        /// Output of f_Parcours_Intervals, keyed by emission order from 0 and cleared at the start
        /// of each Calcul.
        /// </summary>
        private SortedList<int, claAppIntervalCalendrier> _lstInvervalesCalcules;
        /// <summary>
        /// Chains keyed from 0 in the order their base intervals come out of _lstIntervales.
        /// </summary>
        private SortedList<int, ChainageIntervale> _lstChainage;

        public claAppCollectionIntervalCalendrier(DateTime p_dteReference)
        {
            this._dteBase = p_dteReference;
            _lstIntervales = new SortedSet<claAppIntervalCalendrier>(new IComparerInterval());
            _lstInvervalesCalcules = new SortedList<int, claAppIntervalCalendrier>(20);
            _lstChainage = new SortedList<int, ChainageIntervale>(5);
        }
        public claAppCollectionIntervalCalendrier(string p_strCode)
        {
            // A collection built from a code has no reference date, so DateBase is
            // DateTime.MinValue.
            this._dteBase = DateTime.MinValue;
            this._strCode = p_strCode;
            _lstIntervales = new SortedSet<claAppIntervalCalendrier>(new IComparerInterval());
            _lstInvervalesCalcules = new SortedList<int, claAppIntervalCalendrier>(20);
            _lstChainage = new SortedList<int, ChainageIntervale>(5);
        }

        /// <summary>
        /// Copies the date, the code and a Clone of each interval; IntervalesCalcules is not
        /// copied, so Calcul must run on the copy before it is read.
        /// </summary>
        public claAppCollectionIntervalCalendrier(claAppCollectionIntervalCalendrier p_source)
            : this(p_source.DateBase)
        {
            this._strCode = p_source.Code;
            foreach (claAppIntervalCalendrier itl in p_source.Intervales)
            {
                _lstIntervales.Add(itl.Clone());
            }
        }
        public SortedSet<claAppIntervalCalendrier> Intervales
        {
            get
            {
                // Returns the live set; intervals added through it bypass AddInterval and leave
                // Code unchanged.
                return _lstIntervales;
            }
        }

        public SortedList<int, claAppIntervalCalendrier> IntervalesCalcules
        {
            get
            {
                return _lstInvervalesCalcules;
            }
        }

        public DateTime DateBase
        {
            get
            {
                return this._dteBase;
            }
            set
            {
                this._dteBase = value;
            }
        }

        public string Code
        {
            get
            {
                return _strCode;
            }
            set
            {
                _strCode = value;
            }
        }

        public void AddInterval(claAppIntervalCalendrier p_Interval)
        {
            this._lstIntervales.Add(p_Interval);
            // Adding an interval clears Code, so the collection no longer carries its code once
            // its intervals change.
            this._strCode = String.Empty;
        }

        public void Calcul(bool p_SansPause = false)
        {
            claAppIntervalCalendrier intervaleTest = new claAppIntervalCalendrier(false, 0, 1440, false);
            _lstInvervalesCalcules.Clear();
            _lstChainage.Clear();
            // f_CalculChainage only starts chains from intervals whose Traiter is false, so every
            // flag is reset first.
            foreach (claAppIntervalCalendrier itl in _lstIntervales)
            {
                itl.Traiter = false;
            }
            f_CalculChainage();
            f_Parcours_Intervals(p_SansPause);
        }

        public void ReCalcul(bool p_SansPause = false)
        {
            // Does the same clearing as Calcul and then calls it, which clears again, so the
            // result is the same as Calcul's.
            _lstInvervalesCalcules.Clear();
            _lstChainage.Clear();
            foreach (claAppIntervalCalendrier itl in _lstIntervales)
            {
                itl.Traiter = false;
            }
            Calcul(p_SansPause);
        }

        /// <summary>
        /// Example: if the set yields A [480,1020] first and then P [720,780], A becomes chain 0
        /// and P lands in its contained list, so no chain is made for P.
        /// </summary>
        private void f_CalculChainage()
        {
            int iDebutGlobal, iFinGlobal;
            int i = 0;
            iDebutGlobal = -1;
            iFinGlobal = -1;
            foreach (claAppIntervalCalendrier itl in _lstIntervales)
            {
                if (!itl.Traiter)
                {
                    ChainageIntervale chainageInterval = new ChainageIntervale(itl);
                    _lstChainage.Add(i, chainageInterval);
                    i++;
                    itl.Traiter = true;
                    iDebutGlobal = itl.Debut;
                    iFinGlobal = itl.Fin;
                    foreach (claAppIntervalCalendrier itl2 in _lstIntervales)
                    {
                        // Contained means inside the base bounds, ends included; the inner loop
                        // scans the whole set, so an unclaimed interval that sorts before its base
                        // is still captured.
                        if (itl2.Debut >= iDebutGlobal && itl2.Fin <= iFinGlobal && !itl2.Traiter)
                        {
                            itl2.Traiter = true;
                            chainageInterval.Add(itl2);
                        }
                    }
                }
            }
            // Leaves every flag false so the next call starts clean.
            foreach (claAppIntervalCalendrier itl in _lstIntervales)
            {
                itl.Traiter = false;
            }
        }

        private void f_Parcours_Intervals(bool p_SansPause)
        {
            ChainageIntervale klCh;
            int iDernierTemps, iPlusGrandTempsDuJour;
            bool bDernierTravail, bSupprPause;
            // iDernierTemps is the cursor: the end of the last piece written, and the start of the
            // next one.
            iDernierTemps = 0;
            iPlusGrandTempsDuJour = 0;
            bDernierTravail = false;
            bSupprPause = false;
            claAppIntervalCalendrier itl;
            claAppIntervalCalendrier intervaleTemp = null;
            int y = 0;

            // With no chains the loop is skipped, both the cursor and iPlusGrandTempsDuJour stay
            // 0, and the tail writes a single non-working piece [0,1440].
            for (int i = 0, j = _lstChainage.Count - 1; i <= j; i++)
            {
                klCh = _lstChainage[i];
                itl = klCh.IntervalBase;
                iPlusGrandTempsDuJour = itl.Fin;
                bDernierTravail = itl.Travailler;
                if (itl.Debut > 0)
                {
                    // The cursor is always 0 at the first chain, so a base starting after 0 gets a
                    // leading non-working piece.
                    if (i == 0 && iDernierTemps == 0)
                    {
                        intervaleTemp = new claAppIntervalCalendrier(false, 0, itl.Debut, false);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itl.Debut;
                        y++;
                    }
                }
                if (i > 0)
                {
                    // The previous base ends exactly where this one starts but was not fully
                    // written, so its remainder is written with its own Travailler.
                    if (_lstChainage[i - 1].IntervalBase.Fin == itl.Debut && iDernierTemps < _lstChainage[i - 1].IntervalBase.Fin)
                    {
                        intervaleTemp = new claAppIntervalCalendrier(_lstChainage[i - 1].IntervalBase.Travailler, iDernierTemps, itl.Debut, false);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itl.Debut;
                        y++;
                    }
                    else if (_lstChainage[i - 1].IntervalBase.Debut < itl.Debut && _lstChainage[i - 1].IntervalBase.Fin > itl.Debut)
                    {
                        //on fait rien car on pourra fusionner cet interval plus tard avec le suivant.
                    }
                    else
                    {
                        // A gap between non-overlapping bases becomes a non-working piece; when
                        // the previous base overlaps this start, nothing is written and the cursor
                        // waits.
                        intervaleTemp = new claAppIntervalCalendrier(false, iDernierTemps, itl.Debut, false);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itl.Debut;
                        y++;
                    } 
                }
                // Example with chain 0 = A [480,1020] working, holding P [720,780]: after the
                // leading [0,480], this branch writes [480,720] with A's Travailler and then P's
                // [720,780]. The cursor ends at 780, and the tail writes [780,1020] working and
                // [1020,1440] non-working.
                if (klCh.IntervalContenus.Count > 0 && !p_SansPause)
                {
                    foreach (claAppIntervalCalendrier itlCont in klCh.IntervalContenus)
                    {
                        if (itlCont.Fin <= iDernierTemps)
                        {
                            // Skips contained intervals already covered by earlier pieces.
                            continue;
                        }
                        if (iDernierTemps < itlCont.Debut)
                        {
                            // Filler takes the base's Travailler and a false pause flag; the
                            // cursor is not moved because the next piece starts at itlCont.Debut
                            // through Math.Max.
                            intervaleTemp = new claAppIntervalCalendrier(bDernierTravail, iDernierTemps, itlCont.Debut, bSupprPause);
                            _lstInvervalesCalcules.Add(y, intervaleTemp);
                            y++;
                        }
                        intervaleTemp = new claAppIntervalCalendrier(itlCont.Travailler, Math.Max(iDernierTemps, itlCont.Debut), itlCont.Fin, itlCont.EstPause);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itlCont.Fin;
                        y++;
                    }
                    // The base's remainder is written here only when a next chain starts at or
                    // after its end; for the last chain, the tail after the loop covers it.
                    if (iDernierTemps < itl.Fin && _lstChainage.Count > i + 1 && _lstChainage[i + 1].IntervalBase.Debut >= itl.Fin)
                    {
                        intervaleTemp = new claAppIntervalCalendrier(itl.Travailler, iDernierTemps, itl.Fin, itl.EstPause);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itl.Fin;
                        y++;
                    }
                }
                else
                {
                    // With no contained intervals, or when p_SansPause is set, the whole base is
                    // written as one piece, and any gap before it gets the base's flags inverted.
                    if (iDernierTemps < itl.Debut)
                    {
                        intervaleTemp = new claAppIntervalCalendrier(!itl.Travailler, iDernierTemps, itl.Debut, !itl.EstPause);
                        _lstInvervalesCalcules.Add(y, intervaleTemp);
                        iDernierTemps = itl.Debut;
                        y++;
                    }
                    intervaleTemp = new claAppIntervalCalendrier(itl.Travailler, iDernierTemps, itl.Fin, itl.EstPause);
                    _lstInvervalesCalcules.Add(y, intervaleTemp);
                    iDernierTemps = itl.Fin;
                    y++;
                }

            }

            // iPlusGrandTempsDuJour and bDernierTravail belong to the last chain, so its unwritten
            // remainder is closed first, then non-working time runs up to 1440.
            if (iDernierTemps < 1440)
            {
                if (iDernierTemps < iPlusGrandTempsDuJour)
                {
                    intervaleTemp = new claAppIntervalCalendrier(bDernierTravail, iDernierTemps, iPlusGrandTempsDuJour,false);
                    _lstInvervalesCalcules.Add(y, intervaleTemp);
                    iDernierTemps = iPlusGrandTempsDuJour;
                    y++;
                }
                if (iDernierTemps < 1440)
                {
                    intervaleTemp = new claAppIntervalCalendrier(false, iDernierTemps, 1440,false);
                    _lstInvervalesCalcules.Add(y, intervaleTemp);
                }
            }
        }
    }
    /// <summary>
    /// Holds one base interval and, in set order, the intervals f_CalculChainage found inside its
    /// bounds.
    /// </summary>
    class ChainageIntervale
    {
        private claAppIntervalCalendrier _IP;
        private List<claAppIntervalCalendrier> _lstIndexInterval;

        public claAppIntervalCalendrier IntervalBase
        {
            get
            {
                return _IP;
            }
        }

        public List<claAppIntervalCalendrier> IntervalContenus
        {
            get
            {
                return _lstIndexInterval;
            }
        }

        public ChainageIntervale(claAppIntervalCalendrier p_IP)
        {
            this._IP = p_IP;
            _lstIndexInterval = new List<claAppIntervalCalendrier>();
        }

        public void Add(claAppIntervalCalendrier p_IP)
        {
            this._lstIndexInterval.Add(p_IP);
        }
    }
}
