/*
 * Holds one machine's per-slot cells, each a ValueCell keyed by a date and an integer start,
 * together with its code, label and sort order.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claMachineBesoinDisponibilites
    {
        /// <summary>
        /// Code de la machine
        /// </summary>
        public string Code { get; set; }
        public string Libelle { get; set; }

        /// <summary>
        /// Ordre pour le trie de l'affichage
        /// </summary>
        public int Ordre { get; set; }

        /// <summary>
        /// plage horaire et Affichage des valeurs
        /// </summary>
        public Dictionary<Tuple<DateTime, int>, claRessourcesBesoinDisponibilites.ValueCell> Besoins { get; set; }

        public claMachineBesoinDisponibilites(string p_strCode, string p_strLibelle, int p_intOrdre)
        {
            Code = p_strCode;
            Libelle = p_strLibelle;
            Ordre = p_intOrdre;
            Besoins = new Dictionary<Tuple<DateTime, int>, claRessourcesBesoinDisponibilites.ValueCell>();
        }

        /// <summary>
        /// If the slot already has a cell, the given one is discarded and the stored cell is
        /// returned, typed as object.
        /// </summary>
        public object addBesoin(DateTime p_date, int p_intDebut, claRessourcesBesoinDisponibilites.ValueCell p_decBesoin)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_date, p_intDebut);
            if (!Besoins.ContainsKey(key))
            {
                Besoins.Add(key, p_decBesoin);
            }

            return Besoins[key];
        }

        /// <summary>
        /// Leaves the given cell in the slot, replacing any earlier one; bindings attached to the
        /// old cell no longer see updates made through this dictionary.
        /// </summary>
        public void setBesoin(DateTime p_date, int p_intDebut, claRessourcesBesoinDisponibilites.ValueCell p_decBesoin)
        {
            Tuple<DateTime, int> key = new Tuple<DateTime, int>(p_date, p_intDebut);
            if (!Besoins.ContainsKey(key))
            {
                Besoins.Add(key, p_decBesoin);
            }
            Besoins[key] = p_decBesoin;
        }
    }
}
