/*
 * Manages the resource families of one activity, the groups of machines that can work for that
 * activity, held as rows of a typed DataSet owned by the planning object. Charger(object) loads
 * every family of an activity into Enregistrements, while Charger(int) and Ajouter put a single
 * row in the inherited _rowDetail that Enregistrement exposes. An edit follows the base flags:
 * Ajouter or Charger(int), then Valider sets _blnValide, then Enregistrer commits the row and adds
 * it to the table if it is new. Supprimer deletes only after Controle_Supprimer finds no machine
 * linked to the family, and Decharger discards pending edits and resets all state.
 */
using ObvaLio.AppLayer;
using System;
using System.Windows.Forms;
using System.Data;

namespace ObvaLio
{
    public class claAppGestionActiviteRessourceFamille : claAppGestionRoot
    {
        #region Public
        public claAppGestionActiviteRessourceFamille(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning) { }

        
        /// <summary>
        /// All families of the activity given to Charger(object), sorted by NUM_FAMILLE_RESSOURCE;
        /// null before that call and after Decharger.
        /// </summary>
        private dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow[] _tabRowFamille;

        /// <summary>
        /// Casts the inherited _rowDetail; null until Charger(int) or Ajouter sets it.
        /// </summary>
        public dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow Enregistrement
        {
            get { return (dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow)_rowDetail; }
        }

        public dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow[] Enregistrements
        {
            get { return _tabRowFamille; }
        }
        /// <summary>
        /// Contrôle si la famille peut être supprimée
        /// Conditions:
        /// La famille ne doit être liée à aucune ressource
        /// </summary>
        public bool Controle_Supprimer()
        {
            string strFiltre = string.Empty;
            // Verification de la liaison avec les ressources
            AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn, ref strFiltre, Enregistrement.ID_ACTIVITE_FAMILLE_RESSOURCE);
            // CurrentRows leaves out deleted ACTIVITE_RESSOURCE rows, so only machines still
            // present stop the deletion.
            if (_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows).Length > 0)
            {
                // The message is only stored in _strMessage, not shown; Supprimer returns false
                // and the caller must read it.
                _strMessage = (this._oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0235", "La famille  %1 ne peut pas être supprimée car elle est liée à des machines", Enregistrement.LIB_ACTIVITE_FAMILLE_RESSOURCE));
                return false;
            }

            return true;
        }

        /// <summary>
        /// Retourne l'identifiant correspondant au numéro de famille du paramètre
        /// </summary>
        /// <param name="p_numFamille">Numéro famille</param>
        public int getIdentifiantFamille(int p_numFamille)
        {
            // Searches only the list loaded by Charger(object); -1 means not loaded, no families,
            // or no row with that number.
            if (!EstCharger)
                return -1;
            if (_tabRowFamille == null || _tabRowFamille.Length == 0)
                return -1;
            foreach (dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow n in _tabRowFamille)
            {
                if (n.NUM_FAMILLE_RESSOURCE == p_numFamille)
                    return n.ID_ACTIVITE_FAMILLE_RESSOURCE;
            }
            return -1;
        }

        public bool Ajouter(string p_CodeActivite, int p_NumFamille)
        {
            // Parsed as (Enregistrement == null) == false: refuses when a row is already held that
            // did not come from a Charger call, such as a new row not yet discarded by Decharger.
            if (Enregistrement == null == false && _blnCharger == false)
                return false;
            try
            {
                _rowDetail = _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.initNewRow();
                if (p_NumFamille == -1)
                {
                    // With -1 the next free number is taken: if the activity's families are
                    // numbered 1, 2 and 4, the maximum 4 gives 5; with none, 0 + 1 gives 1.
                    Enregistrement.NUM_FAMILLE_RESSOURCE = f_Recherche_Dernier_Num_Famille(p_CodeActivite) + 1;
                }
                else
                {
                    Enregistrement.NUM_FAMILLE_RESSOURCE = p_NumFamille;
                }
                Enregistrement.COD_ACTIVITE = p_CodeActivite;
                // The default label embeds the family number, so Controle_Unicite sees distinct
                // labels for distinct numbers unless the user renames one.
                Enregistrement.LIB_ACTIVITE_FAMILLE_RESSOURCE = (this._oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0236", "Machines compatibles : famille %1", Enregistrement.NUM_FAMILLE_RESSOURCE.ToString()));
                _blnCharger = false;
                // _blnNouveau makes Enregistrer add the row to the table; _blnValide false forces
                // Valider to run before saving.
                _blnNouveau = true;
                _blnValide = false;
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fonction qui sera appelée si on veut créer un profil PROPRE
        /// Donc il faut toujours ajouter un profil
        /// </summary>
        /// <param name="p_Code"></param>
        /// <returns></returns>
        /// <remarks></remarks>
        public override bool Ajouter(string p_Code)
        {
            // Creating a family needs an activity code and a number, so this single-code overload
            // always refuses.
            return false;
        }


        public override bool Annuler()
        {
            return base.Annuler();
        }

        public bool Charger(int p_IdFamille)
        {
            string strFiltre = string.Empty;
            // Loads one row by primary key into _rowDetail without touching _tabRowFamille.
            _rowDetail = _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.FindByID_ACTIVITE_FAMILLE_RESSOURCE(p_IdFamille);
            _blnCharger = true;
            return true;
        }

        public override bool Charger(Object p_CodeActivite)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.COD_ACTIVITEColumn, ref strFiltre, p_CodeActivite);
            // Keeps only current rows of the activity and sorts them by family number, the order
            // getIdentifiantFamille walks.
            _tabRowFamille = (dsActivite_Famille_Ressource1.ACTIVITE_FAMILLE_RESSOURCERow[])_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.Select(strFiltre, _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.NUM_FAMILLE_RESSOURCEColumn.ColumnName, System.Data.DataViewRowState.CurrentRows);
            _blnCharger = true;
            return true;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            string strFiltre = string.Empty;
            if (Enregistrement != null)
            {
                // The filter reads: same label, different ID, same activity; p_Code is the ID of
                // the row being checked, so the row does not clash with itself.
                AddFiltreEgale(_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.LIB_ACTIVITE_FAMILLE_RESSOURCEColumn, ref strFiltre, p_Libelle);
                AddFiltreDifferent(_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.ID_ACTIVITE_FAMILLE_RESSOURCEColumn, ref strFiltre, p_Code);
                AddFiltreEgale(_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.COD_ACTIVITEColumn, ref strFiltre, Enregistrement.COD_ACTIVITE);
                if (_oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.Select(strFiltre, "", System.Data.DataViewRowState.CurrentRows).Length > 0)
                {
                    _strMessage = (this._oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0237", "Le Libellé '%1' doit être unique.", p_Libelle));
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }
            return true;
        }

        public override bool Decharger()
        {
            if (Enregistrement != null)
            {
                // Drops any uncommitted edit on the held row before releasing it.
                Enregistrement.CancelEdit();
                _rowDetail = null;
            }
            _tabRowFamille = null;
            _blnCharger = false;
            _blnNouveau = false;
            _blnValide = false;
            return true;
        }

        /// <summary>
        /// Fonction non valide pour un type ACTIVITE_FAMILLE_RESSOURCERow
        /// </summary>
        /// <remarks></remarks>
        public override bool Dupliquer(Object p_Code)
        {
            return false;
        }

        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            try
            {
                // EndEdit commits the pending edit; a failure here or on the add is reported and
                // the method returns false.
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.AddACTIVITE_FAMILLE_RESSOURCERow(Enregistrement);
                    // Cleared so a later save of the same row only commits edits and does not add
                    // it twice.
                    _blnNouveau = false;
                }
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer();
                return false;
            }
            return true;
        }

        public override bool Supprimer()
        {
            if (Enregistrement == null)
                return false;
            try
            {
                if (Controle_Supprimer())
                {
                    // Pending edits are discarded before the row is marked deleted.
                    _rowDetail.CancelEdit();
                    Enregistrement.Delete();
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                _strMessage = (this._oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0238", "Erreur lors de la suppression de la famille %1", Enregistrement.LIB_ACTIVITE_FAMILLE_RESSOURCE));
                return false;
            }
            return true;
        }

        public override bool Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            // The code is trimmed in the row itself, so a code made only of spaces is stored empty
            // and rejected below.
            Enregistrement.COD_ACTIVITE = Enregistrement.COD_ACTIVITE.Trim();
            if (Enregistrement.COD_ACTIVITE.Length == 0)
            {
                _strMessage = (this._oBag.Local.GetText(ObvaLio.Asy.Id_Res, "_#0239", "Le champ '%1' doit être saisi", "Code"));

                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            // Uniqueness is checked by label within the same activity, excluding this row by its
            // ID.
            if (!Controle_Unicite(Enregistrement.ID_ACTIVITE_FAMILLE_RESSOURCE.ToString(), Enregistrement.LIB_ACTIVITE_FAMILLE_RESSOURCE))
            {
                return false;
            }
            _blnValide = true;
            return true;
        }

        #endregion
        #region Prive
        private int f_Recherche_Dernier_Num_Famille(string p_strCodeActivite)
        {
            int returnValue;
            object oValeur;
            // MAX over NUM_FAMILLE_RESSOURCE among rows of this activity; the code is quoted by
            // SqlTools.PrepareString before going into the filter expression.
            oValeur = _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.Compute("MAX(" + _oPlanning.dsActiviteFamilleRessource.ACTIVITE_FAMILLE_RESSOURCE.NUM_FAMILLE_RESSOURCEColumn.ColumnName + ")", "COD_ACTIVITE = " + CalreVo.Kernel.SqlTools.PrepareString(p_strCodeActivite, true));
            // With no matching row Compute returns DBNull, counted as 0 so the first family gets
            // number 1.
            if (oValeur is DBNull == true)
            {
                returnValue = 0;
            }
            else
            {
                returnValue = (int)oValeur;
            }
            return returnValue;
        }
        #endregion
    }
}
