/*
 * Edits the cadence rows that link an activity to a resource in the planning's
 * ACTIVITE_RESSOURCE_CADENCE table. Ajouter or the two-code Charger stores the principal
 * activity/resource pair, and the Enregistrements property, the four-argument Charger and
 * Supprimer all filter on that stored pair, so one of those two calls must come first.
 * _tabRowCadence keeps the rows of the last selection and is what Purge walks. Valider sets the
 * valid flag that Enregistrer requires, and Enregistrer only attaches a new row to the table when
 * it is called.
 */
using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;


namespace ObvaLio
{

	//================================================================================
	public class claAppGestionActiviteRessourceCadence : claAppGestionRoot
	{
		/// <summary>
		/// Principal activity code, set by Ajouter and the two-code Charger and reused as a filter
		/// by later calls.
		/// </summary>
		private string _strCodeActivitePrincipale;
		private string _strCodeRessourcePrincipale;
		/// <summary>
		/// Rows of the most recent selection; null until a selection is made and after Decharger.
		/// </summary>
		private dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[] _tabRowCadence;

		public claAppGestionActiviteRessourceCadence(claBag p_obag, ClaAppPlanning p_oPlanning)
			: base(p_obag, p_oPlanning)
		{
			// Without a planning the data source stays unset.
			if (_oPlanning != null)
			{
				_dtSource = _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE;
			}
			_strNomChampCouleur = string.Empty;
			if (_oBag != null)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0230", "Contrôle de gestion des relations cadences opérations - machines");
			}

			_strCodeRessourcePrincipale = string.Empty;
			_strCodeActivitePrincipale = string.Empty;
			_tabRowCadence = null;
		}


		/// <summary>
		/// Current row cast to its typed form; null whenever no row is loaded.
		/// </summary>
		public dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow Enregistrement
		{
			get
			{
				return ((dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow)_rowDetail);
			}
		}


		public dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[] Enregistrements
		{
			get
			{
				// Each read runs a fresh selection on the principal pair and replaces the cached
				// array, so two reads can return different arrays.
				string strFiltre = string.Empty;
				_tabRowCadence = null;

				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn, ref strFiltre, _strCodeActivitePrincipale, false);
				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn, ref strFiltre, _strCodeRessourcePrincipale, false);
				// CurrentRows leaves out rows already marked deleted.
				_tabRowCadence = (dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[])_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows);

				return _tabRowCadence;
			}
		}
		/// <summary>
		/// Retourne la liste des cadences pour l'élément technique donné spécifié par son type et son code
		/// </summary>
		/// <param name="p_oPlanning"></param>
		/// <param name="p_strtypeElement"></param>
		/// <param name="p_intNumElement"></param>
		/// <returns></returns>
		public static dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[] Liste_Cadence(ClaAppPlanning p_oPlanning, string p_strtypeElement, int p_intNumElement)
		{
			// Two separate filters are built so the element can match on either side of the
			// relation.
			string strFiltre = string.Empty;
			string strFiltre2 = string.Empty;

			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.TYPE_DATA_1Column, ref strFiltre, p_strtypeElement, false);
			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_intNumElement, false);
			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.TYPE_DATA_2Column, ref strFiltre2, p_strtypeElement, false);
			claAppGestionRoot.AddFiltreEgale(p_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre2, p_intNumElement, false);
			// For a type "M" and number 5, rows match when TYPE_DATA_1 is "M" with
			// NUM_ELEMENT_TECHNIQUE_1 = 5, or TYPE_DATA_2 is "M" with NUM_ELEMENT_TECHNIQUE_2 = 5;
			// the principal pair plays no part.
			strFiltre = string.Concat("(", strFiltre, ") OR (", strFiltre2, ")");
			return (dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[])p_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows);
		}

		public void Purge()
		{
			// Acts only on a loaded instance with a cached selection.
			if (_blnCharger == false) return;
			if (_tabRowCadence == null) return;
			for (int intIndice = 0, loopTo = _tabRowCadence.Length - 1; intIndice <= loopTo; intIndice++)
			{
				// Rows with a negative coefficient are deleted; zero and positive values stay. The
				// array still holds the deleted rows afterwards.
				if (((dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow)_tabRowCadence.GetValue(intIndice)).COEFF_CADENCE < decimal.Zero)
					((dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow)_tabRowCadence.GetValue(intIndice)).Delete();
			}
		}

		public bool Ajouter(string p_strCodeActivite, string p_strCodeRessource)
		{
			// The pair is stored before the row is created, so it is kept even if creation throws.
			_strCodeActivitePrincipale = p_strCodeActivite;
			_strCodeRessourcePrincipale = p_strCodeRessource;
			try
			{
				// The new row stays detached from the table until Enregistrer adds it.
				_rowDetail = _oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NewACTIVITE_RESSOURCE_CADENCERow();

				Enregistrement.COD_ACTIVITE = p_strCodeActivite;
				Enregistrement.COD_RESSOURCE = p_strCodeRessource;
				_blnNouveau = true;
				_blnCharger = true;
				// Cleared so Valider must run before Enregistrer accepts the row.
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
			// A single code cannot identify a cadence row, so this overload always refuses.
			return false;
		}


		public override bool Annuler()
		{
			return base.Annuler();
		}


		public bool Charger(string p_strCodeActivite, string p_strCodeRessource)
		{
			_strCodeActivitePrincipale = p_strCodeActivite;
			_strCodeRessourcePrincipale = p_strCodeRessource;
			try
			{
				string strFiltre = string.Empty;
				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn, ref strFiltre, p_strCodeActivite, false);
				claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn, ref strFiltre, p_strCodeRessource, false);
				_tabRowCadence = (dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[])_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows);
				// The first matching row becomes the current record; with no match the current
				// record is null, yet the method still returns true and marks the instance loaded.
				if (_tabRowCadence.Length > 0)
				{
					_rowDetail = _tabRowCadence[0];
				}
				else
				{
					_rowDetail = null;
				}

				_blnCharger = true;
				_blnNouveau = false;
				// A loaded existing row is treated as valid without going through Valider.
				_blnValide = true;
				return true;
			}
			catch
			{
				return false;
			}
		}

		public bool Charger(string p_strCodeElement1, int p_intNumElement1, string p_strCodeElement2, int p_intNumElement2)
		{
			string strFiltre = string.Empty;
			// Combines the stored principal pair with both technical elements, so it needs an
			// earlier Ajouter or two-code Charger.
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn, ref strFiltre, _strCodeActivitePrincipale, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn, ref strFiltre, _strCodeRessourcePrincipale, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_intNumElement1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_1Column, ref strFiltre, p_strCodeElement1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre, p_intNumElement2, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_2Column, ref strFiltre, p_strCodeElement2, false);
			_tabRowCadence = (dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow[])_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows);
			// With no match the cached array is still replaced, but the flags and current row stay
			// as they were and false is returned.
			if (_tabRowCadence.Length > 0)
			{
				_rowDetail = _tabRowCadence[0];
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
		/// Both parameters are ignored; the six key columns of the current record are compared
		/// against current table rows.
		/// </summary>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			string strFiltre = string.Empty;

			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ACTIVITEColumn, ref strFiltre, Enregistrement.COD_ACTIVITE, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_1Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE_1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_1Column, ref strFiltre, Enregistrement.COD_ELEMENT_TECHNIQUE_1, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.NUM_ELEMENT_TECHNIQUE_2Column, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE_2, false);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.COD_ELEMENT_TECHNIQUE_2Column, ref strFiltre, Enregistrement.COD_ELEMENT_TECHNIQUE_2, false);

			// A new record is still detached, so it cannot match itself here; Valider only calls
			// this for new records.
			if (_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.Select(strFiltre).Length > 0)
			{
				return false;
			}

			return true;
		}

		public override bool Decharger()
		{
			// Pending edits are discarded unless the instance is read-only.
			if (_rowDetail != null & _blnLectureSeule == false)
			{
				_rowDetail.CancelEdit();
			}
			_rowDetail = null;
			_tabRowCadence = null;
			_blnCharger = false;
			_blnNouveau = false;
			_blnValide = false;
			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			return false;
		}


		public override bool Enregistrer()
		{
			// Valider must have succeeded first.
			if (_blnValide == false)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}

			try
			{
				if (Enregistrement != null)
				{
					// Commits any pending edit on the row.
					Enregistrement.EndEdit();

					// New rows are added once, then the flag is cleared so a second save does not
					// add them again.
					if (_blnNouveau == true)
					{
						_oPlanning.dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCE.AddACTIVITE_RESSOURCE_CADENCERow(Enregistrement);
						_blnNouveau = false;
					}
				}
				else
				{
					// Returns false with no message when no row is loaded.
					return false;
				}
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}
			return true;
		}


		public override bool Supprimer()
		{
			// The message is shown, but execution continues and the method returns true.
			if (_blnCharger == false)
				f_Message_Objet_Non_Charger();

			if (_blnEdition == true)
			{
				// Deletes every current row of the stored principal pair, not only the current
				// record.
				foreach (dsActiviteRessourceCadence.ACTIVITE_RESSOURCE_CADENCERow r in Enregistrements)
				{
					r.Delete();
				}
				Array.Clear(Enregistrements, 0, Enregistrements.Length);
				if (_rowDetail != null)
				{
					_rowDetail.CancelEdit();
				}
			}

			_rowDetail = null;
			_blnCharger = false;
			_blnModifier = false;
			_blnNouveau = false;
			_blnValide = false;
			return true;
		}

		/// <summary>
		/// Deletes only the current record, after discarding its pending edits.
		/// </summary>
		public bool SupprimerCourant()
		{
			if (_blnCharger == false)
			{
				f_Message_Objet_Non_Charger();
				return false;
			}
			if (Enregistrement == null)
				return false;

			Enregistrement.CancelEdit();
			Enregistrement.Delete();
			_rowDetail = null;
			_blnCharger = false;
			_blnModifier = false;
			_blnNouveau = false;
			_blnValide = false;
			return true;
		}

		public override bool Valider(ref int p_intCodeRetour)
		{
			// Reset first so any failed check leaves Enregistrer blocked.
			_blnValide = false;

			if (_blnCharger == false) return false;
			// Returns true without setting the valid flag when there is nothing to check: no row,
			// a deleted row, or an existing row that is detached.
			if (Enregistrement == null || Enregistrement.RowState == DataRowState.Deleted || (_blnNouveau == false && Enregistrement.RowState == DataRowState.Detached))
				return true;

			// 'Controle de l'unicité du couple "CodeActivite-CodeRessource'
			if (_blnNouveau == true && Controle_Unicite("", "") == false)
			{
				// Only this failure is shown to the user; the checks below only set _strMessage.
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0231", "L'enregistrement %1 existe dans la table.", new string[] { Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE });
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			// A positive element number requires a non-blank element code; number 0 needs no code.
			if (Enregistrement.NUM_ELEMENT_TECHNIQUE_1 > 0 && Enregistrement.COD_ELEMENT_TECHNIQUE_1.Trim().Length == 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0232", "Le code de l'élément technique principal doit être renseigné.", new string[] { Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE });
				return false;
			}
			if (Enregistrement.NUM_ELEMENT_TECHNIQUE_2 > 0 && Enregistrement.COD_ELEMENT_TECHNIQUE_2.Trim().Length == 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0233", "Le code de l'élément technique secondaire doit être renseigné.", new string[] { Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE });
				return false;
			}
			// Only a negative coefficient is rejected; 0 passes.
			if (Enregistrement.COEFF_CADENCE < decimal.Zero)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0234", "La durée de réglage ne peut pas être égale à zéro.", new string[] { Enregistrement.COD_ACTIVITE + " - " + Enregistrement.COD_RESSOURCE });
				return false;
			}
			_blnValide = true;
			return true;
		}
	}
}
