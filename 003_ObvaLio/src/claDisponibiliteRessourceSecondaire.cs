using System;

namespace ObvaLio
{
    /// <summary>
    /// Classe contenant les statistiques, à un instant donné, d'une ressource
    /// secondaire
    /// </summary>
    public class claDisponibiliteRessourceSecondaire
    {
        /// <summary>
        /// Quantité de la ressource disponible à un instant donné
        /// </summary>
        public double Disponible;
        /// <summary>
        /// Quantité de la ressource affectée à l'instant donné
        /// </summary>
        public double Affectes;
        /// <summary>
        /// Quantité résiduelle de la ressource affectée à l'instant donné
        /// </summary>
        public double Solde;
        /// <summary>
        /// Indique si la quantité disponible a déjà été mise à jour suite à un cumul de disponibilité
        /// </summary>
        public bool Cumul;
        /// <summary>
        /// Stocke une valeur temporaire de la disponibilité liée à un cumul
        /// afin de ne pas provoquer de cumul multiple.
        /// </summary>
        public bool CumulDispo;

        /// <summary>
        /// constructeur à sec
        /// </summary>
        public claDisponibiliteRessourceSecondaire()
        {
            // All quantities start at zero; CumulDispo is left at its default of false.
            Disponible = 0;
            Affectes = 0;
            Solde = 0;
            Cumul = false;
        }

        /// <summary>
        /// construit une disponibilité pour une ressource secondaire non occupée à un instant donné
        /// </summary>
        /// <param name="p_Disponible">quantité disponible</param>
        public claDisponibiliteRessourceSecondaire(double p_Disponible)
        {
            // A negative quantity is clamped to zero, so -3 gives Disponible 0 and a Solde of 0.
            Disponible = Math.Max(0, p_Disponible);
            Affectes = 0;
            // Nothing is allocated yet, so the balance starts equal to the whole available
            // quantity.
            Solde = Disponible;
            Cumul = false;
            CumulDispo = false;
        }
    }
}
