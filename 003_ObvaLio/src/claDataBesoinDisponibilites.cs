/*
 * Gathers, for one need, the machine rows, resource rows and per-slot totals, each looked up by a
 * key such as an order number, an id or a (date, start) pair. Each Add and get method returns the
 * entry already stored for its key, or creates it first, so callers can fill rows in any order
 * without checking. setValeurTotal and setValeurAffectes write into the same
 * claDataTotalBesoinPeriode for a slot, which then derives the balance from both figures.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claDataBesoinDisponibilites
    {
        /// <summary>
        /// Shared bag handed to every resource row created by AddRessource.
        /// </summary>
        private readonly claBag _oBag;

        /// <summary>
        /// Correspond a l'id du besoin
        /// </summary>
        public long IdBesoin { get; set; }

        public Dictionary<int, claMachineBesoinDisponibilites> Machines { get; set; }

        public Dictionary<int, claRessourcesBesoinDisponibilites> Ressources { get; set; }

        /// <summary>
        /// Keyed by the slot's date and integer start, the same key shape used by the resource and
        /// machine dictionaries.
        /// </summary>
        public Dictionary<Tuple<DateTime, int>, claDataTotalBesoinPeriode> Totaux { get; set; }

        /// <summary>
        /// The constructor leaves this and the next two properties null; they must be assigned
        /// before use.
        /// </summary>
        public IList<Total> NewTotaux { get; set; }

        public Dictionary<DateTime, claRessourcesBesoinDisponibilites.ValueCell> TotauxMax { get; set; }

        public IList<claRessourcesBesoinDisponibilites.TotalMax> NewTotauxMax { get; set; }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_idBesoin">Correspond a l'id du besoin</param>
        /// <param name="p_claBag"></param>
        public claDataBesoinDisponibilites(long p_idBesoin, claBag p_claBag)
        {
            this.IdBesoin = p_idBesoin;
            Machines = new Dictionary<int, claMachineBesoinDisponibilites>();
            Ressources = new Dictionary<int, claRessourcesBesoinDisponibilites>();
            Totaux = new Dictionary<Tuple<DateTime, int>, claDataTotalBesoinPeriode>();
            _oBag = p_claBag;
        }

        /// <summary>
        /// Keyed by p_intOrdre while the row itself stores p_intOrdreMachine; a second call with a
        /// known key returns the first row unchanged and ignores the new code and label.
        /// </summary>
        public claMachineBesoinDisponibilites AddMachine(int p_intOrdre, string p_strCode, string p_strLibelle, int p_intOrdreMachine)
        {
            if (!Machines.ContainsKey(p_intOrdre))
            {
                Machines.Add(p_intOrdre, new claMachineBesoinDisponibilites(p_strCode, p_strLibelle, p_intOrdreMachine));
            }
            return Machines[p_intOrdre];
        }

        public claRessourcesBesoinDisponibilites AddRessource(int p_intID, string p_strLibelle)
        {
            if (!Ressources.ContainsKey(p_intID))
            {
                Ressources.Add(p_intID, new claRessourcesBesoinDisponibilites(p_intID, p_strLibelle, _oBag));
            }
            return Ressources[p_intID];
        }

        /// <summary>
        /// The Total setter drops values below zero, so the slot then keeps its previous total (0
        /// for a new slot).
        /// </summary>
        public void setValeurTotal(DateTime p_date, int p_intDebut, double p_decTotal)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_date, p_intDebut);
            if (!Totaux.ContainsKey(key))
            {
                Totaux.Add(key, new claDataTotalBesoinPeriode(p_date, p_intDebut));
            }
            Totaux[key].Total = p_decTotal;
        }

        public void setValeurAffectes(DateTime p_date, int p_intDebut, double p_decAffectes)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_date, p_intDebut);
            if (!Totaux.ContainsKey(key))
            {
                Totaux.Add(key, new claDataTotalBesoinPeriode(p_date, p_intDebut));
            }
            Totaux[key].Affectes = p_decAffectes;
        }

        public claDataTotalBesoinPeriode GetTotal(DateTime p_date, int p_intDebut)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_date, p_intDebut);
            return GetTotal(key);
        }

        /// <summary>
        /// A missing slot is created with zero figures and stored, so this lookup never returns
        /// null and grows Totaux as a side effect.
        /// </summary>
        public claDataTotalBesoinPeriode GetTotal(Tuple<DateTime, int> p_Key)
        {
            claDataTotalBesoinPeriode total = null;
            if (!Totaux.TryGetValue(p_Key, out total))
            {
                total = new claDataTotalBesoinPeriode(p_Key.Item1, p_Key.Item2);
                Totaux.Add(p_Key, total);
            }
            return total;
        }
    }
}
