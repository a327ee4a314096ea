/*
 * Edits one row of the reference-data configuration table (CONFIG_DONNEE_REF) held in the
 * planning's dsDonneesReference dataset, through the add or load, validate, save and unload cycle
 * of claAppGestionRoot. Ajouter or Charger puts the row in _rowDetail and opens an edit on it.
 * Valider then checks the number and label, or, for a pending deletion, that nothing still uses
 * the number, and sets _blnValide. Enregistrer commits, adds or deletes the row only once
 * _blnValide is set. _Num_Donnee_Ref_Origine keeps the number the row had when loaded (-1 for a
 * new row), so Valider can tell whether the number was changed.
 */
using System.Data;
using System.Windows.Forms;

namespace ObvaLio
{
	public class claAppGestionConfigDonneeReference : claAppGestionRoot
	{
		/// <summary>
		/// Deletion flag set by Supprimer and read by Valider and Enregistrer to take the deletion
		/// path; only f_SupprimerEnregistrement clears it, Decharger leaves it as it is.
		/// </summary>
		private bool _blnSupprimer;
		/// <summary>
		/// Number the row had when loaded or last saved, or -1 for a row created by Ajouter;
		/// compared with the row's current number to detect a change.
		/// </summary>
		private int _Num_Donnee_Ref_Origine;
		/// <summary>
		/// Typed view of _rowDetail; null when nothing is loaded, so the properties below throw
		/// NullReferenceException in that state.
		/// </summary>
		public dsDonneesReference.CONFIG_DONNEE_REFRow Enregistrement => (dsDonneesReference.CONFIG_DONNEE_REFRow)_rowDetail;
		public int Numero_Donnee => Enregistrement.NUM_DONNEE_REF;
		public string Libelle_Donnee => Enregistrement.LABEL_DONNEE_REF;
		public int Ordre => Enregistrement.ORDRE;
		public bool EstSupprimer
		{
			get
			{
				return _blnSupprimer;
			}

			set
			{
				_blnSupprimer = value;
			}
		}

		/// <summary>
		/// The source table is bound only when a planning is given and the title is localized only
		/// when a bag is given; the deletion flag starts cleared.
		/// </summary>
		public claAppGestionConfigDonneeReference(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
		{
			if (_oPlanning is object)
			{
				_dtSource = _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF;
			}

			if (_oBag is object)
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1360", "Contrôle de gestion des configurations des données de référence");
			}

			_blnSupprimer = false;
		}

		/// <summary>
		/// Parses p_Code as the number of the new row and refuses when it is not an integer or a
		/// row is already loaded. For example "12" is looked up as 12, and an existing row 12 shows
		/// a message, clears the loaded state and returns false.
		/// </summary>
		public override bool Ajouter(string p_Code)
		{
			if (!int.TryParse(p_Code, out int intDonnee))
				return false;

			if (Enregistrement is object && _blnCharger)
				return false;

			try
			{
				if (_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.FindByNUM_DONNEE_REF((short)intDonnee) is object)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1361", "La donnée de référence existe déjà.");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
					_rowDetail = null;
					_blnCharger = false;
					_blnEdition = false;
					return false;
				}

				// The new row is opened for edit at once; _blnNouveau, set below, makes
				// Enregistrer add it to the table on its first save.
				_rowDetail = _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.InitNewRow(intDonnee);
				_Num_Donnee_Ref_Origine = -1;
				_blnEdition = true;
				_rowDetail.BeginEdit();

				_blnCharger = true;

				f_SauvegardeData();
			}
			catch
			{
				f_Message_Objet_Non_Creer();
			}

			_blnNouveau = true;
			return true;
		}

		/// <summary>
		/// Same as the other overload but without a given number, so no duplicate check happens
		/// here; because the origin is -1, Valider checks the range and uniqueness of whatever
		/// number the row holds unless that number is -1.
		/// </summary>
		public bool Ajouter()
		{
			if (Enregistrement is object && _blnCharger)
				return false;

			try
			{
				_rowDetail = _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.InitNewRow();
				_Num_Donnee_Ref_Origine = -1;
				_blnEdition = true;
				_rowDetail.BeginEdit();

				_blnCharger = true;

				f_SauvegardeData();
			}
			catch
			{
				f_Message_Objet_Non_Creer();
			}

			_blnNouveau = true;
			return true;
		}

		/// <summary>
		/// Finds the row by its number; a null p_Code throws before the try, and a non-integer code
		/// returns false with no message.
		/// </summary>
		public override bool Charger(object p_Code)
		{
			if (!int.TryParse(p_Code.ToString(), out int intDonnee))
				return false;

			try
			{
				_rowDetail = _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.FindByNUM_DONNEE_REF((short)intDonnee);
				if (Enregistrement is null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1362", "La configuration de la donnée de référence n'existe pas");
					_blnCharger = false;
					return false;
				}

				_blnCharger = true;
				// Records the loaded number and clears validity, so a new Valider is required
				// before Enregistrer will write anything.
				_Num_Donnee_Ref_Origine = intDonnee;
				_blnValide = false;

				// An edit is opened only when writable and the row has no Proposed version, that
				// is, no edit already open on it; otherwise _blnEdition stays false, Enregistrer
				// returns true without writing, and Decharger cancels nothing.
				if (!_blnLectureSeule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
				{
					Enregistrement.BeginEdit();
					_blnEdition = true;
					f_SauvegardeData();
				}
				else
				{
					_blnEdition = false;
				}
			}
			catch
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1363", "Erreur lors du chargement de la configuration de la donnée de référence.");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				_blnCharger = false;
				return false;
			}

			return true;
		}

		/// <summary>
		/// The string overload always reports a duplicate; Valider uses the numeric overload below.
		/// </summary>
		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			return false;
		}

		/// <summary>
		/// Returns true when no current row other than the one numbered p_Numero carries p_Libelle.
		/// For example with rows 5 "Couleur" and 7 "Taille", (5, "Taille") gives false and (5,
		/// "Couleur") gives true. Valider passes the origin number so the loaded row itself is left
		/// out.
		/// </summary>
		public bool Controle_Unicite(int p_Numero, string p_Libelle)
		{
			string strFiltre = string.Empty;

			claAppGestionRoot.AddFiltreDifferent(_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, p_Numero);
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.LABEL_DONNEE_REFColumn, ref strFiltre, p_Libelle);

			if (_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// When an edit is open and the data changed, the user is asked; No keeps the row loaded
		/// and returns false, Yes cancels the edit. Unchanged rows are cancelled silently, then all
		/// state flags are cleared.
		/// </summary>
		public override bool Decharger()
		{
			if (Enregistrement is object & _blnEdition)
			{
				if (f_ControleDataModifiees())
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1364", "La configuration de la donnée de référence a été modifiée, désirez-vous annuler les modifications en cours ?");
					if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
					{
						Enregistrement.CancelEdit();
					}
					else
					{
						return false;
					}
				}
				else if (_blnEdition)
				{
					_rowDetail.CancelEdit();
				}
			}

			_rowDetail = null;
			_blnCharger = false;
			_blnValide = false;
			_blnEdition = false;
			_blnNouveau = false;
			return true;
		}

		/// <summary>
		/// Duplication is not offered for this data; always false.
		/// </summary>
		public override bool Dupliquer(object p_Code)
		{
			return false;
		}

		/// <summary>
		/// Writes nothing unless Valider succeeded, and returns true with nothing to do when no
		/// edit is open. A pending deletion goes to f_SupprimerEnregistrement instead of
		/// committing.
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
				if (_blnSupprimer)
					return f_SupprimerEnregistrement();

				// EndEdit commits the proposed values; a new row is then added once, and BeginEdit
				// reopens the edit so the row stays editable after the save.
				Enregistrement.EndEdit();

				if (_blnNouveau)
				{
					_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.AddCONFIG_DONNEE_REFRow(Enregistrement);
					_blnNouveau = false;
				}

				Enregistrement.BeginEdit();
				// The saved number becomes the origin, so the next Valider treats it as unchanged
				// and skips the range and uniqueness checks.
				_Num_Donnee_Ref_Origine = Enregistrement.NUM_DONNEE_REF;
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}

			f_SauvegardeData();
			return true;
		}

		/// <summary>
		/// Only marks the row; the deletion itself happens in Enregistrer after Valider succeeds.
		/// </summary>
		public override bool Supprimer()
		{
			_blnSupprimer = true;
			return true;
		}

		/// <summary>
		/// Validity is cleared first, so any early return leaves Enregistrer refusing to write.
		/// </summary>
		public override bool Valider(ref int p_intCodeRetour)
		{
			_blnValide = false;

			if (!_blnCharger)
				return false;

			if (_blnSupprimer)
			{
				// on verifie que le numero de donnée n'est pas modifié
				if (Enregistrement.NUM_DONNEE_REF != _Num_Donnee_Ref_Origine)
					return false;

				// on verifie que le numero de donnée est pas utilisé
				if (!f_Controle_Existe_Aucune_Donnee(Enregistrement.NUM_DONNEE_REF))
				{
					// Deletion is refused while DONNEE_REF still has rows with this number.
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1365", "Le numéro de données de référence '%1' contient déjà des données", Enregistrement.NUM_DONNEE_REF.ToString());
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return false;
				}

				// on verifie que le numero de donnée est pas utilisé
				if (!f_Controle_Existe_Aucune_Configuration())
				{
					return false;
				}

				_blnValide = true;
				return true;
			}

			// E - verification numéro de donnée
			if (Enregistrement.NUM_DONNEE_REF != _Num_Donnee_Ref_Origine)
			{
				// le numero doit etre compris entre 1 et 899
				if (Enregistrement.NUM_DONNEE_REF <= 0 | Enregistrement.NUM_DONNEE_REF > 899)
				{
					// A changed number must lie between 1 and 899 inclusive: 0 or 900 is rejected,
					// 1 and 899 pass.
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1366", "Le numéro de données de référence '%1' n'est pas valide", Enregistrement.NUM_DONNEE_REF.ToString());
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return false;
				}

				// on verifie que le numero de donnée n'est pas utilisé
				if (!f_Controle_Unicite_Numero_Donnee(Enregistrement.NUM_DONNEE_REF))
				{
					// The new number must not already be used by another configuration row.
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1367", "Le numéro de données de référence '%1' existe déjà", Enregistrement.NUM_DONNEE_REF.ToString());
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return false;
				}

				// on verifie que le numero de donnée est pas utilisé
				if (_Num_Donnee_Ref_Origine != -1)
				{
					// For a row that already existed, the old number must have no DONNEE_REF rows
					// before it can be replaced.
					if (!f_Controle_Existe_Aucune_Donnee(_Num_Donnee_Ref_Origine))
					{
						_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1365", "Le numéro de données de référence '%1' contient déjà des données", Enregistrement.NUM_DONNEE_REF.ToString());
						f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
						return false;
					}
				}
			}

			// E - verification libelle
			if (string.IsNullOrWhiteSpace(Enregistrement.LABEL_DONNEE_REF))
			{
				// The label must contain at least one non-blank character and at most 100
				// characters, so 101 characters are rejected.
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1368", "Le libellé doit être renseigné");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}
			else if (Enregistrement.LABEL_DONNEE_REF.Length > 100)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1369", "Le libellé ne doit pas dépasser %1 caractères", ((short)100).ToString());
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			// on verifie que le libellé n'est pas utilisé
			if (!Controle_Unicite(_Num_Donnee_Ref_Origine, Enregistrement.LABEL_DONNEE_REF))
			{
				// The label must differ from the label of every other configuration row.
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1370", "Le libellé '%1' existe déjà pour une autre donnée de référence", Enregistrement.LABEL_DONNEE_REF);
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			// Only this path and the deletion branch set _blnValide, which Enregistrer requires.
			_blnValide = true;
			return true;
		}

		/// <summary>
		/// Changes the loaded row's number only when the current number is unused and the new one
		/// is free; the duplicate case returns false without a message.
		/// </summary>
		public bool SetNumero(short p_Numero)
		{
			// on verifie que le numero de donnée est modifiable
			if (!EstNumeroModifiable())
				return false;

			// on verifie que le numero de donnée est pas utilisé
			if (!f_Controle_Unicite_Numero_Donnee(p_Numero))
			{
				return false;
			}

			Enregistrement.NUM_DONNEE_REF = p_Numero;
			return true;
		}

		/// <summary>
		/// True only when the loaded number has no DONNEE_REF rows and no configuration refers to
		/// it; only the configuration check shows a message.
		/// </summary>
		public bool EstNumeroModifiable()
		{
			// on verifie que le numero de donnée est pas utilisé
			if (!f_Controle_Existe_Aucune_Donnee(Enregistrement.NUM_DONNEE_REF))
			{
				return false;
			}

			// on verifie que le numero de donnée est pas utilisé
			if (!f_Controle_Existe_Aucune_Configuration())
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// True when DONNEE_REF has no current row with this number; rows already deleted in the
		/// dataset are not counted.
		/// </summary>
		private bool f_Controle_Existe_Aucune_Donnee(int p_Numero_Donnee)
		{
			string strFiltre = string.Empty;
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, p_Numero_Donnee);

			return _oPlanning.dsDonneesReference.DONNEE_REF.Select(strFiltre, "", DataViewRowState.CurrentRows).Length == 0;
		}

		/// <summary>
		/// Checks entity, resource, task and process-information configurations in that order; the
		/// first one using the number shows its message and returns false.
		/// </summary>
		private bool f_Controle_Existe_Aucune_Configuration()
		{
			if (claAppGestionConfigEntite.Existe_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF))
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1371", "Le numéro de données de référence '%1' est utilisé dans la configuration des entités", Enregistrement.NUM_DONNEE_REF.ToString());
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			if (claAppGestionRessource.Existe_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF))
			{
				// The resource message names resources or machines according to the planning's
				// Mode_Service setting.
				if (_oPlanning.Mode_Service)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1372", "Le numéro de données de référence '%1' est utilisé dans la configuration des ressources", Enregistrement.NUM_DONNEE_REF.ToString());
				}
				else
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1373", "Le numéro de données de référence '%1' est utilisé dans la configuration des machines", Enregistrement.NUM_DONNEE_REF.ToString());
				}

				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			if (claAppGestionTache.Existe_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF))
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1374", "Le numéro de données de référence '%1' est utilisé dans la configuration des tâches", Enregistrement.NUM_DONNEE_REF.ToString());
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			if (claAppGestionConfigInformationProcess.Existe_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF))
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1375", "Le numéro de données de référence '%1' est utilisé dans la configuration des informations process", Enregistrement.NUM_DONNEE_REF.ToString());
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return false;
			}

			return true;
		}
		/// <summary>
		/// True when CONFIG_DONNEE_REF has no current row with this number.
		/// </summary>
		private bool f_Controle_Unicite_Numero_Donnee(short p_NumDonnee)
		{
			string strFiltre = string.Empty;
			claAppGestionRoot.AddFiltreEgale(_oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, p_NumDonnee);

			return _oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.Select(strFiltre, "", DataViewRowState.CurrentRows).Length == 0;
		}

		/// <summary>
		/// All flags are reset and the row is deleted in the dataset, then _rowDetail is nulled, so
		/// Enregistrement is null afterwards.
		/// </summary>
		private bool f_SupprimerEnregistrement()
		{
			_blnCharger = false;
			_blnNouveau = false;
			_blnModifier = false;
			_blnEdition = false;
			_blnSupprimer = false;

			_rowDetail.Delete();
			_rowDetail = null;
			return true;
		}
	}
}
