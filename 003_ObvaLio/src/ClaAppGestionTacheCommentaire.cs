/*
 * Wraps one row of the TACHE_MEMO table, holding one comment per task and user, for editing, and
 * groups the comment rows of one task in a dictionary keyed by user id. A single comment is opened
 * with Ajouter (a new detached row) or Charger (an existing row, placed in edit mode), checked
 * with Valider, and then saved with Enregistrer. Enregistrer deletes the row when it is flagged
 * for deletion or its text is blank. Otherwise it commits the edit, adds a new row to the table,
 * records a history entry, raises a memo notification alert on the master task and reopens edit.
 * The collection loads every current row of a task and passes Annuler, Supprimer, Valider and
 * Enregistrer on to each member, then drops from the dictionary those flagged for deletion once
 * they are saved.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.Win32;
using System.Collections.Generic;

namespace ObvaLio
{
	public class claAppGestionTacheCommentaire : claAppGestionRoot
	{
		

		#region "Variables de classes"
		/// <summary>
		/// Pending-deletion flag: set only by Supprimer and cleared by the constructor and
		/// Decharger. Valider and Enregistrer act on it.
		/// </summary>
		private bool _blnASupprimer;
        /// <summary>
        /// Master task, which may be null: Valider uses it to decide whether the task must already
        /// exist, and Enregistrer uses it to add or remove the memo notification alert.
        /// </summary>
        private claAppGestionTache _oClaTacheMaitre = null;
		#endregion

		#region "Propriétés"

        /// <summary>
        /// Reads DateTime.MinValue when the column is null; the setter writes the row without
        /// setting _blnModifier.
        /// </summary>
        public DateTime Date_MAJ
        {
            get
            {
                if(!this.Enregistrement.IsDATE_MISE_A_JOURNull())
                    return Enregistrement.DATE_MISE_A_JOUR; 

                return DateTime.MinValue;
            }
            set
            {
                Enregistrement.DATE_MISE_A_JOUR = value;
            }
        }

		public long ID_TACHE
		{
			get
			{
				return Enregistrement.ID_TACHE;
			}
			set
			{
                // Writes only while the id is still 0, so once set the task id cannot be changed
                // through this property; Change_Id_Tache on the collection writes the row directly
                // instead.
                if (Enregistrement.ID_TACHE == 0)
                {
                    Enregistrement.ID_TACHE = value;
                    _blnModifier = true;
                }
			}
		}

		public int ID_USER
		{
			get
			{
				return Enregistrement.ID_USER;
			}
			set
			{
                // Same rule as ID_TACHE: the user id is written only while it is still 0.
                if (Enregistrement.ID_USER == 0)
                {
                    Enregistrement.ID_USER = value;
                    _blnModifier = true;
                }
			}
		}

        public string LOGIN_USER
        {
            get
            {
                return f_getLoginUser(Enregistrement.ID_USER);
            }
            set
            {
                // The login is resolved first; a login with no single match gives -1, which is
                // stored if the id is still 0, and Valider skips the user existence check for -1.
                int id = f_getIdUser(value);
                if (Enregistrement.ID_USER == 0)
                {
                    Enregistrement.ID_USER = id;
                    _blnModifier = true;
                }
            }
        }

        private string f_getLoginUser(int p_idUser)
        {
            string result = string.Empty;

            // Returns an empty string when no user row has that id.
            dsSysUser.SYS_USERRow rowPerso = _oPlanning.dsSysUser.SYS_USER.FindByID_USER(p_idUser);
            if (rowPerso != null)
            {
                result = rowPerso.LOGIN;
            }

            return result;
        }

        private int f_getIdUser(string p_LoginUser)
        {
            int result = -1;

            // Matches the trimmed LOGIN column against the argument upper-cased and trimmed, for
            // example " abc " becomes "ABC", with single quotes doubled so the filter expression
            // stays valid; zero matches or several matches both give -1.
            dsSysUser.SYS_USERRow[] rowPerso = (dsSysUser.SYS_USERRow[])_oPlanning.dsSysUser.SYS_USER.Select("TRIM(" + _oPlanning.dsSysUser.SYS_USER.LOGINColumn.ColumnName + ") = '" + p_LoginUser.ToUpper().Trim().Replace("'", "''") + "'", "", System.Data.DataViewRowState.CurrentRows);
            if (rowPerso.Length == 1)
            {
                result = rowPerso[0].ID_USER;
            }

            return result;
        }

        public string Commentaire
		{
			get
			{
				return Enregistrement.TACHE_MEMO_USER;
			}
			set
			{
				// Null and empty text are treated as equal, so switching between them does not
				// count as a change.
				if ((Enregistrement.TACHE_MEMO_USER ?? "") != (value ?? ""))
				{
					Enregistrement.TACHE_MEMO_USER = value;
					this._blnModifier = true;
				}
			}
		}

        /// <summary>
        /// Text in a one-line, semicolon-free form for export, and its import counterpart on set.
        /// </summary>
        public string Commentaire_Export
        {
            get
            {
                return f_Traduit_Commentaire_Vers_Export();
            }
            set
            {
                string strCommentaireImport = f_Traduit_Commentaire_Depuis_Export(value);
                // Unlike Commentaire, this compares without mapping null to empty.
                if (Enregistrement.TACHE_MEMO_USER != strCommentaireImport)
                {
                    Enregistrement.TACHE_MEMO_USER = strCommentaireImport;
                    this._blnModifier = true;
                }
            }
        }
        
        public bool Alerter
		{
			get
			{
				return Enregistrement.FLAG_ALERTE;
			}
            set
			{
                if (Enregistrement.FLAG_ALERTE != value)
                {
                    Enregistrement.FLAG_ALERTE = value;
                    this._blnModifier = true;
                }
			}
		}

        public DateTime Date_Alerte
        {
            get
            {
                if (!this.Enregistrement.IsDATE_ALERTENull())
                    return Enregistrement.DATE_ALERTE;

                // A null column reads as the claGlobalInfo.XGANTT_DATE_NULLE sentinel, and the
                // setter maps that sentinel back to a null column, so the value survives a read
                // and write unchanged.
                return claGlobalInfo.XGANTT_DATE_NULLE;
            }
            set
            {
                // A null column always counts as different, so assigning the sentinel to an
                // already null date still sets _blnModifier.
                if (Enregistrement.IsDATE_ALERTENull() || Enregistrement.DATE_ALERTE != value)
                {
                    if (value == claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        Enregistrement.SetDATE_ALERTENull();
                    }
                    else
                    {
                        Enregistrement.DATE_ALERTE = value;
                    }
                    this._blnModifier = true;
                }
            }
        }

		public DateTime Date_Modification
		{
			get
			{
				return Enregistrement.DATE_MODIFICATION;
			}
		}

		/// <summary>
		/// Typed view of _rowDetail; null when nothing is loaded or after Decharger.
		/// </summary>
		public dsTache1.TACHE_MEMORow Enregistrement
		{
			get
			{
				return (dsTache1.TACHE_MEMORow) this._rowDetail;
			}
		}


		/// <summary>
		/// Declared with new, so the change test below applies only when called through this type,
		/// not through a claAppGestionRoot reference.
		/// </summary>
		public new bool EstModifie
		{
			get
			{

                // A new comment counts as modified only when its text is not blank.
                if (this._blnNouveau && Enregistrement.TACHE_MEMO_USER.Trim().Length != 0)
                    return true;

                else if (this._blnNouveau && Enregistrement.TACHE_MEMO_USER.Trim().Length == 0)
                    return false;


                // While the row is in edit mode it holds both Current and Proposed versions, and a
                // change is found by comparing text and alert flag between them; otherwise the
                // _blnModifier flag decides.
                if (this.Enregistrement != null && this.Enregistrement.HasVersion(System.Data.DataRowVersion.Current) && this.Enregistrement.HasVersion(System.Data.DataRowVersion.Proposed))
				{
					if (this.Enregistrement["TACHE_MEMO_USER", System.Data.DataRowVersion.Current] != this.Enregistrement["TACHE_MEMO_USER", System.Data.DataRowVersion.Proposed])
						return true;
					if (!object.Equals(this.Enregistrement["FLAG_ALERTE", System.Data.DataRowVersion.Current], this.Enregistrement["FLAG_ALERTE", System.Data.DataRowVersion.Proposed]))
						return true;
				}
				else if (this._blnModifier)
				{
					return true;
				}

				return false;
			}
		}

        public bool ASupprimer
        {
            get
            {
                return _blnASupprimer;
            }
        }

        public claAppGestionTache TacheMaitre
        {
            get
            {
                return _oClaTacheMaitre;
            }
            set
            {
                _oClaTacheMaitre = value;
            }
        }
		#endregion

		#region "Constructeur/Destructeur
		public claAppGestionTacheCommentaire(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			this._blnASupprimer = false;
		}
		#endregion

		#region "Méthodes"

        #region "Méthodes surchargées"

        /// <summary>
        /// The code is parsed as a task id; non-numeric text returns false.
        /// </summary>
        public override bool Ajouter(String p_Code)
		{
            long lngId;
            if (!Int64.TryParse(p_Code, out lngId))
                return false;

            return Ajouter(lngId);
		}

        public bool Ajouter(long p_IdTache)
        {
            // Creates the comment for the user currently logged into the planning.
            return Ajouter(p_IdTache, _oPlanning.Utilisateur_Courant.Identifiant);
        }

        public bool Ajouter(long p_IdTache, int p_IdUser)
        {
            // Refuses when this object already holds a loaded row.
            if (Enregistrement != null && this._blnCharger)
                return false;

            try
            {
                // Returns false when the table already holds a comment for this task and user
                // pair.
                if (_oPlanning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(p_IdTache, p_IdUser) != null)
                    return false;

                // InitNewRow gives a row that is not yet in the table; Enregistrer adds it.
                this._rowDetail = (System.Data.DataRow)_oPlanning.dsTache.TACHE_MEMO.InitNewRow();

                Enregistrement.ID_TACHE = p_IdTache;
                Enregistrement.ID_USER  = p_IdUser;

                this._blnValide     = false;
                this._blnCharger    = true;
                this._blnEdition    = true;
                this._blnNouveau    = true;
                this._blnModifier   = true;
                
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }

            this._blnNouveau = true;

            this.f_SauvegardeData();

            return true;
        }

        public override bool Charger(object p_IdTache)
        {
            // Only a boxed long is accepted; a boxed int returns false.
            if (!(p_IdTache is long))
                return false;

            return Charger((long)p_IdTache, _oPlanning.Utilisateur_Courant.Identifiant);
        }

        public bool Charger(long p_Id_Tache, int p_Id_User)
        {
            this._rowDetail = (System.Data.DataRow)_oPlanning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(p_Id_Tache, p_Id_User);
            if (this._rowDetail == null)
            {
                this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1251", "Le commentaire pour la tâche %1 et l'utilisateur %2 n'existe pas", p_Id_Tache.ToString(), f_getLoginUser(p_Id_User));
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
                this._blnCharger = false;
                return false;
            }
            this._blnCharger    = true;
            this._blnModifier   = false;

            // Edit is not opened when the object is read-only or the row already has a Proposed
            // version. With _blnEdition false, Enregistrer then returns true without saving.
            if (this._blnLectureSeule || this._rowDetail.HasVersion(System.Data.DataRowVersion.Proposed))
            {
                this._blnEdition = false;
            }
            else
            {
                this._blnEdition = true;
                this._rowDetail.BeginEdit();
            }

            this.f_SauvegardeData();
            return true;
        }

        public override bool Controle_Unicite(String p_Code, String p_Libelle)
        {
            return true;
        }


		public override bool Decharger()
		{
			// Proposed values are discarded only when this object opened the edit, leaving any
			// edit begun elsewhere untouched.
			if (this._rowDetail != null && this._blnEdition)
			{
				this._rowDetail.CancelEdit();
			}
            _oClaTacheMaitre    = null;

			this._blnEdition    = false;
            this._rowDetail     = null;
            this._blnCharger    = false;
            this._blnNouveau    = false;
            this._blnModifier   = false;
            this._blnASupprimer = false;
			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			return true;
		}

		public override bool Enregistrer()
		{
            // With no edit open there is nothing to save, and success is reported.
            if (!this._blnEdition)
                return true;

            if (!this._blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            if (this._blnModifier)
            {
                Enregistrement.DATE_MODIFICATION = DateTime.Now;
            }

			try
			{
                claAppHistorique newHisto;

                // A blank text is handled like an explicit deletion. The user id is read first
                // because a deleted DataRow throws when its fields are read.
                if (_blnASupprimer || Enregistrement.TACHE_MEMO_USER.Trim().Length == 0)
                {
                    int nIdUser = ID_USER;

                    if (f_Supprimer_Commentaire())
                    {
                        if (_oClaTacheMaitre != null)
                            _oClaTacheMaitre.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, nIdUser);

                        this._blnNouveau    = false;
                        this._blnModifier   = false;
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }

                // Commits the Proposed values before the row is added to the table and captured by
                // the history entry.
                Enregistrement.EndEdit();

                newHisto = new claAppHistorique();
                if (this._blnNouveau)
                {

                    // If a row for the same pair has reached the table since Ajouter, that row is
                    // used instead of adding a second one, and this object's values are not copied
                    // into it.
                    dsTache1.TACHE_MEMORow rowMemoExistant = (dsTache1.TACHE_MEMORow)_oPlanning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(Enregistrement.ID_TACHE, Enregistrement.ID_USER);
                    if (rowMemoExistant == null)
                        _oPlanning.dsTache.TACHE_MEMO.AddTACHE_MEMORow(Enregistrement);
                    else
                        _rowDetail = rowMemoExistant;

                    newHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Commentaire, this._rowDetail);

                  
                }
                else
                    newHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Commentaire, this._rowDetail);

                // A history entry the history refuses is disposed here.
                if (!_oPlanning.Historique.Ajouter_Element(newHisto))
                {
                    newHisto.Dispose();
                    newHisto = null;
                }

                // The alert is added only when Alerter is true, a master task is known and no such
                // alert exists yet for this user; turning Alerter off does not remove it here.
                if (Alerter && _oClaTacheMaitre != null && _oClaTacheMaitre.Alertes.Find(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, ID_USER) == null)
                {
                    bool blnAlerteInserted = false;
                    _oClaTacheMaitre.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, ID_USER, _oClaTacheMaitre.Date_Debut_Tache, _oClaTacheMaitre.Date_Fin_Tache, ref blnAlerteInserted);
                }
                
                this._blnNouveau = false;
			}	
			catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }

            // Reopens edit so later changes land in the Proposed version, where EstModifie can
            // compare them and Decharger can cancel them.
            Enregistrement.BeginEdit();

            f_SauvegardeData();
            _blnModifier = false;
            // Set after BeginEdit, so this timestamp is itself a proposed value that a later
            // EndEdit keeps or a CancelEdit in Decharger discards.
            Date_MAJ = DateTime.Now;
            return true;
		}

		public override bool Supprimer()
		{
            // Only flags the comment; the row is deleted by the next Enregistrer.
            _blnASupprimer = true;
			return true;
			
		}

		public override bool Valider(ref int p_intCodeRetour)
		{
            // A comment flagged for deletion is valid without further checks.
            if (_blnASupprimer)
            {
                this._blnValide = true;
                return true;
            }

            // An unloaded, missing or deleted row is marked invalid but true is still returned, so
            // the caller must rely on Enregistrer refusing it.
            if (!this._blnCharger)
            {
                this._blnValide = false;
                return true;
            }

            if (this.Enregistrement == null)
            {
                this._blnValide = false;
                return true;
            }

            if (this.Enregistrement.RowState == System.Data.DataRowState.Deleted)
            {
                this._blnValide = false;
                return true;
            }

            // Without a master task the task must exist in TACHE; with a master task the check is
            // skipped while that task is still new.
            if (_oClaTacheMaitre == null && _oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE) == null)
            {
                this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0354", "La tâche source %1 n'existe pas.", Enregistrement.ID_TACHE.ToString());
                return false;
            }
            
            if (_oClaTacheMaitre != null && !_oClaTacheMaitre.EstNouveau && _oPlanning.dsTache.TACHE.FindByID_TACHE(Enregistrement.ID_TACHE) == null)
            {
                this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0354", "La tâche source %1 n'existe pas.", Enregistrement.ID_TACHE.ToString());
                return false;
            }

            // The -1 id produced by an unmatched login skips this check.
            if (Enregistrement.ID_USER != -1 && _oPlanning.dsSysUser.SYS_USER.FindByID_USER(Enregistrement.ID_USER) == null)
            {
                this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1252", "L'identifiant utilisateur %1 n'existe pas.", Enregistrement.ID_USER.ToString());
                return false;
            }

            this._blnValide = true;

            return true;
		}
        #endregion

        #region "Méthodes privées"

        /// <summary>
        /// During an edit, reports whether the alert flag differs between versions; otherwise it
        /// returns the flag itself, so a row not in edit with the alert on counts as changed.
        /// </summary>
        public bool Alerte_Changer()
        {
            if (this.Enregistrement.HasVersion(System.Data.DataRowVersion.Proposed) && this.Enregistrement.HasVersion(System.Data.DataRowVersion.Current))
                return !object.Equals(this.Enregistrement["FLAG_ALERTE", System.Data.DataRowVersion.Current], this.Enregistrement["FLAG_ALERTE", System.Data.DataRowVersion.Proposed]);

            return this.Enregistrement.FLAG_ALERTE;
        }

		//Supprime le commentaire en cours et historise la suppression.
		private bool f_Supprimer_Commentaire()
		{
			// Needs an open edit and a loaded row; a new row was never added to the table, so only
			// the flags are reset and nothing is deleted or recorded in history.
			if (!this._blnEdition)
				return false;

			if(this._blnCharger)
			{
                if (this._blnNouveau)
                {
                    this._blnCharger = false;
                    this._blnModifier = false;
                    return true;
                }
                claAppHistorique oHisto;
                oHisto = new claAppHistorique();
                // The history entry is built before Delete, while the row's values can still be
                // read.
                oHisto.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Commentaire, this._rowDetail);
				//On met à jour les historiques sur le suppressions
                if (!this._oPlanning.Historique.Ajouter_Element(oHisto))
				{
                    oHisto.Dispose();
					oHisto = null;
				}
                
                Date_MAJ = DateTime.Now;
                // Edit is ended before Delete, which marks the row Deleted in the dataset.
                Enregistrement.EndEdit();
                Enregistrement.Delete();
                this._blnCharger = false;
                this._blnModifier = false;
			}
			else
			{
				return false;
			}

			return true;
		}

        private string f_Traduit_Commentaire_Vers_Export()
        {
            // For example "a;b" + CR LF + "c" becomes "a,b\\rc": semicolons become commas, each LF
            // becomes a backslash pair followed by r, and CR is dropped. Commas are not turned
            // back into semicolons on import.
            return Enregistrement.TACHE_MEMO_USER.Replace(";", ",").Replace("\n", "\\\\r").Replace("\r", "");
        }

        private string f_Traduit_Commentaire_Depuis_Export(string p_strCommentaire)
        {
            // ICI ON MODIF LES FINS DE LIGNES AVEC LA SUITE DE CARACTERES PRESENTES DANS LES ENTETES
            string strNewCommentaire = p_strCommentaire.Replace("\\\\r", "\n");

            //Enlever les premiers et derniers "
            if (strNewCommentaire.StartsWith("\""))
            {
                // Strips all leading and trailing quotes, then collapses doubled quotes. For
                // example, the input "x ""y"" z" with its outer quotes becomes x "y" z.
                strNewCommentaire = strNewCommentaire.TrimStart('\"');
                strNewCommentaire = strNewCommentaire.TrimEnd('\"');
                strNewCommentaire = strNewCommentaire.Replace("\"\"", "\"");
            }


            return strNewCommentaire;
        }
        

        #endregion
		#endregion

	}


	public class claAppGestionTacheCommentairesCollection : claAppGestionRoot
	{
		#region "Variables de classes"
        /// <summary>
        /// One comment object per user id, all for task _IdTache.
        /// </summary>
        private Dictionary<int, claAppGestionTacheCommentaire> _colMemos;
        /// <summary>
        /// Set by Charger and Change_Id_Tache and used by Ajouter; Add_Commentaire uses
        /// TacheMaitre.Identifiant instead.
        /// </summary>
        private long _IdTache;
        private claAppGestionTache _oClaTacheMaitre = null;
	#endregion

		#region "Propriétés"

        public Dictionary<int, claAppGestionTacheCommentaire> Commentaires
        {
            get
            {
                return this._colMemos;
            }
        }

        public claAppGestionTache TacheMaitre
        {
            get
            {
                return _oClaTacheMaitre;
            }
            set
            {
                _oClaTacheMaitre = value;
            }
        }

        public claAppGestionTacheCommentaire claAppGestionTacheCommentaire
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        #endregion

		#region "Constructeur/Destructeur"
		public claAppGestionTacheCommentairesCollection(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            this._colMemos = new Dictionary<int, claAppGestionTacheCommentaire>();
		}
		#endregion

		#region "Méthodes"
		#region "Méthodes"
        public override bool Annuler()
        {
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
            {
                oMemo.Annuler();
            }
            return base.Annuler();
        }

        /// <summary>
        /// The code is parsed as a user id; non-numeric text returns false.
        /// </summary>
        public override bool  Ajouter(string p_Code)
		{
            int IdUser;
            if (!Int32.TryParse(p_Code, out IdUser))
                return false;

            return Ajouter(IdUser) != null;
		}

        /// <summary>
        /// For a user not yet in the dictionary, a new row is created for _IdTache and stored. Null
        /// is returned when the comment's Ajouter refuses, for example when the table already holds
        /// a row for that pair.
        /// </summary>
        public claAppGestionTacheCommentaire Ajouter(int p_IdUser)
        {
            claAppGestionTacheCommentaire oClaCommentaire = new claAppGestionTacheCommentaire(this._oBag, this._oPlanning);
            oClaCommentaire.TacheMaitre = _oClaTacheMaitre;

            if (!this._colMemos.ContainsKey(p_IdUser))
            {
                if (!oClaCommentaire.Ajouter(_IdTache, p_IdUser))
                    return null;

                this._colMemos.Add(p_IdUser, oClaCommentaire);
            }


            return oClaCommentaire;
        }

        public override bool Charger(object p_IdTache)
		{
            // Loads only once; a second call returns true whatever id it gets, so Decharger must
            // run before another task is loaded.
            if (_blnCharger)
                return true;

            // Only a boxed int or long is accepted.
            if (p_IdTache.GetType() != typeof(Int32) && p_IdTache.GetType() != typeof(Int64))
                return false;

            this._IdTache = Convert.ToInt64(p_IdTache);
            // CurrentRows leaves out rows already marked Deleted.
            dsTache1.TACHE_MEMORow[] rowMemos = (dsTache1.TACHE_MEMORow[])_oPlanning.dsTache.TACHE_MEMO.Select(_oPlanning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName + " = " + _IdTache.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            foreach (dsTache1.TACHE_MEMORow rowMemo in rowMemos)
            {
                claAppGestionTacheCommentaire oClaCommentaire = new claAppGestionTacheCommentaire(this._oBag, this._oPlanning);
                oClaCommentaire.TacheMaitre = _oClaTacheMaitre;
                // Read-only mode passes down, so those comments load without opening an edit.
                oClaCommentaire.Lecture_Seule = Lecture_Seule;
                if (oClaCommentaire.Charger(_IdTache, rowMemo.ID_USER))
                {
                    this._colMemos.Add(rowMemo.ID_USER, oClaCommentaire);
                }
            }
            
            this._blnCharger = true;
            return true;
		}

        public override bool Controle_Unicite(String p_Code, String p_Libelle)
		{
			return true;
		}

		public override bool Decharger()
		{
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
			{
				// Each comment is cancelled and then released; Decharger also cancels any edit the
				// comment opened.
				oMemo.Annuler();
                oMemo.Decharger();
			}
            this._colMemos.Clear();

			this._blnCharger = false;
			this._blnNouveau = false;
			this._blnValide = false;
			return true;
		}

		public override bool Dupliquer(object p_Code)
		{

                return true;
		
		}

		public override bool Enregistrer()
		{
            // Keys to drop are gathered first, because removing from the dictionary while
            // enumerating its Values throws.
            List<int> ListeCommentairesASupprimer = new List<int>();

            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
            {
                // The result of each comment's Enregistrer is not checked, and the collection
                // reports true.
                if (oMemo.EstCharger)
                {
                    // The user id is read before saving, because reading it from a deleted row
                    // would throw.
                    if (oMemo.ASupprimer)
                        ListeCommentairesASupprimer.Add(oMemo.ID_USER);

                    oMemo.Enregistrer();
                }
            }

            foreach (int idUser in ListeCommentairesASupprimer)
            {
                this.Commentaires.Remove(idUser);
            }
            return true;
		}

		public override bool Supprimer()
		{
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
            {
                oMemo.Supprimer();
            }
			return true;
		}

		public override bool Valider(ref int p_intCodeRetour)
		{
            // Each comment records its own valid flag, which its Enregistrer later checks; results
            // are not combined and true is returned.
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
			{
                int itest = -1;
				oMemo.Valider(ref itest);
			}

			
			return true;
		}
		#endregion

        /// <summary>
        /// Loads an existing row for the user, using TacheMaitre.Identifiant, so TacheMaitre must
        /// be set; an entry that is unloaded, missing its row or deleted is replaced.
        /// </summary>
        public void Add_Commentaire(int p_IdUser)
        {
            claAppGestionTacheCommentaire oMemo = null;

            if (!this._colMemos.TryGetValue(p_IdUser, out oMemo))
            {
                oMemo = new claAppGestionTacheCommentaire(this._oBag, this._oPlanning);
                oMemo.TacheMaitre = _oClaTacheMaitre;
                if(oMemo.Charger(this.TacheMaitre.Identifiant, p_IdUser))
                    this._colMemos.Add(p_IdUser, oMemo);
            }
            else if (!oMemo.EstCharger || oMemo.Enregistrement == null || oMemo.Enregistrement.RowState == System.Data.DataRowState.Deleted)
            {
                // The stale entry is removed before reloading; if Charger fails, the user ends up
                // with no entry.
                oMemo = null;
                this._colMemos.Remove(p_IdUser);
                oMemo = new claAppGestionTacheCommentaire(this._oBag, this._oPlanning);
                oMemo.TacheMaitre = _oClaTacheMaitre;
                if (oMemo.Charger(this.TacheMaitre.Identifiant, p_IdUser))
                    this._colMemos.Add(p_IdUser, oMemo);
            }
        }

        /// <summary>
        /// Only drops the dictionary entry; the row and any edit it has open are left as they are.
        /// </summary>
        public void Remove_Commentaire(int p_IdUser)
        {
            claAppGestionTacheCommentaire oMemo = null;

            if (this._colMemos.TryGetValue(p_IdUser, out oMemo))
            {
                this._colMemos.Remove(p_IdUser);
            }
        }

        /// <summary>
        /// Writes ID_TACHE straight into each row, bypassing the property that writes only while
        /// the id is 0.
        /// </summary>
        public void Change_Id_Tache(long p_idTache)
        {
            this._IdTache = p_idTache;
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
            {
                if(oMemo.Enregistrement != null)
                    oMemo.Enregistrement.ID_TACHE = p_idTache;
            }
        }


        /// <summary>
        /// Stops at the first comment that reports a change.
        /// </summary>
        public bool Commentaire_Modifier()
        {
            foreach (claAppGestionTacheCommentaire oMemo in this._colMemos.Values)
            {
                if (oMemo.EstModifie)
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Uses the dictionary when it is loaded for the same task; otherwise it counts the table's
        /// current rows for that task id.
        /// </summary>
        public bool Est_CommentairePresent(long p_IdTache)
        {
            if (EstCharger && p_IdTache == _IdTache)
                return this._colMemos.Count > 0;

            return this._oPlanning.dsTache.TACHE_MEMO.Select(_oPlanning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName + " = " + p_IdTache.ToString(), "", System.Data.DataViewRowState.CurrentRows).Length > 0;

        }

        /// <summary>
        /// Null when the collection is not loaded. A missing user gets a new comment only when
        /// p_blnAjout is true, and a stale entry returns null instead of being reloaded as
        /// Add_Commentaire does.
        /// </summary>
        public claAppGestionTacheCommentaire Get_Commentaire(int p_IdUser, bool p_blnAjout = true)
        {
            claAppGestionTacheCommentaire oMemo = null;

            if (!EstCharger)
                return null;

            if (!this._colMemos.TryGetValue(p_IdUser, out oMemo))
            {
                if (p_blnAjout)
                {
                    oMemo = Ajouter(p_IdUser);
                    if (oMemo == null)
                        return null;
                }
                else
                {
                    return null;
                }
            }
            else if (!oMemo.EstCharger || oMemo.Enregistrement == null || oMemo.Enregistrement.RowState == System.Data.DataRowState.Deleted)
            {
                return null;
            }


            return oMemo;
        }


		#endregion

	}

}
