using 

Microsoft.VisualBasic;
using 

System;
using 

System.Collections.Generic;
using 

System.Data;
using 

System.Linq;
using 








ObvaLio.AppLayer;

namespace ObvaLio
{
	/// <summary>
	/// Classe de contrôle des informations process
	/// </summary>
	public class claAppGestionRessourceInformationProcessCollection : claAppGestionRoot
	{

		#region "Variables"

		/// <summary>
		/// Keyed by NUM_INFO_PROCESS, one entry per number of the master resource.
		/// </summary>
		private Dictionary<int, claAppGestionRessourceInformationProcess> _colInfos;

		private claAppGestionRessource _oClaRessourceMaitre;
		private bool _blnActualiseTaches;
		#endregion

		#region "Propriétés"

		public Dictionary<int, claAppGestionRessourceInformationProcess> Informations
		{
			get
			{
				return _colInfos;
			}
		}

		public claAppGestionRessource RessourceMaitre
		{
			get
			{
				return _oClaRessourceMaitre;
			}
			set
			{
				_oClaRessourceMaitre = value;
			}
		}

		/// <summary>
		/// La visibilité d'une information process a été modifié, les taches doivent s'actualiser graphiquement
		/// </summary>
		/// <value></value>
		/// <returns></returns>
		/// <remarks></remarks>
		public Boolean Actualise_Taches
		{
			get
			{
				return _blnActualiseTaches;
			}
		}

		#endregion

		#region "Constructeurs"

		public claAppGestionRessourceInformationProcessCollection(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			_colInfos = new Dictionary<int, claAppGestionRessourceInformationProcess>();
		}

		#endregion

		#region "Override Méthodes publiques"

		/// <summary>
		/// Annule les modifications apportées
		/// </summary>
		/// <param></param>
		/// <returns>Retourne True si l'annulation c'est bien passé, sinon retourne False</returns>
		/// <remarks></remarks>
		public override bool Annuler()
		{
			// The children's results are ignored; only the base result is returned.
			foreach (claAppGestionRessourceInformationProcess oInfoProcess in _colInfos.Values)
			{
				oInfoProcess.Annuler();
			}

			return base.Annuler();
		}

		/// <summary>
		/// Ajoute un objet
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
		/// <param name="p_NumInformation"></param>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public bool Ajouter(Int16 p_NumInformation)
		{
			claAppGestionRessourceInformationProcess Objet = new claAppGestionRessourceInformationProcess(_oBag, _oPlanning);

			// A duplicate number is refused. RessourceMaitre must be set before this call.
			if (_colInfos.ContainsKey((int)p_NumInformation))
			{
				return false;
			}

			if (!Objet.Ajouter(_oClaRessourceMaitre.Code_Ressource, p_NumInformation))
			{
				return false;
			}

			Objet.RessourceMaitre = _oClaRessourceMaitre;
			_colInfos.Add(p_NumInformation, Objet);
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
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Charger(string p_CodeRessource)
		{
			// Refused while loaded; call Decharger first.
			if (EstCharger)
			{
				return false;
			}

			List<int> list = f_getListeInformationProcess(p_CodeRessource);

			foreach (int index in list)
			{
				claAppGestionRessourceInformationProcess Objet = new claAppGestionRessourceInformationProcess(_oBag, _oPlanning);
				Objet.Lecture_Seule = _blnLectureSeule;
				// Entries that fail to load are skipped, and the collection is marked loaded even
				// with none.
				if (Objet.Charger(p_CodeRessource, (Int16)index))
				{
					Objet.RessourceMaitre = _oClaRessourceMaitre;
					_colInfos.Add(index, Objet);
				}
			}

			_blnCharger = true;

			return true;
		}

		/// <summary>
		/// Chargement des informations process de la ressource maître
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Charger()
		{
			if (_oClaRessourceMaitre == null || _oClaRessourceMaitre.EstCharger == false)
			{
				return false;
			}
			return Charger(_oClaRessourceMaitre.Code_Ressource);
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
			return true;
		}

		/// <summary>
		/// Décharger l'enregistrement courant
		/// </summary>
		/// <returns></returns>
		/// <remarks></remarks>
		public override bool Decharger()
		{
			// Each child cancels its pending edit, discarding unsaved changes.
			foreach (claAppGestionRessourceInformationProcess oInfoProcess in _colInfos.Values)
			{
				oInfoProcess.Decharger();
			}
			_colInfos.Clear();
			_blnCharger = false;
			_rowDetail = null;
			_blnNouveau = false;
			return true;
		}

		/// <summary>
		/// Duplique un objet
		/// </summary>
		/// <param name="p_Code">Code duplication</param>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Dupliquer(object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Duplique les informations process d'une resources
		/// </summary>
		/// <param name="p_CodeRessourceSource"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		public bool Dupliquer(string p_CodeRessourceSource)
		{
			// Copies each entry of the source resource onto the master resource. A number already
			// present keeps its existing entry and the copy is dropped. The collection ends up
			// marked loaded and new.
			List<int> list = f_getListeInformationProcess(p_CodeRessourceSource);

			foreach (int index in list)
			{
				claAppGestionRessourceInformationProcess Objet = new claAppGestionRessourceInformationProcess(_oBag, _oPlanning);
				Objet.RessourceMaitre = RessourceMaitre;
				if (Objet.Dupliquer(p_CodeRessourceSource, (Int16)index))
				{
					Objet.Code_Ressource = RessourceMaitre.COD_RESSOURCE;
					if (!_colInfos.ContainsKey(index))
					{
						_colInfos.Add(index, Objet);
					}
				}
			}

			_blnCharger = true;
			_blnNouveau = true;

			return true;
		}

		/// <summary>
		/// Enregistrer les modifications
		/// </summary>
		/// <returns>Retourne True si l'enregistrement c'est bien passé, sinon retourne False</returns>
		public override bool Enregistrer()
		{
			// Stops at the first failure, so earlier entries stay saved.
			foreach (claAppGestionRessourceInformationProcess oInfoProcess in _colInfos.Values)
			{
				if (!oInfoProcess.Enregistrer())
				{
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Supprime un objet
		/// </summary>
		/// <returns>Retourne True si succès</returns>
		/// <remarks></remarks>
		public override bool Supprimer()
		{
			// Each entry is only flagged; the rows are deleted on Enregistrer.
			foreach (claAppGestionRessourceInformationProcess oInfoProcess in _colInfos.Values)
			{
				if (!oInfoProcess.Supprimer())
				{
					return false;
				}
			}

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
			// Stops at the first invalid entry.
			foreach (claAppGestionRessourceInformationProcess oInfoProcess in _colInfos.Values)
			{
				int intCodeRetour = -1;
				if (!oInfoProcess.Valider(ref intCodeRetour))
				{
					return false;
				}
			}

			return true;
		}
		#endregion

		#region "Méthodes publiques"

		/// <summary>
		/// Fonction invoqué par la collection parente de la ressource pour annulé les changements d'état des taches graphiques
		/// </summary>
		/// <remarks></remarks>
		public void Reset_Actualisation()
		{
			this._blnActualiseTaches = false;
		}


		/// <summary>
		/// Active ou desactive la visibilité d'une information d'un process
		/// </summary>
		/// <param name="p_shtNum_Info_Process"></param>
		/// <param name="p_blnVisible"></param>
		/// <remarks></remarks>
		public void Activer_Info_Process(Int16 p_shtNum_Info_Process, Boolean p_blnVisible)
		{
			claAppGestionRessourceInformationProcess oInfo = null;


			// Unknown numbers and unloaded entries are ignored. The flag is set only on a real
			// change and stays set until Reset_Actualisation.
			if (_colInfos.TryGetValue(p_shtNum_Info_Process, out oInfo))
			{
				if (oInfo.EstCharger)
				{
					if (oInfo.Visible != p_blnVisible)
					{
						oInfo.Visible = p_blnVisible;
						this._blnActualiseTaches = true;
					}

				}
			}

		}

		#endregion

		#region "Méthodes privées"

		/// <summary>
		/// Retourne la liste des informations process d'une resource
		/// </summary>
		/// <param name="p_CodeRessource"></param>
		/// <returns></returns>
		/// <remarks></remarks>
		private List<int> f_getListeInformationProcess(string p_CodeRessource)
		{
			string strFiltre = string.Empty;
			List<int> lstInformations = new List<int>();

			AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.COD_RESSOURCEColumn, ref strFiltre, p_CodeRessource);
			// CurrentRows leaves out deleted rows.
			foreach (dsRessource.RESSOURCE_INFO_PROCESSRow oRow in _oPlanning.dsRessource.RESSOURCE_INFO_PROCESS.Select(strFiltre, "", DataViewRowState.CurrentRows))
			{
				lstInformations.Add(oRow.NUM_INFO_PROCESS);
			}
			return lstInformations;
		}
		#endregion
	}
}
