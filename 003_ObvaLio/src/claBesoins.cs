/*
 * Groups one need with the resources it requires and, per date and slot key, the
 * secondary-resource availabilities; f_ChargerBesoinsDesRessources and f_ListerDisposAffectation
 * in claAppGestionStatistiqueRoot fill these collections row by row.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace ObvaLio
{
    public class claBesoins
    {
        private int _intIdBesoin;
        private String _strLibelle;
        private Color _crCouleur;
        private int _intOrdre;
        private List<claRessource> _lstRessources;
        private Dictionary<Tuple<DateTime, int>, List<claDisponibilite>> _colDispos;

        public int IdBesoin { get => _intIdBesoin; set => _intIdBesoin = value; }
        public string Libelle { get => _strLibelle; set => _strLibelle = value; }
        public Color Couleur { get => _crCouleur; set => _crCouleur = value; }
        public int Ordre { get => _intOrdre; set => _intOrdre = value; }
        /// <summary>
        /// When the field is null, the getter returns a new empty list that is not stored, so items
        /// added through it are not kept.
        /// </summary>
        public List<claRessource> ListeRessource { get => _lstRessources == null ? new List<claRessource>() : _lstRessources; set => _lstRessources = value; }

        public Dictionary<Tuple<DateTime, int>, List<claDisponibilite>> CollectionDispos { get => _colDispos; set => _colDispos = value; }

        public claBesoins()
        {
          _lstRessources = new List<claRessource>();
          _colDispos = new Dictionary<Tuple<DateTime, int>, List<claDisponibilite>>();
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one leaves the dispo dictionary null, so
        /// CollectionDispos returns null until it is set.
        /// </summary>
        public claBesoins(int p_intIdBesoin, String p_strLibelle, List<claRessource> p_lstRessources)
        {
            _intIdBesoin = p_intIdBesoin;
            _strLibelle = p_strLibelle;
            _lstRessources = p_lstRessources;
        }
    }
}
