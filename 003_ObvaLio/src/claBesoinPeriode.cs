using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Classe pour la gestion des besoins consolidés
    /// </summary>
    public class claBesoinPeriode
    {
        /// <summary>
        /// Date de début de validité du besoin
        /// </summary>
        public DateTime Date_Debut;
        /// <summary>
        /// Date de fin de validité du besoin
        /// </summary>
        public DateTime Date_Fin;
        /// <summary>
        /// Quantité associée au besoin
        /// </summary>
        public double Quantite;
        /// <summary>
        /// constructeur à sec
        /// </summary>
        public claBesoinPeriode()
        {
            // DateTime.MinValue marks both bounds as not yet set.
            Date_Debut = DateTime.MinValue;
            Date_Fin = DateTime.MinValue;
            Quantite = 0;
        }

        /// <summary>
        /// Constructeur standard
        /// </summary>
        /// <param name="p_dteDebut">date de début</param>
        /// <param name="p_dteFin">date de fin</param>
        /// <param name="p_Quantite">Quantité assockée</param>
        public claBesoinPeriode(DateTime p_dteDebut, DateTime p_dteFin, double p_Quantite)
        {
            Date_Debut = p_dteDebut;
            Date_Fin = p_dteFin;
            Quantite = p_Quantite;
        }
    }

    /// <summary>
    /// Gestion d'une liste de totaux internes pour une gamme de besoins données
    /// </summary>
    public class CollectionTotalBesoins
    {
        private long _idBesoin;

        /// <summary>
        /// Identifiant du besoin concerné
        /// </summary>
        public long Identifiant_Besoin { get { return _idBesoin; } }

        private Dictionary<string, claTotalBesoinPeriode> _lstTotaux;

        /// <summary>
        /// Constructeur standard
        /// </summary>
        /// <param name="p_idBesoin">Identifiant du besoin concerné</param>
        public CollectionTotalBesoins(long p_idBesoin)
        {
            _idBesoin = p_idBesoin;
            _lstTotaux = new Dictionary<string, claTotalBesoinPeriode>();
        }

        /// <summary>
        /// Obtenir le total pour une période donnée
        /// </summary>
        /// <param name="p_DebutPeriode">Date de début de la période</param>
        /// <param name="p_FinPeriode">Date de fin de la période</param>
        /// <returns>le total créé ou déjà existant</returns>
        public claTotalBesoinPeriode GetTotal(DateTime p_DebutPeriode, DateTime p_FinPeriode)
        {
            // Ticks ignore DateTimeKind, so a local date and a UTC date with equal ticks share a
            // key. Bounds of 100 and 250 ticks give "100-250". Ticks are never negative, so the
            // dash cannot be read as a sign.
            string l_strKey = p_DebutPeriode.Ticks.ToString() + "-" + p_FinPeriode.Ticks.ToString();
            claTotalBesoinPeriode retour = null;
            // A total is created on first request and is never removed. This method therefore
            // never returns null, and repeated calls with the same bounds update the same
            // instance.
            if (!_lstTotaux.TryGetValue(l_strKey, out retour))
            {
                retour = new claTotalBesoinPeriode(p_DebutPeriode, p_FinPeriode);
                _lstTotaux.Add(l_strKey, retour);
            }
            return retour;
        }
    }

    /// <summary>
    /// Total des besoins pour une période donnée
    /// </summary>
    public class claTotalBesoinPeriode
    {
        /// <summary>
        /// Date de début pour la période concernée
        /// </summary>
        public DateTime DebutPeriode { get; set; }
        /// <summary>
        /// Date de fin pour la période concernée
        /// </summary>
        public DateTime FinPeriode { get; set; }
        /// <summary>
        /// Liste des besoins associés à la période
        /// </summary>
        public List<claBesoinPeriode> lstBesoinsAssocies;
        /// <summary>
        /// Besoin total max pour la période concernée
        /// </summary>
        public double TotalMax { get; set; }
        /// <summary>
        /// Flag indiquant que le besoin a été ajouté à la table
        /// </summary>
        public bool Added { get; set; }
        /// <summary>
        /// Contient la ligne de la table des tots associés à la période
        /// </summary>
        public DataRow Row { get; set; }

        /// <summary>
        /// Constructeur standard
        /// </summary>
        /// <param name="p_DebutPeriode"></param>
        /// <param name="p_FinPeriode"></param>
        public claTotalBesoinPeriode(DateTime p_DebutPeriode, DateTime p_FinPeriode)
        {
            DebutPeriode = p_DebutPeriode;
            FinPeriode = p_FinPeriode;
            lstBesoinsAssocies = new List<claBesoinPeriode>();
            // TotalMax starts at zero, and Row stays null until it is assigned.
            Added = false;
        }

        /// <summary>
        /// Ajout d'un besoin pour une période concernée.
        /// </summary>
        /// <param name="p_DebutPeriode"></param>
        /// <param name="p_FinPeriode"></param>
        /// <param name="Besoin"></param>
        public void AjouteBesoin(DateTime p_DebutPeriode, DateTime p_FinPeriode, double Besoin)
        {
            // Only quantities whose bounds lie fully inside this period are counted. The bounds
            // are inclusive, so a need matching the period exactly is accepted.
            if (DebutPeriode <= p_DebutPeriode && FinPeriode >= p_FinPeriode)
            {
                if (lstBesoinsAssocies.Count == 0)
                    TotalMax = Math.Max(TotalMax, Besoin);
                // ajoute une quantité si il y a déjà un besoin pour la période
                foreach (claBesoinPeriode besoin in lstBesoinsAssocies)
                {
                    // The comparisons are strict, so a need that ends exactly when the new one
                    // starts does not count as overlapping.
                    if (besoin.Date_Debut < p_FinPeriode && besoin.Date_Fin > p_DebutPeriode)
                    {
                        // Overlapping needs run at the same time, so their quantities add up.
                        TotalMax += Besoin;
                    }
                    else
                    {
                        // A need that does not overlap does not stack, so only the larger value is
                        // kept; a TotalMax of 5 with a Besoin of 3 stays 5.
                        TotalMax = Math.Max(TotalMax, Besoin);
                    }
                }
                lstBesoinsAssocies.Add(new claBesoinPeriode(p_DebutPeriode, p_FinPeriode, Besoin));
            }
        }

        /// <summary>
        /// Affichage formatté
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The dates and the total are formatted with the current culture.
            return DebutPeriode.ToString() + " - " + FinPeriode.ToString() + " ** " + TotalMax.ToString();
        }
    }

    #region Solde des besoins
    
    /// <summary>
    /// Gestion d'une liste de totaux internes pour une gamme de besoins données
    /// </summary>
    public class CollectionSoldeBesoins
    {
        private long _idBesoin;

        /// <summary>
        /// Identifiant du besoin concerné
        /// </summary>
        public long Identifiant_Besoin { get { return _idBesoin; } }

        private Dictionary<string, claSoldeBesoinPeriode> _lstTotaux;

        /// <summary>
        /// Constructeur standard
        /// </summary>
        /// <param name="p_idBesoin">Identifiant du besoin concerné</param>
        public CollectionSoldeBesoins(long p_idBesoin)
        {
            _idBesoin = p_idBesoin;
            _lstTotaux = new Dictionary<string, claSoldeBesoinPeriode>();
        }

        /// <summary>
        /// Obtenir le total pour une période donnée
        /// </summary>
        /// <param name="p_DebutPeriode">Date de début de la période</param>
        /// <param name="p_FinPeriode">Date de fin de la période</param>
        /// <returns>le total créé ou déjà existant</returns>
        public claSoldeBesoinPeriode GetSolde(DateTime p_DebutPeriode, DateTime p_FinPeriode)
        {
            // This uses the same key scheme as GetTotal but a separate dictionary, so a balance
            // and a total for the same period are distinct objects.
            string l_strKey = p_DebutPeriode.Ticks.ToString() + "-" + p_FinPeriode.Ticks.ToString();
            claSoldeBesoinPeriode retour = null;
            if (!_lstTotaux.TryGetValue(l_strKey, out retour))
            {
                retour = new claSoldeBesoinPeriode(p_DebutPeriode, p_FinPeriode);
                _lstTotaux.Add(l_strKey, retour);
            }
            return retour;
        }
    }

    /// <summary>
    /// Total des besoins pour une période donnée
    /// </summary>
    public class claSoldeBesoinPeriode
    {
        /// <summary>
        /// Date de début pour la période concernée
        /// </summary>
        public DateTime DebutPeriode { get; set; }
        /// <summary>
        /// Date de fin pour la période concernée
        /// </summary>
        public DateTime FinPeriode { get; set; }
        /// <summary>
        /// Solde résiduel pour la période concernée
        /// </summary>
        public double Solde { get; set; }
        /// <summary>
        /// Flag indiquant que le besoin a été ajouté à la table
        /// </summary>
        public bool Added { get; set; }
        /// <summary>
        /// Contient la ligne de la table des tots associés à la période
        /// </summary>
        public DataRow Row { get; set; }

        /// <summary>
        /// Constructeur standard
        /// </summary>
        /// <param name="p_DebutPeriode"></param>
        /// <param name="p_FinPeriode"></param>
        public claSoldeBesoinPeriode(DateTime p_DebutPeriode, DateTime p_FinPeriode)
        {
            DebutPeriode = p_DebutPeriode;
            FinPeriode = p_FinPeriode;
            // Solde starts at zero, and Row stays null until it is assigned.
            Added = false;
        }

        /// <summary>
        /// Affichage formatté
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // The dates and the balance are formatted with the current culture.
            return DebutPeriode.ToString() + " - " + FinPeriode.ToString() + " ** " + Solde.ToString();
        }
    }
    #endregion
}
