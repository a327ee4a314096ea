/*
 * Holds one secondary resource's figures for a date and slot; the root class seeds Solde with
 * Double.MaxValue, then sums Affecte, keeps the smallest Solde and keeps the largest Dispo across
 * matching columns.
 */
using System;

namespace ObvaLio
{
    public class claDisponibilite
    {
        private int _intId;
        private string _strLibelle;
        private int _intOrdre;
        private Double _dblDispo;
        private Double _dblAffecte;
        private Double _dblSolde;

        /// <summary>
        /// Contructeur de la classe claDisponibilite
        /// </summary>
        public claDisponibilite()
        {
            // Every figure starts at zero, so a Solde that is never assigned reads as 0 rather
            // than the MaxValue seed used by the root class.
            _strLibelle = null;
            _dblSolde = 0;
            _intOrdre = 0;
            _dblAffecte = 0;
            _dblDispo = 0;
            _intId = 0;
        }

        public int ID { get => _intId; set => _intId = value; }
        public string Libelle { get => _strLibelle; set => _strLibelle = value; }
        public int Ordre { get => _intOrdre; set => _intOrdre = value; }
        public double Dispo { get => _dblDispo; set => _dblDispo = value; }
        public double Affecte { get => _dblAffecte; set => _dblAffecte = value; }
        public double Solde { get => _dblSolde; set => _dblSolde = value; }
    }
}
