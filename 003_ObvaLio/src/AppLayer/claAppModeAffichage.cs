/*
 * Lists the zones a display mode uses as localized labels, and deletes display modes from the
 * planning's datasets. SupprimerModeAffichage first clears MessageRefus. It refuses the mode with
 * Id 1. Otherwise it removes the mode row, its resource associations and the user rows that forbid
 * it, then closes the gap in the ORDRE sequence. The deletions only mark or remove rows in the
 * in-memory datasets, and nothing here saves them.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace ObvaLio.AppLayer
{
    public class claAppModeAffichage : claAppRoot
    {
        private ClaAppPlanning _oPlanning;
        string _MessageRefus = "";

        public claAppModeAffichage(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
        {
            _oPlanning = p_oPlanning;
        }

        public string MessageRefus
        {
            get
            {
                return _MessageRefus;
            }
        }

        /// <summary>
        /// Each zone name from Get_ZoneExists_List becomes "label : description". The projection,
        /// main colour and layer zones get localized texts, and any other name is shown as it is.
        /// </summary>
        public List<string> Get_ZoneExists_Mode_Affichage(dsModeAffichage.MODE_AFFICHAGERow p_affichage, string p_zone, string p_lib_zone)
        {
            List<string> _retour = new List<string>();

            var _zones = p_affichage.Get_ZoneExists_List(p_zone);

            foreach (string _zone in _zones)
            {
                switch (_zone)
                {
                    case "ZONE_PROJECTION":
                        _retour.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1529", "La projection"));
                        break;
                    case "ZONE_COULEUR_TACHE":
                        _retour.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1530", "La couleur principale"));
                        break;
                    default:
                        // Substring(11) drops the 10-character prefix and the character after it,
                        // so "ZONE_LAYER_2" gives line "2".
                        if (_zone.StartsWith("ZONE_LAYER"))
                        {
                            //Retire le préfixe 'ZONE_LAYER et récupérer l'ordre
                            _retour.Add(p_lib_zone + " : " + _oBag.Local.GetText(Asy.Id_Res, "_#1531", "La ligne %1", new[] { _zone.Substring(11) }));
                        }
                        else
                        {
                            _retour.Add(p_lib_zone + " : " + _zone);
                        }
                        break;
                }
            }
            return _retour;
        }

        public bool SupprimerModeAffichage(int p_Id)
        {
            _MessageRefus = "";
            if (f_Autoriser_Suppression_ModeAffichage(p_Id))
            {
                f_Supprimer_ModeAffichage(p_Id);
            }
            else
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Id 1 is the default display mode and can never be deleted; the refusal text is left in
        /// MessageRefus for the caller.
        /// </summary>
        private bool f_Autoriser_Suppression_ModeAffichage(int p_Id)
        {
            if (p_Id == 1)
            {
                _MessageRefus = _oLocal.GetText(Asy.Id_Res, "_#0027", "Impossible de supprimer le mode d'affichage par défaut");
                return false;
            }
            return true;
        }

        private void f_Supprimer_ModeAffichage(int p_Id)
        {
            dsModeAffichage.MODE_AFFICHAGERow _affichage;
            _affichage = _oPlanning.dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_Id);
            int _ordre;
            // The order is read before Delete because the current values of a deleted DataRow can
            // no longer be read.
            _ordre = _affichage.ORDRE;
            // Supprimer les associations ressources
            foreach (DataRow _dr in _oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.Select(_oPlanning.dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCE.ID_MODE_AFFICHAGEColumn.ColumnName + "=" + p_Id, "", DataViewRowState.CurrentRows))
            {
                ((dsModeAffichageRessource.MODE_AFFICHAGE_RESSOURCERow)_dr).Delete();
            }
            // Supprimer le mode d'affichages
            _affichage.Delete();

            // Modifier l'ordre des modes d'affichages
            foreach (DataRow _dr in _oPlanning.dsModeAffichage.MODE_AFFICHAGE.Rows)
            {
                _affichage = (dsModeAffichage.MODE_AFFICHAGERow)_dr;
                // Deleted rows are skipped because reading ORDRE on them throws. Every remaining
                // mode above the removed one moves down by one, so orders 1,2,3,4 with 2 removed
                // become 1,2,3.
                if (_affichage.RowState != DataRowState.Deleted)
                {
                    if (_affichage.ORDRE > _ordre)
                    {
                        _affichage.ORDRE = _affichage.ORDRE - 1;
                    }
                }
            }

            // Si un compte utilisateur est associé à ce mode d'affichage, le modifier
            dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow dr;
            // The loop runs backwards because deleting a row that was added and never accepted
            // removes it from Rows, which would shift the indexes still to visit.
            for (int i = _oPlanning.dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDIT.Rows.Count - 1; i >= 0; i--)
            {
                dr = (dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow)_oPlanning.dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDIT.Rows[i];
                // Rows already deleted are skipped since their values cannot be read.
                if (dr.RowState != DataRowState.Deleted && dr.RowState != DataRowState.Detached && dr.ID_MODE_AFFICHAGE == p_Id)
                {
                    dr.Delete();
                }
            }


        }

    }
}
