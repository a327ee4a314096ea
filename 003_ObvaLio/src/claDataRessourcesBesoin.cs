using System;
using System.Collections.Generic;

namespace ObvaLio
{
    /// <summary>
    /// Class qui est le conteneur des différentes datas ressources
    /// </summary>
    public class claDataRessourcesBesoin
    {
        private int _NumRessource;
        private string _strLibelle;
        private int _intOrdre;
        private Dictionary<Tuple<DateTime, int>, claDataBesoins> _colData;
        private Dictionary<int, int> _lstBesoins;

        /// <summary>
        /// Numeros de la ressource en base de donnée
        /// </summary>
        public int Numero_Ressource { get { return _NumRessource; } set { _NumRessource = value; } }

        /// <summary>
        /// Retroune le nom de'la ressource
        /// </summary>
        public string Libelle_Ressource { get { return _strLibelle; } set { _strLibelle = value; } }

        /// <summary>
        /// Retroune l'ordre de tri de la ressource
        /// </summary>
        public int Ordre_Ressource { get { return _intOrdre; } set { _intOrdre = value; } }

        /// <summary>
        /// retourne la collection de donnée
        /// </summary>
        public Dictionary<Tuple<DateTime, int>, claDataBesoins> Datas
        {
            get { return _colData; }
        }

        /// <summary>
        /// Retourne le nombre de besoins différent au niveau de la ressource
        /// </summary>
        public int Nb_Besoin
        {
            // Counts distinct need ids recorded by AjouteData, not the time slots.
            get { return _lstBesoins.Count; }
        }

        /// <summary>
        /// Keyed by need order, with the need id as the value.
        /// </summary>
        public Dictionary<int, int> Besoins { get { return _lstBesoins; } }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_numRessource">Numero de la ressource dans la base (RE_NO)</param>
        /// <param name="p_strLibelle">Libellé de la ressource</param>
        /// <param name="p_intOrdre">Ordre du tri premier niveau de la requête</param>
        public claDataRessourcesBesoin(int p_numRessource, string p_strLibelle, int p_intOrdre)
        {
            _NumRessource = p_numRessource;
            _strLibelle = p_strLibelle;
            _intOrdre = p_intOrdre;
            _colData = new Dictionary<Tuple<DateTime, int>, claDataBesoins>();
            _lstBesoins = new Dictionary<int, int>();
        }

        /// <summary>
        /// Methode qui permet d'ajouter une donnée associée à une ressource
        /// </summary>
        public claDataBesoins AjouteData(Tuple<DateTime, int> p_key, int p_intIdBesoins, int p_intOrdre)
        {
            // An id of -1 or lower records no need, but a data slot is still created below.
            if (p_intIdBesoins > -1)
            {
                // The duplicate check is on the need id (the value). A new id whose order is
                // already a key makes Add throw, so distinct needs must have distinct orders.
                if (!_lstBesoins.ContainsValue(p_intIdBesoins))
                {
                    _lstBesoins.Add(p_intOrdre, p_intIdBesoins);
                }

            }
            // Repeated calls for the same slot return the same claDataBesoins, which callers then
            // fill.
            if (!_colData.ContainsKey(p_key))
            {
                _colData.Add(p_key, new claDataBesoins());
            }
            return _colData[p_key];

        }

        /// <summary>
        /// Méthode qui va nous permettre de cacher ou non les colonnes Affectes à besoin
        /// </summary>
        public bool EstBesoinAffecte()
        {
            // Returns true as soon as any slot has at least one assigned need. With no slots, or
            // only empty slots, it returns false.
            foreach (claDataBesoins dataBesoin in _colData.Values)
            {
                if (dataBesoin.Besoins_Affectes.Count > 0)
                    return true;
            }

            return false;
        }
    }
}
