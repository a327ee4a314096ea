/*
 * Manages the configuration rows for numbered technical elements held in the planning's
 * CONFIG_ELEMENT_TECHNIQUE table, using the shared load, edit, validate, save and unload cycle of
 * claAppGestionRoot. A record is created with Ajouter or opened with Charger, which opens an edit
 * on the row. Valider must succeed before Enregistrer commits the edit, and Enregistrer then
 * reopens it. Decharger either cancels the pending edit or asks the user first. Supprimer removes
 * the element from tasks, activity-resource settings and ELEMENT_TECHNIQUE rows before deleting
 * the configuration row, and raises a flag telling callers the planning needs refreshing.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Collections.Generic;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
	public class claAppGestionConfigElementTechnique : claAppGestionRoot
	{
		#region Champs privés

		/// <summary>
		/// Set to true by Supprimer when removing activity-resource configurations reports a
		/// change. Nothing in this class resets it, so it stays true for the life of the instance.
		/// </summary>
		private bool _blnActualisePlanning = false;

		#endregion

        #region Constructeurs

        /// <summary>
        /// Binds the inherited source table to the planning's configuration table and loads the
        /// localized title. Each step is skipped when its dependency is null, so a null planning
        /// leaves _dtSource unset.
        /// </summary>
        public claAppGestionConfigElementTechnique(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			if (_oPlanning != null)
			{
				_dtSource = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE;
			}
			if (_oBag != null)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0264", "Contrôle de gestion des configurations des éléments techniques"); 
			}
		}
		#endregion

		#region Accesseurs
		/// <summary>
		/// Reads and writes go through the loaded row only. When nothing is loaded, the getter
		/// returns an empty string and the setter does nothing.
		/// </summary>
		public string Libelle
		{
			get		{		
				if (EstCharger)		{
					return  Enregistrement.LABEL_ELEMENT_TECHNIQUE; 
				}
				else
				{
					return String.Empty; 
				}
			}
			set		
			{
					if (EstCharger)	
					{
						Enregistrement.LABEL_ELEMENT_TECHNIQUE	 = value; 
						
					}
			}			
		}
		/// <summary>
		/// Returns -1 when nothing is loaded, which cannot be mistaken for a real number because
		/// Valider only accepts 1 to 20. The setter narrows to short before storing.
		/// </summary>
		public int Numero
		{
			get		{		
				if (EstCharger)		{
					return  Enregistrement.NUM_ELEMENT_TECHNIQUE; 
				}
				else
				{
					return -1; 
				}
			}
			set		
			{
				if (EstCharger)	
				{
					Enregistrement.NUM_ELEMENT_TECHNIQUE = (short)value; 					
				}
			}			
		}
		/// <summary>
		/// Typed view of the inherited _rowDetail. It is null whenever no record has been created
		/// or loaded, or after Decharger.
		/// </summary>
		public dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow Enregistrement
		{
			get	{   return (dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow)_rowDetail; }
		}
		#endregion

		#region Accesseurs sur champs privés
		public bool Actualise_Planning
		{
			get	{ return _blnActualisePlanning; }
		}

		#endregion

		#region Méthodes
		/// <summary>
		/// Checks the currently loaded element. It returns false, without querying, when the
		/// planning or bag is missing or no record is loaded.
		/// </summary>
		public bool ContientElementTechnique()
		{
			string strFiltre = string.Empty;
			
			if (_oPlanning == null || _oBag == null) return false;
			if (!EstCharger) return false;

			return ContientElementTechnique((int)Enregistrement.NUM_ELEMENT_TECHNIQUE);
		}

		/// <summary>
		/// Looks for rows in the ELEMENT_TECHNIQUE table, not the configuration table, that carry
		/// this number. CurrentRows excludes rows already marked deleted, so an element deleted but
		/// not yet accepted counts as absent.
		/// </summary>
		public bool ContientElementTechnique(Int32 p_numElement)
		{
			string strFiltre = string.Empty;
			
			if (_oPlanning == null || _oBag == null) return false;

			AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn,ref strFiltre,p_numElement);
			if (_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0) return true;
			return false;
		}

        /// <summary>
        /// Parses the code as a 16-bit number. For example, "7" gives 7, while "abc" or "40000"
        /// return false without creating anything.
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
			Int16 numElement;			
			
			if (!Int16.TryParse(p_Code, out numElement)) return false;

			return Ajouter(numElement);
		}


		/// <summary>
		/// Refuses to start a new record while another is loaded. The new row comes from InitNewRow
		/// and stays outside the table until Enregistrer adds it, which is what _blnNouveau
		/// signals.
		/// </summary>
		public bool Ajouter(Int16 p_NumElement)
		{
			if (this.Enregistrement != null && _blnCharger) return false;

            try
            {
				// Numbers act as the table key, so a duplicate is reported to the user and all
				// load and edit state is cleared before returning false.
				if (_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUE(p_NumElement) != null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0265", "L'élément technique existe déjà.");  
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					this._rowDetail = null;
					this._blnCharger = false;
					this._blnEdition = false;
					return false;
				}

				this._rowDetail = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.InitNewRow(p_NumElement);
				this._blnEdition = true;				
				// The edit is opened before f_SauvegardeData so that later edits become proposed
				// values that Decharger can cancel.
				this._rowDetail.BeginEdit();
				this._blnCharger = true;

                f_SauvegardeData();
            }
            catch
            {
                f_Message_Objet_Non_Creer();
			}
			
			_blnNouveau = true;
			return true;
		}
        #endregion
        #region Méthodes héritées

        /// <summary>
        /// Int16.Parse runs outside the try block, so a value whose text is not a valid 16-bit
        /// number throws to the caller instead of returning false.
        /// </summary>
        public override bool Charger(object p_NumElement)
        {
			return Charger(Int16.Parse(p_NumElement.ToString()));
        }


		/// <summary>
		/// Loads an existing configuration row by number. A miss sets _strMessage without showing
		/// it and returns false.
		/// </summary>
		public bool Charger(Int16 p_NumElement)
		{
            try
            {
                //On regarde dans le plan
				_rowDetail = _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUE(p_NumElement);

                if (this.Enregistrement == null)
                {
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0266", "La configuration de l'élément technique n'existe pas");
                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;
                // Any earlier validation is discarded, so Enregistrer refuses to save until
                // Valider runs again on this record.
                _blnValide = false;

                //activation de la mise en edition si possible
                if (!_blnLectureSeule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
                {
                    this.Enregistrement.BeginEdit();
                    _blnEdition = true;
                    f_SauvegardeData();
                }
                else
                    _blnEdition = false;
            }
            catch
            {
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0267", "Erreur lors du chargement de la configuration de l'élément technique.");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				_blnCharger = false;
				return false;
            }
            return true;
		}

		/// <summary>
		/// Scans every current configuration row three times, once each for name, identifier and
		/// designation. A conflict is a row with the same value, where null counts as "", but a
		/// different number. For example, with row 1 named "A", checking number 3 with name "A"
		/// fails, while checking number 1 with "A" passes because its own row is skipped. Only the
		/// first conflict found is shown.
		/// </summary>
		public bool Controle_Unicite(Int32 p_NumElement, string p_Code, string p_Identifiant, string p_Libelle)
		{
			string strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.LABEL_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Code);
			AddFiltreDifferent(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_NumElement);

			dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow[] rowsConfigElement = (dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow[])_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.CurrentRows);
			foreach (dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow rowConfigElement in rowsConfigElement)
			{
				if ((rowConfigElement.LABEL_ELEMENT_TECHNIQUE ?? "") == (p_Code ?? ""))
				{
					if(rowConfigElement.NUM_ELEMENT_TECHNIQUE != p_NumElement)
					{
						_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0268", "Le nom de l'élément technique '%1' doit être unique.", p_NumElement.ToString()); 
						f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
						return false;
					}
				}
			}

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.LABEL_COD_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Identifiant);
			AddFiltreDifferent(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_NumElement);
			foreach (dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow rowConfigElement in rowsConfigElement)
			{
				if ((rowConfigElement.LABEL_COD_ELEMENT_TECHNIQUE ?? "") == (p_Identifiant ?? ""))
				{
					if(rowConfigElement.NUM_ELEMENT_TECHNIQUE != p_NumElement)
					{
						_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0269", "L'identifiant unique de l'élément technique '%1' doit être unique.", p_NumElement.ToString()); 
						f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
						return false;
					}
				}
			}

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.LABEL_LIB_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Libelle);
			AddFiltreDifferent(_oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_NumElement);
			foreach (dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUERow rowConfigElement in rowsConfigElement)
			{
				if ((rowConfigElement.LABEL_LIB_ELEMENT_TECHNIQUE ?? "") == (p_Libelle ?? ""))
				{
					if(rowConfigElement.NUM_ELEMENT_TECHNIQUE != p_NumElement)
					{
						_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0270", "La désignation de l'élément technique '%1' doit être unique.", p_NumElement.ToString()); 
						f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
						return false;
					}
				}
			}			

			return true;
		}		

        /// <summary>
        /// This two-argument form always reports failure. Callers must use the four-argument
        /// overload.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
			return false;
        }


		/// <summary>
		/// Returns false only when the user declines to abandon modified data, leaving the record
		/// loaded and in edit. In every other path, pending edits are cancelled and all state flags
		/// are cleared.
		/// </summary>
		public override bool Decharger()
		{
			// The non-short-circuit & evaluates both operands. The else-if on the following lines
			// binds to the inner if, so it handles a record in edit with no detected
			// modifications.
			if (this.Enregistrement != null & _blnEdition) 
				if (f_ControleDataModifiees())
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0271", "La configuration de l'élément technique a été modifiée, désirez-vous annuler les modifications en cours ?");  
					if(f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
						this.Enregistrement.CancelEdit();
					else 
						return false;
				}
				else if (_blnEdition)
					_rowDetail.CancelEdit();

			_rowDetail = null;
			_blnCharger = false;
			_blnValide = false;
			_blnEdition = false;

			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Saving requires a prior successful Valider. When no edit is open, there is nothing
		/// pending, so it returns true without touching the row.
		/// </summary>
		public override bool Enregistrer()
		{
			if (!this._blnValide)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}

			if (!_blnEdition) return true;

			try
			{
				// EndEdit commits the proposed values. A new row is then added to the table
				// exactly once, because _blnNouveau is cleared after the add.
				this.Enregistrement.EndEdit();
                //si nouveau, on ajoute physiquement l'enregistrement dans la table
                if (_blnNouveau)
                {
                    _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.AddCONFIG_ELEMENT_TECHNIQUERow(Enregistrement);
                    _blnNouveau = false;
                }

				//Reset Valide par formule pour controle si modif ou non entre l'enregistrement et le plan
				this.Enregistrement.BeginEdit();
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}

            //actualiser GUI
            f_SauvegardeData();

			return true;
		}


		/// <summary>
		/// Returns true without deleting when the record is not loaded or not in edit. The steps
		/// run in a fixed order: tasks, activity-resource settings, ELEMENT_TECHNIQUE rows, then
		/// the configuration row itself. A failure partway through returns false, but earlier steps
		/// are not undone.
		/// </summary>
		public override bool Supprimer()
		{
			string strFiltre = string.Empty;
			claAppGestionElementTechnique App_Gestion_Element = new claAppGestionElementTechnique(_oBag, _oPlanning);
			claAppGestionActiviteRessource App_Gestion_Activite_Ressource = new claAppGestionActiviteRessource(_oBag, _oPlanning);

			if (!_blnCharger | !_blnEdition) return true;		
			// Blocks deletion while a display mode still shows this element's code or label cell.
			if (!Controle_Supprimer()) return false;

			//suppression de l'objet
			strFiltre = string.Empty;
			f_Supprime_Elements_Taches();

			//Active le recalcul par la suite de l'ensemble des temps de réglages et passage pour cet element technique
			//Supprime les utilisations normales ou secondaire dans la configuration des activites - ressources
			if (claAppGestionActiviteRessource.Supprime_Configuration(_oBag,_oPlanning,eTypeSourceActiviteRessource.Element_Technique,Enregistrement.NUM_ELEMENT_TECHNIQUE))
				_blnActualisePlanning = true;

			//Suppression des informations stockées par éléments techniques
			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);
			// Each matching element row is loaded into a separate manager, deleted and unloaded.
			// The first failed deletion stops the loop before the configuration row is deleted.
			foreach(dsElementTechnique.ELEMENT_TECHNIQUERow elementTechniqueRow in _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.CurrentRows))
			{
				App_Gestion_Element.Charger((int)elementTechniqueRow.NUM_ELEMENT_TECHNIQUE, elementTechniqueRow.COD_ELEMENT_TECHNIQUE);
				if (!App_Gestion_Element.Supprimer()) return false;
				App_Gestion_Element.Decharger();
			}

			//suppression du dataset
			Enregistrement.Delete();

			return true;
		}

		/// <summary>
		/// For every task in the planning, removes this element, then rebuilds its formula and
		/// recomputes automatic passage and setup times. The task is saved with EnregistrerFull
		/// only when its Valider succeeds. The return code is not inspected.
		/// </summary>
		private void f_Supprime_Elements_Taches()
		{
			foreach (claAppGestionTache appGestionTache in _oPlanning.Collection_Taches.Values)
			{
				appGestionTache.SupprimeElementTechnique(this.Enregistrement.NUM_ELEMENT_TECHNIQUE);

				//Actualiser 
				appGestionTache.Actualise_Formule_Calcul();
				appGestionTache.Calcul_Temps_Passage_Automatique();
				appGestionTache.Calcul_Temps_Reglage_Automatique();

				//Tentative de finalisation du calcul en plan
                int iCodeRetour = -1;
                if (appGestionTache.Valider(ref iCodeRetour))
                {
                    appGestionTache.EnregistrerFull(true, true);
                }
			}
		}

		/// <summary>
		/// Builds the unique zone keys for the element's COD and LIB cells and checks whether any
		/// display mode uses either one. The message is stored but not shown here, so the caller
		/// decides how to present it.
		/// </summary>
		public bool Controle_Supprimer()
		{
			string CleUnique;
			bool IsUtilisation = false;
			string strFiltre = string.Empty;
			
			if (!_blnCharger) return true;

			//Mode Affichage
			CleUnique = claZoneDonnee.BuildUniqueKey("COD","ELEMENT_TECHNIQUE",Enregistrement.NUM_ELEMENT_TECHNIQUE,0);
			if(this._oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZoneExists(CleUnique)) //Cellule dans mode affichage
				IsUtilisation = true;

			if(!IsUtilisation)
			{
				CleUnique = claZoneDonnee.BuildUniqueKey("LIB","ELEMENT_TECHNIQUE",Enregistrement.NUM_ELEMENT_TECHNIQUE,0);
				if(this._oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZoneExists(CleUnique)) //Cellule dans mode affichage
					IsUtilisation = true;
			}

			//message
			if(IsUtilisation)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0273", "Vous ne pouvez pas désactiver cet élément, il est utilisé dans les modes d'affichage.");
				return false;
			}

			return true;				
		}

		/// <summary>
		/// Produces a report grouped by display mode: a blank line, a header naming the mode, then
		/// one indented line per zone usage found. It returns an empty string when nothing is
		/// loaded or no mode uses the element.
		/// </summary>
		public string Controle_Suppression_Possible()
		{
			string CleUnique;
			string strReturn = "";
			List<string> liMessage;
			claAppModeAffichage App_Mode = new claAppModeAffichage(_oBag, _oPlanning);

			if (!_blnCharger) return string.Empty;

			//autre
			foreach (dsModeAffichage.MODE_AFFICHAGERow enrModeAffichage in _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select("", "", DataViewRowState.CurrentRows))
			{
				liMessage = new List<string>();

				CleUnique = claZoneDonnee.BuildUniqueKey("COD","ELEMENT_TECHNIQUE",Enregistrement.NUM_ELEMENT_TECHNIQUE,0);
                liMessage.AddRange(App_Mode.Get_ZoneExists_Mode_Affichage(enrModeAffichage, CleUnique, _oBag.Local.GetText(Asy.Id_Res, "_#1532", "Le code de l'élément technique est utilisé dans")));

				CleUnique = claZoneDonnee.BuildUniqueKey("LIB", "ELEMENT_TECHNIQUE", Enregistrement.NUM_ELEMENT_TECHNIQUE, 0);
                liMessage.AddRange(App_Mode.Get_ZoneExists_Mode_Affichage(enrModeAffichage, CleUnique, _oBag.Local.GetText(Asy.Id_Res, "_#1533", "Le libellé de l'élément technique est utilisé dans")));

				if (liMessage.Count > 0)
				{
					StringTools.ConcatNewLine(ref strReturn);
					StringTools.ConcatNewLine(ref strReturn, _oBag.Local.GetText(Asy.Id_Res, "_#1534", "Dans le mode d'affichage '%1' :", enrModeAffichage.LIB_MODE_AFFICHAGE));

					foreach (string msg in liMessage)
						StringTools.ConcatNewLine(ref strReturn,msg, 1);
				}
			}

			return strReturn;
		}

		/// <summary>
		/// Lists activity-resource pairs whose setup or cadence calculation refers to this element
		/// through a "TEC" data source, without blocking deletion. Four queries run: setup slot 1
		/// with imposition "2", setup slot 1 or 2 with "3", passage slot 1 with cadence imposition
		/// "2", and passage slot 1 or 2 with "3".
		/// </summary>
		public string Controle_Suppression_Non_bloquant()
		{
			string strReturn = "";
			string strFiltre;
			string strActivite;
			string strRessource;
			// Used as the sort order, activity code then resource code, for the Select calls
			// below.
			string strChampsSelect = _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_ACTIVITEColumn.ColumnName + "," + _oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.COD_RESSOURCEColumn.ColumnName;			
			
			if (!_blnCharger) return string.Empty;

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltre, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn, ref strFiltre, "2");
			foreach(dsActiviteRessource.ACTIVITE_RESSOURCERow enrActiviteRessource in (dsActiviteRessource.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, strChampsSelect, DataViewRowState.CurrentRows))
			{
				strRessource = _oPlanning.dsRessource.RESSOURCE.GetLibelle(enrActiviteRessource.COD_RESSOURCE);
				strActivite = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(enrActiviteRessource.COD_ACTIVITE);
				
				StringTools.ConcatNewLine(ref strReturn, _oBag.Local.GetText(Asy.Id_Res, "_#1535", "L'élément technique est utilisé pour le calcul du temps de réglage : opération '%1' sur machine '%2'", strActivite, strRessource));
			}

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_1Column, ref strFiltre, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_1Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);

			string strFiltreREG2 = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_REGLAGE_2Column, ref strFiltreREG2, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_REGLAGE_2Column, ref strFiltreREG2, Enregistrement.NUM_ELEMENT_TECHNIQUE);

			// Wraps the two slot conditions as "((slot 1) OR (slot 2))" so that the imposition
			// condition appended next applies to both alternatives.
			strFiltre = "((" + strFiltre + ") OR (" + strFiltreREG2 + "))" ;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_DUREE_REGLAGEColumn, ref strFiltre, "3");
			
			foreach(dsActiviteRessource.ACTIVITE_RESSOURCERow enrActiviteRessource in (dsActiviteRessource.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, strChampsSelect, DataViewRowState.CurrentRows))
			{
				strRessource = _oPlanning.dsRessource.RESSOURCE.GetLibelle(enrActiviteRessource.COD_RESSOURCE);
				strActivite = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(enrActiviteRessource.COD_ACTIVITE);

				StringTools.ConcatNewLine(ref strReturn, _oBag.Local.GetText(Asy.Id_Res, "_#1535", "L'élément technique est utilisé pour le calcul du temps de réglage : opération '%1' sur machine '%2'", strActivite, strRessource));
			}

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltre, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn, ref strFiltre, "2");
			foreach(dsActiviteRessource.ACTIVITE_RESSOURCERow enrActiviteRessource in (dsActiviteRessource.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, strChampsSelect, DataViewRowState.CurrentRows))
			{
				strRessource = _oPlanning.dsRessource.RESSOURCE.GetLibelle(enrActiviteRessource.COD_RESSOURCE);
				strActivite = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(enrActiviteRessource.COD_ACTIVITE);

				StringTools.ConcatNewLine(ref strReturn, _oBag.Local.GetText(Asy.Id_Res, "_#1536", "L'élément technique est utilisé pour le calcul de cadence : opération '%1' sur machine '%2'", strActivite, strRessource));
			}

			strFiltre = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_1Column, ref strFiltre, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_1Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);

			strFiltreREG2 = string.Empty;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_DATA_PASSAGE_2Column, ref strFiltreREG2, "TEC");
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.NUM_ELEMENT_TECHNIQUE_PASSAGE_2Column, ref strFiltreREG2, Enregistrement.NUM_ELEMENT_TECHNIQUE);
			
			strFiltre = "((" + strFiltre + ") OR (" + strFiltreREG2 + "))" ;
			AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.TYPE_IMPOSITION_CADENCEColumn, ref strFiltre, "3");
			// This fourth query passes an empty sort, so its lines follow the table's natural row
			// order.
			foreach(dsActiviteRessource.ACTIVITE_RESSOURCERow enrActiviteRessource in (dsActiviteRessource.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", DataViewRowState.CurrentRows))
			{
				strRessource = _oPlanning.dsRessource.RESSOURCE.GetLibelle(enrActiviteRessource.COD_RESSOURCE);
				strActivite = _oPlanning.dsActivite.ACTIVITE.GetLibActivite(enrActiviteRessource.COD_ACTIVITE);

				StringTools.ConcatNewLine(ref strReturn, _oBag.Local.GetText(Asy.Id_Res, "_#1536", "L'élément technique est utilisé pour le calcul de cadence : opération '%1' sur machine '%2'", strActivite, strRessource));
			}			

			// Always ends the report with a newline, even when no usage was found.
			StringTools.ConcatNewLine(ref strReturn);					

			return strReturn;
		}

	
        /// <summary>
        /// Méthode Valider.
        /// </summary>
        /// <returns></returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
			// Reset first so that a failing run also invalidates a previous successful validation.
			this._blnValide = false;

			// Accepts numbers 1 to 20 inclusive. For example, 0 and 21 are rejected while 20
			// passes.
			if(Enregistrement.NUM_ELEMENT_TECHNIQUE <= 0 | Enregistrement.NUM_ELEMENT_TECHNIQUE > 20)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0277", "Le numéro '%1' n'est pas valide", Enregistrement.NUM_ELEMENT_TECHNIQUE.ToString());  
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			// Checks name, identifier and designation in that order, and stops at the first blank
			// one. Trim means a value of only spaces counts as blank.
			if(Enregistrement.LABEL_ELEMENT_TECHNIQUE.Trim().Length == 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0278", "Le nom de l'élément technique '%1' n'est pas renseigné", Enregistrement.NUM_ELEMENT_TECHNIQUE.ToString());  
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			if(Enregistrement.LABEL_COD_ELEMENT_TECHNIQUE.Trim().Length == 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0279", "L'identifiant unique de l'élément technique '%1' n'est pas renseigné", Enregistrement.NUM_ELEMENT_TECHNIQUE.ToString());  
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			if(Enregistrement.LABEL_LIB_ELEMENT_TECHNIQUE.Trim().Length == 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0280", "La désignation de l'élément technique '%1' n'est pas renseignée", Enregistrement.NUM_ELEMENT_TECHNIQUE.ToString());  
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);				
				return false;
			}

			//Contrôle d'unicité
			if (!Controle_Unicite(Enregistrement.NUM_ELEMENT_TECHNIQUE, Enregistrement.LABEL_ELEMENT_TECHNIQUE, Enregistrement.LABEL_COD_ELEMENT_TECHNIQUE, Enregistrement.LABEL_LIB_ELEMENT_TECHNIQUE))
			{
				// On a uniqueness conflict, the pending edits are discarded and a fresh edit is
				// opened, so the record reverts to its last committed values but stays editable.
				Enregistrement.CancelEdit();
				Enregistrement.BeginEdit();
				return false;
			}

			this._blnValide = true;			
			return true;			
        }		
        #endregion
        #region Méthodes statiques

		/// <summary>
		/// Static counter over the given planning. It counts current configuration rows whose label
		/// passes the "different from empty" filter, so unnamed slots are excluded.
		/// </summary>
		public static int NBElementtechniqueConfigurer(ClaAppPlanning _oplanning)
		{
			string strFiltre = string.Empty;
			AddFiltreDifferent(_oplanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.LABEL_ELEMENT_TECHNIQUEColumn,ref strFiltre,"");
			return _oplanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length;			
		}


		#endregion
	}
}
