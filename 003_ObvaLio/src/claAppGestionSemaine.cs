/*
 * Manages one week template, a row of the SEMAINE_TYPE table in the planning dataset, through the
 * load, add, duplicate, validate, save, cancel and delete cycle of the base class. Each of the
 * seven day slots holds a day code and two flags, and at most one of the flags is set when a slot
 * is filled: one for a shared day template and one for an exceptional day. An exceptional day is a
 * separate claAppGestionJour record tied to this week, so the week creates, copies and deletes
 * those records itself. Their values are snapshotted after each load, add and save, so that
 * Annuler can restore them. The expected order is Charger or Ajouter, then edits such as
 * Definit_Jour, then Valider, then Enregistrer, and finally Decharger.
 */
namespace ObvaLio 
{
	#region USING

	using System;
    using System.Collections.Generic;
    using System.Data;

	using System.Windows.Forms;

	using ClosedXML.Excel;

    using CalreVo.Kernel;

    #endregion

    /*
	21/02/2007 :
		Modification de la méthode f_Supprimer_Jours_Exceptionnels
			Pour chaque jour exceptionnels, seul la méthode de suppression des objets est appelée
*/
    /// <summary>
    /// Gestion d'un objet semaine
    /// </summary>
    public class claAppGestionSemaine : claAppGestionRoot
    {
        #region ATTRIBUTS

        /// <summary>
        /// Week category number: GetCodeSemaine sets it to 1 and uses it as its filter, and
        /// Dupliquer sets it from the source row. Category values are the eSemaineType values cast
        /// to short, and category 1 is the one used for standard numbering.
        /// </summary>
        private int _intCategorie;
        /// <summary>
        /// Snapshot keyed by day index 1 to 7, holding a copy of the JOUR_TYPE column values of
        /// each exceptional day at the last load, add or save. Annuler writes these values back,
        /// and Decharger and Supprimer set the field to null.
        /// </summary>
        private Dictionary<int, object[]> _tabHoraireExceptionnels;

        #endregion

        #region CONSTRUCTION / DESTRUCTION

        /// <summary>
        /// The source table and the title are set only when the planning and the bag exist, so the
        /// object can be built without either; it is then unusable for data work. "COULEUR" names
        /// the row column that holds the colour.
        /// </summary>
        public claAppGestionSemaine(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
		{
            if (_oPlanning != null)
                _dtSource = _oPlanning.dsCalendrier.SEMAINE_TYPE;
			_strNomChampCouleur = "COULEUR";

            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res,"_#0332", "Contrôle de gestion des jours types");
            }
            _blnTransformePalette = true;
		}
        #endregion

        #region PROPRIETES
        /// <summary>
        /// A loaded week whose code is "ST_24H" is read-only here. When nothing is loaded, the code
        /// reads as an empty string, so the result is true.
        /// </summary>
        public bool EstModifiable
        {
            get
            {
                if (this.EstCharger && this.Code_Semaine_Type == "ST_24H")
                    return false;
                else
                    return true;
            }
        }
        /// <summary>
        /// Typed view of the base class's current row. It is null after Decharger, after Supprimer,
        /// or after a failed Ajouter.
        /// </summary>
        public dsCalendrier.SEMAINE_TYPERow Enregistrement
        {           
            get { return (dsCalendrier.SEMAINE_TYPERow)_rowDetail; }
		}
		/// <summary>
		/// When nothing is loaded, the getter returns an empty string and the setter does nothing,
		/// so callers need not test EstCharger first. The same pattern holds for the label and the
		/// colour.
		/// </summary>
		public string Code_Semaine_Type
		{
			get
			{
                if (this.EstCharger)
					return this.Enregistrement.COD_SEMAINE_TYPE;
				else
					return string.Empty;
			}
			set
			{
                if (this.EstCharger)
					this.Enregistrement.COD_SEMAINE_TYPE = value; 
			}
		}
		public string Libelle_Semaine_Type
		{
			get
			{
                if (this.EstCharger)
					return this.Enregistrement.LIB_SEMAINE_TYPE;
				else
					return string.Empty;
			}
			set
			{
                if (this.EstCharger)
				{
                    // Null and an empty string count as equal, so a null value over an empty
                    // label, or the reverse, leaves the row cell untouched. Only a real change is
                    // written.
                    if ((this.Enregistrement.LIB_SEMAINE_TYPE??"") != (value??""))
						this.Enregistrement.LIB_SEMAINE_TYPE = value;
				}
			}
		}

		/// <summary>
		/// Returns -1 when no week is loaded. Like the label, the colour is written only when it
		/// actually changes.
		/// </summary>
		public int Couleur
		{
			get
			{
                if (this.EstCharger)
					return Enregistrement.COULEUR;
				else
					return -1;
			}
			set
			{
                if (this.EstCharger)
				{
					if (Enregistrement.COULEUR != value)
						Enregistrement.COULEUR = value; 
				}
			}
		}
        public claAppGestionJour claAppGestionJour
        {
            get
            {
                return null;
            }
            set { }
        }
 
        #endregion

        #region METHODES

        /// <summary>
        /// Builds a code for a new week. For Standard, it scans every current category-1 row, reads
        /// the number after the first two characters of each code, and returns "ST" followed by the
        /// highest number plus one. Codes whose tail is not an integer are skipped. For example,
        /// with ST1, ST7 and ST_24H, the last code fails to parse and the result is "ST8"; with no
        /// rows, the result is "ST1". This path also sets _intCategorie to 1 and needs a planning.
        /// </summary>
        public string GetCodeSemaine(eSemaineType p_SemaineType, string p_strCodeCalendrier = "", DateTime p_DateDebut = new DateTime())
        {            
            string l_strCodeSemaine = string.Empty;

            switch (p_SemaineType)
            {
                case eSemaineType.Standard:
                    l_strCodeSemaine = "ST";
                    _intCategorie = 1;
                    // The descending sort does not affect the result, because every row is checked
                    // for the maximum.
                    dsCalendrier.SEMAINE_TYPERow[] l_SemsEmploi = (dsCalendrier.SEMAINE_TYPERow[])_oPlanning.dsCalendrier.SEMAINE_TYPE.Select(_oPlanning.dsCalendrier.SEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn.ColumnName + " = " + _intCategorie.ToString(), _oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn.ColumnName + " DESC", DataViewRowState.CurrentRows);
                    int l_intMaxNumCode = 0;
                    foreach (dsCalendrier.SEMAINE_TYPERow l_Sem in l_SemsEmploi)
                    {
                        int l_intLocalCpt;
                        if (int.TryParse(l_Sem.COD_SEMAINE_TYPE.Substring(2, l_Sem.COD_SEMAINE_TYPE.Length - 2), out l_intLocalCpt))
                        {
                            if (l_intLocalCpt > l_intMaxNumCode)
                                l_intMaxNumCode = l_intLocalCpt;
                        }
                    }
                    l_intMaxNumCode++;
                    return l_strCodeSemaine + l_intMaxNumCode;

                case eSemaineType.Exceptionnelle:
                    // Exceptional weeks get the calendar code, the start date as year-month-day,
                    // and "-ST". The hyphens in the format are quoted, so they stay literal
                    // whatever the culture's date separator is. Any other week type yields an
                    // empty string.
                    l_strCodeSemaine = p_strCodeCalendrier + "-" + p_DateDebut.ToString("yyyy'-'MM'-'dd") + "-ST";
                    break;
                default:
                    break;
            }
            return l_strCodeSemaine;
        }
        /// <summary>
        /// Returns the CALENDRIER_ANNEE rows whose annual week column matches this week's code. A
        /// week must be loaded, because Enregistrement is read directly.
        /// </summary>
        public dsCalendrier.CALENDRIER_ANNEERow[] getListeCalendrierAnneeEmploi()
        {
            String l_Filtre = string.Empty;

            AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn, ref l_Filtre, this.Enregistrement.COD_SEMAINE_TYPE, false);
            return (dsCalendrier.CALENDRIER_ANNEERow[])_oPlanning.dsCalendrier.CALENDRIER_ANNEE.Select(l_Filtre, "", DataViewRowState.CurrentRows);
    
        }
        /// <summary>
        /// Returns the CALENDRIER_SEMAINE rows that match this week's code, using filters on both
        /// the exceptional-week column and the weekly-week column. A week must be loaded.
        /// </summary>
        public dsCalendrier.CALENDRIER_SEMAINERow[] getListeCalendrierEmploi()
        {
            String l_Filtre = string.Empty;

            AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.COD_SEMAINE_EXCEPTIONNELLEColumn, ref l_Filtre, this.Enregistrement.COD_SEMAINE_TYPE, true);
            AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.COD_SEMAINE_TYPE_HEBDOColumn, ref l_Filtre, this.Enregistrement.COD_SEMAINE_TYPE, true);
           
            return (dsCalendrier.CALENDRIER_SEMAINERow[])_oPlanning.dsCalendrier.CALENDRIER_SEMAINE.Select(l_Filtre, "", DataViewRowState.CurrentRows);
        }
        /// <summary>
        /// Permet de debloquer un jour (jour type ou exceptionnel)
        /// </summary>
        /// <param name="p_intIndex">Numero du jour de la semaine (1 à 7)</param>
        /// <param name="p_strCodeJour">Code du jour</param>
        /// <param name="p_blnType">true=jour type, false=Jour specifique</param>
        /// <returns>renvoie TRUE si le jour a ete effacer</returns>
        public bool Definit_Jour(int p_intIndex, bool p_blnType, string p_strCodeJour)
        {
            // An index outside 1 to 7 throws before the try block, so the caller sees it; any
            // later failure, such as a null code, is swallowed and gives false. Nothing changes
            // unless a week is loaded and open for edit, which Charger allows only when the object
            // is not read-only. Assigning a code sets the chosen flag, clears the other flag and
            // stores the code, but returns false. Only the clearing path returns true.
            // _blnModifier is raised only when the flag was off or the code differs.
            if (p_intIndex < 1 || p_intIndex > 7)
                throw new Exception("Internal error in claAppGestionCalendrierSemaine::Definit_Jour");
            try
            {
                if (this.EstCharger && _blnEdition)
                {
                    if (p_strCodeJour.Trim().Length > 0)//Contexte d'enregistrement
                    {
                        if (p_blnType)//JT
                        {
                            if (((((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"]) == false) ||
                                (this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString() != p_strCodeJour)))
                                this._blnModifier = true;

                            this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = true;
                            this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = false;
                            this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = p_strCodeJour;
                        }
                        else
                        {
                            if (((((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"]) == false) ||
                                (this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString() != p_strCodeJour)))
                                this._blnModifier = true;

                            this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = true;
                            this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = false;
                            this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = p_strCodeJour;
                        }
                    }
                    else
                    {
                        //Effacer d'abord l'objet JOUR si il est non null
                        claAppGestionJour l_JourException = null;
                        // The exceptional day is loaded before the slot is emptied, because its
                        // code is read from the cell that the lines below reset. It is deleted
                        // only after the slot has been cleared.
                        if ((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                        {
                            l_JourException = new claAppGestionJour(_oBag, _oPlanning);
                            l_JourException.Active_Evenement_Message = false;
                            l_JourException.Charger(this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"]);
                            this._blnModifier = true;
                        }

                        if ((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
                            this._blnModifier = true;

                        this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"] = false;
                        this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"] = false;
                        this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"] = string.Empty;
                        if (l_JourException != null)
                        {
                            l_JourException.Supprimer();
                            l_JourException.Decharger();
                            l_JourException = null;
                        }
                        return true;
                    }
                }
            }
            catch
            {
            }
            return false;
        }
        /// <summary>
        ///  Permet de savoir si le jour a ete bloque et selon quel mode (jour type ou exceptionnel)
        /// </summary>
        /// <param name="p_intIndex">Numero du jour de la semaine (1 à 7)</param>
        /// <param name="p_CodeJour">code du jour</param>
        /// <param name="p_blnJourType">true si jour type</param>
        /// <returns>renvoie TRUE si le jour est defini</returns>
        public bool Est_Jour_Definit(int p_intIndex, ref string p_CodeJour, ref bool p_blnJourType)
        {
            // An index outside 1 to 7 throws. When both flags are set, the day-template flag wins.
            // When the result is false, the ref arguments keep the values the caller passed in.
            if (p_intIndex < 1 || p_intIndex > 7)
                throw new Exception("Internal error in claAppGestionCalendrierSemaine::Est_Jour_Definit");
            if (this.EstCharger)
            {
                if ((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_JOUR_TYPE_ACTIF"])
                {
                    p_CodeJour = this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE" + ""].ToString();
                    p_blnJourType = true;
                    return true;
                }
                else if ((bool)this.Enregistrement["FLAG_J" + p_intIndex.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                {
                    p_CodeJour = this.Enregistrement["J" + p_intIndex.ToString() + "_COD_JOUR_TYPE"].ToString();
                    p_blnJourType = false;
                    return true;
                }
            }
            return false; //Pas de trouvé
        }
        /// <summary>
        /// Loads the day in slot p_NumJour read-only and returns its time ranges. If the whole-day
        /// faction is active, only that range is returned; otherwise the morning, afternoon and
        /// night ranges are joined in that order, with no separator. The result is an empty string
        /// when the day does not load, and the day object is unloaded in every case.
        /// </summary>
        public string getPlagesJourType(int p_NumJour)
        {
            String l_Plages = string.Empty;
            claAppGestionJour l_JourType = new claAppGestionJour(_oBag, _oPlanning);

            l_JourType.Lecture_Seule = true;
            if (l_JourType.Charger(this.Enregistrement["J" + p_NumJour + "_COD_JOUR_TYPE"]))
            {
                if (l_JourType.FLAG_FACTION_JOUR_ACTIVE)
                    l_Plages = l_JourType.GetPlageHoraire(eFaction.Jour);
                else
                {
                    if (l_JourType.FLAG_FACTION_MATIN_ACTIVE)
                        l_Plages = l_Plages + l_JourType.GetPlageHoraire(eFaction.Matin);
                    if (l_JourType.FLAG_FACTION_APRESMIDI_ACTIVE)
                        l_Plages = l_Plages + l_JourType.GetPlageHoraire(eFaction.Apres_Midi);
                    if (l_JourType.FLAG_FACTION_NUIT_ACTIVE)
                        l_Plages = l_Plages + l_JourType.GetPlageHoraire(eFaction.Nuit);
                }
            }
            l_JourType.Decharger();
            return l_Plages;
        }
        public string getCodeJourType(int p_NumJour)
        {
            // Out-of-range indexes and an unloaded week both give an empty string instead of
            // throwing.
            if (p_NumJour < 1 || p_NumJour > 7)
                return string.Empty;
            if (this.Enregistrement != null)
                return this.Enregistrement["J" + p_NumJour + "_COD_JOUR_TYPE"].ToString();
            else
                return string.Empty;
        }

        public string getLibelleJourType(int p_NumJour)
        {
            String l_Libelle = string.Empty;
            claAppGestionJour l_JourType = new claAppGestionJour(_oBag, _oPlanning);

            // Gives an empty string for a bad index, an unloaded week, or a day code that does not
            // load. Otherwise it returns that day's label, read through a temporary read-only day
            // object.
            if (p_NumJour < 1 || p_NumJour > 7)
                return string.Empty;
            if (this.Enregistrement != null)
            {
                l_JourType.Lecture_Seule = true;
                if (l_JourType.Charger(this.Enregistrement["J" + p_NumJour + "_COD_JOUR_TYPE"]))
                {
                    l_Libelle = l_JourType.LIB_JOUR_TYPE;
                }
                l_JourType.Decharger();
            }
            return l_Libelle;
        }

        /// <summary>
        /// Permet de savoir si le jour est actif comme jour type
        /// </summary>
        /// <param name="p_NumJour">Numero du jour de la semaine (1 à 7)</param>
        /// <returns></returns>
        public bool JourTypeActif(int p_NumJour)
        {
            // Gives false when no week is loaded. The index is not range-checked here, so the
            // caller must pass a value from 1 to 7.
            if (this.Enregistrement != null)
                return (bool)this.Enregistrement["FLAG_J" + p_NumJour.ToString() + "_JOUR_TYPE_ACTIF"];
            else
                return false;
        }
        /// <summary>
        /// Same contract as JourTypeActif, but for the exceptional-day flag.
        /// </summary>
        public bool JourExceptionnelActif(int p_NumJour)
        {
            if (this.Enregistrement != null)
                return (bool)this.Enregistrement["FLAG_J" + p_NumJour.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"];
            else
                return false;
        }

        /// <summary>
        /// Permet de dupliquer les jours exceptionnels
        /// </summary>
        /// <returns></returns>
        private bool f_Dupliquer_Jours_Exceptionnels()
        {
            // The names are reversed from their roles: l_JourSource receives the new copy, and
            // l_JourDest is the existing day read-only. Both objects are reused for every slot and
            // unloaded at the end of each one.
            claAppGestionJour l_JourSource = new claAppGestionJour(_oBag, _oPlanning);
            claAppGestionJour l_JourDest = new claAppGestionJour(_oBag, _oPlanning);

            l_JourDest.Lecture_Seule = true;
            try
            {
                for (int I = 1; I <= 7; I++)
                {
                    // Dupliquer has already copied the source row, so each exceptional slot still
                    // points at the source week's day. Each such day gets a new copy tied to this
                    // week's code and index, and only after validation and saving does the slot
                    // switch to the new code. The first failure returns false, and Dupliquer then
                    // cancels the duplicate.
                    if ((bool)this.Enregistrement["FLAG_J" + I.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                    {
                        //Creer un jour exceptionnel
                        if (!(l_JourSource.Ajouter("", this.Enregistrement.COD_SEMAINE_TYPE, I, eJourType.Semaine)))
                        {
                            return false;
                        }
                        //Renseigner les données du jour qu'il faut copier
                        if (!(l_JourDest.Charger(this.Enregistrement["J" + I.ToString() + "_COD_JOUR_TYPE"])))
                            return false;
                        //Mise à jour du nouveau jour
                        if (!(l_JourSource.Copie(ref l_JourDest, false, true)))
                        {
                            return false;
                        }
                        int l_CodeMessageRetour = -1;
                        // The duplication fails when the new day does not validate or save.
                        if (!l_JourSource.Valider(ref l_CodeMessageRetour) || !l_JourSource.Enregistrer())
                            return false;
                        // Repointing after a successful save keeps the slot from ever naming a day
                        // that was never stored.
                        this.Enregistrement["J" + I.ToString() + "_COD_JOUR_TYPE"] = l_JourSource.Enregistrement.COD_JOUR_TYPE;
                        l_JourSource.Decharger();
                        l_JourDest.Decharger();
                    }

                }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Permet de supprimer les jours exceptionnels pour une semaine 21/02/2007 :
		/// Pour chaque jour exceptionnels, seul la méthode de suppression des objets est appelée
        /// </summary>
        /// <returns></returns>
        private bool f_Supprimer_Jours_Exceptionnels()
        {
            // Deletes the day record behind each exceptional slot, with that day object's
            // Active_Evenement_Message turned off. It returns false at the first load or delete
            // failure, and any exception also gives false. The week's own slot cells are left as
            // they are.
            claAppGestionJour l_JourType = new claAppGestionJour(_oBag, _oPlanning);
            l_JourType.Active_Evenement_Message = false;
            try
            {
                for (int I = 1; I <= 7; I++)
                {
                    if ((bool)this.Enregistrement["FLAG_J" + I.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                    {
                        if (!(l_JourType.Charger(this.Enregistrement["J" + I.ToString() + "_COD_JOUR_TYPE"])))
                        {
                            return false;
                        }
						// Valider runs on each day before Supprimer, and its result is not
						// checked.
						int l_CodeMessageRetour = -1;
						l_JourType.Valider(ref l_CodeMessageRetour);
                        if (!(l_JourType.Supprimer()))
                            return false;
                    }
                }
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Controle si la semaine est dans un état permettant de modifier la couleur
        /// </summary>
        /// <param name="p_row"></param>
        /// <param name="p_intCouleur"></param>
        /// <returns></returns>
        protected override bool Controle_Couleur(DataRow p_row, claCouleur p_intCouleur)
        {
            // Only category-1 weeks can be recoloured. Any exceptional slot makes the result true
            // at once. A day-template slot makes it true when its parent JOUR_TYPE row, found
            // through the relation "JOUR_TYPE_SEMAINE_TYPE_J" plus the index, has any faction flag
            // active. For example, seven template days with no active faction give false, while a
            // single exceptional day gives true.
            dsCalendrier.SEMAINE_TYPERow l_Row = (dsCalendrier.SEMAINE_TYPERow)p_row;
            dsCalendrier.JOUR_TYPERow l_rowJourType;
            bool l_EstEmploi = true;

            if (l_Row.CATEGORIE_SEMAINE_TYPE != 1)
                return false;
            for (int I = 1; I <= 7; I++)
            {
                if ((bool)l_Row["FLAG_J" + I.ToString() + "_JOUR_TYPE_ACTIF"])
                {
                    l_rowJourType = (dsCalendrier.JOUR_TYPERow)l_Row.GetParentRow("JOUR_TYPE_SEMAINE_TYPE_J" + I.ToString());
                    if (l_rowJourType != null && (l_rowJourType.FLAG_FACTION_JOUR_ACTIVE || l_rowJourType.FLAG_FACTION_MATIN_ACTIVE || l_rowJourType.FLAG_FACTION_APRESMIDI_ACTIVE || l_rowJourType.FLAG_FACTION_NUIT_ACTIVE))
                        l_EstEmploi = false;
                }
                else if ((bool)l_Row["FLAG_J" + I.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                {
                    l_EstEmploi = false;
                    break;
                }
            }
            if (l_EstEmploi)
                return false;
            return true;
        }
        /// <summary>
        /// Permet d'ajouter une semaine type
        /// </summary>
        /// <param name="p_strCodeSemaine"></param>
        /// <param name="p_TypeSemaine"></param>
        /// <returns></returns>
        public bool Ajouter(string p_strCodeSemaine, eSemaineType p_TypeSemaine)
        {
            //sauver l'etat de la semaine avant d'ajouter une nouvelle semaine.
            if (this.Enregistrement != null && this._blnCharger)
            {
                // A week that is still loaded is saved, if it validates, and then unloaded. This
                // is needed because Ajouter(string) refuses to start a new row while one is
                // loaded. Decharger may still ask the user about unsaved changes.
                int l_code = -1;
                if (this.Valider(ref l_code))
                    Enregistrer();

                Decharger();
            }
            // Ajouter(string) sets category 1, and the line below then overwrites it with the
            // requested type. For an empty code the generated code is still a standard "ST"
            // number, whatever the type. Exceptional weeks get the code in brackets as their
            // label, and every non-standard week gets ORDRE 0, after which the baseline and
            // snapshot are taken again.
            if (Ajouter(p_strCodeSemaine))
            {
                Enregistrement.CATEGORIE_SEMAINE_TYPE = (short)p_TypeSemaine;
                if (p_TypeSemaine == eSemaineType.Exceptionnelle)
                    Enregistrement.LIB_SEMAINE_TYPE = "[" + p_strCodeSemaine + "]";
                if (p_TypeSemaine != eSemaineType.Standard)
                {
                    Enregistrement.ORDRE = 0;
                }
                f_SauvegardeData();
                f_Sauvegarde_Horaires_Exceptionnelles();
            }
            else
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Refuses while a week is loaded. An empty code is replaced by the next standard code, and
        /// an existing code shows a message and leaves the object unloaded. The new row comes from
        /// InitNewRow and is flagged new, so Enregistrer adds it to the table later. A null code
        /// throws inside the try and reports that the object could not be created.
        /// </summary>
        public override bool Ajouter(string p_strCodeSemaine)
        {
            if (this.Enregistrement != null && this._blnCharger)
            {
                return false;
            }
            try
            {
                if (p_strCodeSemaine.Trim().Length == 0)
                    p_strCodeSemaine = GetCodeSemaine(eSemaineType.Standard);

                if (this._oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(p_strCodeSemaine) != null)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#0385", "La semaine existe déjà pour ce calendrier");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    this._rowDetail = null;
                    this._blnCharger = false;
                    return false;
                }
                this._rowDetail = _oPlanning.dsCalendrier.SEMAINE_TYPE.InitNewRow(p_strCodeSemaine);
                Enregistrement.CATEGORIE_SEMAINE_TYPE = 1;
                this._blnCharger = true;
                this._blnNouveau = true;
                f_Valide_Flags();
                f_SauvegardeData();
                f_Sauvegarde_Horaires_Exceptionnelles();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }
            this._blnNouveau = true;
            return true;
        }
        /// <summary>
        /// Forwards to the string overload through ToString, so a null argument throws here rather
        /// than inside that method's error handling.
        /// </summary>
        public override bool Charger(object p_strCodeSemaine)
        {
            return Charger(p_strCodeSemaine.ToString());
        }
        /// <summary>
        /// Looks the week up by primary key. A missing code leaves the object unloaded and shows a
        /// message only when Active_Evenement_Message is set. _blnValide is reset, so Enregistrer
        /// needs a new Valider call after every load.
        /// </summary>
        public bool Charger(string p_strCodeSemaine)
        {
            try
            {
                _rowDetail =  _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(p_strCodeSemaine);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#0386", "La semaine type '%1' n'existe pas", p_strCodeSemaine);
                    if (Active_Evenement_Message)
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    this._blnCharger = false;
                    return false;
                }
                this._blnCharger = true;
                this._blnValide = false;
				// A row with a Proposed version is already inside a BeginEdit, for example one
				// opened by another object. It is then loaded without edit rights, just as in
				// read-only mode, so the open edit is not disturbed.
				if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
					this._blnEdition = false;
				else
				{
					Enregistrement.BeginEdit();
					this._blnEdition = true;
				}
				this._blnNouveau = false;
                f_SauvegardeData();
                f_Sauvegarde_Horaires_Exceptionnelles();
			}
			catch
			{
                _strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#0387", "Erreur lors du chargement de la semaine type.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				this._blnCharger = false;
				return false;
			}
			return true;
			
		}
		/// <summary>
		/// Fails when another category-1 week, with a different code, already has this label.
		/// Excluding the week's own code lets a week keep its current label. How the label
		/// comparison treats letter case follows the table's CaseSensitive setting.
		/// </summary>
		public override bool Controle_Unicite(string p_strCodeSemaine, string p_Libelle)
		{
			String l_Filtre = string.Empty;

            AddFiltreEgale(this._oPlanning.dsCalendrier.SEMAINE_TYPE.LIB_SEMAINE_TYPEColumn, ref l_Filtre, p_Libelle, false);
            AddFiltreDifferent(this._oPlanning.dsCalendrier.SEMAINE_TYPE.COD_SEMAINE_TYPEColumn, ref l_Filtre, p_strCodeSemaine, false);
            AddFiltreEgale(this._oPlanning.dsCalendrier.SEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn, ref l_Filtre, (object)1, false);

			if (this._oPlanning.dsCalendrier.SEMAINE_TYPE.Select(l_Filtre, "", DataViewRowState.CurrentRows).Length >= 1)
			{
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0221", "Le libellé '%1' existe déjà.", p_Libelle);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}
			return true;
		}
		/// <summary>
		/// When the row is open for edit and its data changed, the user chooses between CancelEdit,
		/// which restores the values from before BeginEdit, and EndEdit, which keeps the changes in
		/// the row. An unchanged row is simply cancelled. Every state flag and the snapshot are
		/// then cleared, and the method always returns true.
		/// </summary>
		public override bool Decharger()
		{
			if (Enregistrement != null && _blnEdition)
			{
				if (f_ControleDataModifiees())
				{
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#0388", "La semaine type a été modifiée,désirez-vous enregistrer les modifications en cours ?");
					if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
						Enregistrement.CancelEdit();
					else
						Enregistrement.EndEdit();
				}
				else
					Enregistrement.CancelEdit();
			}
			this._rowDetail = null;
            this._tabHoraireExceptionnels = null;
			this._blnCharger = false;
			this._blnValide = false;
			this._blnNouveau = false;
			return true;
            
        }

        /// <summary>
        /// Creates a copy of an existing week. It derives a code through Dupliquer_Code, adds the
        /// new week, copies every column from the source, and then gives the copy its own
        /// exceptional days. A missing source gives false before anything is created.
        /// </summary>
        public override bool Dupliquer(object p_strCodeSemaine)
        {
            string l_Code = String.Empty;
            string l_LibJour = "";

            dsCalendrier.SEMAINE_TYPERow l_SemaineSource = _oPlanning.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(p_strCodeSemaine.ToString());
            if (l_SemaineSource == null)
                return false;
            l_Code = l_SemaineSource.COD_SEMAINE_TYPE;

            //      Nouveau code = objet à dupliquer + séquence d'incrémentation ( pour exemple, 1)
            Dupliquer_Code(ref l_Code, ref l_LibJour);

            // For category 1 the derived code is replaced by the next "ST" number, so the
            // Dupliquer_Code result is used only for other categories. Ajouter saves and unloads
            // any week loaded before the copy starts.
            _intCategorie = l_SemaineSource.CATEGORIE_SEMAINE_TYPE;

            if (_intCategorie == 1)
                l_Code = GetCodeSemaine(eSemaineType.Standard);
            if (!(Ajouter(l_Code, (eSemaineType)_intCategorie)))
                return false;

            _strCodeDupliquer = l_SemaineSource.LIB_SEMAINE_TYPE; 

            //  L'ordre et le code sont à gérer à part.

            int l_Ordre = Enregistrement.ORDRE;

            // Copying the whole ItemArray would also copy the source's code and order, so the new
            // code and ORDRE are read before the copy and written back right after it.
            l_Code = Enregistrement.COD_SEMAINE_TYPE;
            Enregistrement.ItemArray = l_SemaineSource.ItemArray;
            Enregistrement.COD_SEMAINE_TYPE = l_Code;
            Enregistrement.ORDRE = l_Ordre;
            Enregistrement.LIB_SEMAINE_TYPE = l_SemaineSource.LIB_SEMAINE_TYPE;

            // dupliquer les jours exceptionnels de la semaine 
            if (!(f_Dupliquer_Jours_Exceptionnels()))
            {
                this.Annuler();
                Decharger();
                return false;
            }

            f_SauvegardeData();
            f_Sauvegarde_Horaires_Exceptionnelles();

            return true;
        }
		/// <summary>
		/// Valider must have succeeded since the last load or save. A read-only load returns true
		/// without writing anything. A new row is added to the table only once, because _blnNouveau
		/// is then cleared.
		/// </summary>
		public override bool Enregistrer()
		{
			if (!_blnValide)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}
			if (!_blnEdition)
				return true;

			try
			{
				Enregistrement.EndEdit();
				f_Valide_Flags();
                if (_blnNouveau)
                {
                    _oPlanning.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(Enregistrement);
                    if (Enregistrement.RowState != DataRowState.Added)
                    {
                        MessageBox.Show("Erreur");
                    }
                    _blnNouveau = false;
                }
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}
			// The row is put back into edit so the object stays editable after saving, and the
			// baseline and exceptional-day snapshot are refreshed so that a later Annuler returns
			// to this saved state.
			Enregistrement.BeginEdit();
			f_SauvegardeData();
            f_Sauvegarde_Horaires_Exceptionnelles();
			return true;
		}

		/// <summary>
		/// Refuses to delete a week that a CALENDRIER_SEMAINE row uses as its weekly week, or a
		/// CALENDRIER_ANNEE row uses as its annual week. The user is asked to confirm only when
		/// Active_Evenement_Message is set; otherwise deletion goes ahead without a prompt.
		/// Answering No returns true with nothing deleted.
		/// </summary>
		public override bool Supprimer()
		{
			string l_Filtre = string.Empty;

			if (!this._blnCharger)
			{
				f_Message_Objet_Non_Charger();
				return false;
			}

            AddFiltreEgale(this._oPlanning.dsCalendrier.CALENDRIER_SEMAINE.COD_SEMAINE_TYPE_HEBDOColumn, ref l_Filtre, Enregistrement.COD_SEMAINE_TYPE, true);
            if (this._oPlanning.dsCalendrier.CALENDRIER_SEMAINE.Select(l_Filtre, "", DataViewRowState.CurrentRows).Length > 0)
			{
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0389", "La semaine type  est associé à au moins un calendrier, la suppression est impossible.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}
            else
            {
                l_Filtre = string.Empty;

                AddFiltreEgale(this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.COD_SEMAINE_TYPE_ANNUELLEColumn, ref l_Filtre, Enregistrement.COD_SEMAINE_TYPE, true);
                if (this._oPlanning.dsCalendrier.CALENDRIER_ANNEE.Select(l_Filtre, "", DataViewRowState.CurrentRows).Length > 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0389", "La semaine type  est associé à au moins un calendrier, la suppression est impossible.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0343", "Etes-vous sûr de vouloir supprimer '%1' ?", Enregistrement.LIB_SEMAINE_TYPE);
            if (!this.Active_Evenement_Message || f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
			{
				try
				{
                    // Exceptional days are deleted first, and that result is ignored. The other
                    // weeks' ORDRE values are then shifted through Gestion_Decalage_Ordre, and the
                    // pending edit is cancelled before the row is marked deleted.
                    this.f_Supprimer_Jours_Exceptionnels();
                    if( !(Gestion_Decalage_Ordre(_oPlanning.dsCalendrier.SEMAINE_TYPE.ORDREColumn, (int)Enregistrement.ORDRE)))
						throw new Exception("Internal error changing orders in Ressource Table");

                    Enregistrement.CancelEdit();
                    Enregistrement.Delete();
                    _tabHoraireExceptionnels = null;
					this._rowDetail = null;
					this._blnCharger = false;
					this._blnNouveau = false;
					this._blnValide = false;
				}
				catch
				{
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return false;
				}
			}
			return true;
		}
		/// <summary>
		/// _blnValide is cleared first, so any failed check leaves Enregistrer blocked. The return
		/// code is set to 1 for an empty code and 2 for an empty label. A duplicate label returns
		/// false and leaves p_intCodeRetour unchanged.
		/// </summary>
		public override bool Valider(ref int p_intCodeRetour)
		{
			if (!(EstCharger))
			{
				f_Message_Objet_Non_Charger();
				return false;
			}
			this._blnValide = false;
			f_Valide_Flags();
			if (Enregistrement.COD_SEMAINE_TYPE.Trim().Length == 0)
			{
                _strMessage = _oBag.Local.GetText(Asy.Id_Res,"_#0254", "Le code de la semaine type n'est pas renseigné.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				p_intCodeRetour = 1;
				return false;
			}

			if (Enregistrement.LIB_SEMAINE_TYPE.Trim().Length == 0)
			{
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0390", "Le libellé de la semaine type n'est pas renseigné.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				p_intCodeRetour = 2;
				return false;
			}

            if (!Controle_Unicite(Enregistrement.COD_SEMAINE_TYPE, Enregistrement.LIB_SEMAINE_TYPE))
				return false;

			_blnValide = true;
            return true;
		}
		/// <summary>
		/// The seven exceptional-day flags are only read, so a failure to read one leaves the
		/// method through an exception. Each day-template flag is read inside its own try block,
		/// and any failure resets that flag to false. Ajouter and Enregistrer call this method
		/// inside their try blocks, but Valider does not.
		/// </summary>
		private void f_Valide_Flags()
		{
			bool l_blnJourTypeActif, l_blnHoraireExceptionnelActif;

			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF;
			l_blnHoraireExceptionnelActif = (bool)this.Enregistrement.FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF;

			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J1_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J1_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J2_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J2_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J3_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J3_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J4_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J4_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J5_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J5_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J6_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J6_JOUR_TYPE_ACTIF = false;
			}
			try
			{
				l_blnJourTypeActif = (bool)this.Enregistrement.FLAG_J7_JOUR_TYPE_ACTIF;
			}
			catch
			{
				Enregistrement.FLAG_J7_JOUR_TYPE_ACTIF = false;
			}
		}

		/// <summary>
		/// For a new week, Annuler deletes the exceptional days it created. For an existing week
		/// open for edit, it rewrites each snapshotted day back to its saved values, and re-adds
		/// any day deleted since under its old code. Days created after the snapshot are not
		/// touched here, and base.Annuler runs last in both cases.
		/// </summary>
		public override bool Annuler()
		{
            claAppGestionJour l_JourType = new claAppGestionJour(_oBag, _oPlanning);

            if (this._blnNouveau)
            {
                f_Supprimer_Jours_Exceptionnels();
            }
            else
            {
                //**** Gestion des jours exceptionnels pour les supprimer ou remettre leur état initial*****
                if (this._tabHoraireExceptionnels != null && this._blnEdition && this._tabHoraireExceptionnels.Count > 0)
                {
                    dsCalendrier.JOUR_TYPERow l_JourTypeRow;
                    for (int jour_index = 1; jour_index <= 7; jour_index++)
                    {
                        if (this._tabHoraireExceptionnels.ContainsKey(jour_index))
                        {
                            // A detached JOUR_TYPE row serves only as a typed holder, used to read
                            // the code from the saved values. It is never added to the table.
                            l_JourTypeRow = (dsCalendrier.JOUR_TYPERow)this._oPlanning.dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow();
                            l_JourTypeRow.ItemArray = (object[])this._tabHoraireExceptionnels[jour_index];
                            // If the day still exists, it is overwritten and saved, with the
                            // results ignored. If it does not, it is recreated, and a failure
                            // throws with that day's last message.
                            if (l_JourType.Charger(l_JourTypeRow.COD_JOUR_TYPE))
                            {
                                l_JourType.Enregistrement.ItemArray = (object[])l_JourTypeRow.ItemArray;
                                int l_code = -1;
                                l_JourType.Valider(ref l_code);
                                l_JourType.Enregistrer();
                            }
                            else if (l_JourType.Ajouter(l_JourTypeRow.COD_JOUR_TYPE))
                            {
                                l_JourType.Enregistrement.ItemArray = (object[])l_JourTypeRow.ItemArray;
                                int l_code = -1;
                                if ((!l_JourType.Valider(ref l_code)) || (!l_JourType.Enregistrer()))
                                    throw new Exception("Internal error in claAppGestionSemaine::Annuler(Valider - Enregistrer) -> " + l_JourType.Dernier_Message);
                            }
                            else
                                throw new Exception("Internal error in claAppGestionSemaine::Annuler(Ajouter) -> " + l_JourType.Dernier_Message);
                            l_JourType.Decharger();
                        }
                    }
                }
            }
			return base.Annuler();

		}


        /// <summary>
        /// Replaces the snapshot with the current values of each exceptional day, loaded read-only
        /// so no edit is opened. A day that fails to load is left out, so Annuler cannot restore
        /// it. Nothing happens when no week is loaded.
        /// </summary>
        private void f_Sauvegarde_Horaires_Exceptionnelles()
        {
            claAppGestionJour l_JourType = new claAppGestionJour(_oBag, _oPlanning);
            l_JourType.Lecture_Seule = true;

            if (!this._blnCharger)
                return;
            this._tabHoraireExceptionnels = new Dictionary<int, object[]>();
            for (int jour_index = 1; jour_index <= 7; jour_index++)
            {
                if ((bool)Enregistrement["FLAG_J" + jour_index.ToString() + "_HORAIRE_EXCEPTIONNEL_ACTIF"])
                {
                    if (l_JourType.Charger(Enregistrement["J" + jour_index.ToString() + "_COD_JOUR_TYPE"]))
                    {
                        this._tabHoraireExceptionnels.Add(jour_index, (object[])l_JourType.Enregistrement.ItemArray.Clone());
                    }
                    l_JourType.Decharger();
                }
            }
        }

        /// <summary>
        /// Copies the category and label from p_semSource and then merges the source's seven slots
        /// into this week. A template day is assigned directly, except "JT_FERIE". An exceptional
        /// day is copied into a day record owned by this week. A source slot that is empty, or
        /// holds a "JT_FERIE" template, clears the target slot unless the target already holds
        /// "JT_FERIE". Slot changes go through Definit_Jour, so this week must be open for edit.
        /// </summary>
        public bool Copie(ref claAppGestionSemaine p_semSource)
        {
            string l_Jour;
            bool l_Bool = false;
            string l_CodeNew;
            bool l_boolNew = false;

            Enregistrement.CATEGORIE_SEMAINE_TYPE = p_semSource.Enregistrement.CATEGORIE_SEMAINE_TYPE;
            Enregistrement.LIB_SEMAINE_TYPE = p_semSource.Enregistrement.LIB_SEMAINE_TYPE;

            for (int iterJour = 1; iterJour <= 7; iterJour++)
            {
                l_Jour = string.Empty;
                if (p_semSource.Est_Jour_Definit(iterJour, ref l_Jour, ref l_Bool))
                {
                    if (l_Bool)
                    {
                        // The "JT_FERIE" code from a source template is never copied. Any other
                        // template code overwrites the target slot, whatever it held before.
                        if (l_Jour != "JT_FERIE")
                        {
                            l_CodeNew = string.Empty;
                            if (Est_Jour_Definit(iterJour, ref l_CodeNew, ref l_boolNew))
                            {
                                if (l_Jour != "JT_FERIE")
                                {
                                    Definit_Jour(iterJour, l_Bool, l_Jour);
                                }
                            }
                            else
                            {
                                Definit_Jour(iterJour, l_Bool, l_Jour);
                            }
                        }
                        else
                        {
                            l_CodeNew = string.Empty;
                            if (Est_Jour_Definit(iterJour, ref l_CodeNew, ref l_boolNew))
                            {
                                if (l_CodeNew != "JT_FERIE")
                                {
                                    Definit_Jour(iterJour, true, string.Empty);
                                }
                            }
                        }
                    }
                    else
                    {
                        claAppGestionJour l_JourExceptionCourant = new claAppGestionJour(_oBag, _oPlanning);
                        claAppGestionJour l_JourSource = new claAppGestionJour(_oBag, _oPlanning);
                        l_JourSource.Lecture_Seule = true;

                        // A source exceptional day that fails to load stops the whole copy with
                        // false. Slots handled earlier in the loop keep their changes.
                        if (!l_JourSource.Charger(l_Jour))
                            return false;

                        l_CodeNew = string.Empty;
                        if (Est_Jour_Definit(iterJour, ref l_CodeNew, ref l_boolNew))
                        {
                            // A target slot holding "JT_FERIE" is kept as it is when the source
                            // has an exceptional day there.
                            if (l_CodeNew == "JT_FERIE")
                            {
                                l_JourSource.Decharger();
                                l_JourExceptionCourant.Decharger();
                                continue;
                            }
                            string l_CodeExistant = string.Empty;
                            bool l_JourTypeExistant = false;
                            // If the target already has its own exceptional day, that record is
                            // overwritten in place and saved, so the slot keeps the same code.
                            // Otherwise a new day tied to this week and index is created.
                            if (Est_Jour_Definit(iterJour, ref l_CodeExistant, ref l_JourTypeExistant) && !l_JourTypeExistant && l_JourExceptionCourant.Charger(l_CodeExistant))
                            {

                                l_JourExceptionCourant.Copie(ref l_JourSource, false, true);
                                int l_code = -1;
                                if (l_JourExceptionCourant.Valider(ref l_code))
                                {
                                    l_JourExceptionCourant.Enregistrer();
                                }
                            }
                            else
                            {
                                if (l_JourExceptionCourant.Ajouter(string.Empty, Enregistrement.COD_SEMAINE_TYPE, iterJour, eJourType.Semaine))
                                {
                                    l_JourExceptionCourant.Copie(ref l_JourSource, false, true);
                                    int l_code = -1;
                                    if (l_JourExceptionCourant.Valider(ref l_code) && l_JourExceptionCourant.Enregistrer())
                                    {
                                        // The slot is pointed at the new day only after it has
                                        // been validated and saved.
                                        Definit_Jour(iterJour, false, l_JourExceptionCourant.CODE_JOUR_TYPE);
                                    }
                                }
                            }
                        }
                        else
                        {
                            if (l_JourExceptionCourant.Ajouter(string.Empty, Enregistrement.COD_SEMAINE_TYPE, iterJour, eJourType.Semaine))
                            {
                                l_JourExceptionCourant.Copie(ref l_JourSource, false, true);
                                int l_code = -1;
                                if (l_JourExceptionCourant.Valider(ref l_code) && l_JourExceptionCourant.Enregistrer())
                                {
                                    Definit_Jour(iterJour, false, l_JourExceptionCourant.CODE_JOUR_TYPE);
                                }
                            }
                        }
                        l_JourSource.Decharger();
                        l_JourExceptionCourant.Decharger();
                    }
                }
                else
                {
                    // An empty source slot clears the target, except when the target holds
                    // "JT_FERIE".
                    l_CodeNew = string.Empty;
                    if (Est_Jour_Definit(iterJour, ref l_CodeNew, ref l_boolNew))
                    {
                        if (l_CodeNew != "JT_FERIE")
                        {
                            Definit_Jour(iterJour, true, string.Empty);
                        }
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Always returns a new object, loaded read-only with the first row whose label matches,
        /// ignoring case. With no match or a failed load, it comes back unloaded, so callers must
        /// test EstCharger. The table's CaseSensitive setting is changed only around the Select
        /// call and is then restored.
        /// </summary>
        public static claAppGestionSemaine findSemaineByLibelle(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning, string p_strLibelle)
        {
            claAppGestionSemaine l_AppGestionSemaine = new claAppGestionSemaine(p_oBag, p_oPlanning);
            string l_strLignes = string.Empty;

            l_AppGestionSemaine.Lecture_Seule = true;
            claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsCalendrier.SEMAINE_TYPE.LIB_SEMAINE_TYPEColumn, ref l_strLignes, p_strLibelle, false);
            dsCalendrier.SEMAINE_TYPERow[] l_tab_JourType;

            bool l_oldBool = p_oPlanning.dsCalendrier.SEMAINE_TYPE.CaseSensitive;
            p_oPlanning.dsCalendrier.SEMAINE_TYPE.CaseSensitive = false;
            l_tab_JourType = (dsCalendrier.SEMAINE_TYPERow[])p_oPlanning.dsCalendrier.SEMAINE_TYPE.Select(l_strLignes, "", System.Data.DataViewRowState.CurrentRows);
            // Select is called without a sort order, so when several weeks share the label, the
            // first row in the table's order is the one loaded.
            if (l_tab_JourType.Length != 0 && !l_AppGestionSemaine.Charger(l_tab_JourType[0].COD_SEMAINE_TYPE))
                l_AppGestionSemaine.Decharger();
            p_oPlanning.dsCalendrier.SEMAINE_TYPE.CaseSensitive = l_oldBool;
            return l_AppGestionSemaine;
        }
        #endregion //METHODES

    }
}
