/*
 * Holds a date range with a numeric value attached, set through the constructors or the
 * properties, and renders it as text through ToString.
 */
using System;

namespace ObvaLio
{
    public class PlagesRSDisponibilite
    {
        private DateTime _dateDebut;
        private DateTime _dateFin;
        private double _decValeur;

        public PlagesRSDisponibilite()
        {
            _dateDebut = DateTime.MinValue;
            _dateFin = DateTime.MinValue;
            _decValeur = -1.0;
        }

        /// <summary>
        /// Unlike the parameterless constructor, which sets the value to -1.0, this one leaves it
        /// at the field default of 0.0. No check is made that the start comes before the end.
        /// </summary>
        public PlagesRSDisponibilite(DateTime p_dateDebut, DateTime p_dateFin)
        {
            _dateDebut = p_dateDebut;
            _dateFin = p_dateFin;
        }

        public PlagesRSDisponibilite(DateTime p_dateDebut, DateTime p_dateFin, double p_decValeur)
        {
            _dateDebut = p_dateDebut;
            _dateFin = p_dateFin;
            _decValeur = p_decValeur;
        }

        public DateTime DateDebut
        {
            get { return (_dateDebut); }
            set { _dateDebut = value; }
        }

        public DateTime DateFin
        {
            get { return (_dateFin); }
            set { _dateFin = value; }
        }

        public double Valeur
        {
            get { return (_decValeur); }
            set { _decValeur = value; }
        }

        public override string ToString()
        {
            // Dates use the current culture's short date pattern, and the value uses its default
            // double text.
            return (" De " + this.DateDebut.ToShortDateString() + " a " + this.DateFin.ToShortDateString() + " : " + this._decValeur.ToString());
        }
    }
}
