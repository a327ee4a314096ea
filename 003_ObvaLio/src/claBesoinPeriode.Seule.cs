/*
 * Records a quantity needed between two dates; the empty constructor uses DateTime.MinValue for
 * both dates and zero quantity, and the other stores its arguments unchecked, even if end precedes
 * start.
 */
using System;

namespace ObvaLio
{
    public class claBesoinPeriode
    {
        public DateTime Date_Debut;
        public DateTime Date_Fin;
        public double Quantite;

        public claBesoinPeriode()
        {
            this.Date_Debut = DateTime.MinValue;
            this.Date_Fin = DateTime.MinValue;
            this.Quantite = 0;
        }

        public claBesoinPeriode(DateTime p_dteDebut, DateTime p_dteFin, double p_Quantite)
        {
            this.Date_Debut = p_dteDebut;
            this.Date_Fin = p_dteFin;
            this.Quantite = p_Quantite;
        }
    }
}
