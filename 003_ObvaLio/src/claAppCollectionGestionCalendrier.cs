/*
 * Builds and holds one calendar object for each distinct calendar code found in the planning's
 * resource table, and then gives list-style access to them. Charger does the loading, and it
 * passes the collection's read-only flag to each calendar as that calendar is created. The other
 * members forward to the inner list. Calendars can then be found by position or by code.
 */
using System.Collections.Generic;
using System;

using VB = Microsoft.VisualBasic;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public class claAppCollectionGestionCalendrier
    {
        private List<claAppGestionCalendrier> _lstCalendrier;
        private claBag _oBag;
        private ClaAppPlanning _oPlanning;
        private bool _blnLectureSeule;

        public claAppCollectionGestionCalendrier(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
            _lstCalendrier = new List<claAppGestionCalendrier>();
            _blnLectureSeule = false;
        }


        public bool Lecture_Seule
        {
            get { return _blnLectureSeule; }
            set { _blnLectureSeule = value; }
        }

        public void Charger()
        {
            claAppGestionCalendrier objCalendrier;
            // Each distinct COD_CALENDRIER value gives one calendar. The list is never cleared
            // here, so a second call appends more entries.
            foreach (object aCodeCalendrier in claAppGestionRoot.SelectDistinct(_oPlanning.dsRessource.RESSOURCE, "COD_CALENDRIER"))
            {
                objCalendrier = new claAppGestionCalendrier(_oBag, _oPlanning);
                // The flag is only copied when true, so Lecture_Seule must be set before Charger.
                // Changing it afterwards does not reach calendars already loaded.
                if (_blnLectureSeule)
                {
                    objCalendrier.Lecture_Seule = _blnLectureSeule;
                }

                // Codes whose calendar fails to load are silently skipped, so Count can be lower
                // than the number of distinct codes.
                if (objCalendrier.Charger(aCodeCalendrier.ToString()))
                {
                    _lstCalendrier.Add(objCalendrier);
                }
            }
        }

        public void Add(claAppGestionCalendrier p_Calendrier)
        {
            _lstCalendrier.Add(p_Calendrier);
        }

        public bool Contains(claAppGestionCalendrier p_Calendrier)
        {
            return _lstCalendrier.Contains(p_Calendrier);
        }

        public int Count
        {
            get { return _lstCalendrier.Count; }
        }

        /// <summary>
        /// Exposing this method is what lets callers use foreach directly on the collection.
        /// </summary>
        public IEnumerator<claAppGestionCalendrier> GetEnumerator()
        {
            return (_lstCalendrier.GetEnumerator());
        }

        public int IndexOf(claAppGestionCalendrier p_Calendrier)
        {
            return _lstCalendrier.IndexOf(p_Calendrier);
        }

        public claAppGestionCalendrier this[int p_Index]
        {
            get { return _lstCalendrier[p_Index]; }
            set { _lstCalendrier[p_Index] = value; }
        }

        public claAppGestionCalendrier this[string p_CodeCalendrier]
        {
            get
            {
                // A linear scan that returns the first calendar whose code matches, or null when
                // none does.
                foreach (claAppGestionCalendrier calendrier in _lstCalendrier)
                {
                    if (calendrier.CodeCalendrier.Equals(p_CodeCalendrier))
                    {
                        return calendrier;
                    }
                }
                return null;
            }
        }
        
    }
}
