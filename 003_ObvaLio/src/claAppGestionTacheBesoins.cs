/*
 * Wraps one TACHE_BESOIN row of the planning's dsTache dataset, which links a task id to a need id
 * with a decimal quantity, and takes it through load, add, validate, save, cancel and delete.
 * Instances are shared through the planning's Collection_Taches_Besoins, a Hashtable of Hashtables
 * keyed by task id and then by need id; Factory fills it, and Enregistrer, Annuler and the delete
 * path keep it in step. A loaded row is held open with BeginEdit so that CancelEdit can roll it
 * back, and Enregistrer commits it with EndEdit and then reopens it. Each save or delete passes
 * the current history entry to the planning's Historique and starts a new one. Supprimer only
 * flags a deletion, which Enregistrer then carries out.
 */
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public class claAppGestionTacheBesoins : claAppGestionRoot
    {
        /// <summary>
        /// Owning task. Libelle_Besoin reads the planning through it, so an instance built by
        /// Factory returns an empty label until this is set.
        /// </summary>
        public claAppGestionTache TacheMaitre
        {
            get
            {
                return _oClasseMaitre;
            }
            set
            {
                _oClasseMaitre = value;
            }
        }

        public ObvaLio.dsTache1.TACHE_BESOINRow Enregistrement
        {
            get
            {
                // Null when nothing is loaded; the properties below that read the row then throw
                // rather than return a default.
                return (dsTache1.TACHE_BESOINRow)(base._rowDetail);
            }
        }

        public long Identifiant_Tache
        {
            get
            {
                return Enregistrement.ID_TACHE;
            }
            set
            {
                // The row is written, and the instance marked modified, only when the value
                // actually changes; the long is narrowed to int before it is stored.
                if (Enregistrement.ID_TACHE != value)
                {
                    Enregistrement.ID_TACHE = (int)value;
                    base._blnModifier = true;
                }
            }
        }

        public int Identifiant_Besoin
        {
            get
            {
                return Enregistrement.ID_BESOIN;
            }
            set
            {
                if (Enregistrement.ID_BESOIN != value)
                {
                    Enregistrement.ID_BESOIN = value;
                    base._blnModifier = true;
                }
            }
        }

        public double Quantite_Besoin
        {
            get
            {
                return (double)Enregistrement.QTE_BESOIN;
            }
            set
            {
                // The column is decimal but is exposed as double, so the comparison is done in
                // double. NaN or an infinity cannot be converted to decimal and throws
                // OverflowException.
                if ((double)Enregistrement.QTE_BESOIN != value)
                {
                    Enregistrement.QTE_BESOIN = (decimal)value;
                    base._blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Kept only on this object, not on the row, so it is lost once the instance is dropped.
        /// Charger sets it whenever the loaded quantity is 0 or more.
        /// </summary>
        public bool Valeur_Forcee
        {
            get
            {
                return _blnValeurForcee;
            }
            set
            {
                if (_blnValeurForcee != value)
                {
                    _blnValeurForcee = value;
                    base._blnModifier = true;
                }
            }
        }

        public bool EstCharger
        {
            get
            {
                // A row marked Deleted still sits in the table, so it is checked here along with a
                // missing row. In either case the instance counts as unloaded, whatever the base
                // flag says.
                if (Enregistrement == null || Enregistrement.RowState == System.Data.DataRowState.Deleted)
                {
                    return false;
                }
                return base._blnCharger;
            }
        }

        public string Libelle_Besoin
        {
            get
            {
                if (Enregistrement == null || Enregistrement.RowState == System.Data.DataRowState.Deleted)
                {
                    return string.Empty;
                }
                if (this._oClasseMaitre == null)
                {
                    return string.Empty;
                }
                // The label comes from the planning's need catalogue, keyed by need id. An unknown
                // id yields an empty string rather than an error.
                if (this._oClasseMaitre.Planning.Collection_Besoins.ContainsKey(this.Identifiant_Besoin))
                {
                    return ((ObvaLio.claAppGestionBesoin)this._oClasseMaitre.Planning.Collection_Besoins[this.Identifiant_Besoin]).Libelle;
                }
                return string.Empty;
            }
        }

        /// <summary>
        /// Starts with no deletion flag and not temporary. The owning task stays null until the
        /// other constructor or TacheMaitre sets it.
        /// </summary>
        public claAppGestionTacheBesoins(claBag p_obag, ClaAppPlanning p_oPlanning) : base(p_obag, p_oPlanning)
        {
            this._blnSupprimer = false;
            this._blnTemporaire = false;
        }

        public claAppGestionTacheBesoins(claBag p_obag, ClaAppPlanning p_oPlanning, claAppGestionTache p_oMaitre) : this(p_obag, p_oPlanning)
        {
            this._oClasseMaitre = p_oMaitre;
        }

        /// <summary>
        /// Returns the shared instance for a task and need, building and caching it on first
        /// request. Example: the first call for task 12 and need 4 creates the inner Hashtable for
        /// 12, loads the row, caches it under 4, then validates and saves it. A later call finds it
        /// in the cache and reloads it only if it has become unloaded or its row was deleted.
        /// Returns false only when a new instance's row is not found; the out argument then holds
        /// that unloaded instance.
        /// </summary>
        public static bool Factory(ClaAppPlanning p_oplanning, long p_idTache, int p_idBesoin, out ObvaLio.claAppGestionTacheBesoins p_oBesoin)
        {
            System.Collections.Hashtable hashtable = (System.Collections.Hashtable)p_oplanning.Collection_Taches_Besoins[p_idTache];
            if (hashtable == null)
            {
                hashtable = new System.Collections.Hashtable();
                // The Hashtable indexer returns null for a missing key, so the inner table is
                // created here on demand.
                p_oplanning.Collection_Taches_Besoins.Add(p_idTache, hashtable);
            }
            p_oBesoin = (claAppGestionTacheBesoins)hashtable[p_idBesoin];
            if (p_oBesoin == null)
            {
                p_oBesoin = new ObvaLio.claAppGestionTacheBesoins(p_oplanning.Bag, p_oplanning);
                if (p_oBesoin.Charger(p_idTache, p_idBesoin))
                {
                    // Errors from this Add, such as a duplicate need id, are swallowed so that the
                    // instance is still returned.
                    try
                    {
                        ((System.Collections.Hashtable)p_oplanning.Collection_Taches_Besoins[p_idTache]).Add(p_idBesoin, p_oBesoin);
                    }
                    catch
                    {
                    }
                    // Validating with a throwaway return code sets the valid flag that Enregistrer
                    // requires before it commits.
                    int intCodeRetour = -1;
                    p_oBesoin.Valider(ref intCodeRetour);
                    p_oBesoin.Enregistrer();
                    return true;
                }
                return false;
            }
            if (p_oBesoin.EstCharger == false || p_oBesoin.Enregistrement.RowState == System.Data.DataRowState.Deleted)
            {
                // Drops any stale edit and row reference before looking the row up again. The
                // reload result is not checked, so true is still returned.
                p_oBesoin.DechargerInt();
                if (p_oBesoin.Charger(p_idTache, p_idBesoin))
                {
                    int intCodeRetour = -1;
                    p_oBesoin.Valider(ref intCodeRetour);
                }
            }
            if (p_oBesoin.EstCharger)
            {
                // Commits the pending edit that Charger opened, which takes the row out of edit
                // mode.
                p_oBesoin.Enregistrement.EndEdit();
            }
            return true;
        }

        /// <summary>
        /// Loads by the composite key of task id and need id. On a miss the base reports the object
        /// as not loaded and false is returned.
        /// </summary>
        public bool Charger(long p_IdTache, int p_IdBesoin)
        {
            this._rowDetail = this._oPlanning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN(p_IdTache, p_IdBesoin);
            if (this._rowDetail == null)
            {
                base.f_Message_Objet_Non_Charger();
                this._blnCharger = false;
                return false;
            }
            base._blnCharger = true;
            base._blnModifier = false;
            // BeginEdit is called unless the instance is read-only and the row holds no proposed
            // version; _blnEdition is set to true in both branches.
            if (this._blnLectureSeule == false || this._rowDetail.HasVersion(System.Data.DataRowVersion.Proposed) == true)
            {
                this._rowDetail.BeginEdit();
                base._blnEdition = true;
            }
            else
            {
                base._blnEdition = true;
            }
            // A quantity of 0 or more marks the value as forced; Valider rejects negative
            // quantities in any case.
            if (this.Quantite_Besoin >= 0.0)
            {
                this._blnValeurForcee = true;
            }
            // The history entry is captured at load as a Modification, so that Enregistrer can
            // record it if the row changes.
            this._Histo = new ObvaLio.claAppHistorique();
            this._Histo.Initialiser(ObvaLio.eTypeActionModification.Modification, ObvaLio.eTypeElementModification.BesoinTache, this.Enregistrement);
            base.f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Loading works only through the two-key overload. This overload and Decharger do nothing,
        /// and DechargerInt performs the real unload.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            return false;
        }

        public override bool Decharger()
        {
            return true;
        }

        /// <summary>
        /// Returns true even when nothing is loaded. CancelEdit restores the values the row held at
        /// BeginEdit, and then each state flag is cleared.
        /// </summary>
        public bool DechargerInt()
        {
            if (!this._blnCharger)
            {
                return true;
            }
            if (this.Enregistrement != null && this._blnEdition)
            {
                this.Enregistrement.CancelEdit();
            }
            this._rowDetail = null;
            this._blnCharger = false;
            this._blnValide = false;
            this._blnNouveau = false;
            return true;
        }

        public override bool Annuler()
        {
            // A temporary row is discarded outright: its edit is cancelled and the reference
            // dropped.
            if (this._blnTemporaire)
            {
                this._rowDetail.CancelEdit();
                this._rowDetail = null;
                this._blnCharger = false;
            }
            // A loaded instance still flagged new is removed from the planning's cache and its row
            // reference dropped. Any error is swallowed before the base cancel runs.
            if (this.EstCharger && this.EstNouveau)
            {
                try
                {
                    System.Collections.Hashtable hashtable = (System.Collections.Hashtable)this._oPlanning.Collection_Taches_Besoins[this.Identifiant_Tache];
                    if (!(hashtable == null))
                    {
                        hashtable.Remove(this.Identifiant_Besoin);
                    }
                    this._rowDetail = null;
                }
                catch { }
            }
            return base.Annuler();
        }

        /// <summary>
        /// Temporary instances pass without being marked valid. Otherwise both ids must be at least
        /// 1 and the quantity must not be negative; only then is the valid flag set, which
        /// Enregistrer checks. Example: task 5 with need 0 fails, while task 5 with need 2 and
        /// quantity 1.5 passes.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            if (this._blnTemporaire)
            {
                return true;
            }
            if (this.Identifiant_Tache == 0L || this.Identifiant_Tache < 1L)
            {
                return false;
            }
            if (this.Identifiant_Besoin == 0 || this.Identifiant_Besoin < 1)
            {
                return false;
            }
            if (this.Quantite_Besoin < 0.0)
            {
                return false;
            }
            this._blnValide = true;
            return true;
        }

        /// <summary>
        /// Adds a need to the owning task, which must be loaded. Fails if this instance is already
        /// loaded or read-only, or if the pair already has a row. The row from InitNewRow is
        /// attached to the table only by Enregistrer.
        /// </summary>
        public bool Ajouter(int p_IdBesoin)
        {
            if (this._blnCharger || this._blnLectureSeule)
            {
                return false;
            }
            if (this._oClasseMaitre == null || this._oClasseMaitre.EstCharger == false)
            {
                return false;
            }
            // The task id is narrowed to int for the lookup.
            this._rowDetail = this._oPlanning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)this._oClasseMaitre.Identifiant, p_IdBesoin);
            if (this._rowDetail != null)
            {
                return false;
            }
            this._rowDetail = this._oPlanning.dsTache.TACHE_BESOIN.InitNewRow(this._oClasseMaitre.Identifiant, p_IdBesoin);
            this._blnCharger = true;
            this._blnModifier = false;
            this._blnNouveau = true;
            this._blnEdition = true;
            this._Histo = new ObvaLio.claAppHistorique();
            this._Histo.Initialiser(ObvaLio.eTypeActionModification.Ajout, ObvaLio.eTypeElementModification.BesoinTache, this.Enregistrement);
            base.f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Works like the other overload but takes an explicit task id and needs no owner. A
        /// temporary row is never committed: Valider passes it unchecked and Enregistrer cancels
        /// it.
        /// </summary>
        public bool Ajouter(long p_IdTache, int p_IdBesoin, bool p_blnTemporaire = false)
        {
            if (this._blnCharger || this._blnLectureSeule)
            {
                return false;
            }
            this._rowDetail = this._oPlanning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)p_IdTache, p_IdBesoin);
            if (this._rowDetail != null)
            {
                return false;
            }
            this._rowDetail = this._oPlanning.dsTache.TACHE_BESOIN.InitNewRow(p_IdTache, p_IdBesoin);
            this._blnCharger = true;
            this._blnModifier = false;
            this._blnNouveau = true;
            this._blnEdition = true;
            this._blnTemporaire = p_blnTemporaire;
            this._Histo = new ObvaLio.claAppHistorique();
            this._Histo.Initialiser(ObvaLio.eTypeActionModification.Ajout, ObvaLio.eTypeElementModification.BesoinTache, this.Enregistrement);
            base.f_SauvegardeData();
            return true;
        }

        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>
        /// Only flags the deletion; Enregistrer performs it through f_Supprimer_Enregistrement.
        /// </summary>
        public override bool Supprimer()
        {
            this._blnSupprimer = true;
            return true;
        }

        /// <summary>
        /// Returns true with nothing to do when unloaded, and false when not validated. Deletion is
        /// tested before the new-row path, so a new row flagged for deletion goes to
        /// f_Supprimer_Enregistrement, which records history and returns because the row is still
        /// detached.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!this._blnCharger)
            {
                return true;
            }
            if (!this._blnValide)
            {
                return false;
            }
            // A temporary row is discarded here, so the null check below makes the call return
            // false.
            if (this._blnTemporaire)
            {
                this._rowDetail.CancelEdit();
                this._blnCharger = false;
                this._rowDetail = null;
            }
            if (this.Enregistrement == null || this._blnEdition == false || this.Enregistrement.RowState == System.Data.DataRowState.Deleted)
            {
                return false;
            }
            if (this._blnSupprimer)
            {
                return this.f_Supprimer_Enregistrement();
            }
            if (this._blnNouveau)
            {
                // Attaches the new row to the table, records the Ajout history entry and starts a
                // Modification entry for later saves.
                this._oPlanning.dsTache.TACHE_BESOIN.AddTACHE_BESOINRow(this.Enregistrement);
                if (this._oPlanning.Historique.Ajouter_Element(this._Histo) == false)
                {
                    this._Histo.Dispose();
                    this._Histo = null;
                }
                this._Histo = new ObvaLio.claAppHistorique();
                this._Histo.Initialiser(ObvaLio.eTypeActionModification.Modification, ObvaLio.eTypeElementModification.BesoinTache, this.Enregistrement);
                // Registers this instance in the planning cache so that Factory returns it for the
                // same task and need. A need id already present under the task makes the Hashtable
                // Add throw.
                if (this._oPlanning.Collection_Taches_Besoins[this.Identifiant_Tache] == null)
                {
                    this._oPlanning.Collection_Taches_Besoins.Add(this.Identifiant_Tache, new System.Collections.Hashtable());
                }
                ((System.Collections.Hashtable)this._oPlanning.Collection_Taches_Besoins[this.Identifiant_Tache]).Add(this.Identifiant_Besoin, this);
            }
            else
            {
                try
                {
                    // Both outcomes of f_ControleDataModifiees commit the edit. Only the second
                    // also records history, and then only if a property setter marked the instance
                    // modified.
                    if (!this.f_ControleDataModifiees())
                    {
                        // A detached row has nothing to commit at this point, so the instance is
                        // just marked unloaded and success is returned.
                        if (this._rowDetail.RowState == System.Data.DataRowState.Detached)
                        {
                            this._blnNouveau = false;
                            this._blnModifier = false;
                            this._blnCharger = false;
                            return true;
                        }
                        this._rowDetail.EndEdit();
                    }
                    else
                    {
                        if (this._rowDetail.RowState == System.Data.DataRowState.Detached)
                        {
                            this._blnNouveau = false;
                            this._blnModifier = false;
                            this._blnCharger = false;
                            return true;
                        }
                        this._rowDetail.EndEdit();
                        if (this._blnModifier)
                        {
                            // If the Historique refuses the entry, it is disposed. In either case
                            // a new Modification entry starts from the committed values.
                            if (this._oPlanning.Historique.Ajouter_Element(this._Histo) == false)
                            {
                                this._Histo.Dispose();
                                this._Histo = null;
                            }
                            this._Histo = new ObvaLio.claAppHistorique();
                            this._Histo.Initialiser(ObvaLio.eTypeActionModification.Modification, ObvaLio.eTypeElementModification.BesoinTache, this.Enregistrement);
                        }
                    }
                }
                catch
                {
                    // Any exception leaves the instance unloaded and returns false.
                    this._rowDetail = null;
                    this._blnNouveau = false;
                    this._blnModifier = false;
                    this._blnCharger = false;
                    return false;
                }
            }
            // Reopens the edit so later changes can again be rolled back, and clears the new and
            // modified flags.
            base.f_SauvegardeData();
            this._rowDetail.BeginEdit();
            this._blnNouveau = false;
            this._blnModifier = false;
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
        /// Marks the instance unloaded first and records the history entry as a Suppression. Rows
        /// already deleted or detached return at that point. Otherwise the pending edit is
        /// cancelled, the row is deleted and the entry is removed from the planning's cache.
        /// </summary>
        private bool f_Supprimer_Enregistrement()
        {
            this._blnCharger = false;
            // The ids are read before Delete, because the current values of a deleted row can no
            // longer be read.
            int identifiant_Besoin = this.Identifiant_Besoin;
            long identifiant_Tache = this.Identifiant_Tache;
            System.Collections.Hashtable hashtable = (System.Collections.Hashtable)this._oPlanning.Collection_Taches_Besoins[identifiant_Tache];
            this._Histo.Change_Action(eTypeActionModification.Suppression);
            if (this._oPlanning.Historique.Ajouter_Element(this._Histo) == false)
            {
                this._Histo.Dispose();
                this._Histo = null;
            }
            if (this._rowDetail.RowState == System.Data.DataRowState.Deleted || this._rowDetail.RowState == System.Data.DataRowState.Detached)
            {
                return true;
            }
            this._rowDetail.CancelEdit();
            this._rowDetail.Delete();
            if (!(hashtable == null))
            {
                hashtable.Remove(identifiant_Besoin);
            }
            return true;
        }

        private claAppGestionTache _oClasseMaitre;
        /// <summary>
        /// Set by Supprimer and acted on by Enregistrer.
        /// </summary>
        private bool _blnSupprimer;
        private bool _blnValeurForcee;
        /// <summary>
        /// Temporary rows are never committed; Valider and Enregistrer both test this.
        /// </summary>
        private bool _blnTemporaire;
        /// <summary>
        /// History entry pending for the next save or delete. It is replaced each time one is
        /// passed to the planning's Historique.
        /// </summary>
        private claAppHistorique _Histo;
    }
}
