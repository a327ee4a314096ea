/*
 * Pairs an availability and a balance with the list of needs affected to it; all start at zero
 * with an empty list, so callers can append without a null check.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claDisponibiliteBesoins
    {
        private Double _dblDispo;
        private Double _dblSolde;
        private List<claBesoinAffecte> _lstClaBesoinsAffectes;

        public Double Disponibilite { get => _dblDispo; set => _dblDispo = value; }

        public Double Solde { get => _dblSolde; set => _dblSolde = value; }

        public List<claBesoinAffecte> ListeBesoinsAffectes { get => _lstClaBesoinsAffectes; set => _lstClaBesoinsAffectes = value; }

        public claDisponibiliteBesoins()
        {
            _dblSolde = 0;
            _dblDispo = 0;
            _lstClaBesoinsAffectes = new List<claBesoinAffecte>();
        }
    }
}
