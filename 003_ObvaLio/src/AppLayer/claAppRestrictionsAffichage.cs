/*
 * Decides whether a planning item is shown under restrictions on group, resource, start date and
 * the to-plan flag. A new instance restricts nothing: empty lists, the full DateTime range and
 * A_Planifier true make EstVisible return true for every item.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio.AppLayer
{
    public class claAppRestrictionsAffichage
    {
        private List<string> _olstRessources;
        private List<string> _oLstGroupes;
        private DateTime _dteMin;
        private DateTime _dteMax;
        private bool _blnAplanifier;

        public claAppRestrictionsAffichage()
        {
            _olstRessources = new List<string>();
            _oLstGroupes = new List<string>();
            _dteMin = DateTime.MinValue;
            _dteMax = DateTime.MaxValue;
            _blnAplanifier = true;
        }

        public List<string> ListRessources
        {
            get
            {
                return _olstRessources;
            }
            set
            {
                _olstRessources = value;
            }
        }

        public List<string> ListGroupes
        {
            get
            {
                return _oLstGroupes;
            }
            set
            {
                _oLstGroupes = value;
            }
        }

        public DateTime DateMinimum
        {
            get
            {
                return _dteMin;
            }
            set
            {
                _dteMin = value;
            }
        }

        public DateTime DateMaximum
        {
            get
            {
                return _dteMax;
            }
            set
            {
                _dteMax = value;
            }
        }

        public bool A_Planifier
        {
            get
            {
                return _blnAplanifier;
            }
            set
            {
                _blnAplanifier = value;
            }
        }

        /// <summary>
        /// A non-empty group list takes precedence, and the resource list is then ignored. With
        /// groups {A} and resources {R1}, an item of section A and resource R2 is visible. Each
        /// failed test only clears the result, so all tests must pass. Codes are matched with
        /// case-sensitive equality.
        /// </summary>
        public bool EstVisible(string p_codeSection, string p_codeRessource, DateTime p_DateDebut, bool p_Planifier)
        {
            bool estVisible = true;
            if (_oLstGroupes.Count > 0)
            {
                if (!_oLstGroupes.Contains(p_codeSection))
                {
                    estVisible = false;
                }
            }
            else
            {
                if (_olstRessources.Count > 0)
                {
                    if (!_olstRessources.Contains(p_codeRessource))
                    {
                        estVisible = false;
                    }
                }
            }

            // Only the start date is compared, and a start equal to DateMinimum or DateMaximum is visible.
            if (p_DateDebut < _dteMin || p_DateDebut > _dteMax)
            {
                estVisible = false;
            }

            // Items flagged as to be planned are hidden only when A_Planifier is false; other
            // items pass this test whatever its value.
            if (p_Planifier && !_blnAplanifier)
            {
                estVisible = false;
            }
            return estVisible;
        }

    }
}
