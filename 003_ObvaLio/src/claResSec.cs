/*
 * Holds one record with an identifier, a label, a display colour, an ordering number and a
 * dictionary of claDisponibiliteBesoins entries; every value is read and replaced through plain
 * properties with no checks.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace ObvaLio
{
    public class claResSec
    {
        private int _intIdRes;
        private string _strLibelle;
        private Color _crCouleur;
        private int _intOrdre;
        /// <summary>
        /// Keys pair a DateTime with an int, so two entries clash only when both parts are equal,
        /// since Tuple compares by value.
        /// </summary>
        private Dictionary<Tuple<DateTime, int>, claDisponibiliteBesoins> _colDispos;

        public int IdResSec
        {
            get { return _intIdRes; }
            set { _intIdRes = value; }
        }
        public string Libelle
        {
            get { return _strLibelle; }
            set { _strLibelle = value; }
        }
        public Color Couleur
        {
            get { return _crCouleur; }
            set { _crCouleur = value; }
        }
        public int Ordre
        {
            get { return _intOrdre; }
            set { _intOrdre = value; }
        }
        public Dictionary<Tuple<DateTime, int>, claDisponibiliteBesoins> CollectionDispoBesoin
        {
            get { return _colDispos; }
            set { _colDispos = value; }
        }

        public claResSec()
        {
            // Starts empty so entries can be added straight away through CollectionDispoBesoin.
            _colDispos = new Dictionary<Tuple<DateTime, int>, claDisponibiliteBesoins>();
        }
        public claResSec(int p_intIdRs, string p_strLibelle)
        {
            _intIdRes = p_intIdRs;
            _strLibelle = p_strLibelle;
        }
    }
}
