using System.Collections.Generic;

namespace ObvaLio
{
    /// <summary>
    /// La classe claAppIntervalCalendrier permet de manipuler un intervalle temps avec les méthodes et informations utile (début fin ligne...)
    /// </summary>
    /// <remarks>
    /// </remarks>
    public class claAppIntervalCalendrier
    {
        /// <summary>
        /// Start and end are plain integers with no unit attached; the caller decides what they
        /// count.
        /// </summary>
        private int _intHeureDebut;
        private int _intHeureFin;
        private bool _blnTravaille;
        private bool _blnPause;
        /// <summary>
        /// _blnTraiter is a processing mark. It starts false on every new instance and is not
        /// copied by Clone.
        /// </summary>
        private bool _blnTraiter;

        /// <summary>
        /// Constructeur de la classe claAppIntervalCalendrier.
        /// </summary>
        /// <param name="p_blnWork">Intervalle est en mode Travaille.</param> 
        /// <param name="w_intStart"></param>
        /// <param name="w_intEnd"></param>
        /// <param name="w_blnPause"></param>
        public claAppIntervalCalendrier(bool p_blnWork, int w_intStart, int w_intEnd, bool w_blnPause = false)
        {
            _blnTravaille = p_blnWork;
            _intHeureDebut = w_intStart;
            _intHeureFin = w_intEnd;
            _blnPause = w_blnPause;
            _blnTraiter = false;
        }

        /// <summary>
        /// Accès en lecture et écriture sur le début de l'intervalle.
        /// </summary>
        public int Debut
        {
            get
            {
                return _intHeureDebut;
            }
            set
            {
                _intHeureDebut = value;
            }
        }

        /// <summary>
        /// Accès en lecture et écriture sur la fin de l'intervalle.
        /// </summary>
        public int Fin
        {
            get
            {
                return _intHeureFin;
            }
            set
            {
                _intHeureFin = value;
            }
        }

        /// <summary>
        /// Accès en lecture et écriture au status de l'intervalle.
        /// </summary>
        public bool Travailler
        {
            get
            {
                return _blnTravaille;
            }
            set
            {
                _blnTravaille = value;
            }
        }

        /// <summary>
        /// Accès en lecture et écriture au traitement de l'intervalle.
        /// </summary>
        public bool Traiter
        {
            get
            {
                return _blnTraiter;
            }
            set
            {
                _blnTraiter = value;
            }
        }

        /// <summary>
        /// Accès en lecture et écriture au type de pause de l'intervalle.
        /// </summary>
        public bool EstPause
        {
            get
            {
                return _blnPause;
            }
            set
            {
                _blnPause = value;
            }
        }

        public override string ToString()
        {
            // Formats a tuple, for example "(Work, 480 - 1020)" or "(Non Work, 0 - 480)".
            return (_blnTravaille ? "Work" : "Non Work", _intHeureDebut.ToString() + " - " + _intHeureFin.ToString()).ToString();
        }

        /// <summary>
        /// Duplication de l'intervalle actuel.
        /// </summary>
        /// <returns>Retourne l'intervalle dupliquée.</returns>
        public claAppIntervalCalendrier Clone()
        {
            // The copy keeps the work, start, end and pause values, but Traiter is reset to false
            // whatever the source holds.
            return new claAppIntervalCalendrier(_blnTravaille, _intHeureDebut, _intHeureFin, _blnPause);
        }
    }

    /// <summary>
    /// La classe IComparerInterval 
    /// </summary>
    /// <remarks>
    /// </remarks>
    public class IComparerInterval : System.Collections.Generic.IComparer<claAppIntervalCalendrier>
    {

        /// <summary>
        /// Constructeur de la classe IComparerInterval.
        /// </summary>     
        public IComparerInterval()
        {
        }


        /// <summary>
        /// Comparer deux intervalles.
        /// </summary>
        /// <param name="x">Intervalle temps à comparer</param>
        /// <param name="y">Intervalle temps à comparer</param>
        /// <returns></returns>
        public int Compare(claAppIntervalCalendrier x, claAppIntervalCalendrier y)
        {
            // Orders by start, ascending, so [6,8] comes before [8,10].
            if (x.Debut > y.Debut)
                return 1;
            else if (x.Debut < y.Debut)
                return -1;
            else
            {
                // With equal starts, the interval that ends earlier is placed after the other:
                // [8,10] sorts after [8,12].
                if (x.Debut == y.Debut && x.Fin < y.Fin)
                    return 1;
                else if (x.Debut == y.Debut && x.Fin > y.Fin)
                    return -1;
                return 0;
            }
        }
    }
}
