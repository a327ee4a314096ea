/*
 * Holds the years of one calendar as CALENDRIER_ANNEE rows in an array sorted by ANNEE, with one
 * of them as the current row in _rowDetail. Charger selects the calendar's rows and makes the
 * first one current, and SetAnneeCourante switches the current row, opening an edit on it unless
 * read-only or already editing. Ajouter(code, year) builds a row that joins the table and the
 * array only when Enregistrer runs after a successful Valider. Enregistrer ends the edits of every
 * loaded year and reopens one on the current row, so the edits stay open between saves. Decharger
 * cancels the open edits, while Supprimer and Supprimer_Tout delete rows.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace ObvaLio
{
    /// <summary>
    /// The years of one calendar (CALENDRIER_ANNEE rows, each with its annual week type), in the
    /// way claAppGestionCalendrierSemaine holds its weeks: Charger loads all the years of the
    /// calendar, SetAnneeCourante makes one of them the current row.
    /// </summary>
    public class claAppGestionCalendrierAnnee : claAppGestionRoot
    {
        /// <summary>
        /// The loaded years, sorted by ANNEE when Charger fills it, and never null: it is empty at
        /// construction and after Decharger. A new year that has not been saved is not in it.
        /// </summary>
        private dsCalendrier.CALENDRIER_ANNEERow[] _tabCalendrierAnnees;
        /// <summary>
        /// Records the calendar code given to the last Charger or Ajouter.
        /// </summary>
        private string _strCodeCalendrier;

        public claAppGestionCalendrierAnnee(claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            if (_oPlanning != null)
                this._dtSource = _oPlanning.dsCalendrier.CALENDRIER_ANNEE;
            if (_oBag != null)
                this._strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0240", "Contrôle de gestion des calendriers");
            // Starting empty lets Enregistrements, SetAnneeCourante and the loops in Decharger and
            // Enregistrer run before any Charger.
            _tabCalendrierAnnees = new dsCalendrier.CALENDRIER_ANNEERow[0];
        }

        public dsCalendrier.CALENDRIER_ANNEERow Enregistrement => (dsCalendrier.CALENDRIER_ANNEERow)_rowDetail;

        public dsCalendrier.CALENDRIER_ANNEERow[] Enregistrements => _tabCalendrierAnnees;

        /// <summary>Makes the year the current row; false when the calendar has no such year.</summary>
        public bool SetAnneeCourante(short p_Annee)
        {
            // Deleted rows are skipped before ANNEE is read, since a deleted DataRow's values
            // cannot be read.
            dsCalendrier.CALENDRIER_ANNEERow row = _tabCalendrierAnnees.FirstOrDefault(r => r != null && r.RowState != DataRowState.Deleted && r.ANNEE == p_Annee);
            if (row == null)
                return false;
            // Returning early keeps a second BeginEdit off a row that is already current.
            if (ReferenceEquals(row, _rowDetail))
                return true;
            // Only the reference is dropped. The previous year's open edit is ended later by
            // Enregistrer's loop or cancelled by Decharger; a new unsaved year, being outside the
            // array, ends up in neither.
            DechargerCourant();
            _rowDetail = row;
            _blnNouveau = false;
            // A Proposed version means an edit was opened earlier in this load, so the row is
            // reused with _blnEdition false.
            if (this._blnLectureSeule || row.HasVersion(DataRowVersion.Proposed))
                _blnEdition = false;
            else
            {
                row.BeginEdit();
                _blnEdition = true;
            }
            f_SauvegardeData();
            return true;
        }

        /// <summary>Leaves the current year (its pending edit is kept for Enregistrer).</summary>
        public void DechargerCourant()
        {
            _rowDetail = null;
            _blnNouveau = false;
        }

        /// <summary>New year of the calendar, the current row (added to the table by Enregistrer).</summary>
        public bool Ajouter(string p_strCodeCalendrier, short p_Annee)
        {
            // Only one new year can be pending at a time.
            if (Enregistrement != null && _blnNouveau)
                return false;
            // The lookup uses the (calendar code, year) key, so a second row for the same year is
            // refused before the row is built.
            if (_oPlanning.dsCalendrier.CALENDRIER_ANNEE.FindByCOD_CALENDRIERANNEE(p_strCodeCalendrier, p_Annee) != null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0260", "Le calendrier '%1' pour la date du '%2' existe déjà.", p_strCodeCalendrier, p_Annee.ToString());
                this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            _strCodeCalendrier = p_strCodeCalendrier;
            // InitNewRow fills the code and year, and the row stays outside the table until
            // Enregistrer.
            _rowDetail = _oPlanning.dsCalendrier.CALENDRIER_ANNEE.InitNewRow(p_strCodeCalendrier, p_Annee);
            _blnEdition = true;
            _blnCharger = true;
            _blnNouveau = true;
            // Opening the edit gives Enregistrer's EndEdit and Supprimer's CancelEdit an edit to
            // close.
            this._rowDetail.BeginEdit();
            this.f_SauvegardeData();
            return true;
        }

        public override bool Ajouter(string p_Code)
        {
            // A year needs its number, so this single-code overload only sets a message and adds
            // nothing.
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0247", "L'ajout d'une année n'est pas possible par cette fonction");
            return false;
        }

        public override bool Charger(object p_strCodeCalendrier)
        {
            return Charger(p_strCodeCalendrier.ToString());
        }

        /// <summary>Loads the years of the calendar, in order; the first becomes the current row.</summary>
        public bool Charger(string p_strCodeCalendrier)
        {
            this._strCodeCalendrier = p_strCodeCalendrier;
            string strFiltre = string.Empty;
            // Builds an equality filter on COD_CALENDRIER for the requested code.
            AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_ANNEE.COD_CALENDRIERColumn, ref strFiltre, p_strCodeCalendrier, false);
            // CurrentRows excludes deleted years, and the sort on ANNEE puts the earliest year
            // first.
            _tabCalendrierAnnees = (dsCalendrier.CALENDRIER_ANNEERow[])_oPlanning.dsCalendrier.CALENDRIER_ANNEE.Select(strFiltre, _oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn.ColumnName, DataViewRowState.CurrentRows);
            // Clearing the current row first stops the ReferenceEquals shortcut in
            // SetAnneeCourante from matching a stale row, so the first year gets its edit opened.
            _rowDetail = null;
            _blnEdition = false;
            if (_tabCalendrierAnnees.Length != 0)
                SetAnneeCourante(_tabCalendrierAnnees[0].ANNEE);
            // A calendar with no years still counts as loaded, with no current row.
            _blnCharger = true;
            // Each load needs a fresh Valider before Enregistrer will run.
            _blnValide = false;
            _blnNouveau = false;
            return true;
        }

        /// <summary>True when the calendar has no other row of that year.</summary>
        public bool Controle_Unicite(string p_strCodeCalendrier, short p_Annee)
        {
            // Only a new year is checked, because an existing row would match itself.
            if (_blnNouveau)
            {
                string strFiltre = string.Empty;
                AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_ANNEE.COD_CALENDRIERColumn, ref strFiltre, p_strCodeCalendrier, false);
                AddFiltreEgale(_oPlanning.dsCalendrier.CALENDRIER_ANNEE.ANNEEColumn, ref strFiltre, p_Annee, false);
                if (_oPlanning.dsCalendrier.CALENDRIER_ANNEE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0260", "Le calendrier '%1' pour la date du '%2' existe déjà.", p_strCodeCalendrier, p_Annee.ToString());
                    this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// This code/label overload is not used for years and returns false; Valider calls the
        /// (code, year) overload.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>Unloads the years; the pending edits are cancelled.</summary>
        public override bool Decharger()
        {
            // In read-only mode no edit was opened, so there is nothing to cancel.
            if (!_blnLectureSeule)
            {
                foreach (dsCalendrier.CALENDRIER_ANNEERow row in _tabCalendrierAnnees)
                {
                    if (row != null && row.RowState != DataRowState.Deleted)
                        row.CancelEdit();
                }
            }
            // A pending new year is not in the array and is simply dropped with the reset.
            _tabCalendrierAnnees = new dsCalendrier.CALENDRIER_ANNEERow[0];
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            _blnNouveau = false;
            return true;
        }

        public override bool Dupliquer(object p_strCodeCalendrier)
        {
            return false;
        }

        /// <summary>Commits the edits of every year; a new year enters the table and the list.</summary>
        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            // Closes the edits left open on years visited through SetAnneeCourante, not only the
            // current one.
            foreach (dsCalendrier.CALENDRIER_ANNEERow row in _tabCalendrierAnnees)
            {
                if (row != null && row.RowState != DataRowState.Deleted)
                    row.EndEdit();
            }
            if (Enregistrement != null)
            {
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    _oPlanning.dsCalendrier.CALENDRIER_ANNEE.AddCALENDRIER_ANNEERow(Enregistrement);
                    // The new year is appended at the end, so the array is no longer sorted when
                    // that year is earlier than the loaded ones.
                    Array.Resize(ref _tabCalendrierAnnees, _tabCalendrierAnnees.Length + 1);
                    _tabCalendrierAnnees[_tabCalendrierAnnees.Length - 1] = Enregistrement;
                    _blnNouveau = false;
                }
                // Reopening the edit keeps later changes cancellable by Decharger and keeps
                // Supprimer usable on this row.
                Enregistrement.BeginEdit();
                f_SauvegardeData();
            }
            return true;
        }

        /// <summary>Deletes the current year.</summary>
        public override bool Supprimer()
        {
            // Acts only on a current row whose edit this object opened; otherwise nothing happens,
            // yet true is returned.
            if (_blnCharger && Enregistrement != null && _blnEdition)
            {
                // The row is removed from the array by reference, so other rows of the same year
                // are not affected.
                _tabCalendrierAnnees = _tabCalendrierAnnees.Where(r => !ReferenceEquals(r, Enregistrement)).ToArray();
                _rowDetail.CancelEdit();
                // A new year was never added to the table, so dropping it is enough.
                if (!_blnNouveau)
                    Enregistrement.Delete();
                _rowDetail = null;
                _blnNouveau = false;
            }
            return true;
        }

        /// <summary>Deletes every year of the calendar.</summary>
        public bool Supprimer_Tout()
        {
            if (_blnCharger)
            {
                // Every live loaded year is marked deleted, and Decharger below then skips those
                // rows when cancelling edits and empties the array.
                foreach (dsCalendrier.CALENDRIER_ANNEERow row in _tabCalendrierAnnees)
                {
                    if (row != null && row.RowState != DataRowState.Deleted)
                        row.Delete();
                }
            }
            Decharger();
            return true;
        }

        /// <summary>
        /// Return code 1: no calendar code. With no current row it passes. Uniqueness is checked
        /// for a new year only.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Clearing the flag first means any failed check leaves Enregistrer refusing to save.
            _blnValide = false;
            if (this.Enregistrement != null)
            {
                if (this.Enregistrement.COD_CALENDRIER.Trim().Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0253", "Le code calendrier n'est pas renseigné.");
                    this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    p_intCodeRetour = 1;
                    return false;
                }
                // A duplicate year returns false without setting p_intCodeRetour, so the caller's
                // value stands.
                if (EstNouveau && !Controle_Unicite(Enregistrement.COD_CALENDRIER, Enregistrement.ANNEE))
                    return false;
            }
            // With no current row there is nothing to check, and validation passes.
            _blnValide = true;
            return true;
        }
    }
}
