/*
 * Manages the work-unit table of the planning: creating, duplicating, loading for edit,
 * validating, saving and deleting UNITE_OEUVRE rows. A record is opened with Ajouter, Dupliquer or
 * Charger, checked by Valider, which sets the flag Enregistrer and Supprimer require, and released
 * by Decharger. f_SauvegardeData is called after each creation, load and save, and Decharger asks
 * f_ControleDataModifiees before it drops pending edits. The ORDRE column is kept consistent
 * through Gestion_Decalage_Ordre_Montant when a duplicate is saved and Gestion_Decalage_Ordre
 * after a deletion.
 */
using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{

	//================================================================================
	public class claAppGestionUniteOeuvre : claAppGestionRoot
	{
		public claAppGestionUniteOeuvre()
		{
		}

		public claAppGestionUniteOeuvre(claBag p_oBag, ClaAppPlanning p_oPlanning)
			: base(p_oBag, p_oPlanning)
		{
			// Column names are only set when a planning is given.
			if (_oPlanning != null)
			{
				_dtSource = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE;
				_strNomChampCode = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.COD_UNITE_OEUVREColumn.ColumnName;
				_strNomChampLibelle = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.LIB_UNITE_OEUVREColumn.ColumnName;
			}
			_strNomChampCouleur = "COULEUR";
			_strTriDefaut = "ORDRE";
			_lstIDChampsNonAnnulable.Add(2);
		}


		public dsUniteOeuvre.UNITE_OEUVRERow Enregistrement
		{
			get
			{
				return ((dsUniteOeuvre.UNITE_OEUVRERow)_rowDetail);
			}
		}


		public override bool Ajouter(string p_strCodeUniteOeuvre)
		{
			// Refuses while another record is loaded.
			if (_rowDetail != null && _blnCharger == true)
				return false;

			try
			{
				_rowDetail = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.InitNewRow(p_strCodeUniteOeuvre);
				// Codes are stored in upper case.
				Enregistrement.COD_UNITE_OEUVRE = p_strCodeUniteOeuvre.ToUpper();
				// A registry setting chooses between the next automatic colour and white.
				if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur,
								eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Unite_Oeuvre))
				{
					Enregistrement.COULEUR = Get_Prochaine_Couleur();
				}
				else
				{
					Enregistrement.COULEUR = System.Drawing.Color.White.ToArgb();
				}
				_blnCharger = true;
				_blnValide = false;
			}
			catch
			{
			}

			// Any exception above is swallowed; the record is still marked new and true is
			// returned.
			_blnNouveau = true;
			f_SauvegardeData();
			return true;
		}

		public override bool Annuler()
		{
			return base.Annuler();
		}


		public override bool Charger(object p_strCodeUniteOeuvre)
		{
			return Charger(p_strCodeUniteOeuvre.ToString());
		}

		public bool Charger(string p_strCodeUniteOeuvre)
		{
			try
			{
				// Lookup by the primary key; a missing code shows an error and returns false.
				_rowDetail = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByCOD_UNITE_OEUVRE(p_strCodeUniteOeuvre);
				if (_rowDetail == null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0425", "L'unité d'œuvre '%1' n'existe pas", new string[] { p_strCodeUniteOeuvre });
					_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					_blnCharger = false;
					return false;
				}

				_blnCharger = true;
				_blnValide = false;
				// The edit is only opened when the row has no proposed version and the instance is
				// not read-only; _blnEdition records whether this call opened it, which Decharger
				// relies on.
				if (!_rowDetail.HasVersion(DataRowVersion.Proposed) && Lecture_Seule == false)
				{
					_rowDetail.BeginEdit();
					_blnEdition = true;
				}
				else {
					_blnEdition = false;
				}
				f_SauvegardeData();
				return true;
			}
			catch
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0427", "Erreur lors du chargement de l'unité d'œuvre");
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				_blnCharger = false;
				return false;
			}
		}


		public override bool Controle_Unicite(string p_Code, string p_Libelle)
		{
			// True only when no current row has the same code or the same label.
			string strFiltre = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.COD_UNITE_OEUVREColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code, true);
			strFiltre = strFiltre + " OR " + _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.LIB_UNITE_OEUVREColumn.ColumnName + " = " + SqlTools.PrepareString(p_Libelle, true);
			return ((dsUniteOeuvre.UNITE_OEUVRERow[])_oPlanning.dsUniteOeuvre.UNITE_OEUVRE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows)).Length == 0;
		}

		public override bool Decharger()
		{
			// Only an edit opened by Charger is cancelled here; other records are released as they
			// are.
			if (Enregistrement != null && _blnEdition == true)
			{
				if (f_ControleDataModifiees() == true)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0428", "L'unité d'œuvre a été modifiée, désirez-vous annuler les modifications en cours ?");
					_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
					// Answering No keeps the record loaded and returns false; Yes discards the
					// changes.
					if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
						return false;
					else
						_rowDetail.CancelEdit();
				}
				else
				{
					Enregistrement.CancelEdit();
				}
			}
			_rowDetail = null;
			_blnCharger = false;
			_blnValide = false;
			return true;
		}

		public override bool Dupliquer(object p_Code)
		{
			string strCode = p_Code.ToString();
			dsUniteOeuvre.UNITE_OEUVRERow rowSource = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByCOD_UNITE_OEUVRE(strCode);
			string strCodeDupliquer = rowSource.COD_UNITE_OEUVRE;
			string strLibelleDupliquer = rowSource.LIB_UNITE_OEUVRE;

			// Code and label are passed by reference and come back as the values for the copy.
			Dupliquer_Code(ref strCodeDupliquer, ref strLibelleDupliquer);

			if (Ajouter(strCodeDupliquer) == true)
			{
				// Remembering the source code makes Enregistrer shift the order values when the
				// copy is saved.
				_strCodeDupliquer = rowSource.COD_UNITE_OEUVRE;
				Enregistrement.LIB_UNITE_OEUVRE = strLibelleDupliquer;
				// The copy is placed right after its source: a source with ORDRE 3 gives a copy
				// with ORDRE 4.
				Enregistrement.ORDRE = rowSource.ORDRE + 1;
				Enregistrement.COULEUR = rowSource.COULEUR;
			}
			f_SauvegardeData();
			return true;
		}


		public override bool Enregistrer()
		{
			if (_blnValide == false)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}

			try
			{
				_rowDetail.EndEdit();
				if (_blnNouveau == true)
				{
					// Only a saved duplicate shifts the order values, and this happens before the
					// new row is added to the table.
					if (_strCodeDupliquer.Trim().Length > 0)
					{
						Gestion_Decalage_Ordre_Montant(_oPlanning.dsUniteOeuvre.UNITE_OEUVRE.ORDREColumn, Enregistrement.ORDRE);
					}

					_oPlanning.dsUniteOeuvre.UNITE_OEUVRE.AddUNITE_OEUVRERow((dsUniteOeuvre.UNITE_OEUVRERow)_rowDetail);
					_blnNouveau = false;
				}
			}
			catch
			{
				f_Message_Objet_Non_Enregistrer("");
				return false;
			}
			f_SauvegardeData();
			return true;
		}


		public override bool Supprimer()
		{
			// Valider must have succeeded before deletion.
			if (_blnValide == false)
			{
				f_Message_Objet_Non_Valider();
				return false;
			}

			// Deletion is refused while any resource or activity still uses this code.
			string strFiltre = _oPlanning.dsRessource.RESSOURCE.COD_UNITE_OEUVREColumn.ColumnName + " = " + SqlTools.PrepareString(Enregistrement.COD_UNITE_OEUVRE, true);

			if (_oPlanning.dsRessource.RESSOURCE.Select(strFiltre).Length > 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0429", "L'unité d'œuvre '%1' est utilisée dans au moins une ressource.", new string[] { Nom() });
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			// Controle de l'utilisation
			strFiltre = _oPlanning.dsActivite.ACTIVITE.COD_UNITE_OEUVREColumn.ColumnName + " = " + SqlTools.PrepareString(Enregistrement.COD_UNITE_OEUVRE, true);

			if (_oPlanning.dsActivite.ACTIVITE.Select(strFiltre).Length > 0)
			{
				_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0431", "L'unité d'œuvre '%1' est utilisée dans au moins une opération.", new string[] { Nom() });
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
				f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
			_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0432", "Etes-vous sûr de vouloir supprimer l'unité d'œuvre '%1' ?", new string[] { Nom() });
			if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
				return false;

			// The order is read before Delete because a deleted row's current values can no longer
			// be read.
			var ordre = Enregistrement.ORDRE;
			Enregistrement.Delete();
			if (Gestion_Decalage_Ordre(_oPlanning.dsUniteOeuvre.UNITE_OEUVRE.ORDREColumn, ordre) == false)
				throw new Exception("Internal error, while changing orders in GroupeRessource table");

			return true;
		}


		public override bool Valider(ref int p_intCodeRetour)
		{
			// Writes the code back because Controler_Code takes it by reference and may change it.
			bool Controler_Code_Enregistrement()
			{
				string strCode = Enregistrement.COD_UNITE_OEUVRE;
				bool blnResultat = claAppDonnee.Controler_Code(ref strCode);
				Enregistrement.COD_UNITE_OEUVRE = strCode;
				return blnResultat;
			}

			// * Valider
			try
			{
				_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0433", "Validation de l'unité d'œuvre");
				// The return code tells the caller which field failed: 1 for the code, 2 for the
				// label, 0 on success.
				p_intCodeRetour = 1;

				Enregistrement.COD_UNITE_OEUVRE = Enregistrement.COD_UNITE_OEUVRE.Trim();
				if (Enregistrement.COD_UNITE_OEUVRE.Length == 0)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { "Code de l'unité d'œuvre." });
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}

				if (!Controler_Code_Enregistrement())
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0219", "Le code n'est pas conforme.");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}

				// Only new records are checked against existing codes, since a loaded record would
				// find itself.
				if (_blnNouveau == true && _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByCOD_UNITE_OEUVRE(Enregistrement.COD_UNITE_OEUVRE) != null)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0330", "Le code '%1' existe déjà.", new string[] { Enregistrement.COD_UNITE_OEUVRE });
					_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0434", "Contrôle de gestion des unités d'œuvre.");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}

				p_intCodeRetour = 2;
				Enregistrement.LIB_UNITE_OEUVRE = Enregistrement.LIB_UNITE_OEUVRE.Trim();
				if (Enregistrement.LIB_UNITE_OEUVRE.Length == 0)
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { "Libellé de l'unité d'œuvre" });
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}

				// The record's own code is passed too, along with the label.
				if (_oPlanning.dsUniteOeuvre.UNITE_OEUVRE.ExistsLibelle(Enregistrement.LIB_UNITE_OEUVRE, Enregistrement.COD_UNITE_OEUVRE))
				{
					_strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0221", "Le libellé '%1' existe déjà.", new string[] { Enregistrement.LIB_UNITE_OEUVRE });
					_strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0430", "Contrôle de gestion des unités d'œuvre");
					f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}
			}
			catch
			{
				// An exception returns false with no message, leaving the return code at 1 or 2.
				return false;
			}

			p_intCodeRetour = 0;
			_blnValide = true;
			return true;
		}
	}
}
