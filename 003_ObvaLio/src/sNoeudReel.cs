/*
 * Represents a node linked to other nodes through the Entrant and Sortant lists, optionally tied
 * to a claAppGestionTache whose start date and Commencer, Terminer and Verrouiller flags it
 * exposes. The Add methods ignore duplicates, so adding the same link again changes nothing.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class sNoeudReel
    {
        public long lngIdentifiant;

        public List<sNoeudReel> Entrant;

        public List<sNoeudReel> Sortant;

        /// <summary>
        /// Link durations keyed by task identifier; AddDureeLien keeps the first duration given for
        /// an identifier and ignores later ones.
        /// </summary>
        public Dictionary<long, int> Durees;

        public int Duree_Lien;

        public claAppGestionTache Tache;

        /// <summary>
        /// With no task, the node reports DateTime.MinValue here and false for each flag.
        /// </summary>
        public DateTime dteDateDebut
        {
            get
            {
                if (Tache != null)
                {
                    return Tache.Date_Debut_Tache;
                }

                return DateTime.MinValue;
            }
        }

        public bool Commencer
        {
            get
            {
                if (Tache != null)
                {
                    return Tache.Commencer;
                }

                return false;
            }
        }

        public bool Terminer
        {
            get
            {
                if (Tache != null)
                {
                    return Tache.Terminer;
                }

                return false;
            }
        }

        public bool Verrouiller
        {
            get
            {
                if (Tache != null)
                {
                    return Tache.Verrouiller;
                }

                return false;
            }
        }

        public sNoeudReel()
        {
            Entrant = new List<sNoeudReel>();
            Sortant = new List<sNoeudReel>();
            Durees = new Dictionary<long, int>();
            // Starts at -1 until a caller sets it.
            lngIdentifiant = -1L;
            Tache = null;
        }

        /// <summary>
        /// Empties the three collections when the node is finalized.
        /// </summary>
        ~sNoeudReel()
        {
            if (Entrant != null)
            {
                Entrant.Clear();
            }

            if (Sortant != null)
            {
                Sortant.Clear();
            }

            if (Durees != null)
            {
                Durees.Clear();
            }
        }

        public void AddEntrant(sNoeudReel p_Noeud)
        {
            // Contains compares references, because the class does not override Equals, so a
            // different node with the same identifier is still added.
            if (!Entrant.Contains(p_Noeud))
            {
                Entrant.Add(p_Noeud);
            }
        }

        public void AddSortant(sNoeudReel p_Noeud)
        {
            if (!Sortant.Contains(p_Noeud))
            {
                Sortant.Add(p_Noeud);
            }
        }

        public void AddDureeLien(long p_idTache, int p_Duree)
        {
            if (!Durees.ContainsKey(p_idTache))
            {
                Durees.Add(p_idTache, p_Duree);
            }
        }

        public override string ToString()
        {
            return "ID : " + lngIdentifiant;
        }
    }
}
