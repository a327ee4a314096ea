using System;
using System.Collections.Generic;


namespace ObvaLio
{
    /// <summary>
    /// class représentative des besoins sur une plage horaire
    /// </summary>
    public class claDataBesoins
    {
        double _dblDisponible;
        double _dblSolde;
        double _intOrdre;

        Dictionary<int, claDataBesoin> _colBesoinAffectes;

        /// <summary>
        /// Stored as a double and rounded back to an int on read.
        /// </summary>
        public int Ordre { get { return (int)Math.Round(_intOrdre); } set { _intOrdre = value; } }

        public double Disponible { get { return _dblDisponible; } set { _dblDisponible = value; } }

        public double Solde { get { return _dblSolde; } set { _dblSolde = value; } }

        public Dictionary<int, claDataBesoin> Besoins_Affectes { get { return _colBesoinAffectes; } }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claDataBesoins()
        {
            _colBesoinAffectes = new Dictionary<int, claDataBesoin>();
            // Disponible and Solde start at -1, not 0, until a caller assigns them.
            _dblDisponible = -1;
            _dblSolde = -1;
        }

        /// <summary>
        /// ajoute un besoin à notre collection
        /// </summary>
        /// <param name="p_idBesoin">id du besoin</param>
        public bool AjouteBesoin(int p_idBesoin, string p_strLibelle, int p_intOrdre, double p_dblAffecte)
        {
            // The first call for an id stores the label and order and returns true. Later calls
            // only add to Affectes and return false. For example, adding 2 then 3 for the same id
            // gives 5, with the first label kept.
            if (!_colBesoinAffectes.ContainsKey(p_idBesoin))
            {
                _colBesoinAffectes.Add(p_idBesoin, new claDataBesoin(p_idBesoin, p_strLibelle, p_intOrdre, p_dblAffecte));
                return true;
            }
            _colBesoinAffectes[p_idBesoin].Affectes += p_dblAffecte;

            return false;
        }
    }

    /// <summary>
    /// Classe qui nous permet de donner des infos complémentaires sur les besoins associés a une ressource
    /// </summary>
    public class claDataBesoin
    {
        int _intIdBesoin;
        string _strLibelle;
        double _dblAffectes;
        int _intOrdre;

        public int IdBesoin { get { return _intIdBesoin; } set { _intIdBesoin = value; } }

        public int Ordre { get { return _intOrdre; } set { _intOrdre = value; } }

        /// <summary>
        /// Retourne le libellé du besoin
        /// </summary>
        public string Libelle_Besoin { get { return _strLibelle; } set { _strLibelle = value; } }

        /// <summary>
        /// Quantité de ressource affecté à ce besoin.
        /// </summary>
        public double Affectes { get { return _dblAffectes; } set { _dblAffectes = value; } }

        public claDataBesoin(int p_idBesoin, string p_strLibelle, int p_intOrdre, double p_dblAffectes)
        {
            _intIdBesoin = p_idBesoin;
            _strLibelle = p_strLibelle;
            _intOrdre = p_intOrdre;
            _dblAffectes = p_dblAffectes;
        }
    }
}
