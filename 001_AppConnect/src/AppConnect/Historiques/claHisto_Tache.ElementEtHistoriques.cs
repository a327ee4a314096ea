/*
 * Builds the CSV header of a task-history element and holds an environment's histories in a
 * dictionary keyed by eTypeHistorique. Built with an environment, claHistoriques creates seven
 * histories and has each generate its table, then its columns. Charger_Historiques loads every
 * history only when an environment is set. Charger_Historique and Sauvegarder_Historique move one
 * history to and from XML with an XmlSerializer built for that history's concrete class. Both call
 * the history's Sauvegarder.
 */
using System;
using System.Collections.Generic;
using AppConnect.Classes;
using System.IO;

namespace AppConnect.Historiques
{
     /// <summary>
     /// Task-history element whose only specific behaviour is the CSV header chosen from its last
     /// action and the outcome flags given by the caller.
     /// </summary>
     public class claHistoriqueElement_Tache : claHistoriqueElement
    {
        #region Constructeurs & Destructeurs
        public  claHistoriqueElement_Tache() { ;}
        public  claHistoriqueElement_Tache(claHisto_Tache p_Historique)
            : base(p_Historique)
        { ;}
        #endregion

        #region Méthodes
        /// <summary>
        /// The Suppression bit of the last-action column selects the deletion or the
        /// creation/modification group. In each group the "without error" flag is tested first,
        /// then "without warning", and the third code is the fallback. For example, a row whose
        /// action has the Suppression bit set, with p_blnSuppressionSansErreur true, gives
        /// "Resultat;TacheUtilisateurDejaAbsente;". The last-action cell must hold a boxed int, or
        /// the (int) cast throws.
        /// </summary>
        protected override string f_get_EnteteCSV(
            Boolean p_blnCreationSansErreur,
            Boolean p_blnCreationSansWarning,
            Boolean p_blnSuppressionSansErreur,
            Boolean p_blnSuppressionSansWarning)
        {
            string _strEntete = string.Empty;         // Contenu de l'entete
            // Only the result column gets its separator added here, because every code appended
            // below already ends with ";".
            _strEntete = SQLBase.cls2xTrans.Resultat + ";";

            // Ajout entete données tache
            // Type mise à jour
            if (((eTypeDerniereAction)(Enum.ToObject(typeof(eTypeDerniereAction), (int)ItemRow[SQLBase.cls2xTrans.cTypeAction])) & eTypeDerniereAction.Suppression) == eTypeDerniereAction.Suppression)
            {
                // Cas de la suppression
                if (p_blnSuppressionSansErreur)
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurDejaAbsente;
                else if (p_blnSuppressionSansWarning)
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurExistanteNonGeree;
                else
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurSupprimeeDansTelnerix;
            }
            else
            {
                // Cas de la création/modification
                if (p_blnCreationSansErreur)
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurNouvelleCreee;
                else if (p_blnCreationSansWarning)
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurExistanteRemplacee;
                else
                    _strEntete += SQLBase.cls2xTrans.TacheUtilisateurExistanteModifiee;
            }

            return _strEntete;
        }
        #endregion
    }
    /// <summary>
    /// Dictionary of histories that forwards most IDictionary members to an inner Dictionary. Clear
    /// is the exception. It also knows the environment that histories are loaded from and activated
    /// with.
    /// </summary>
    public class claHistoriques : IDictionary<eTypeHistorique, claHistorique>
    {
        #region Membres
        /// <summary>
        /// One history per type; a type can be present only once, because Add rejects duplicate
        /// keys.
        /// </summary>
        private Dictionary<eTypeHistorique, claHistorique> _colHistorique;
        /// <summary>
        /// Environment used by Charger_Historiques and by the XML restore; null when built with the
        /// parameterless constructor.
        /// </summary>
        private claEnvironnement _oEnvironnement;
        #endregion
        #region Accesseurs
        public claHistorique this[eTypeHistorique key]
        {
            get { return _colHistorique[key]; }
            set { _colHistorique[key] = value; }
        }
        public int Count
        {
            get { return _colHistorique.Count; }
        }
        public bool IsReadOnly
        {
            get { return ((ICollection<KeyValuePair<eTypeHistorique, claHistorique>>)_colHistorique).IsReadOnly; }
        }
        public ICollection<eTypeHistorique> Keys
        {
            get { return _colHistorique.Keys; }
        }
        public ICollection<claHistorique> Values
        {
            get { return _colHistorique.Values; }
        }
        #endregion
        #region Constructeurs & destructeurs
        /// <summary>
        /// Leaves the collection empty and the environment null, so Charger_Historiques returns
        /// false until setEnvironnement is called.
        /// </summary>
        public claHistoriques()
        {
            _colHistorique = new Dictionary<eTypeHistorique, claHistorique>();
            _oEnvironnement = null;
        }
        /// <summary>
        /// The environment is stored before the histories are created, so they exist and have their
        /// tables as soon as construction ends.
        /// </summary>
        public claHistoriques(claEnvironnement p_Env)
            : this()
        {
            _oEnvironnement = p_Env;
            Ajouter_Historiques();
        }
        #endregion
        #region Méthodes
        #region Gestion historiques
        public claEnvironnement getEnvironnement()
        {
            return this._oEnvironnement;
        }
        public void setEnvironnement(claEnvironnement p_Env)
        {
            this._oEnvironnement = p_Env;
        }
        /// <summary>
        /// Passes the given environment to each history without storing it here; _oEnvironnement
        /// keeps its previous value.
        /// </summary>
        public void Activer(claEnvironnement p_Env)
        {
            foreach (claHistorique o_Histo in _colHistorique.Values)
            {
                o_Histo.Activer(p_Env);
            }
        }
        /// <summary>
        /// Uses Add, so a second call on the same instance throws on the first duplicate key.
        /// Otherwise it returns true.
        /// </summary>
        public bool Ajouter_Historiques()
        {
            // Ajout des historiques
            _colHistorique.Add(eTypeHistorique.Tache, new claHisto_Tache());
            _colHistorique.Add(eTypeHistorique.Information_Process, new claHisto_IP());
            _colHistorique.Add(eTypeHistorique.Entite, new claHisto_Entites());
            _colHistorique.Add(eTypeHistorique.Donnee_Reference, new claHisto_DREF());
            _colHistorique.Add(eTypeHistorique.Lien, new claHisto_Liens());
            _colHistorique.Add(eTypeHistorique.Gamme, new claHisto_Gammes());
            _colHistorique.Add(eTypeHistorique.Calendrier, new claHisto_Calendriers());

            // Generation des tables
            foreach (claHistorique o_Histo in _colHistorique.Values)
            {
                // The table is generated before its columns for each history, as the columns are
                // added to that table.
                o_Histo.Generer_Table();
                o_Histo.Generer_Colonnes();
            }
            
            return true;
        }
        public bool Charger_Historiques()
        {
            // Without an environment the result is false and nothing is loaded.
            bool _blnRes = (_oEnvironnement != null);

            if (_oEnvironnement != null)
            {
                foreach (claHistorique o_Histo in _colHistorique.Values)
                {
                    // &= does not short-circuit, so every history is still loaded after one fails,
                    // and the result is true only if all succeed.
                    _blnRes &= o_Histo.Charger_Historiques();
                }
            }
            return _blnRes;
        }
        public bool Charger_Historique(string p_strXml, eTypeHistorique p_TypeHistorique)
        {
            // Any failure returns false. This includes malformed XML, or a type with no case
            // below, where the serializer stays null.
            System.Xml.Serialization.XmlSerializer serializer = null;
            try
            {
                StringReader txtReader = new StringReader(p_strXml);
                
                // Initialisation de la structure du fichier
                switch (p_TypeHistorique)
                {
                    case eTypeHistorique.Tache:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Tache));
                        break;
                    case eTypeHistorique.Information_Process:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_IP));
                        break;
                    case eTypeHistorique.Entite:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Entites));
                        break;
                    case eTypeHistorique.Donnee_Reference:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_DREF));
                        break;
                    case eTypeHistorique.Lien:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Liens));
                        break;
                    case eTypeHistorique.Gamme:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Gammes));
                        break;
                    case eTypeHistorique.Calendrier:
                        serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Calendriers));
                        break;
                }
                // Désérialization
                claHistorique o_Temp = (claHistorique)serializer.Deserialize(txtReader);
                // The restored history is activated with the stored environment and saved before
                // it replaces the current one. If either step throws, the existing entry is kept.
                o_Temp.Activer(_oEnvironnement);
                o_Temp.Sauvegarder();

                // Replaces an existing history of that type or adds the type if it is absent.
                if (_colHistorique.ContainsKey(p_TypeHistorique))
                    _colHistorique[p_TypeHistorique] = o_Temp;
                else
                    _colHistorique.Add(p_TypeHistorique, o_Temp);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Sauvegarde historique dans XML
        /// </summary>
        /// <returns>Une chaine contenant les résultats au format XML</returns>
        public string Sauvegarder_Historique(eTypeHistorique p_TypeHistorique)
        {
            // Returns an empty string on failure: a type with no case, a type absent from the
            // collection, or an exception during serialization or saving.
            string _strXML = string.Empty;
            System.Xml.Serialization.XmlSerializer serializer = null;

            // Initialisation de la structure du fichier
            switch (p_TypeHistorique)
            {
                case eTypeHistorique.Tache:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Tache));
                    break;
                case eTypeHistorique.Information_Process:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_IP));
                    break;
                case eTypeHistorique.Entite:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Entites));
                    break;
                case eTypeHistorique.Donnee_Reference:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_DREF));
                    break;
                case eTypeHistorique.Lien:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Liens));
                    break;
                case eTypeHistorique.Gamme:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Gammes));
                    break;
                case eTypeHistorique.Calendrier:
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(claHisto_Calendriers));
                    break;
            }
            try
            {
                StringWriter txtWriter;
                txtWriter = new StringWriter();
                serializer.Serialize(txtWriter, _colHistorique[p_TypeHistorique]);
                _strXML = txtWriter.ToString();

                // The history is saved only after its XML was produced; if saving throws, the XML
                // already built is discarded.
                _colHistorique[p_TypeHistorique].Sauvegarder();
            }
            catch (Exception)
            {
                // Echec
                return string.Empty;
            }
            return _strXML;
        }
        #endregion
        #region IDictionary<eTypeHistorique,claHistorique>
        public void Add(KeyValuePair<eTypeHistorique, claHistorique> item)
        {
            ((ICollection<KeyValuePair<eTypeHistorique, claHistorique>>)_colHistorique).Add(item);
        }
        public void Add(eTypeHistorique key, claHistorique value)
        {
            _colHistorique.Add(key, value);
        }
        /// <summary>
        /// Entries stay in the collection and Count is unchanged: each history is only asked to
        /// delete its own records.
        /// </summary>
        public void Clear()
        {
            foreach (claHistorique o_Histo in _colHistorique.Values)
            {
                o_Histo.Supprimer_Historiques();
            }
        }
        public bool Contains(KeyValuePair<eTypeHistorique, claHistorique> item)
        {
            return ((ICollection<KeyValuePair<eTypeHistorique, claHistorique>>)_colHistorique).Contains(item);
        }
        public bool ContainsKey(eTypeHistorique key)
        {
            return _colHistorique.ContainsKey(key);
        }
        public void CopyTo(KeyValuePair<eTypeHistorique, claHistorique>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<eTypeHistorique, claHistorique>>)_colHistorique).CopyTo(array, arrayIndex);
        }
        public IEnumerator<KeyValuePair<eTypeHistorique, claHistorique>> GetEnumerator()
        {
            return _colHistorique.GetEnumerator();
        }
        public bool Remove(KeyValuePair<eTypeHistorique, claHistorique> item)
        {
            return ((ICollection<KeyValuePair<eTypeHistorique, claHistorique>>)_colHistorique).Remove(item);
        }
        public bool Remove(eTypeHistorique key)
        {
            return _colHistorique.Remove(key);
        }
        public bool TryGetValue(eTypeHistorique key, out claHistorique value)
        {
            return _colHistorique.TryGetValue(key, out value);
        }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return _colHistorique.GetEnumerator();
        }
        #endregion
        #endregion

    }
}
