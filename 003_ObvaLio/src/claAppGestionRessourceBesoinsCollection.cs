/*
 * Holds the needs attached to one resource, keyed by need id, as an IDictionary. It also follows
 * the root load, validate and save cycle by passing each call on to its items. A second dictionary
 * keeps items taken out since loading: Enregistrer saves the live items and then deletes those,
 * while Annuler puts them back and drops items created since. Ajouter and Retirer keep the Ordre
 * values numbered from 1, and Changer_Ordre swaps neighbours. RessourceMaitre must be set before
 * Charger or Ajouter, because both read its Code_Ressource.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace ObvaLio
{
    public class claAppGestionRessourceBesoinsCollection : claAppGestionRoot, IDictionary<int, claAppGestionRessourceBesoin>
    {
       Dictionary<int, claAppGestionRessourceBesoin> _oDicRessourceBesoin;
       /// <summary>
       /// Items removed since loading, kept per id. Enregistrer deletes their rows, and Annuler or
       /// a later Ajouter of the same id can restore them.
       /// </summary>
       Dictionary<int, claAppGestionRessourceBesoin> _oDicRessourceBesoinSupprimer;
       claAppGestionRessource _oClasseMaitre;

        /// <summary>
        /// Only the two-argument constructor creates the dictionaries; after this one, every
        /// dictionary member throws NullReferenceException.
        /// </summary>
        public claAppGestionRessourceBesoinsCollection():base()
        {
        }

        public claAppGestionRessourceBesoinsCollection(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning):base(p_oBag,p_oPlanning)
        {
            _oClasseMaitre = null;
            _oDicRessourceBesoin = new Dictionary<int, claAppGestionRessourceBesoin>();
            _oDicRessourceBesoinSupprimer = new Dictionary<int, claAppGestionRessourceBesoin>();
        }

        public dsRessourceSecondaire.Ressource_BesoinRow Enregistrement { get { return (dsRessourceSecondaire.Ressource_BesoinRow)_rowDetail; } }

        public claAppGestionRessource RessourceMaitre { get { return _oClasseMaitre; } set { _oClasseMaitre = value; } }

        /// <summary>
        /// True when any live item reports a change. Removed items and the collection's own
        /// modified flag, set by Changer_Ordre, are not consulted.
        /// </summary>
        public bool EstModifie
        {
            get
            {
                foreach (var w_objClasseSansVal in Values)
                {
                    if (w_objClasseSansVal.EstModifie)
                        return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Méthode permettant de changer l'ordre d'un besoin en inversant avec le besoin du dessus ou le besoin en dessous
        /// </summary>
        /// <param name="p_intIdBesoin">identifiant du besoin</param>
        /// <param name="p_IntSensOrdre">
        /// Si p_IntSensOrdre inférieur à 0, l'ordre sera changé ( ordre = ordre - 1), sinon ( si p_IntSensOrdre supérieur à 0 ) l'ordre sera changé ( ordre = ordre + 1 )
        /// </param>
        public object Changer_Ordre(int p_intIdBesoin, int p_IntSensOrdre)
        {
            if (!ContainsKey(p_intIdBesoin))
                return false;

            // Le besoin séléctionné
            var w_oclaRessourceBesoin = this[p_intIdBesoin];

            claAppGestionRessourceBesoin w_claRessourceBesoin;
            if (p_IntSensOrdre < 0)
            {
                // Le besoin du dessus
                w_claRessourceBesoin = (from x in Values.ToList() where x.Ordre == w_oclaRessourceBesoin.Ordre - 1 select x).FirstOrDefault();
                if (w_claRessourceBesoin != null)
                {
                    w_oclaRessourceBesoin.Ordre = w_oclaRessourceBesoin.Ordre - 1;
                    w_claRessourceBesoin.Ordre = w_claRessourceBesoin.Ordre + 1;
                    _blnModifier = true;
                }
            }
            else
            {
                // Le besoin du dessous
                w_claRessourceBesoin = (from x in Values.ToList() where x.Ordre == w_oclaRessourceBesoin.Ordre + 1 select x).FirstOrDefault();
                if (w_claRessourceBesoin != null)
                {
                    w_oclaRessourceBesoin.Ordre = w_oclaRessourceBesoin.Ordre + 1;
                    w_claRessourceBesoin.Ordre = w_claRessourceBesoin.Ordre - 1;
                    _blnModifier = true;
                }
            }
            return true;
        }

        public override bool Charger(object p_Code)
        {
            return Charger(p_Code.ToString());
        }

        /// <summary>
        /// Wraps each row found for the resource code through Factory without saving, keyed by need
        /// id; Factory receives the master's Code_Ressource, not p_Code. Dictionary Add throws on a
        /// duplicate key, so calling this again without Decharger fails on the first need already
        /// present.
        /// </summary>
        public bool Charger(String p_Code)
        {
            foreach (dsRessourceSecondaire.Ressource_BesoinRow w_oRessourceBesoin in _oPlanning.dsRessourceSecondaire.Ressource_Besoin.FindByCOD_RESSOURCE(p_Code))
            {
                claAppGestionRessourceBesoin w_claRessourceBesoin = null;
                if (claAppGestionRessourceBesoin.Factory(_oPlanning, _oClasseMaitre.Code_Ressource, w_oRessourceBesoin.ID_BESOIN, out w_claRessourceBesoin, false))
                {
                    Add(w_oRessourceBesoin.ID_BESOIN, w_claRessourceBesoin);
                }
            }
            _blnCharger = true;
            _blnModifier = false;
            return true;
        }

        /// <summary>
        /// Unloads each live item and empties only the live dictionary; removed items stay pending.
        /// </summary>
        public override bool Decharger()
        {
            foreach (var w_oRessourceBesoin in this.Values)
            {
                w_oRessourceBesoin.Decharger();
            }
            this.Clear();
            return true;
        }

        /// <summary>
        /// Stops at the first item that fails. Removed items are validated only in Enregistrer,
        /// after being marked for deletion.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            foreach (var w_oRessourceBesoin in this.Values)
            {
                int w_intCodereour = -1;
                if (!w_oRessourceBesoin.Valider(ref w_intCodereour))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Restores first and then cancels, so restored items are cancelled too. An item left
        /// unloaded after its Annuler was created since loading. Its id is collected and removed
        /// from the inner dictionary after the loop, because removing while enumerating Keys would
        /// throw. The removal bypasses Remove so the item is not queued for deletion.
        /// </summary>
        public override bool  Annuler()
        {
            if (!EstCharger)
                return true;

            // On commence par ajouter les objets supprimés mais jamais sauvegardé
            foreach (var w_oValSuppr in this._oDicRessourceBesoinSupprimer.Values)
            {
	            if (w_oValSuppr.EstCharger && !ContainsKey(w_oValSuppr.Identifiant_Besoin))
                    Add(w_oValSuppr.Identifiant_Besoin, w_oValSuppr);
            }
             this._oDicRessourceBesoinSupprimer.Clear();

            List<int> w_oListASupprimer = new List<int>();

            // On continue en supprimant les objets créés
            foreach (var w_intDate in Keys)
            {
                claAppGestionRessourceBesoin w_oClassVal = this[w_intDate];
                if (!w_oClassVal.Annuler())
                    return false;
                if (!w_oClassVal.EstCharger)
                {
                    // On ajoute cet objet à la liste de ceux à supprimer de la collection
                    w_oListASupprimer.Add(w_intDate);
                }
            }

            foreach (var w_intTmp in w_oListASupprimer)
                _oDicRessourceBesoin.Remove(w_intTmp);

            return true;
        }
        /// <summary>
        /// The string form never adds; needs are added by id through the overload below.
        /// </summary>
        public override bool Ajouter(String p_Code)
        {
            return false;
        }

        /// <summary>
        /// Refuses when read-only or when the id is already present. A still-loaded instance
        /// removed earlier is put back instead of creating a new one. Ordre is set from Count after
        /// the Add, and then all orders are renumbered: with items at 1 and 2, the new one gets 3 +
        /// 1 = 4 and the loop rewrites it to 3. The new item therefore goes last and no gap
        /// remains.
        /// </summary>
        public bool Ajouter(int p_IdBesoin)
        {
            if (Lecture_Seule)
                return false;

            if (!ContainsKey(p_IdBesoin))
            {
                // A removed instance that is no longer loaded is replaced by a new one and dropped
                // from the removed set, so Enregistrer does not delete it.
                if (!_oDicRessourceBesoinSupprimer.ContainsKey(p_IdBesoin) || !_oDicRessourceBesoinSupprimer[p_IdBesoin].EstCharger)
                {
                    var w_oclaRessBesoin= new claAppGestionRessourceBesoin(_oBag, _oPlanning);
                    w_oclaRessBesoin.Ajouter(_oClasseMaitre.Code_Ressource, p_IdBesoin);
                    Add(p_IdBesoin, w_oclaRessBesoin);

                    if (_oDicRessourceBesoinSupprimer.ContainsKey(p_IdBesoin))
                        _oDicRessourceBesoinSupprimer.Remove(p_IdBesoin);
                }
                else
                {
                    // On recupére l'objet déjà présent en supprimer
                    Add(p_IdBesoin, _oDicRessourceBesoinSupprimer[p_IdBesoin]);
                    _oDicRessourceBesoinSupprimer.Remove(p_IdBesoin);
                }

                // on met l'ordre
                this[p_IdBesoin].Ordre = this.Count + 1;
            }
            else
                return false;

            int w_intOrdre = 1;
            foreach (var w_oclaRessourceBesoin in _oDicRessourceBesoin.Values.ToList().OrderBy(x=>x.Ordre).ToList())
            {
                if (w_oclaRessourceBesoin.Ordre != w_intOrdre)
                    w_oclaRessourceBesoin.Ordre = w_intOrdre;

                w_intOrdre++;
            }
            return true;
        }

        public override bool Supprimer()
        {
            foreach (var w_oclaRessourceBesoin in Values)
            {
                if (!w_oclaRessourceBesoin.Supprimer())
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Refuses when read-only or when the id is absent. On first removal the instance moves to
        /// the removed set through the inner dictionary. If that id is already pending, Remove
        /// drops the live instance and the earlier pending one stays queued. Following orders then
        /// move down: with 1, 2, 3 and the item at 2 removed, the item at 3 becomes 2.
        /// </summary>
        public bool Retirer(int p_IdBesoin)
        {
            if (Lecture_Seule)
                return false;

            if (this.ContainsKey(p_IdBesoin))
            {
                if (!_oDicRessourceBesoinSupprimer.ContainsKey(p_IdBesoin))
                {
                    // On le met à part pour ne pas écraser
                    _oDicRessourceBesoinSupprimer.Add(p_IdBesoin, this[p_IdBesoin]);
                    _oDicRessourceBesoin.Remove(p_IdBesoin);
                }
                else
                {
                    // on le supprime directement !
                    Remove(p_IdBesoin);
                }
            }
            else
                return false;

            // On met les besoins suivant à jour
            int w_intOrdre = 1;
            foreach (var w_oclaRessourceBesoin in _oDicRessourceBesoin.Values.ToList().OrderBy(x => x.Ordre).ToList())
            {
                if (w_oclaRessourceBesoin.Ordre > w_intOrdre)
                    w_oclaRessourceBesoin.Ordre = w_intOrdre;

                w_intOrdre++;
            }

            return true;
        }

        /// <summary>
        /// Live items are saved before removed ones are marked deleted, validated and saved. The
        /// first failure returns false with the removed set still filled, so a later call handles
        /// those items again. The set is cleared only after every deletion succeeds.
        /// </summary>
        public override bool Enregistrer()
        {
            foreach (var w_oValue in this.Values)
            {
                if (!w_oValue.Enregistrer())
                    return false;
            }

            foreach (var w_oValSuppr in _oDicRessourceBesoinSupprimer.Values)
            {
                w_oValSuppr.Supprimer();
                int w_CodeRetour = -1;
                if (w_oValSuppr.Valider(ref w_CodeRetour))
                {
                    if (!w_oValSuppr.Enregistrer())
                        return false;
                }
                else
                    return false;
            }
            _oDicRessourceBesoinSupprimer.Clear();
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Loads the source resource through Factory, then copies each of its needs into a new item
        /// under this collection's master, skipping ids already present. Returns false only when
        /// the source cannot be obtained. Otherwise the collection is marked loaded and new, even
        /// when no need was copied.
        /// </summary>
        public bool Dupliquer(String p_CodeRessourceSource)
        {
            claAppGestionRessource w_oclassRessource = null;
            if (claAppGestionRessource.Factory(this._oPlanning, p_CodeRessourceSource, out w_oclassRessource, true))
            {
                foreach (var w_ovalBesoin in w_oclassRessource.Liste_Besoins_Associes())
                {
                    claAppGestionRessourceBesoin w_oclaRessBesoin = new claAppGestionRessourceBesoin(_oBag, _oPlanning);
                    w_oclaRessBesoin.RessourceMaitre = this.RessourceMaitre;

                    if (w_oclaRessBesoin.Dupliquer(p_CodeRessourceSource, w_ovalBesoin.Identifiant))
                    {
                        // Dans tout les cas, on charge
                        if (!_oDicRessourceBesoin.ContainsKey(w_ovalBesoin.Identifiant))
                            _oDicRessourceBesoin.Add(w_ovalBesoin.Identifiant, w_oclaRessBesoin);
                    }
                }
            }
            else
                return false;
            _blnCharger = true;
            _blnNouveau = true;
            return true;
        }

        /// <summary>
        /// Always returns false; uniqueness is not checked at collection level.
        /// </summary>
        public override Boolean Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        #region IDictionary<int,claAppGestionRessourceBesoin>
        /// <summary>
        /// The getter throws KeyNotFoundException for an unknown id. The setter replaces an entry
        /// without touching the removed set.
        /// </summary>
        public claAppGestionRessourceBesoin this[int key]
        {
            get
            {
                return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin)[key];
            }

            set
            {
                ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin)[key] = value;
            }
        }

        public ICollection<int> Keys
        {
            get
            {
                return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).Keys;
            }
        }

        public ICollection<claAppGestionRessourceBesoin> Values
        {
            get
            {
                return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).Values;
            }
        }

        public int Count
        {
            get
            {
                return ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).IsReadOnly;
            }
        }

        public bool ContainsKey(int key)
        {
            return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).ContainsKey(key);
        }

        /// <summary>
        /// Plain insertion: a duplicate id throws ArgumentException, and the removed set is not
        /// updated.
        /// </summary>
        public void Add(int key, claAppGestionRessourceBesoin value)
        {
            ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).Add(key, value);
        }

        /// <summary>
        /// Queues the instance for deletion unless its id is already pending, then removes it. An
        /// id absent from both dictionaries throws KeyNotFoundException at the lookup.
        /// </summary>
        public bool Remove(int key)
        {
            if (!this._oDicRessourceBesoinSupprimer.ContainsKey(key))
            {
                _oDicRessourceBesoinSupprimer.Add(key, this._oDicRessourceBesoin[key]);
            }
            return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).Remove(key);
        }

        public bool TryGetValue(int key, out claAppGestionRessourceBesoin value)
        {
            return ((IDictionary<int, claAppGestionRessourceBesoin>)_oDicRessourceBesoin).TryGetValue(key, out value);
        }

        public void Add(KeyValuePair<int, claAppGestionRessourceBesoin> item)
        {
            ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).Add(item);
        }

        /// <summary>
        /// Empties only the live dictionary. The explicit interface version below routes here, so
        /// removed items survive a Clear through either path.
        /// </summary>
        private void Clear()
        {
            ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).Clear();
        }

        void ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>.Clear()
        {
            this.Clear();
        }

        public bool Contains(KeyValuePair<int, claAppGestionRessourceBesoin> item)
        {
            return ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).Contains(item);
        }

        public void CopyTo(KeyValuePair<int, claAppGestionRessourceBesoin>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// As with Remove by id, the pair's value is queued for deletion unless its key is already
        /// pending.
        /// </summary>
        public bool Remove(KeyValuePair<int, claAppGestionRessourceBesoin> item)
        {
            if (!this._oDicRessourceBesoinSupprimer.ContainsKey(item.Key))
            {
                _oDicRessourceBesoinSupprimer.Add(item.Key, item.Value);
            }
            return ((ICollection<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).Remove(item);
        }

        private IEnumerator<KeyValuePair<int, claAppGestionRessourceBesoin>> IEnumerable_GetEnumerator1()
        {
            return ((IEnumerable<KeyValuePair<int, claAppGestionRessourceBesoin>>)_oDicRessourceBesoin).GetEnumerator();
        }

        IEnumerator<KeyValuePair<int, claAppGestionRessourceBesoin>> IEnumerable<KeyValuePair<int, claAppGestionRessourceBesoin>>.GetEnumerator()
        {
            return IEnumerable_GetEnumerator1();
        }

        /// <summary>
        /// foreach over the collection itself binds to this public non-generic enumerator, so
        /// elements arrive as object holding a KeyValuePair. The generic enumerator is reached
        /// through the interface.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return ((IEnumerable)_oDicRessourceBesoin).GetEnumerator();
        }
        #endregion
    }
}
