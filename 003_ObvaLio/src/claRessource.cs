/*
 * Holds one resource's required quantities keyed by a date and slot-start tuple; the constructor
 * creates the dictionary, so PlageBesoins is not null unless set so.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public class claRessource
    {
        private String _strIdRessource;
        private String _strLibelle;
        /// <summary>
        /// Dictionary.Add throws on a repeated date and slot key, so each slot holds one quantity
        /// per resource.
        /// </summary>
        private Dictionary<Tuple<DateTime, int>, double> _colPlageBesoins;

        public claRessource()
        {
            _colPlageBesoins = new Dictionary<Tuple<DateTime, int>, double>();
        }

        public String IdRessource { get => _strIdRessource; set => _strIdRessource = value; }
        public String Libelle { get => _strLibelle; set => _strLibelle = value; }
        public Dictionary<Tuple<DateTime, int>, double> PlageBesoins { get => _colPlageBesoins; set => _colPlageBesoins = value; }
    }
}
