/*
 * Maps each OF code to one claListeGamme by wrapping a private Dictionary and passing the
 * IDictionary members through to it. Ajouter and Supprimer return Booleans: Ajouter creates an
 * empty claListeGamme only for a code not yet present, and Supprimer reports whether a code was
 * removed. The indexer getter differs from Dictionary by returning null for an absent code, while
 * the other members keep Dictionary's behaviour, including its exceptions.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Calrevo.Controls;

namespace WelvoMex.Classes
{
    /// ---------------------------------------------------------------------------------------------
    /// <summary>
    ///     Collection des gammes associées au code OF
    /// </summary>
    /// ---------------------------------------------------------------------------------------------
    [VSScriptAttr(eVSScriptElement.Classe, 4)]
    public class claGammes : IDictionary<string, claListeGamme>
    {
        /// <summary>
        /// Gammes indexées par Code OF
        /// </summary>
        private Dictionary<string, claListeGamme> _dicGammes;

        /// <summary>
        ///     Constructeur
        /// </summary>
        public claGammes()
        {
            _dicGammes = new Dictionary<string, claListeGamme>();
        }

        /// <summary>
        /// ***Ajoute une nouvelle gamme si elle est inexistante
        /// </summary>
        /// <param name="p_strCodeOF"></param>
        /// <returns></returns>
        public bool Ajouter(string p_strCodeOF)
        {
            // Returns false and leaves the existing entry alone when the code is present;
            // otherwise stores a new empty claListeGamme, which is not returned, so it is reached
            // through the indexer or TryGetValue.
            if (ContainsKey(p_strCodeOF))
            {
                return false;
            }
            this.Add(p_strCodeOF, new claListeGamme());
            return true;
        }

        /// <summary>
        /// ***Supprime la gamme si elle est existante
        /// </summary>
        /// <param name="p_strCodeOF"></param>
        /// <returns></returns>
        public bool Supprimer(string p_strCodeOF)
        {
            // False when the code is absent, with no exception.
            return this.Remove(p_strCodeOF);
        }

        /// <summary>
        /// Recupère la gamme pour le Code OF spécifié
        /// </summary>
        /// <param name="key">Code OF</param>
        /// <returns>Gamme si elle existe</returns>
        public claListeGamme this[string key]
        {
            get
            {
                // Unlike Dictionary, an absent code gives null instead of KeyNotFoundException; a
                // null key makes ContainsKey throw ArgumentNullException, and the catch turns that
                // into null as well.
                try
                {
                    if (_dicGammes.ContainsKey(key))
                    {
                        return _dicGammes[key];
                    }
                    return null;
                }
                catch (Exception ex)
                {
                    return null;
                }
            }
            set
            {
                // Adds or replaces without the duplicate check of Ajouter; a null key throws
                // ArgumentNullException here, since nothing catches it.
                _dicGammes[key] = value;
            }
        }

        /// <summary>
        /// Nombre de gammes
        /// </summary>
        public int Count
        {
            get
            {
                return _dicGammes.Count;
            }
        }

        /// <summary>
        /// Indique si la collection est en lecture seule
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                // Dictionary reports false, so the collection is always writable.
                return ((ICollection<KeyValuePair<string, claListeGamme>>)_dicGammes).IsReadOnly;
            }
        }

        /// <summary>
        /// Codes OF des gammes
        /// </summary>
        public ICollection<string> Keys
        {
            get
            {
                // Keys and Values are the dictionary's live collections, so they reflect later
                // additions and removals.
                return _dicGammes.Keys;
            }
        }

        /// <summary>
        /// Gammes de la collection
        /// </summary>
        public ICollection<claListeGamme> Values
        {
            get
            {
                return _dicGammes.Values;
            }
        }

        /// <summary>
        /// Throws ArgumentException on a duplicate key, where Ajouter returns false instead.
        /// </summary>
        public void Add(KeyValuePair<string, claListeGamme> item)
        {
            ((ICollection<KeyValuePair<string, claListeGamme>>)_dicGammes).Add(item);
        }

        public void Add(string key, claListeGamme value)
        {
            _dicGammes.Add(key, value);
        }

        public void Clear()
        {
            _dicGammes.Clear();
        }

        /// <summary>
        /// Matches only when both key and value match; the value is compared by default equality,
        /// which for claListeGamme is reference identity because it does not override Equals.
        /// </summary>
        public bool Contains(KeyValuePair<string, claListeGamme> item)
        {
            return ((ICollection<KeyValuePair<string, claListeGamme>>)_dicGammes).Contains(item);
        }

        public bool ContainsKey(string key)
        {
            return _dicGammes.ContainsKey(key);
        }

        public void CopyTo(KeyValuePair<string, claListeGamme>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<string, claListeGamme>>)_dicGammes).CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// Adding or removing entries during enumeration makes the enumerator throw
        /// InvalidOperationException on its next move.
        /// </summary>
        public IEnumerator<KeyValuePair<string, claListeGamme>> GetEnumerator()
        {
            return ((IEnumerable<KeyValuePair<string, claListeGamme>>)_dicGammes).GetEnumerator();
        }

        /// <summary>
        /// Removes only under the same key-and-value rule as Contains.
        /// </summary>
        public bool Remove(KeyValuePair<string, claListeGamme> item)
        {
            return ((ICollection<KeyValuePair<string, claListeGamme>>)_dicGammes).Remove(item);
        }

        public bool Remove(string key)
        {
            return _dicGammes.Remove(key);
        }

        public bool TryGetValue(string key, out claListeGamme value)
        {
            return _dicGammes.TryGetValue(key, out value);
        }

        /// <summary>
        /// The non-generic form returns the same enumerator as the generic one.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IEnumerable<KeyValuePair<string, claListeGamme>>)_dicGammes).GetEnumerator();
        }
    }
}
