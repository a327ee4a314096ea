/*
 * Tracks an available amount, the amount assigned and the remaining balance, plus two flags that
 * start false.
 */
using System;

namespace ObvaLio
{
    public class claDisponibiliteRessourceSecondaire
    {
        public double Disponible;
        public double Affectes;
        public double Solde;
        public bool Cumul;
        public bool CumulDispo;

        public claDisponibiliteRessourceSecondaire()
        {
            Disponible = 0;
            Affectes = 0;
            Solde = 0;
            Cumul = false;
        }

        public claDisponibiliteRessourceSecondaire(double p_Disponible)
        {
            // Negative input is clamped: -5 gives Disponible 0, and Solde copies that clamped
            // value.
            Disponible = Math.Max(0, p_Disponible);
            Affectes = 0;
            Solde = Disponible;
            Cumul = false;
            CumulDispo = false;
        }
   }
}
