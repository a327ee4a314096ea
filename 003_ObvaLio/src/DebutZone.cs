/*
 * Holds the data for nodes in a task network and orders tasks for sorting. sNoeud links a node to
 * one incoming and one outgoing node, and sPropagation holds an earliest start and a latest end
 * for an identifier. The two comparers order sNoeudTri entries by a computed length, longest
 * first, using the incoming or the outgoing tasks. Each comparer loads both tasks through
 * claAppGestionTache.Factory with the planning passed to its constructor, so that planning must be
 * the one holding the identifiers being sorted.
 */
using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class sNoeud
    {
        public long lngIdentifiant;
        public DateTime dteDateDebut;
        public sNoeud Entrant;
        public sNoeud Sortant;
        public Boolean Commencer;
        public Boolean Terminer;

        /// <summary>
        /// A new node starts unlinked, with identifier -1 and DateTime.MinValue, so these values
        /// mark a node that has not been filled in yet.
        /// </summary>
        public sNoeud()
        {
            Entrant = null;
            Sortant = null;
            lngIdentifiant = -1;
            dteDateDebut = DateTime.MinValue;
            Commencer = false;
            Terminer = false;
        }

    }
    public class sPropagation
    {
        public long lngIdentifiant;
        public DateTime dteDebutPlusTot;
        public DateTime dteFinPlusTard;
        public sPropagation() { }
        public sPropagation(long p_Id, DateTime p_PlusTot, DateTime p_PlusTard)
        {
            lngIdentifiant = p_Id;
            dteDebutPlusTot = p_PlusTot;
            dteFinPlusTard = p_PlusTard;
        }
    }
    /// <summary>
    /// Orders tasks by length over their predecessors, longest first, for use with a sort over
    /// sNoeudTri.
    /// </summary>
    public class DescendingComparerEntrant : IComparer<sNoeudTri>
    {
        private ClaAppPlanning _oPlanning;
        public DescendingComparerEntrant(ClaAppPlanning p_oPlanning)
        {
            _oPlanning = p_oPlanning;
        }

        public int Compare(sNoeudTri x, sNoeudTri y)
        {
            if ((y != null) && (x != null))
            {
                claAppGestionTache x_oTache = null;
                claAppGestionTache y_otache = null;
                // -1 is kept when the two tasks share no predecessor, so in that case each sum is
                // only link duration plus task duration minus one.
                var premiereDureeX = -1;
                var premiereDureeY = -1;
                claAppGestionTache.Factory(_oPlanning, x.identifiant, out x_oTache, true);
                claAppGestionTache.Factory(_oPlanning, y.identifiant, out y_otache, true);
                // The predecessor lists are loaded here, before the common predecessor is looked
                // up.
                x_oTache.getListeTachePrecedentes();
                y_otache.getListeTachePrecedentes();
                var premiereEntrantCommune = x_oTache.GetTachePrecedenteCommune(y_otache);
                if (premiereEntrantCommune != -1)
                {
                    premiereDureeY = y_otache.EstTachePrecedente(premiereEntrantCommune);
                    premiereDureeX = x_oTache.EstTachePrecedente(premiereEntrantCommune);
                }
                // A larger total for y returns 1, which puts y ahead of x. For example, if x has 2
                // + 5 + 3 = 10 and y has 4 + 6 + 2 = 12, y comes first. Equal totals also return
                // 1, so this method never returns 0.
                if ((y.Dureelien + y.DureeTache + premiereDureeY) > (x.Dureelien + x.DureeTache + premiereDureeX))
                    return 1;
                if ((y.Dureelien + y.DureeTache + premiereDureeY) < (x.Dureelien + x.DureeTache + premiereDureeX))
                    return -1;
                /* Egalité de longueur, on donne la priorité pour le changement */
                return 1;
            }
            // Reached when either argument is null, and returns -1 in that case.
            return -1;

        }
    }
    /// <summary>
    /// Same ordering as DescendingComparerEntrant, but built from the successor lists and the first
    /// common successor.
    /// </summary>
    public class DescendingComparerSortant : IComparer<sNoeudTri>
    {

        private ClaAppPlanning _oPlanning;

        public DescendingComparerSortant(ClaAppPlanning p_oPlanning)
        {
            _oPlanning = p_oPlanning;
        }

        public int Compare(sNoeudTri x, sNoeudTri y)
        {
            if ((y != null) && (x != null))
            {
                claAppGestionTache x_oTache = null;
                claAppGestionTache y_otache = null;
                var premiereDureeX = -1;
                var premiereDureeY = -1;
                claAppGestionTache.Factory(_oPlanning, x.identifiant, out x_oTache, true);
                claAppGestionTache.Factory(_oPlanning, y.identifiant, out y_otache, true);
                x_oTache.getListeTacheSuivantes();
                y_otache.getListeTacheSuivantes();
                // -1 means the two tasks share no successor, and the durations then stay at -1.
                var premiereSortanteCommune = x_oTache.GetTacheSuivanteCommune(y_otache);
                if (premiereSortanteCommune != -1)
                {
                    premiereDureeY = y_otache.EstTacheSortante(premiereSortanteCommune);
                    premiereDureeX = x_oTache.EstTacheSortante(premiereSortanteCommune);
                }
                if ((y.Dureelien + y.DureeTache + premiereDureeY) > (x.Dureelien + x.DureeTache + premiereDureeX))
                    return 1;
                if ((y.Dureelien + y.DureeTache + premiereDureeY) < (x.Dureelien + x.DureeTache + premiereDureeX))
                    return -1;
                /* Egalité de longueur, on donne la priorité pour le changement */
                return 1;
            }
            return -1;
        }
    }

    /// <summary>
    /// A sort entry with the task identifier and the two durations that the comparers add into each
    /// total.
    /// </summary>
    public class sNoeudTri
    {
        public long identifiant;
        public int Dureelien;
        public int DureeTache;
        public sNoeudTri() { }
    }

}
