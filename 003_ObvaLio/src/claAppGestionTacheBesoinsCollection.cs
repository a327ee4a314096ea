/*
 * Holds one task's task-need instances in a dictionary keyed by need id, and exposes it through
 * IDictionary by delegating each member to a private Dictionary. Charger fills it from the dataset
 * through claAppGestionTacheBesoins.Factory, so its entries are the same objects cached in the
 * planning's Collection_Taches_Besoins. Validate, cancel, delete and save calls go to each loaded
 * entry and stop at the first failure; cancel and save then prune entries that ended up unloaded.
 * A second dictionary keeps a quantity per need id, seeded from the task's resource defaults and
 * overwritten by formula results. get_Besoin_Ou_Vide uses it to fill in needs for which the task
 * has no row.
 */
using System.Collections;
using System.Collections.Generic;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public class claAppGestionTacheBesoinsCollection : claAppGestionRoot, IDictionary<int, claAppGestionTacheBesoins>, ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>, IEnumerable<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>, IEnumerable
    {
        public claAppGestionTache Tache_Maitre
        {
            get
            {
                return this._oTacheMaitre;
            }
            // Setting the owner also passes it to each entry whose EstValide is true; other
            // entries keep their previous owner.
            set
            {
                this._oTacheMaitre = value;
                foreach (claAppGestionTacheBesoins current in this.Values)
                {
                    if (current.EstValide)
                    {
                        current.TacheMaitre = this._oTacheMaitre;
                    }
                }
            }
        }

        public bool EstModifie
        {
            get
            {
                // The collection counts as modified if any entry is, whatever its own flag says.
                foreach (claAppGestionTacheBesoins current in this.Values)
                {
                    if (current.EstModifie)
                    {
                        return true;
                    }
                }
                return this._blnModifier;
            }
            set
            {
                this._blnModifier = value;
            }
        }

        /// <summary>
        /// A missing key throws KeyNotFoundException, as with Dictionary. Use TryGetValue or
        /// get_Besoin_Ou_Vide when the need may be absent.
        /// </summary>
        public claAppGestionTacheBesoins this[int key]
        {
            get
            {
                return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins)[key];
            }
            set
            {
                ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins)[key] = value;
            }
        }

        public ICollection<int> Keys
        {
            get
            {
                return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).Keys;
            }
        }

        public ICollection<claAppGestionTacheBesoins> Values
        {
            get
            {
                return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).Values;
            }
        }

        public int Count
        {
            get
            {
                return ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).IsReadOnly;
            }
        }

        public claAppGestionTacheBesoinsCollection(claBag p_obag, ClaAppPlanning p_oPlanning) : base(p_obag, p_oPlanning)
        {
            this._oTacheMaitre = null;
            this._oDicTacheBesoins = new Dictionary<int, claAppGestionTacheBesoins>();
        }

        public claAppGestionTacheBesoinsCollection(claBag p_obag, ClaAppPlanning p_oPlanning, claAppGestionTache p_oTacheMaitre) : this(p_obag, p_oPlanning)
        {
            this._oTacheMaitre = p_oTacheMaitre;
        }

        /// <summary>
        /// Reads the task's rows from the dataset, sorted by need id, and adds each instance that
        /// Factory returns. The dictionary throws on a need id already present, so the collection
        /// must be unloaded before it is loaded again. Always returns false.
        /// </summary>
        public bool Charger(long p_IDTache)
        {
            // The filter is built from the numeric id, for example "ID_TACHE = 12".
            dsTache1.TACHE_BESOINRow[] rowsBesoins = (dsTache1.TACHE_BESOINRow[])this._oPlanning.dsTache.TACHE_BESOIN.Select("ID_TACHE = " + p_IDTache.ToString(), "ID_BESOIN");
            for (int i = 0; i < rowsBesoins.Length; i++)
            {
                dsTache1.TACHE_BESOINRow rowBesoin = rowsBesoins[i];
                // This instance is replaced by the one Factory returns through its out argument.
                claAppGestionTacheBesoins p_oBesoin = new claAppGestionTacheBesoins(this._oBag, this._oPlanning);
                if (claAppGestionTacheBesoins.Factory(this._oPlanning, p_IDTache, rowBesoin.ID_BESOIN, out p_oBesoin))
                {
                    this.Add(rowBesoin.ID_BESOIN, p_oBesoin);
                    p_oBesoin.TacheMaitre = this.Tache_Maitre;
                }
            }
            // The loaded flag is set before the need values are built; building them calls
            // Lance_Calcul_Besoin.
            base._blnCharger = true;
            // This reads Tache_Maitre.Ressource, so the owner must be set before Charger runs.
            this.f_Initialise_BesoinMachine();
            return false;
        }

        /// <summary>
        /// Only a boxed long is accepted; an int or any other type is ignored. The result is false
        /// in every case.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            if (p_Code.GetType() == typeof(long))
            {
                this.Charger((long)p_Code);
            }
            return false;
        }

        /// <summary>
        /// Each loaded entry is removed from the planning's cache, cancelled and unloaded, with
        /// errors swallowed. The dictionary is then cleared and the owner dropped.
        /// </summary>
        public override bool Decharger()
        {
            foreach (claAppGestionTacheBesoins oBesoin in this.Values)
            {
                if (!oBesoin.Decharger())
                {
                    return false;
                }
            }
            if (this.EstCharger)
            {
                foreach (claAppGestionTacheBesoins oBesoin in this.Values)
                {
                    if (oBesoin.EstCharger)
                    {
                        try
                        {
                            System.Collections.Hashtable hashtable = (System.Collections.Hashtable)this._oPlanning.Collection_Taches_Besoins[oBesoin.Identifiant_Tache];
                            if (hashtable != null)
                            {
                                hashtable.Remove(oBesoin.Identifiant_Besoin);
                            }
                            oBesoin.Annuler();
                            oBesoin.DechargerInt();
                        }
                        catch
                        {
                        }
                    }
                }
            }
            this.Clear();
            this._oTacheMaitre = null;
            this._blnCharger = false;
            this._blnNouveau = false;
            this._rowDetail = null;
            return true;
        }

        /// <summary>
        /// Cancels and unloads the entry for the given need, then removes it from the dictionary.
        /// Returns true even when the need is absent.
        /// </summary>
        public bool Decharger(int p_idBesoin)
        {
            foreach (claAppGestionTacheBesoins current in this.Values)
            {
                if (current.EstCharger)
                {
                    if (current.Enregistrement.RowState != System.Data.DataRowState.Deleted && current.Enregistrement.RowState != System.Data.DataRowState.Detached && current.Identifiant_Besoin == p_idBesoin)
                    {
                        try
                        {
                            current.Annuler();
                            current.DechargerInt();
                        }
                        catch
                        {
                        }
                    }
                    // Runs for each loaded entry, not only the match, but removing an absent key
                    // from a Hashtable does nothing, so repeats change nothing. It reads
                    // Tache_Maitre, so the owner must be set whenever any entry is loaded.
                    System.Collections.Hashtable hashtable = (System.Collections.Hashtable)this._oPlanning.Collection_Taches_Besoins[this.Tache_Maitre.Identifiant];
                    if (hashtable != null)
                    {
                        hashtable.Remove(p_idBesoin);
                    }
                }
            }
            if (this.ContainsKey(p_idBesoin))
            {
                this.Remove(p_idBesoin);
            }
            return true;
        }

        /// <summary>
        /// Only loaded entries are checked, and the first failure ends the loop with false.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            foreach (claAppGestionTacheBesoins current in this.Values)
            {
                if (current.EstCharger && !current.Valider(ref p_intCodeRetour))
                {
                    return false;
                }
            }
            return true;
        }

        public override bool Annuler()
        {
            foreach (claAppGestionTacheBesoins oBesoin in this.Values)
            {
                if (oBesoin.EstCharger && !oBesoin.Annuler())
                {
                    return false;
                }
            }
            // Keys are copied to an array first, because removing from a Dictionary while
            // enumerating it throws InvalidOperationException. Example: with keys 3 and 7, where 7
            // was a new entry, its Annuler drops its row, so EstCharger turns false and 7 is
            // removed here.
            int[] intIdBesoins = (int[])System.Array.CreateInstance(typeof(int), this.Values.Count);
            this.Keys.CopyTo(intIdBesoins, 0);
            int i = 0;
            int intDernierIndex = intIdBesoins.Length - 1;
            while (i <= intDernierIndex)
            {
                int key = intIdBesoins[i];
                if (!this[key].EstCharger)
                {
                    this.Remove(key);
                }
                i++;
            }
            return true;
        }

        /// <summary>
        /// Refuses a need already present. The new entry is created with this collection's owner,
        /// which must be loaded, and is added only if its row was created.
        /// </summary>
        public bool Ajouter(int p_intIdBesoin)
        {
            if (this.Keys.Contains(p_intIdBesoin))
            {
                return false;
            }
            claAppGestionTacheBesoins oTacheBesoin = new claAppGestionTacheBesoins(this._oBag, this._oPlanning, this._oTacheMaitre);
            if (oTacheBesoin.Ajouter(p_intIdBesoin))
            {
                this.Add(p_intIdBesoin, oTacheBesoin);
            }
            else
            {
                return false;
            }
            return true;
        }

        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>
        /// Returns false when the need is absent; otherwise it only flags the entry, and
        /// Enregistrer performs the deletion.
        /// </summary>
        public bool Supprimer(int p_intIdBesoin)
        {
            return this.Keys.Contains(p_intIdBesoin) && this[p_intIdBesoin].Supprimer();
        }

        public override bool Supprimer()
        {
            foreach (claAppGestionTacheBesoins oBesoin in this.Values)
            {
                if (oBesoin.EstCharger && !oBesoin.Supprimer())
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Saves each loaded entry and stops at the first failure, leaving later entries unsaved.
        /// Entries that end up unloaded, such as deleted ones, are then removed with the same
        /// key-copy loop as Annuler.
        /// </summary>
        public override bool Enregistrer()
        {
            foreach (claAppGestionTacheBesoins oBesoin in this.Values)
            {
                if (oBesoin.EstCharger && !oBesoin.Enregistrer())
                {
                    return false;
                }
            }
            int[] intIdBesoins = (int[])System.Array.CreateInstance(typeof(int), this.Values.Count);
            this.Keys.CopyTo(intIdBesoins, 0);
            int i = 0;
            int intDernierIndex = intIdBesoins.Length - 1;
            while (i <= intDernierIndex)
            {
                int key = intIdBesoins[i];
                if (!this[key].EstCharger)
                {
                    this.Remove(key);
                }
                i++;
            }
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>
        /// Drops the quantity cache and rebuilds it at once from the owner's resource.
        /// </summary>
        public void Reinitialise()
        {
            if (this._dicBesoinsValeur != null)
            {
                this._dicBesoinsValeur.Clear();
                this._dicBesoinsValeur = null;
            }
            this.Besoins_Machines();
        }

        /// <summary>
        /// Builds the cache lazily on the first call and returns the live dictionary, so callers
        /// see later updates to it.
        /// </summary>
        public System.Collections.Generic.Dictionary<int, double> Besoins_Machines()
        {
            if (this._dicBesoinsValeur == null)
            {
                this.f_Initialise_BesoinMachine();
            }
            return this._dicBesoinsValeur;
        }

        /// <summary>
        /// Seeds each loaded resource need with its default quantity. When that need has a formula
        /// id above 0, Lance_Calcul_Besoin replaces the value with the computed one or with the
        /// same default. Adding throws if two loaded resource needs share a need id.
        /// </summary>
        private void f_Initialise_BesoinMachine()
        {
            this._dicBesoinsValeur = new Dictionary<int, double>();
            foreach (claAppGestionRessourceBesoin current in this.Tache_Maitre.Ressource.Ressource_Besoin.Values)
            {
                if (current != null && current.EstCharger)
                {
                    this._dicBesoinsValeur.Add(current.Identifiant_Besoin, current.Quantite_Par_Defaut);
                    if (current.Identifiant_Formule > 0)
                    {
                        this.Lance_Calcul_Besoin(current.Identifiant_Formule, current.Identifiant_Besoin, current.Quantite_Par_Defaut);
                    }
                }
            }
        }

        /// <summary>
        /// Does nothing unless the collection is loaded. Any existing entry for the need is dropped
        /// from both dictionaries, and then Factory is asked for it. If the dataset has no row, the
        /// unloaded instance Factory returned is used to create a new row for the owning task, and
        /// it is added only if that succeeds.
        /// </summary>
        public void Recharger(int p_intNumBesoin)
        {
            if (!this.EstCharger)
            {
                return;
            }
            if (this.ContainsKey(p_intNumBesoin))
            {
                this[p_intNumBesoin].Decharger();
                this.Remove(p_intNumBesoin);
                this._dicBesoinsValeur.Remove(p_intNumBesoin);
            }
            claAppGestionTacheBesoins oTacheBesoin = null;
            if (claAppGestionTacheBesoins.Factory(this._oPlanning, this._oTacheMaitre.Identifiant, p_intNumBesoin, out oTacheBesoin))
            {
                oTacheBesoin.TacheMaitre = this._oTacheMaitre;
                this.Add(p_intNumBesoin, oTacheBesoin);
                return;
            }
            if (!oTacheBesoin.Ajouter(this._oTacheMaitre.Identifiant, p_intNumBesoin, false))
            {
                return;
            }
            oTacheBesoin.TacheMaitre = this._oTacheMaitre;
            this.Add(p_intNumBesoin, oTacheBesoin);
        }

        /// <summary>
        /// Returns the existing entry, or builds an unsaved one that is added to the dictionary
        /// with no table row until Enregistrer. Its quantity starts at the resource default, or 0
        /// when the resource lacks the need, and is finally taken from the quantity cache, which
        /// must already exist. Example: with default 2 and the cache already holding 5 from a
        /// formula, the entry ends at 5; with no cache entry, the default 2 or an active formula's
        /// result is stored and used.
        /// </summary>
        public claAppGestionTacheBesoins get_Besoin_Ou_Vide(int p_NumIdBesoin)
        {
            if (this.ContainsKey(p_NumIdBesoin))
            {
                return this[p_NumIdBesoin];
            }
            claAppGestionTacheBesoins oTacheBesoin = new claAppGestionTacheBesoins(this._oBag, this._oPlanning);
            oTacheBesoin.Ajouter(this.Tache_Maitre.Identifiant, p_NumIdBesoin, false);
            if (this.Tache_Maitre.Ressource.Ressource_Besoin.ContainsKey(p_NumIdBesoin))
            {
                oTacheBesoin.Quantite_Besoin = this.Tache_Maitre.Ressource.Ressource_Besoin[p_NumIdBesoin].Quantite_Par_Defaut;
            }
            else
            {
                oTacheBesoin.Quantite_Besoin = 0.0;
            }
            claAppGestionRessourceBesoin oRessourceBesoin = null;
            if (this.Tache_Maitre.Ressource.Ressource_Besoin.TryGetValue(p_NumIdBesoin, out oRessourceBesoin))
            {
                // Here the formula runs when Formule_Active is set, whereas
                // f_Initialise_BesoinMachine tests for a formula id above 0.
                if (oRessourceBesoin.Formule_Active)
                {
                    this.Lance_Calcul_Besoin(oRessourceBesoin.Identifiant_Formule, oTacheBesoin.Identifiant_Besoin, oTacheBesoin.Quantite_Besoin);
                }
            }
            if (!this._dicBesoinsValeur.ContainsKey(p_NumIdBesoin))
            {
                this._dicBesoinsValeur.Add(p_NumIdBesoin, oTacheBesoin.Quantite_Besoin);
            }
            this.Add(p_NumIdBesoin, oTacheBesoin);
            oTacheBesoin.Quantite_Besoin = this._dicBesoinsValeur[p_NumIdBesoin];
            return this[p_NumIdBesoin];
        }

        /// <summary>
        /// Throws ArgumentException when the need id is already present.
        /// </summary>
        public void Add(int key, claAppGestionTacheBesoins value)
        {
            ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).Add(key, value);
        }

        public void Add(System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins> item)
        {
            ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).Add(item);
        }

        public void Clear()
        {
            ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).Clear();
        }

        public void CopyTo(System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>[] array, int arrayIndex)
        {
            ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).CopyTo(array, arrayIndex);
        }

        public bool ContainsKey(int key)
        {
            return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).ContainsKey(key);
        }

        public bool Remove(int key)
        {
            return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).Remove(key);
        }

        public bool Remove(System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins> item)
        {
            return ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).Remove(item);
        }

        public bool TryGetValue(int key, out claAppGestionTacheBesoins value)
        {
            return ((IDictionary<int, ObvaLio.claAppGestionTacheBesoins>)this._oDicTacheBesoins).TryGetValue(key, out value);
        }

        public bool Contains(System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins> item)
        {
            return ((ICollection<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).Contains(item);
        }

        public IEnumerator<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>> GetEnumerator()
        {
            return ((IEnumerable<System.Collections.Generic.KeyValuePair<int, ObvaLio.claAppGestionTacheBesoins>>)this._oDicTacheBesoins).GetEnumerator();
        }

        /// <summary>
        /// Non-generic enumeration goes straight to the inner dictionary and yields the same
        /// key-value pairs as GetEnumerator.
        /// </summary>
        private System.Collections.IEnumerator IEnumerable_GetEnumerator()
        {
            return ((IEnumerable)this._oDicTacheBesoins).GetEnumerator();
        }

        IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.IEnumerable_GetEnumerator();
        }

        public bool Lance_Calcul_Besoin(int p_idFormule, int p_idBesoin, double p_Defaut)
        {
            if (!this.EstCharger)
            {
                return false;
            }
            object oValeurCalculee = this.Tache_Maitre.Lance_Calcul_Besoin(p_idFormule, p_idBesoin, p_Defaut);
            if (oValeurCalculee != null)
            {
                if (this._dicBesoinsValeur.ContainsKey(p_idBesoin))
                {
                    this._dicBesoinsValeur[p_idBesoin] = System.Convert.ToDouble(oValeurCalculee);
                }
                else
                {
                    this._dicBesoinsValeur.Add(p_idBesoin, System.Convert.ToDouble(oValeurCalculee));
                }
            }
            else
            {
                if (this._dicBesoinsValeur.ContainsKey(p_idBesoin))
                {
                    this._dicBesoinsValeur[p_idBesoin] = p_Defaut;
                }
                else
                {
                    this._dicBesoinsValeur.Add(p_idBesoin, p_Defaut);
                }
                return false;
            }
            return true;
        }

        /// <summary>
        /// Sets the task id on each entry's row; an entry is marked modified only where the id
        /// actually changes. The dictionary is keyed by need id, so its keys stay as they are.
        /// </summary>
        public void Change_Id_Tache(long p_idTache)
        {
            Dictionary<int, ObvaLio.claAppGestionTacheBesoins>.ValueCollection values = this._oDicTacheBesoins.Values;
            using (Dictionary<int, ObvaLio.claAppGestionTacheBesoins>.ValueCollection.Enumerator enumerator = values.GetEnumerator())
            {
                while (enumerator.MoveNext())
                {
                    claAppGestionTacheBesoins oBesoin = enumerator.Current;
                    oBesoin.Identifiant_Tache = p_idTache;
                }
            }
        }

        /// <summary>
        /// Owning task, which is also the source of the resource defaults and formulas.
        /// </summary>
        private claAppGestionTache _oTacheMaitre;
        /// <summary>
        /// Entries keyed by need id; each IDictionary member delegates here.
        /// </summary>
        private Dictionary<int, claAppGestionTacheBesoins> _oDicTacheBesoins;
        /// <summary>
        /// Quantity per need id. It is null until Charger, Besoins_Machines or Reinitialise builds
        /// it.
        /// </summary>
        private Dictionary<int, double> _dicBesoinsValeur;
    }
}
