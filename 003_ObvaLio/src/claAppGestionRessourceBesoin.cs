/*
 * Manages one row of the Ressource_Besoin table, which links a resource code to a besoin id,
 * inside the planning's dsRessourceSecondaire dataset. Instances are cached in the planning's
 * Collection_Ressources_Besoins under the key "code/id": Factory returns the cached instance or
 * loads a new one and caches it. An instance opens an edit on its row through Charger or Ajouter,
 * and the property setters raise change flags. Valider must run before Enregistrer, which commits,
 * adds or deletes the row and refreshes the tasks of the linked resource.
 */
using System;
using System.Windows.Forms;
using System.Data;


namespace ObvaLio
{
    /// <summary>
    /// Classe de gestion d'une ressource donnant le besoin d'une ressource secondaire
    /// </summary>
    public class claAppGestionRessourceBesoin : claAppGestionRoot
    {
        /// <summary>
        /// Set only by Supprimer; Enregistrer then deletes the row instead of committing it.
        /// </summary>
        private bool _blnSupprimer; // indique si la classe doit être supprimé
        /// <summary>
        /// Raised by the setters of Quantite_Par_Defaut, Formule_Active and Identifiant_Formule,
        /// and cleared after a successful non-delete Enregistrer. While it is set, Enregistrer
        /// refreshes the resource's tasks.
        /// </summary>
        private bool _blnQuantiteModifier;
        /// <summary>
        /// Filled through claAppGestionBesoin.Factory by Ajouter and Charger, and exposed by
        /// Besoin.
        /// </summary>
        private claAppGestionBesoin _oclaBesoin;
        /// <summary>
        /// Resource whose tasks are refreshed after changes. It is filled by Ajouter, taken from
        /// the master resource by Dupliquer, or fetched lazily from Code_Ressource by
        /// f_Actualise_Taches and the delete path of Enregistrer.
        /// </summary>
        private claAppGestionRessource _oclaRessource;

        /// <summary>
        /// Set from outside through RessourceMaitre; Dupliquer uses it to redirect the copy to
        /// another resource.
        /// </summary>
        private claAppGestionRessource _oRessourceMaitre;

        /// <summary>
        /// Initialise une nouvelle instance de la classe DirectPlanning.claAppGestionRessourceBesoin
        /// </summary>
        /// <param name="p_oBag">Bag DirectPlanning</param>
        /// <param name="p_oPlanning">DirectPlanning</param>
        public claAppGestionRessourceBesoin(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // No row or linked objects exist until Charger or Ajouter runs.
            _oclaBesoin = null;
            _blnQuantiteModifier = false;

        }
        /// <summary>
        /// Obtient la ressource besoin à partir du planning
        /// </summary>
        /// <param name="p_oPlanning">Classe du planning</param>
        /// <param name="p_strCodeRes">Ressource courante</param>
        /// <param name="p_IdBesoin">Identifiant du besoin</param>
        /// <param name="p_claResBesoin">Retour : Instance de la classe DirectPlanning.claAppGestionRessourceBesoin</param>
        /// <param name="p_blnEnregistre">Valide et enregistre l'instance nouvellement chargée</param>
        /// <returns>true si succès</returns>
        public static bool Factory(AppLayer.ClaAppPlanning p_oPlanning, string p_strCodeRes, int p_IdBesoin,
        out claAppGestionRessourceBesoin p_claResBesoin, bool p_blnEnregistre = true)
        {
            // The cache key joins code and besoin id with a slash; for example, code R1 and besoin
            // 42 give "R1/42". A null result means no instance is cached for that key.
            p_claResBesoin = (claAppGestionRessourceBesoin)p_oPlanning.Collection_Ressources_Besoins[p_strCodeRes + "/" + p_IdBesoin.ToString()];
            if (p_claResBesoin == null)
            {
                // The new instance shares the planning's Bag and planning.
                p_claResBesoin = new claAppGestionRessourceBesoin(p_oPlanning.Bag, p_oPlanning);
                if (p_claResBesoin.Charger(p_strCodeRes, p_IdBesoin))
                {
                    // Any exception raised while caching is swallowed, so the loaded instance is
                    // still returned even if it could not be added to the collection.
                    try
                    {
                        p_oPlanning.Collection_Ressources_Besoins.Add((p_strCodeRes + "/" + p_IdBesoin.ToString()), p_claResBesoin);
                    }
                    catch
                    {
                    }
                    // Valider always marks this class valid, so Enregistrer then commits the
                    // freshly opened edit; the return values and intRetour are ignored.
                    if (p_blnEnregistre)
                    {
                        int intRetour = -1;
                        p_claResBesoin.Valider(ref intRetour);
                        p_claResBesoin.Enregistrer();
                    }
                    return true;
                }
                else
                {
                    // Charger has already shown the error message to the user.
                    return false;
                }
            }
            else
            {
                // A cached instance that is not loaded is returned unchanged.
                if (p_claResBesoin.EstCharger)
                {
                    // Commits the pending values of the cached row, then reopens the edit when the
                    // instance is editable.
                    p_claResBesoin.Enregistrement.EndEdit();
                    // The edit is reopened only for an instance that was editing, so read-only
                    // instances stay out of edit mode.
                    if (p_claResBesoin._blnEdition)
                    {
                        p_claResBesoin.Enregistrement.BeginEdit();
                    }
                }
                // A cache hit always reports success.
                return true;
            }
        }

        /// <summary>
        /// Obtient le besoin de la relation
        /// </summary>
        public claAppGestionBesoin Besoin
        {
            get
            {
                // Null until Ajouter or Charger obtains the besoin.
                return _oclaBesoin;
            }
        }
        #region Propriétés publiques

        /// <summary>
        /// Obtient l'enregistement du DataSet
        /// dsRessourceSecondaire.Ressource_BesoinRow pour l'instance
        /// </summary>
        public dsRessourceSecondaire.Ressource_BesoinRow Enregistrement
        {
            get
            {
                // Null when no row is loaded, so the property accessors below throw
                // NullReferenceException before Charger or Ajouter.
                return (dsRessourceSecondaire.Ressource_BesoinRow)_rowDetail;
            }
        }
        /// <summary>
        /// Obtient ou définit l'identifiant de la ressource
        /// </summary>
        public string Code_Ressource
        {
            get
            {
                return Enregistrement.COD_RESSOURCE;
            }
            set
            {
                // Null and empty codes count as equal, so replacing null with "" raises no change
                // flag.
                if ((Enregistrement.COD_RESSOURCE ?? "") != (value ?? ""))
                {
                    Enregistrement.COD_RESSOURCE = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit l'identifiant du besoin
        /// </summary>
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
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        ///  Obtient ou définit l'ordre d'affichage
        /// </summary>
        public int Ordre
        {
            get
            {
                return Enregistrement.ORDRE;
            }
            set
            {
                if (Enregistrement.ORDRE != value)
                {
                    Enregistrement.ORDRE = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit la quantité par défaut du besoin pour la ressource
        /// </summary>
        public double Quantite_Par_Defaut
        {
            get { return Enregistrement.QTE_PAR_DEFAUT; }
            set
            {
                if (Enregistrement.QTE_PAR_DEFAUT != value)
                {
                    Enregistrement.QTE_PAR_DEFAUT = value;
                    _blnModifier = true;
                    // The quantity flag is raised as well, so Enregistrer refreshes the tasks that
                    // depend on this quantity.
                    _blnQuantiteModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit indiquant si la formule est active
        /// </summary>
        public bool Formule_Active
        {
            get { return Enregistrement.FLAG_FORMULE_ACTIVE; }
            set
            {
                if (Enregistrement.FLAG_FORMULE_ACTIVE != value)
                {
                    Enregistrement.FLAG_FORMULE_ACTIVE = value;
                    // Formula changes count as quantity changes because they alter the computed
                    // besoin.
                    _blnQuantiteModifier = true;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit l'identifiant de la formule
        /// </summary>
        public int Identifiant_Formule
        {
            get { return Enregistrement.ID_FORMULE_BESOIN; }
            set
            {
                if (Enregistrement.ID_FORMULE_BESOIN != value)
                {
                    Enregistrement.ID_FORMULE_BESOIN = value;
                    _blnQuantiteModifier = true;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit la ressource
        /// </summary>
        public claAppGestionRessource RessourceMaitre
        {
            get { return _oRessourceMaitre; }
            // No check is made here; Dupliquer uses the value only when the master is loaded.
            set { _oRessourceMaitre = value; }
        }
        #endregion
        #region methodes publiques
        /// <summary>
        /// Applique une action sur les taches concernées
        /// </summary>
        /// <param name="p_intNumRessourceSec">Numéro ressource secondaire pour le filtre</param>
        /// <param name="p_Action">action à effectuer sur les taches</param>
        public bool Action_Gestion_Couleur(int p_intNumRessourceSec, eTypeActionCouleur p_Action)
        {
            // The filter is stored in the base field before the single-argument overload runs; for
            // example, 7 gives "NUM_RESSOURCE_SEC = 7".
            _strFiltreDefaut = "NUM_RESSOURCE_SEC = " + p_intNumRessourceSec.ToString();
            return Action_Gestion_Couleur(p_Action);
        }
        public bool Ajouter(string p_strCodeRessource, int p_intIDBesoin)
        {
            // Refuses to replace a row that is already loaded.
            if (Enregistrement != null && _blnCharger)
            {
                return false;
            }
            try
            {
                // The new row is appended to the table only later, by Enregistrer, while
                // _blnNouveau is set.
                _rowDetail = _oPlanning.dsRessourceSecondaire.Ressource_Besoin.InitNewRow(p_strCodeRessource, p_intIDBesoin);
                // The besoin and the resource must both be obtainable; otherwise false is returned
                // before the edit opens.
                if (!claAppGestionBesoin.Factory(_oPlanning, p_intIDBesoin, out _oclaBesoin))
                {
                    return false;
                }
                if (!claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out _oclaRessource))
                {
                    return false;
                }
                _blnNouveau = true;
                _rowDetail.BeginEdit();
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
            return false;
        }
        public bool Charger(string p_strCodeRessource, int p_intIDBesoin)
        {
            try
            {
                _blnNouveau = false;
                // Looks up the row by its composite key of resource code and besoin id.
                _rowDetail = _oPlanning.dsRessourceSecondaire.Ressource_Besoin.FindByCOD_RESSOURCEID_BESOIN(p_strCodeRessource, p_intIDBesoin);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1860", "La relation ressource %1 et besoin %2 n'existe pas", new string[] { p_strCodeRessource, p_intIDBesoin.ToString() });
                    f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                if (!claAppGestionBesoin.Factory(_oPlanning, p_intIDBesoin, out _oclaBesoin))
                {
                    return false;
                }
                _blnValide = false;
                // A row that already has a Proposed version has an edit open elsewhere, so this
                // instance stays non-editing. Enregistrer then writes nothing, and DechargerInt
                // does not cancel the other holder's edit.
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed) == true)
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
                // Just-loaded values count as unchanged.
                _blnModifier = false;
                f_SauvegardeData();
            }
            catch
            {
                // Any exception during loading, including one from a failed lookup, ends here with
                // _blnCharger cleared.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1816", "Erreur lors du chargement de la ressource secondaire.");
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }
        /// <summary>
        /// Charge les informations à partir de la base pour l'enregistrement d'index (p_Code)
        /// </summary>
        /// <param name="p_Code">Code de l'enregistrement</param>
        /// <returns>Renvoi true si succès sinon false</returns>
        public override bool Charger(object p_Code)
        {
            if (p_Code.GetType() == typeof(System.Int64) || p_Code.GetType() == typeof(int))
            {
                return Charger((int)p_Code);
            }
            return false;
        }
        /// <summary>
        /// Controle l'unicité de l'enregistrement p_Code et p_Libelle
        /// </summary>
        /// <param name="p_Code">Code de l'enregistrement</param>
        /// <param name="p_Libelle">Libelle de l'enregistrement</param>
        /// <returns>Renvoi toujours false</returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }
        /// <summary>
        /// Sans effet : renvoie toujours true
        /// </summary>
        public override bool Decharger()
        {
            // No effect; DechargerInt performs the real unloading.
            return true;
        }
        /// <summary>
        /// Déchargement de l'enregistrement actif et annulation de modifications apporté si oui par l'utilisateur
        /// </summary>
        public bool DechargerInt()
        {
            if (Enregistrement != null)
            {
                // When data has changed, the user chooses: Yes discards the pending edit, and No
                // keeps the row loaded and returns false.
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1847", "La ressource secondaire a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                    {
                        if (_blnEdition)
                        {
                            Enregistrement.CancelEdit();
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (_blnEdition)
                {
                    // Unchanged data is discarded silently so the row's open edit does not stay
                    // pending.
                    Enregistrement.CancelEdit();
                }
            }
            // The flags are cleared only once the user has not refused, so the instance can be
            // loaded again afterwards.
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            return true;
        }

        /// <summary>
        /// Duplique une relation ressource / besoin existante
        /// </summary>
        public bool Dupliquer(string p_NumRessource, int p_intBesoin)
        {
            // A second, read-only instance reads the source relation so that its values can be
            // copied into the new row opened by Ajouter.
            claAppGestionRessourceBesoin oclaRessourceBesoin = new claAppGestionRessourceBesoin(_oBag, _oPlanning);
            oclaRessourceBesoin.Lecture_Seule = true;
            // Ajouter runs first: it opens the new row and fails if this instance already has a
            // loaded row.
            if (!Ajouter(p_NumRessource, p_intBesoin))
            {
                return false;
            }
            if (!oclaRessourceBesoin.Charger(p_NumRessource, p_intBesoin))
            {
                return false;
            }
            // Copying through the setters raises the change flags whenever a value differs, so
            // Enregistrer later refreshes the tasks.
            Quantite_Par_Defaut = oclaRessourceBesoin.Quantite_Par_Defaut;
            Ordre = oclaRessourceBesoin.Ordre;
            Identifiant_Formule = oclaRessourceBesoin.Identifiant_Formule;
            Formule_Active = oclaRessourceBesoin.Formule_Active;
            // With a loaded master, the copy moves to the master's resource; for example,
            // duplicating R1/42 with master R2 yields R2/42 with the same quantity, order and
            // formula.
            if (_oRessourceMaitre != null && _oRessourceMaitre.EstCharger)
            {
                Code_Ressource = _oRessourceMaitre.Code_Ressource;
                _oclaRessource = _oRessourceMaitre;
            }
            Identifiant_Besoin = p_intBesoin;
            return true;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            return false;
        }
        /// <summary>
        /// Sauvegarde l'enregistrement courant
        /// </summary>
        public override bool Enregistrer()
        {
            // Valider must run before this method; without it, nothing is saved.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // Instances that are not editing report success without writing anything.
            if (!_blnEdition)
            {
                return true;
            }
            try
            {
                // verifie si une formule est active
                if (Formule_Active)
                {
                    // An active formula is recalculated on every save, including saves that delete
                    // the row.
                    claAppGestionMethodeCalcul ocla_methode = _oPlanning.MethodesCalculPlanning.FindByID(Identifiant_Formule);
                    _oPlanning.MethodesCalculPlanning.Recalcul_AffectationMethode(ref ocla_methode);

                }
                // actualise les taches concernés si quantité à changé
                if (_blnQuantiteModifier && !_blnSupprimer)
                {
                    // Deletions skip this step; the delete path refreshes the tasks after the row
                    // is gone.
                    f_Actualise_Taches();
                }
                if ((this._blnSupprimer))
                {
                    // The resource is fetched before the deletion because Code_Ressource reads the
                    // row, which f_SupprimerEnregistrement sets to null.
                    if (_oclaRessource == null)
                    {
                        if (!claAppGestionRessource.Factory(_oPlanning, this.Code_Ressource, out _oclaRessource))
                        {
                            _oclaRessource = null;
                        }
                    }
                    bool blnRetour = f_SupprimerEnregistrement();
                    if (_oclaRessource != null)
                    {
                        // The refresh runs after removal, so the tasks no longer see this besoin.
                        _oclaRessource.Actualise_Besoins_Taches();
                    }
                    return blnRetour;
                }

                  // Commits the proposed values to the row.
                  Enregistrement.EndEdit();
                if (this._blnNouveau)
                {
                    // A new row joins the table and the cache under the same "code/id" key that
                    // Factory uses, and the tasks are refreshed to include it.
                    _oPlanning.dsRessourceSecondaire.Ressource_Besoin.AddRessource_BesoinRow(Enregistrement);
                    _oPlanning.Collection_Ressources_Besoins.Add((Code_Ressource + "/" + Identifiant_Besoin.ToString()), this);
                    f_Actualise_Taches();
                    this._blnNouveau = false;
                }
                // The edit is reopened so that later changes stay proposed and can be cancelled by
                // DechargerInt.
                Enregistrement.BeginEdit();
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            // Reached only by a successful commit, so a failed save keeps its change flags.
            this._blnQuantiteModifier = false;
            this._blnModifier = false;
            f_SauvegardeData();
            return true;
        }
        /// <summary>
        /// Actualise les taches
        /// </summary>
        private void f_Actualise_Taches()
        {
            // The resource is fetched lazily; if Factory fails, no refresh happens.
            if (_oclaRessource == null)
            {
                if ((claAppGestionRessource.Factory(_oPlanning, this.Code_Ressource, out _oclaRessource)))
                {
                    _oclaRessource.Actualise_Besoins_Taches();
                }
            }
            else
            {
                _oclaRessource.Actualise_Besoins_Taches();
            }
        }
        /// <summary>
        /// Marque l'enregistrement pour suppression
        /// </summary>
        public override bool Supprimer()
        {
            this._blnSupprimer = true;
            return true;
        }
        /// <summary>
        /// Controle si l'enregistrement est valide à l'enregistrement
        /// </summary>
        /// <param name="p_intCodeRetour">Indique 1 si l'enregistrement est corrigé</param>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // No checks are made: every call marks the instance valid, even when no row is loaded.
            _blnValide = true;
            return true;
        }
        #endregion

        #region methodes privées
        /// <summary>
        /// Supprime la ligne correspondante dans la datatable
        /// </summary>
        private bool f_SupprimerEnregistrement()
        {
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            // The cache entry is removed first, because Code_Ressource and Identifiant_Besoin read
            // the row, whose fields can no longer be read once it is deleted.
            _oPlanning.Collection_Ressources_Besoins.Remove(Code_Ressource + "/" + Identifiant_Besoin.ToString());
            // DataRow.Delete removes a row that was only added, or marks an existing row as
            // deleted.
            _rowDetail.Delete();
            _rowDetail = null;
            return true;
        }
        #endregion
    }
}
