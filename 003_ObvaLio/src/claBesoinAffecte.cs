/*
 * Plain data holder for one affected need: its identifier, label, affected quantity and display
 * order, each exposed as a read-write property with no checks.
 */
using System;

namespace ObvaLio
{
    public class claBesoinAffecte
    {
        private int _intId;
        private String _strLibelle;
        private double _dblAffecte;
        private int _intOrdre;

        public claBesoinAffecte() { }

        public int ID { get => _intId; set => _intId = value; }
        public string Libelle { get => _strLibelle; set => _strLibelle = value; }
        public double Affecte { get => _dblAffecte; set => _dblAffecte = value; }
        public int Ordre { get => _intOrdre; set => _intOrdre = value; }
    }
}
