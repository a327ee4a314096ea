/*
 * Edits one row of the planning dataset's TACHE_ELEMENT_TECHNIQUE table, keyed by task id and
 * element position, through a load, validate and save cycle driven by the flags it shares with
 * claAppGestionRoot. Ajouter or Charger opens the row for editing. Valider checks its code against
 * the ELEMENT_TECHNIQUE table and sets _blnValide. Enregistrer then adds, commits, cancels or
 * deletes the row. Supprimer only sets a flag that Enregistrer acts on, while Decharger cancels
 * the open edit and clears every flag. The overrides keyed by a single string or object return
 * fixed values.
 */
using System;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Gestion d'un élément technique d'une tâche (TACHE_ELEMENT_TECHNIQUE) : the code of the
    /// technical element at position NUM_ELEMENT_TECHNIQUE on the task.
    /// </summary>
    public class claAppGestionTacheElementTechnique : claAppGestionRoot
    {
        /// <summary>
        /// Set by Supprimer and cleared by each load, by Decharger and by the delete branch of
        /// Enregistrer; while it is set, Valider passes without checking and Enregistrer removes
        /// the row instead of saving it.
        /// </summary>
        private bool _blnSupprimer;

        public claAppGestionTacheElementTechnique(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE;
            _blnSupprimer = false;
        }

        /// <summary>
        /// Typed view of _rowDetail; it is null when nothing is loaded.
        /// </summary>
        public new dsTache1.TACHE_ELEMENT_TECHNIQUERow Enregistrement => (dsTache1.TACHE_ELEMENT_TECHNIQUERow)_rowDetail;

        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>New row of the task at that position (added to the table by Enregistrer).</summary>
        public bool Ajouter(long p_IdTache, int p_NumElement)
        {
            // Refuses while a row is already loaded, so Decharger must run before another row is
            // opened.
            if (this.Enregistrement != null && _blnCharger)
                return false;
            // The pair of task and position is looked up through the table's key finder, so a
            // second row at the same position is refused before it is created.
            if (_oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE(p_IdTache, (short)p_NumElement) != null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1447", "L'enregistrement existe déjà.");
                return false;
            }
            // The new row stays detached until Enregistrer adds it, so an Ajouter followed by
            // Decharger leaves the table unchanged.
            _rowDetail = _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.NewTACHE_ELEMENT_TECHNIQUERow();
            Enregistrement.ID_TACHE = p_IdTache;
            Enregistrement.NUM_ELEMENT_TECHNIQUE = (short)p_NumElement;
            Enregistrement.COD_ELEMENT_TECHNIQUE = string.Empty;
            _blnEdition = true;
            Enregistrement.BeginEdit();
            _blnCharger = true;
            _blnNouveau = true;
            _blnSupprimer = false;
            f_SauvegardeData();
            return true;
        }

        public override bool Charger(object p_Code)
        {
            return false;
        }

        public bool Charger(long p_IdTache, int p_NumElement)
        {
            // Same guard as Ajouter: the loaded row must be released first.
            if (this.Enregistrement != null && _blnCharger)
                return false;
            _rowDetail = _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE(p_IdTache, (short)p_NumElement);
            if (_rowDetail == null)
            {
                _blnCharger = false;
                _blnEdition = false;
                return false;
            }
            _blnValide = false;
            // An edit is opened only when the planning is writable and the row has no proposed
            // version yet. Otherwise _blnEdition stays false, and Enregistrer then returns true
            // without touching the row.
            if (!Lecture_Seule && !_rowDetail.HasVersion(DataRowVersion.Proposed))
            {
                _blnEdition = true;
                Enregistrement.BeginEdit();
            }
            else
            {
                _blnEdition = false;
            }
            _blnCharger = true;
            _blnNouveau = false;
            _blnSupprimer = false;
            f_SauvegardeData();
            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return true;
        }

        /// <summary>A pending edit that this load opened is cancelled.</summary>
        public override bool Decharger()
        {
            if (_blnCharger == false)
                return true;
            // Cancels only an edit this object opened on a row in the table; a detached row from
            // Ajouter is simply dropped.
            if (this.Enregistrement != null && _blnEdition && Enregistrement.RowState != DataRowState.Detached)
                this.Enregistrement.CancelEdit();
            _rowDetail = null;
            _blnCharger = false;
            _blnEdition = false;
            _blnValide = false;
            _blnNouveau = false;
            _blnSupprimer = false;
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        public override bool Enregistrer()
        {
            if (_blnCharger == false)
                return true;
            // Valider must have succeeded since the load; otherwise nothing is saved and false is
            // returned.
            if (_blnValide == false || Enregistrement == null)
                return false;
            if (_blnEdition == false)
                return true;
            if (_blnSupprimer)
            {
                _blnCharger = false;
                _blnSupprimer = false;
                // A new row was never added to the table, so cancelling its edit discards it; an
                // existing row is deleted instead.
                if (_blnNouveau)
                    _rowDetail.CancelEdit();
                else
                    _rowDetail.Delete();
                _rowDetail = null;
            }
            else
            {
                // The row joins the table on its first save only; _blnNouveau is cleared below, so
                // later saves just commit.
                if (_blnNouveau)
                    _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(Enregistrement);
                // Commits when f_ControleDataModifiees reports true and cancels the edit
                // otherwise.
                if (f_ControleDataModifiees())
                    _rowDetail.EndEdit();
                else
                    _rowDetail.CancelEdit();
                f_SauvegardeData();
                // Reopens the edit so the row stays loaded and editable after the save; Decharger
                // later cancels this edit.
                _rowDetail.BeginEdit();
            }
            _blnNouveau = false;
            _blnModifier = false;
            return true;
        }

        /// <summary>Only flags the element: Enregistrer removes it after Valider.</summary>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            return true;
        }

        /// <summary>The code must name an existing technical element (an empty code is allowed).</summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            if (_blnCharger == false || _blnSupprimer)
            {
                _blnValide = true;
                return true;
            }
            // A row already deleted from the table needs no code check.
            if (_rowDetail.RowState == DataRowState.Deleted)
            {
                _blnValide = true;
                return true;
            }
            // A null code counts as empty and passes. A code such as "X1" must match an
            // ELEMENT_TECHNIQUE row, and it is quoted through PrepareString before it goes into
            // the Select filter.
            string strCode = Enregistrement.IsCOD_ELEMENT_TECHNIQUENull() ? string.Empty : Enregistrement.COD_ELEMENT_TECHNIQUE;
            if (strCode.Length > 0 && _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(
                _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + CalreVo.Kernel.SqlTools.PrepareString(strCode, true)).Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0360", "Le code '%1' n'est pas connu.", new string[] { strCode });
                return false;
            }
            _blnValide = true;
            return true;
        }
    }
}
