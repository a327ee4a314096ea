/*
 * Keeps a set of configurations in two parallel stores: a list that XML serialization reads and
 * writes, and a dictionary keyed by the configuration number for lookups. After deserialization
 * only the list is filled, so Activer must run to rebuild the dictionary and pass the environment
 * to each configuration. The Add overloads write to both stores, stamp the item's Numero with its
 * key and hand it the shared environment. Lire_Donnees walks the list, asks each configuration to
 * read its data, logs any that fail and reports progress unless running in batch mode.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml.XPath;

namespace AppConnect.Classes
{
    [System.Xml.Serialization.XmlTypeAttribute("Configurations")]
    [Calrevo.Controls.VSScriptAttr(Calrevo.Controls.eVSScriptElement.Classe, 0, false)]
    public class claConfigurations
    {
        /// <summary>
        /// Lookup store keyed by Numero; rebuilt from the list by Activer.
        /// </summary>
        private Dictionary<short, claConfiguration> _colConfigurations;
        /// <summary>
        /// Serialized store; the XML serializer fills this through Liste_Configuration, leaving the
        /// dictionary empty.
        /// </summary>
        private List<claConfiguration> _lstConfigurations;
        /// <summary>
        /// Stays null when the parameterless constructor is used, which is the one the XML
        /// serializer calls.
        /// </summary>
        private claEnvironnement _oEnvironnement;

        [System.Xml.Serialization.XmlArray("Configurations")]
        [System.Xml.Serialization.XmlArrayItem("Configuration")]
        public List<claConfiguration> Liste_Configuration { get { return _lstConfigurations; } set { _lstConfigurations = value; } }

        public claConfigurations()
        {
            _colConfigurations = new Dictionary<short, claConfiguration>();
            _lstConfigurations = new List<claConfiguration>();
        }
        public claConfigurations(claEnvironnement p_Env) : this()
        {
            _oEnvironnement = p_Env;
        }

        public void Activer(claEnvironnement p_Env)
        {
            // Clearing first lets Activer run more than once without a duplicate-key exception;
            // two list entries sharing a Numero still throw ArgumentException on the Add below.
            _colConfigurations.Clear();
            foreach (claConfiguration oConfiguration in _lstConfigurations)
            {
                _colConfigurations.Add(oConfiguration.Numero, oConfiguration);
                oConfiguration.Activer(p_Env);
            }
        }

        public void Lire_Donnees()
        {
            int intI = 0;
            // Progress display is skipped in batch mode.
            if (!ObvaLio.claGlobalInfo.ModeBatch)
                _oEnvironnement.Bag.Progression.ModifierProgression1(0, _oEnvironnement.Bag.Local.GetText(Asy.IdRes, "62913", "Connexion aux sources de données"));

            foreach (claConfiguration oConfiguration in _lstConfigurations)
            {
                if (!ObvaLio.claGlobalInfo.ModeBatch)
                    _oEnvironnement.Bag.Progression.ModifierProgression1((short)(100 - ((intI / _lstConfigurations.Count) * 100)), _oEnvironnement.Bag.Local.GetText(Asy.IdRes, "61065", "Connexion à {0}", oConfiguration.Libelle));

                // A failed read does not stop the loop; two journal lines are written, the message
                // with number and label, then the configuration's LastError.
                if (!oConfiguration.Lire_Donnees())
                {
                    _oEnvironnement.Bag.AjouterJournal(_oEnvironnement.Bag.Local.GetText(Asy.IdRes, "59497", "Erreur de connexion de la configuration {0}", oConfiguration.Numero.ToString(), oConfiguration.Libelle), 0);
                    _oEnvironnement.Bag.AjouterJournal(oConfiguration.LastError, 0);
                }
                intI++;
            }
            // Guarded by Count so an empty list divides by nothing.
            if (!ObvaLio.claGlobalInfo.ModeBatch)
                if (_lstConfigurations.Count > 0) _oEnvironnement.Bag.Progression.ModifierProgression1((short)(100 - ((intI / _lstConfigurations.Count) * 100)), _oEnvironnement.Bag.Local.GetText(Asy.IdRes, "61208", "Connexion aux sources de données terminée"));
        }
        #region Surdéfinition de dictionary

        [System.Xml.Serialization.XmlIgnore()]
        public claConfiguration this[short key]
        {
            get
            {
                if (_colConfigurations.ContainsKey(key))
                    return _colConfigurations[key];
                else return null;
            }
            set
            {
                if (_colConfigurations.ContainsKey(key))
                    _colConfigurations[key] = value;
                else
                    _colConfigurations.Add(key, value);
            }
        }
        public int Count { get { return _colConfigurations.Count; } }
        public bool IsReadOnly { get { return false; } }
        [System.Xml.Serialization.XmlIgnore()]
        public ICollection<short> Keys { get { return _colConfigurations.Keys; } }
        [System.Xml.Serialization.XmlIgnore()]
        public ICollection<claConfiguration> Values { get { return _colConfigurations.Values; } }

        /// <summary>
        /// The caller's Numero is overwritten with the next free number, e.g. keys {1, 4, 2} give 5
        /// and an empty set gives 1.
        /// </summary>
        public void Add(claConfiguration p_Item)
        {
            short intNumero = f_getNextNumeroConfiguration();
            p_Item.Numero = intNumero;
            _colConfigurations.Add(intNumero, p_Item);
            _lstConfigurations.Add(p_Item);
            p_Item.setEnvironnement(ref _oEnvironnement);
        }
        /// <summary>
        /// A key already present is ignored silently, and the item is then not added to either
        /// store.
        /// </summary>
        public void Add(KeyValuePair<short, claConfiguration> item)
        {
            if (!_colConfigurations.ContainsKey(item.Key))
            {
                item.Value.Numero = item.Key;
                _colConfigurations.Add(item.Key, item.Value);
                _lstConfigurations.Add(item.Value);
                item.Value.setEnvironnement(ref _oEnvironnement);
            }
        }
        public void Add(short key, claConfiguration value)
        {
            if (!_colConfigurations.ContainsKey(key))
            {
                value.Numero = key;
                _colConfigurations.Add(key, value);
                _lstConfigurations.Add(value);
                value.setEnvironnement(ref _oEnvironnement);
            }
        }
        /// <summary>
        /// Enumerates the other set's key/value pairs, so numbers are kept rather than renumbered,
        /// and keys already present here are skipped; added items are the same objects and receive
        /// this set's environment.
        /// </summary>
        public void AddRange(claConfigurations values)
        {
            foreach (var item in values)
            {
                this.Add(item);
            }
        }
        public void Clear()
        {
            _colConfigurations.Clear();
            _lstConfigurations.Clear();
        }

        public bool Contains(KeyValuePair<short, claConfiguration> item)
        {
            return _colConfigurations.Contains(item);
        }

        public bool ContainsKey(short key)
        {
            return _colConfigurations.ContainsKey(key);
        }

        public void CopyTo(KeyValuePair<short, claConfiguration>[] array, int arrayIndex)
        {
            _colConfigurations.ToArray().CopyTo(array, arrayIndex);
        }

        public IEnumerator<KeyValuePair<short, claConfiguration>> GetEnumerator()
        {
            return _colConfigurations.GetEnumerator();
        }

        public bool Remove(KeyValuePair<short, claConfiguration> item)
        {
            _lstConfigurations.Remove(item.Value);
            return _colConfigurations.Remove(item.Key);
        }

        /// <summary>
        /// An unknown key throws KeyNotFoundException from the dictionary lookup before anything is
        /// removed.
        /// </summary>
        public bool Remove(short key)
        {
            _lstConfigurations.Remove(_colConfigurations[key]);
            return _colConfigurations.Remove(key);
        }

        public bool TryGetValue(short key, out claConfiguration value)
        {
            return _colConfigurations.TryGetValue(key, out value);
        }

        #endregion

        /// <summary>
        /// Filters the dictionary by Type and sorts by key ascending, so the result follows Numero
        /// order, not list order.
        /// </summary>
        public List<claConfiguration> getByType(eTypeConfiguration p_Type)
        {
            return (from item in _colConfigurations
                    where item.Value.Type == p_Type
                    orderby item.Key
                    select item)
                    .Select(kp => kp.Value).ToList();
        }


        /// <summary>
        /// Returns the highest existing key plus one, starting from 0 so that an empty set yields
        /// 1.
        /// </summary>
        private short f_getNextNumeroConfiguration()
        {
            short intRes = 0;
            foreach (short intKey in _colConfigurations.Keys)
            {
                intRes = Math.Max(intRes, intKey);
            }
            intRes++;
            return intRes;
        }

    }
}
