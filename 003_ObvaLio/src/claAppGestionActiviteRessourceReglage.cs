/*
 * Manages rows of the ACTIVITE_RESSOURCE_REGLAGE table in the planning dataset for one activity
 * and resource pair, using claAppGestionRoot's cycle of load, validate, save and delete. Ajouter
 * creates a row that is not yet in the table, the Charger overloads select existing rows through
 * filters built with AddFiltreEgale, Valider checks uniqueness and element codes, and Enregistrer
 * ends the edit and adds a new row to the table. The four-argument Charger reuses the activity and
 * resource codes stored by Ajouter or the two-argument Charger, so one of those must run first.
 * The single-code overrides of Ajouter, Charger and Dupliquer do nothing and return false.
 */
using System.Data;
using System.Windows.Forms;

namespace ObvaLio
{
	public class claAppGestionActiviteRessourceReglage : claAppGestionRoot
	{
		//******************************************************************
		//Object : Classe de l'entité technique ACTIVITE_RESSOURCE_REGLAGE
		//******************************************************************
		private string _strCodeActivitePrincipale;
		/// <summary>
		/// Set with _strCodeActivitePrincipale by Ajouter and the two-argument Charger, and used as
		/// filters by the four-argument Charger.
		/// </summary>
		private string _strCodeRessourcePrincipale;
		/// <summary>
		/// Holds the result of the last Select; Charger and Enregistrements replace it and
		/// Decharger clears it.
		/// </summary>
		private dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[] _tabRowReglage;

		/// <summary>
		/// The source table is set only when a planning object is given, and the title only when a
		/// bag is given.
		/// </summary>
		public claAppGestionActiviteRessourceReglage(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
			: base(p_oBag, p_oPlanning)
		{
			if (_oPlanning != null)
			{
				_dtSource = _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE;
			}
			_strNomChampCouleur = string.Empty;
			if (_oBag != null)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0230", "Contrôle de gestion des relations cadences opérations - machines");
			}

			_strCodeRessourcePrincipale = string.Empty;
			_strCodeActivitePrincipale = string.Empty;
			_tabRowReglage = null;
		}

		/// <summary>
		/// Casts _rowDetail; null when nothing is loaded, or when the two-argument Charger found no
		/// row.
		/// </summary>
		public dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow Enregistrement
		{
			get
			{
				return (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow)_rowDetail;
			}
		}

		/// <summary>
		/// Selects again on each read, returning every current row with the same activity and
		/// resource, whatever the element numbers. When nothing is loaded it returns the previous
		/// array, which may be null.
		/// </summary>
		public dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[] Enregistrements
		{
			get
			{
				string strFiltre = string.Empty;

				if ((this.EstCharger) && (this.Enregistrement != null))
				{
					_tabRowReglage = null;

					claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ACTIVITEColumn, ref strFiltre, Enregistrement.COD_ACTIVITE, false);
					claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE, false);
					_tabRowReglage = (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[])_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(strFiltre, "", DataViewRowState.CurrentRows);
				}
				return _tabRowReglage;
			}
		}

		/// <summary>
		/// The first filter gathers the element type and NUM_ELEMENT_TECHNIQUE_1, the second only
		/// NUM_ELEMENT_TECHNIQUE_2, and the two are joined with OR, so a row matches through either
		/// element slot.
		/// </summary>
		public static dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[] Liste_Reglage(ObvaLio.AppLayer.ClaAppPlanning p_oPlanning, string p_strTypeElement, int p_intNumElement)
		{
			string strFiltre = string.Empty;
			string strFiltre1 = string.Empty;

			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.TYPE_DATA_1Column, ref strFiltre, p_strTypeElement, false);
			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_intNumElement, false);
			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre1, p_intNumElement, false);

			strFiltre = "(" + strFiltre + ") OR (" + strFiltre1 + ")";

			return (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[])p_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(strFiltre, "", DataViewRowState.CurrentRows);
		}

		#region Methodes

		public void Purge()
		{
		}

		/// <summary>
		/// The new row is not in the table yet, and _blnValide is false, so Enregistrer refuses it
		/// until Valider passes.
		/// </summary>
		public bool Ajouter(string p_strCodeActivite, string p_strCodeRessource)
		{
			this._strCodeActivitePrincipale = p_strCodeActivite;
			this._strCodeRessourcePrincipale = p_strCodeRessource;

			try
			{
				_rowDetail = _oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NewACTIVITE_RESSOURCE_REGLAGERow();

				this.Enregistrement.COD_ACTIVITE = p_strCodeActivite;
				this.Enregistrement.COD_RESSOURCE = p_strCodeRessource;

				_blnNouveau = true;
				_blnCharger = true;
				_blnValide = false;
			}
			catch
			{
				return false;
			}
			return true;
		}

		public override bool Ajouter(string p_Code)
		{
			return false;
		}

		public override bool Annuler()
		{
			return base.Annuler();
		}

		/// <summary>
		/// Returns true even when no row matches; _rowDetail is then null. Only the first selected
		/// row becomes the current record.
		/// </summary>
		public bool Charger(string p_strCodeActivite, string p_strCodeRessource)
		{
			string strFiltre = string.Empty;

			this._strCodeActivitePrincipale = p_strCodeActivite;
			this._strCodeRessourcePrincipale = p_strCodeRessource;

			try
			{
				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ACTIVITEColumn, ref strFiltre, p_strCodeActivite, false);
				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn, ref strFiltre, p_strCodeRessource, false);

				_tabRowReglage = (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[])_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(strFiltre, "", DataViewRowState.CurrentRows);

				if ((_tabRowReglage.Length > 0))
				{
					_rowDetail = _tabRowReglage[0];
				}
				else
				{
					_rowDetail = null;
				}

				_blnCharger = true;
				_blnNouveau = false;
				_blnValide = true;
			}
			catch
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// When nothing matches it returns false and leaves the loaded state and _rowDetail
		/// unchanged.
		/// </summary>
		public bool Charger(string p_strCodeElement1, int p_intNumElement1, string p_strCodeElement2, int p_intNumElement2)
		{
			string strFiltre = string.Empty;

			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ACTIVITEColumn, ref strFiltre, this._strCodeActivitePrincipale, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn, ref strFiltre, this._strCodeRessourcePrincipale, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_intNumElement1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_strCodeElement1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre, p_intNumElement2, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ELEMENT_TECHNIQUE_2Column, ref strFiltre, p_strCodeElement2, false);

			_tabRowReglage = (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow[])_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(strFiltre, "", DataViewRowState.CurrentRows);

			if ((_tabRowReglage.Length > 0))
			{
				_rowDetail = _tabRowReglage[0];

				_blnCharger = true;
				_blnNouveau = false;
				_blnValide = true;
				return true;
			}
			return false;
		}

		public override bool Charger(object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Ignores both arguments and returns true only when no current table row matches all six
		/// fields of Enregistrement. A new row is not in the table yet, so it cannot match itself.
		/// </summary>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			string strFiltre = string.Empty;

			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ACTIVITEColumn, ref strFiltre, this.Enregistrement.COD_ACTIVITE, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_RESSOURCEColumn, ref strFiltre, this.Enregistrement.COD_RESSOURCE, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, this.Enregistrement.NUM_ELEMENT_TECHNIQUE_1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ELEMENT_TECHNIQUE_1Column, ref strFiltre, this.Enregistrement.COD_ELEMENT_TECHNIQUE_1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre, this.Enregistrement.NUM_ELEMENT_TECHNIQUE_2, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.COD_ELEMENT_TECHNIQUE_2Column, ref strFiltre, this.Enregistrement.COD_ELEMENT_TECHNIQUE_2, false);

			if (_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Pending edits are cancelled unless the record is read-only, and then every load flag is
		/// reset.
		/// </summary>
		public override bool Decharger()
		{
			if (((_rowDetail != null) && (!_blnLectureSeule)))
			{
				_rowDetail.CancelEdit();
			}
			_rowDetail = null;
			_tabRowReglage = null;

			_blnCharger = false;
			_blnNouveau = false;
			_blnValide = false;

			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			return false;
		}

		/// <summary>
		/// A new row is added to the table only once, because _blnNouveau is reset after the add.
		/// </summary>
		public override bool Enregistrer()
		{
			if (!EstValide)
			{
				//message d'alerte :vous devez valider l'enregistrement courant avant d'e ffectuer tout autre action.
				f_Message_Objet_Non_Valider();
				return false;
			}

			try
			{
				if (this.Enregistrement != null)
				{
					this.Enregistrement.EndEdit();

					if (_blnNouveau)
					{
						_oPlanning.dsActiviteRessourceReglage.ACTIVITE_RESSOURCE_REGLAGE.AddACTIVITE_RESSOURCE_REGLAGERow(this.Enregistrement);
						_blnNouveau = false;
					}
				}
				else
				{
					return false;
				}
			}
			catch
			{
				//message d'alerte : une erreur c'est produite avant l'enregistrement des données en base.
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}
			return true;
		}

		/// <summary>
		/// Deletes every row returned by Enregistrements, that is, all rows for the same activity
		/// and resource pair, not only the current record.
		/// </summary>
		public override bool Supprimer()
		{
			if (!this._blnCharger)
			{
				//message d'alerte : 
				f_Message_Objet_Non_Charger();
				return false;
			}

			foreach (dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow rowReglage in this.Enregistrements)
			{
				rowReglage.Delete();
			}

			_rowDetail = null;
			_blnCharger = false;
			_blnModifier = false;
			_blnNouveau = false;
			_blnValide = false;
			return true;
		}

		/// <summary>
		/// Runs the uniqueness check only for new rows, then the element rules: a number above 0
		/// needs a non-blank code, so NUM_ELEMENT_TECHNIQUE_1 = 3 with code "  " fails. Element
		/// failures only set _strMessage, with no message box. When Enregistrement is null the
		/// record is still marked valid.
		/// </summary>
		public override bool Valider(ref int p_intCodeRetour)
		{
			p_intCodeRetour = 0;
			this._blnValide = false;

			if (!_blnCharger)
			{
				return false;
			}

			if ((this._blnNouveau) && (!Controle_Unicite(string.Empty, string.Empty)))
			{
				//Message d'alerte : L'enregistrement %1 existe dans la table.
				this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0231", "L'enregistrement %1 existe dans la table.", Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE);
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			if (this.Enregistrement != null)
			{
				if ((Enregistrement.NUM_ELEMENT_TECHNIQUE_1 > 0) && (Enregistrement.COD_ELEMENT_TECHNIQUE_1.Trim().Length == 0))
				{
					//Le code de l'élément technique principal doit être renseigné.
					this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0232", "Le code de l'élément technique principal doit être renseigné.", Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE);
					return false;
				}
				else if ((Enregistrement.NUM_ELEMENT_TECHNIQUE_2 > 0) && (Enregistrement.COD_ELEMENT_TECHNIQUE_2.Trim().Length == 0))
				{
					//Le code de l'élément technique secondaire doit être renseigné.
					this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0233", "Le code de l'élément technique secondaire doit être renseigné.", Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE);
					return false;
				}
			}

			this._blnValide = true;
			return true;
		}
		#endregion
	}
}
