/*
 * Manages one activity row of the planning's ACTIVITE table. Ajouter builds a detached row, or
 * Charger finds an existing one and opens an edit on it. Valider then checks the code and
 * duplicates, and Enregistrer ends the edit, adding a new row to the table. Decharger cancels only
 * an edit that this load opened. Charger also points the companion activity-resource manager at
 * the same activity code. The steps share state through the base fields _rowDetail, _blnCharger,
 * _blnValide, _blnNouveau and _blnEdition, and Enregistrer and Supprimer refuse to run until
 * Valider has succeeded.
 */
using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Gestion d'une activité (opération) : one ACTIVITE row, with the activity-resource links
    /// of that activity (ActiviteRessource) and the label of its unit of work.
    /// </summary>
    public class claAppGestionActivite : claAppGestionRoot
    {
        /// <summary>
        /// Built in the constructor with the same bag and planning; Charger sets its
        /// ActivitePrincipale to the loaded code.
        /// </summary>
        private claAppGestionActiviteRessource _oActiviteRessource;

        public claAppGestionActivite(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            // Without a planning, the source table and the code and label column names stay unset;
            // only the default sort and the resource manager are set.
            if (_oPlanning != null)
            {
                _dtSource = _oPlanning.dsActivite.ACTIVITE;
                _strNomChampCode = _oPlanning.dsActivite.ACTIVITE.COD_ACTIVITEColumn.ColumnName;
                _strNomChampLibelle = _oPlanning.dsActivite.ACTIVITE.LIB_ACTIVITEColumn.ColumnName;
            }
            _strTriDefaut = "ORDRE";
            _oActiviteRessource = new claAppGestionActiviteRessource(p_oBag, p_oPlanning);
        }

        public dsActivite0.ACTIVITERow Enregistrement => (dsActivite0.ACTIVITERow)_rowDetail;

        public string Code_Activite => EstCharger ? Enregistrement.COD_ACTIVITE : string.Empty;

        /// <summary>Label of the activity's unit of work; empty when it has none.</summary>
        public string Libelle_Unite_Oeuvre
        {
            get
            {
                if (!EstCharger || Enregistrement.IsCOD_UNITE_OEUVRENull())
                    return string.Empty;
                // A unit-of-work code that is missing from UNITE_OEUVRE gives an empty label
                // rather than an error.
                dsUniteOeuvre0.UNITE_OEUVRERow row = _oPlanning.dsUniteOeuvre.UNITE_OEUVRE.FindByCOD_UNITE_OEUVRE(Enregistrement.COD_UNITE_OEUVRE);
                return row == null ? string.Empty : row.LIB_UNITE_OEUVRE;
            }
        }

        /// <summary>The activity-resource links of the loaded activity.</summary>
        public claAppGestionActiviteRessource ActiviteRessource => _oActiviteRessource;

        public override bool Ajouter(string p_strCodeActivite)
        {
            // A loaded row blocks a new one, so the caller has to Decharger before adding.
            if (_rowDetail != null && _blnCharger)
                return false;
            _rowDetail = _oPlanning.dsActivite.ACTIVITE.NewACTIVITERow();
            // The code is stored in upper case, so "ab" is saved as "AB".
            Enregistrement.COD_ACTIVITE = p_strCodeActivite.ToUpper();
            Enregistrement.LIB_ACTIVITE = string.Empty;
            _blnCharger = true;
            // The row is still detached from the table and unvalidated; Enregistrer adds it only
            // after Valider.
            _blnValide = false;
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }

        public override bool Charger(object p_strCodeActivite)
        {
            return Charger(p_strCodeActivite.ToString());
        }

        public bool Charger(string p_strCodeActivite)
        {
            // FindByCOD_ACTIVITE searches by primary key, so an unknown code yields null and the
            // message below.
            _rowDetail = _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(p_strCodeActivite);
            if (_rowDetail == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0360", "Le code '%1' n'est pas connu.", new string[] { p_strCodeActivite });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            _blnCharger = true;
            _blnValide = false;
            // An existing Proposed version means an edit is already open on the row, so none is
            // started and _blnEdition stays false. Decharger then leaves that other edit
            // untouched; read-only mode opens no edit either.
            if (!_rowDetail.HasVersion(DataRowVersion.Proposed) && Lecture_Seule == false)
            {
                _rowDetail.BeginEdit();
                _blnEdition = true;
            }
            else
            {
                _blnEdition = false;
            }
            // Keeps the resource links in step with the activity just loaded.
            _oActiviteRessource.ActivitePrincipale = p_strCodeActivite;
            f_SauvegardeData();
            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            // The filter compares COD_ACTIVITE with the code prepared by SqlTools.PrepareString;
            // the label argument plays no part.
            string strFiltre = _oPlanning.dsActivite.ACTIVITE.COD_ACTIVITEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code, true);
            // CurrentRows leaves deleted rows out, so a deleted activity's code counts as free.
            return _oPlanning.dsActivite.ACTIVITE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length == 0;
        }

        /// <summary>A pending edit that this load opened is cancelled.</summary>
        public override bool Decharger()
        {
            // Only an edit opened by Charger is cancelled, which discards the unsaved field
            // changes.
            if (Enregistrement != null && _blnEdition)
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

        public override bool Enregistrer()
        {
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // EndEdit commits the proposed values; for a new detached row it only ends the edit.
            _rowDetail.EndEdit();
            if (_blnNouveau)
            {
                // The row is added once, and clearing _blnNouveau keeps a second save from adding
                // it again.
                _oPlanning.dsActivite.ACTIVITE.AddACTIVITERow(Enregistrement);
                _blnNouveau = false;
            }
            f_SauvegardeData();
            return true;
        }

        public override bool Supprimer()
        {
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // An added row is removed outright by Delete, while an existing row is marked Deleted.
            Enregistrement.Delete();
            return true;
        }

        public override bool Valider(ref int p_intCodeRetour)
        {
            p_intCodeRetour = 1;
            if (string.IsNullOrWhiteSpace(Enregistrement.COD_ACTIVITE))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", new string[] { "Code" });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The duplicate check runs for new rows only; the new row is not yet in the table, so
            // any match is another activity.
            if (_blnNouveau && _oPlanning.dsActivite.ACTIVITE.FindByCOD_ACTIVITE(Enregistrement.COD_ACTIVITE) != null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0330", "Le code '%1' existe déjà.", new string[] { Enregistrement.COD_ACTIVITE });
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // Return code 0 means valid, and 1 means a missing or duplicate code.
            p_intCodeRetour = 0;
            _blnValide = true;
            return true;
        }
    }
}
