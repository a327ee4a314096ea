using 

System;
using 

System.Collections.Generic;
using 

System.Data;
using 

System.Linq;
using 

System.Windows.Forms;




namespace ObvaLio
{
	/// <summary>
	/// Gestion des ressources INFORMATION_PROCESS
	/// </summary>
	public class claAppGestionRessourceInformationProcess : claAppGestionRoot
	{

		#region "Variables"

		private bool _blnSupprimer;
		private claAppGestionRessource _oRessourceMaitre;

		private Int16 Num_Info_Process_Origine;
		#endregion

		#region "Constructeurs"

		public claAppGestionRessourceInformationProcess(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{

			_dtSource = _oPlanning.dsConfigInfoProcess.CONFIG_INFO_PROCESS;
			_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1442", "Contrôle de gestion des informations process liées au tâches");
			Num_Info_Process_Origine = -1;
			_blnSupprimer = false;
			_oRessourceMaitre = default(claAppGestionRessource);
		}

		#endregion

		#region "Propriétés"

		/// <summary>
		/// Enregistrement courant
		/// </summary>
		/// <value></value>
		/// <remarks></remarks>
		public dsRessource.RESSOURCE_INFO_PROCESSRow Enregistrement
		{
			get
			{
				return ((dsRessource.RESSOURCE_INFO_PROCESSRow)_rowDetail);
			}
		}

		/// <summary>
		/// Code de la resource associée
		/// </summary>
		/// <value></value>
		/// <returns></returns>
		/// <remarks></remarks>
		public string Code_Ressource
		{
			get
			{
				return Enregistrement.COD_RESSOURCE;
			}
			set
			{
				// Code and number form the row key and can only change on a new record. On a
				// loaded record the assignment is ignored.
				if ((Enregistrement.COD_RESSOURCE ?? "") != (value ?? ""))
				{
					if (_blnNouveau == true)
					{
						Enregistrement.COD_RESSOURCE = value;
						_blnModifier = true;
					}
				}
			}
		}

		/// <summary>
		/// Numero de l'information de process
		/// </summary>
		/// <value></value>
		/// <returns></returns>
		/// <remarks></remarks>
		public Int16 Numero_Info_Process
		{
			get
			{
				return Enregistrement.NUM_INFO_PROCESS;
			}
			set
			{
				if (Enregistrement.NUM_INFO_PROCESS != value)
				{
					if (_blnNouveau == true)
					{
						Enregistrement.NUM_INFO_PROCESS = value;
						_blnModifier = true;
					}
				}
			}
		}


		public Boolean Visible
		{
			get
			{
				return Enregistrement.FLAG_INFO_PROCESS_VISIBLE;
			}
			set
			{
				// Visibility can change on any loaded record and marks it modified.
				if (Enregistrement.FLAG_INFO_PROCESS_VISIBLE != value)
				{
					Enregistrement.FLAG_INFO_PROCESS_VISIBLE = value;
					_blnModifier = true;
				}
			}
		}

		/// <summary>
		/// Classe mère 
		/// </summary>
		/// <value></value>
		/// <returns></returns>
		/// <remarks></remarks>
		public claAppGestionRessource RessourceMaitre
		{
			get
			{
				return _oRessourceMaitre;
			}
			set
			{
				_oRessourceMaitre = value;
			}
		}

		#endregion

		#region "Override Méthodes publiques"

		/// <summary>
		/// Ajoute un objet"
		/// </summary>
		/// <param name="p_Code"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public override bool Ajouter(string p_Code)
		{
			return false;
		}

		/// <summary>
		/// Ajoute une information process
		/// </summary>
		/// <param name="p_CodeRessource"></param>
		/// <param name="p_NumInfoProcess"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Ajouter(string p_CodeRessource, Int16 p_NumInfoProcess)
		{
			// Refused while a record is loaded; call Decharger first.
			if (this.Enregistrement != null && _blnCharger)
			{
				return false;
			}

			try
			{
				// A duplicate key shows an error and resets the object to unloaded.
				if (_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.FindByCOD_RESSOURCENUM_INFO_PROCESS(p_CodeRessource, p_NumInfoProcess) != null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1443", "L'information process existe déjà.");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					_rowDetail = null;
					_blnCharger = false;
					_blnEdition = false;
					return false;
				}

				// The new row only enters the table when Enregistrer adds it.
				this._rowDetail = _oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.InitNewRow(p_CodeRessource, p_NumInfoProcess);
				this._blnEdition = true;
				Enregistrement.BeginEdit();

				this._blnCharger = true;

				Num_Info_Process_Origine = p_NumInfoProcess;
				f_SauvegardeData();
			}
			catch
			{

				f_Message_Objet_Non_Creer();
			}
			this._blnNouveau = true;
			_blnSupprimer = false;
			return true;

		}

		/// <summary>
		/// Chargement d'un objet
		/// </summary>
		/// <param name="p_Code">Code ou enregistrement de l'objet à charger</param>
		/// <returns>Retourne True si l'objet est chargé</returns>
		/// <remarks></remarks>
		public override bool Charger(object p_Code)
		{
			return false;
		}


		/// <summary>
		/// Charger l'enregistrement courant
		/// </summary>
		/// <param name="p_CodeRessource"></param>
		/// <param name="p_NumInfoProcess"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Charger(string p_CodeRessource, Int16 p_NumInfoProcess)
		{
			if (this.Enregistrement != null && _blnCharger)
			{
				return false;
			}

			try
			{
				this._rowDetail = _oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.FindByCOD_RESSOURCENUM_INFO_PROCESS(p_CodeRessource, p_NumInfoProcess);
				if (_rowDetail == null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1444", "L'information process n'existe pas.");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					_rowDetail = null;
					_blnCharger = false;
					_blnEdition = false;
					return false;
				}

				_blnValide = false;
				// If the row already holds a pending edit (Proposed version), BeginEdit is not
				// called again and the object stays non-editable.
				if (!Lecture_Seule && !(_rowDetail.HasVersion(DataRowVersion.Proposed)))
				{
					_blnEdition = true;
					Enregistrement.BeginEdit();
				}
				else
				{
					_blnEdition = false;
				}
				f_SauvegardeData();

				this._blnCharger = true;
				Num_Info_Process_Origine = p_NumInfoProcess;
				f_SauvegardeData();
			}
			catch
			{
				f_Message_Objet_Non_Charger();
			}
			this._blnNouveau = false;
			this._blnSupprimer = false;

			return true;
		}

		/// <summary>
		/// Control de l'unicité 
		/// </summary>
		/// <param name="p_Code">Code de l'objet</param>
		/// <param name="p_Libelle">Libellé de l'objet</param>
		/// <returns>Retourne True si le code ET le libellé sont uniques. Retourne Faux sinon.</returns>
		/// <remarks></remarks>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			return false;
		}

		/// <summary>
		/// Vérifier l'unicité du code ressource et du numéro d'information process
		/// </summary>
		/// <param name="p_CodeRessource">Code de la ressource</param>
		/// <param name="p_NumInfoProcess">Numéro d'information process</param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Controle_Unicite(string p_CodeRessource, Int16 p_NumInfoProcess)
		{
			// True when no current row matches both code and number. Deleted rows are not counted.
			string strFiltre = string.Empty;

			AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.COD_RESSOURCEColumn, ref strFiltre, p_CodeRessource);
			AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.NUM_INFO_PROCESSColumn, ref strFiltre, p_NumInfoProcess);

			if (_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Décharger l'enregistrement courant
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		public override bool Decharger()
		{
			// Cancelling the pending edit discards unsaved changes on the row.
			if (_blnCharger == false)
			{
				return true;
			}
			if (this.Enregistrement != null && _blnEdition)
			{
				this.Enregistrement.CancelEdit();
			}
			this._rowDetail = null;
			this._blnCharger = false;

			this._blnValide = false;
			this._blnNouveau = false;
			this._blnSupprimer = false;
			return true;
		}

		/// <summary>
		/// Duplique un objet
		/// </summary>
		/// <param name="p_NumTache">Code duplication</param>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Dupliquer(System.Object p_NumTache)
		{
			return false;
		}

		/// <summary>
		/// Dupliquer
		/// </summary>
		/// <param name="p_CodeRessource"></param>
		/// <param name="p_NumInfoProcess"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Dupliquer(string p_CodeRessource, Int16 p_NumInfoProcess)
		{
			// The source is loaded read-only so its row is not put in edit. The copy starts with
			// an empty code, which is filled from the master resource only when that resource is
			// loaded.
			claAppGestionRessourceInformationProcess Source = new claAppGestionRessourceInformationProcess(_oBag, _oPlanning);
			Source.Lecture_Seule = true;

			if (Ajouter(string.Empty, p_NumInfoProcess) == false)
			{
				return false;
			}

			if (Source.Charger(p_CodeRessource, p_NumInfoProcess) == false)
			{
				return false;
			}

			if (_oRessourceMaitre != null && _oRessourceMaitre.EstCharger)
			{
				Code_Ressource = _oRessourceMaitre.Code_Ressource;
			}

			Numero_Info_Process = p_NumInfoProcess;
			this.Visible = Source.Visible;


			return true;
		}

		/// <summary>
		/// Enregistrer les modifications
		/// </summary>
		/// <returns>Retourne True si l'enregistrement c'est bien passé, sinon retourne False</returns>
		public override bool Enregistrer()
		{
			if (_blnCharger == false)
			{
				return true;
			}

			// Saving requires a prior successful Valider. An unloaded object counts as success,
			// and a non-editable one saves nothing.
			if (_blnValide == false)
			{
				return false;
			}

			if (Enregistrement == null)
			{
				return false;
			}

			if (_blnEdition == false)
			{
				return true;
			}

			// Deletion only happens here; Supprimer just sets the flag.
			if (_blnSupprimer)
			{
				_blnCharger = false;
				_blnSupprimer = false;
				_rowDetail.Delete();
			}
			else
			{
				if (_blnNouveau)
				{
					_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.AddRESSOURCE_INFO_PROCESSRow(Enregistrement);
				}
				// Commits only if data changed. The snapshot and the reopened edit let later
				// changes still be cancelled.
				if (f_ControleDataModifiees())
				{
					this._rowDetail.EndEdit();
				}
				else
				{
					this._rowDetail.CancelEdit();
				}
				f_SauvegardeData();
				this._rowDetail.BeginEdit();
			}

			_blnNouveau = false;
			_blnModifier = false;

			return true;
		}

		/// <summary>
		/// Supprime un objet
		/// </summary>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Supprimer()
		{
			// Only flags the record. The row is deleted by Enregistrer after Valider.
			_blnSupprimer = true;
			return true;
		}

		/// <summary>
		/// Valide une saisie
		/// </summary>
		/// <param name="p_intCodeRetour">Code retour. Utilisation libre.</param>
		/// <returns>Retourne True si la validation s'est bien deroulee; Retourne False sinon</returns>
		/// <remarks></remarks>
		public override bool Valider(ref int p_intCodeRetour)
		{
			if (_blnCharger == false)
			{
				return true;
			}

			if (_blnSupprimer)
			{
				_blnValide = true;
				return true;
			}

			// Rows that are Deleted skip the checks below.
			if (_rowDetail.RowState == DataRowState.Deleted)
			{
				_blnValide = true;
				return true;
			}

			if (string.IsNullOrEmpty(Code_Ressource))
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1445", "Le code de la ressource n'est pas spéficié.");
				return false;
			}

			// With a master resource, only its loaded state is checked. Without one, the code must
			// exist in RESSOURCE.
			if (!(_oRessourceMaitre == null))
			{
				if (_oRessourceMaitre.EstCharger == false)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0358", "La ressource n'existe pas");
					return false;
				}
			}
			else
			{
				if (_oPlanning.dsRessource.RESSOURCE.FindByCOD_RESSOURCE(Code_Ressource) == null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0358", "La ressource n'existe pas");
					return false;
				}
			}

			// Valid numbers run from 0 to 999 inclusive.
			if (Numero_Info_Process < 0 || Numero_Info_Process > 999)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1446", "Le numéro d'information process n'est pas valide.");
				return false;
			}


			// Uniqueness is checked only for new records, since the key cannot change afterwards.
			if (_blnNouveau)
			{
				if (Controle_Unicite(this.Code_Ressource, this.Numero_Info_Process) == false)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1447", "L'enregistrement existe déjà.");
					return false;
				}
			}

			_blnValide = true;
			return true;
		}
		#endregion

	}
}
