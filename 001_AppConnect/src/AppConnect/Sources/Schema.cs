using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace AppConnect.Sources
{
    /// <summary>
    /// Classe encapsulant un Dictionary, utilisée pour contenir les colonnes du schéma.
    /// Rajoute la possibilité d'accès par indice au dictionary
    /// </summary>
    [XmlType("Schema")]
    public class Schema
    {
        [XmlIgnoreAttribute]
        private Dictionary<int, Colonne> _colColonnes;

        [XmlArray("Schema")]
        [XmlArrayItem("Colonne")]
        public List<Colonne> _lstColonnes;

        [XmlIgnore]
        public Colonne this[int key]
        {
            get
            {
                if (_colColonnes.ContainsKey(key))
                {
                    return _colColonnes[key];
                }
                return null ;
            }
            set
            {
                if (_colColonnes.ContainsKey(key))
                {
                    _colColonnes[key] = value;
                }
                else
                {
                    _colColonnes.Add(key, value);
                }
                _lstColonnes = new List<Colonne>(_colColonnes.Values);
            }
        }

        /// <summary>
        /// initialisation de le classe par creation du dictionnary 
        /// </summary>
        /// <remarks></remarks>
        public Schema()
        {
            _colColonnes = new Dictionary<int, Colonne>();
            _lstColonnes = new List<Colonne>();
        }

        /// <summary>
        /// Initialisation de la classe par copie d'un schéma
        /// </summary>
        /// <remarks></remarks>
        public Schema(Schema p_schema) : this()
        {
            foreach (Colonne w_colSource in p_schema.Values)
            {
                Colonne w_col = new Colonne(w_colSource);
                this.Add(w_col.Order, w_col);
            }
        }

        public void Activer()
        {
            _colColonnes.Clear();
            foreach (Colonne w_col in _lstColonnes)
            {
                try
                {
                    _colColonnes.Add(w_col.Order, w_col);
                }
                catch (Exception)
                { }
            }

        }

        /// <summary>
        /// Proprité retournant le nombre d'items dans le dictionary
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        [XmlIgnore]
        public int Count
        {
            get { return _colColonnes.Count; }
        }

        /// <summary>
        /// propriété indiquant si le dictionary est en lecture seule.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool IsReadOnly
        {
            // IsReadOnly retourn False
            get { return false; }
        }

        /// <summary>
        /// Propriété retournant la liste des cles du dictionnary
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        [XmlIgnore]
        public ICollection<int> Keys
        {
            get { return _colColonnes.Keys; }
        }

        /// <summary>
        /// Propriété retournant la liste des valeurs du dictionnary
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        [XmlIgnore]
        public ICollection<Colonne> Values
        {
            get { return _colColonnes.Values; }
        }

        /// <summary>
        /// Fonction permettant la mise en collection d'un KeyValuePair radical
        /// </summary>
        /// <param name="item">KeyValuePair</param>
        /// <remarks></remarks>
        public void Add(System.Collections.Generic.KeyValuePair<int, Colonne> item)
        {
            this.Add(item.Key, item.Value);
        }

        /// <summary>
        /// Fonction permettant la mise en collection d'un KeyValuePair multiplexé par la clef en linteo et valeur dans le valeur
        /// </summary>
        /// <param name="item">Key , value</param>
        /// <remarks></remarks>
        public void Add(int key, Colonne value)
        {
            if (!_colColonnes.ContainsKey(key))
            {
                _colColonnes.Add(key, value);
                _lstColonnes.Add(value);
            }
        }

        public void Clear()
        {
            _colColonnes.Clear();
            _lstColonnes.Clear();
        }

        /// <summary>
        /// retourne si le couple key ; value est dans le dictionary
        /// </summary>
        /// <param name="item">valeur type KeyValuePair</param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool Contains(System.Collections.Generic.KeyValuePair<int, Colonne> item)
        {
            return _colColonnes.Contains(item);
        }

        /// <summary>
        /// retourne si la key est bien dans la liste
        /// </summary>
        /// <param name="key">cle du dictionary</param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool ContainsKey(int key)
        {
            return _colColonnes.ContainsKey(key);
        }

        /// <summary>
        /// Copie le dictionnary dans un array en fonction de l'array index
        /// </summary>
        /// <param name="array">array recevant l'item</param>
        /// <param name="arrayIndex">index de l'array</param>
        /// <remarks></remarks>
        public void CopyTo(System.Collections.Generic.KeyValuePair<int, Colonne>[] array, int arrayIndex)
        {
            _colColonnes.ToArray().CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// Retourne un enumerator du dictionary
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public IEnumerator<System.Collections.Generic.KeyValuePair<int, Colonne>> GetEnumerator()
        {
            return _colColonnes.GetEnumerator();
        }

        /// <summary>
        /// supprime le couple KeyValuePair du dictionnary en prenant en parametre la clef
        /// </summary>
        /// <param name="item">couple key, value</param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool Remove(System.Collections.Generic.KeyValuePair<int, Colonne> item)
        {
            bool w_bln = _colColonnes.Remove(item.Key);

            if (w_bln)
            {
                _lstColonnes = new List<Colonne>(_colColonnes.Values);
            }

            return w_bln;
        }

        /// <summary>
        /// Supprime le couple KeyValuePair du dictionnary
        /// </summary>
        /// <param name="key">clef</param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool Remove(int key)
        {
            bool w_bln = _colColonnes.Remove(key);

            if (w_bln)
            {
                _lstColonnes = new List<Colonne>(_colColonnes.Values);
            }

            return w_bln;
        }

        public bool Remove(Colonne p_Item)
        {
            foreach (int w_key in _colColonnes.Keys)
            {
                if (_colColonnes[w_key] == p_Item)
                {
                    _colColonnes.Remove(w_key);
                    _lstColonnes.Remove(p_Item);
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// retourne si une valeur est associé à une clef si peremise on récupere également dans un out la value associé à la key
        /// </summary>
        /// <param name="key">cle</param>
        /// <param name="value">paramètre out récuperant la valeur specifie à une clef</param>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool TryGetValue(int key, out Colonne value)
        {
            return _colColonnes.TryGetValue(key, out value);
        }

    }
}
