/*
 * Holds the balance for one period, optionally tied to a DataRow; Solde stays 0 and Row null until
 * set, and Added starts false.
 */
namespace ObvaLio
{
    using System;
    using System.Data;

    public class claSoldeBesoinPeriode
    {
        public DateTime DebutPeriode { get; set; }
        public DateTime FinPeriode { get; set; }
        public double Solde { get; set; }
        public bool Added { get; set; }
        public DataRow Row { get; set; }

        public claSoldeBesoinPeriode(DateTime p_DebutPeriode, DateTime p_FinPeriode)
        {
            DebutPeriode = p_DebutPeriode;
            FinPeriode = p_FinPeriode;
            Added = false;
        }

        public override string ToString()
        {
            // Formats with the current culture, giving text like "start - end ** 12.5".
            return DebutPeriode.ToString() + " - " + FinPeriode.ToString() + " ** " + Solde.ToString();
        }
    }
} // DirectPlanning
