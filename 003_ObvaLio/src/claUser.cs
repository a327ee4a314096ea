using System;
using System.Collections.Generic;
using System.Data;
using CalreVo.Kernel;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// One user of a planning (a SYS_USER row): identity, access level and preferences. The user
    /// of the session becomes current on a planning with EstCourant, which also loads its
    /// management class and its stored preferences (SYS_USER_REGISTRE).
    /// </summary>
    public class claUser
    {
        private claBag _oBag;
        private ClaAppPlanning _oPlanning;
        private claAppGestionUtilisateur _oClasseGestion;
        private readonly Dictionary<string, string> _dicPreferences = new Dictionary<string, string>();

        private int _intIdentifiant;
        private string _strLogin = string.Empty;
        private string _strNom = string.Empty;
        private string _strPrenom = string.Empty;
        private short _shtNiveauAcces;
        private bool _blnModifier;

        public claUser(claBag p_oBag)
        {
            _oBag = p_oBag;
        }

        public claUser(claBag p_oBag, dsSysUser.SYS_USERRow p_Row) : this(p_oBag)
        {
            _intIdentifiant = p_Row.ID_USER;
            _strLogin = p_Row.IsNull("LOGIN") ? string.Empty : p_Row.LOGIN;
            _strNom = p_Row.IsNull("NOM") ? string.Empty : p_Row.NOM;
            _strPrenom = p_Row.IsNull("PRENOM") ? string.Empty : p_Row.PRENOM;
            _shtNiveauAcces = p_Row.IsNull("NIVEAU_ACCES_PLANNING") ? (short)eNiveauAccesUtilisateur.NiveauAcces_Consultation : p_Row.NIVEAU_ACCES_PLANNING;
        }

        #region Propriétés
        public int Identifiant => _intIdentifiant;

        public string Login => _strLogin;

        public string Nom => _strNom;

        public string Prenom => _strPrenom;

        /// <summary>Access level of the planning (eNiveauAccesUtilisateur).</summary>
        public short Niveau_Acces => _shtNiveauAcces;

        /// <summary>Preferences changed since the last save.</summary>
        public bool Est_Modifier => _blnModifier;

        /// <summary>The planning is open read-only for this user, whatever its level.</summary>
        public bool ModeConsultation { get; set; }

        /// <summary>Management class of the user's row, loaded by EstCourant.</summary>
        public claAppGestionUtilisateur ClasseGestion => _oClasseGestion;
        #endregion

        #region Méthodes
        /// <summary>
        /// Makes this user the current one of the planning: loads its management class and its
        /// stored preferences.
        /// </summary>
        public void EstCourant(ClaAppPlanning p_oPlanning)
        {
            _oPlanning = p_oPlanning;
            _oClasseGestion = new claAppGestionUtilisateur(_oBag, p_oPlanning);
            _oClasseGestion.Charger(_intIdentifiant);
            _dicPreferences.Clear();
            foreach (dsSysUser.SYS_USER_REGISTRERow row in p_oPlanning.dsSysUser.SYS_USER_REGISTRE.Select(
                p_oPlanning.dsSysUser.SYS_USER_REGISTRE.ID_USERColumn.ColumnName + " = " + _intIdentifiant.ToString(), "", DataViewRowState.CurrentRows))
            {
                _dicPreferences[row.CLE] = row.IsNull("VALEUR") ? string.Empty : row.VALEUR;
            }
        }

        /// <summary>
        /// True when the user may act at that level: its own level is that level or above, and
        /// in consultation mode nothing beyond consultation.
        /// </summary>
        public bool Test_Niveau_Acces(eNiveauAccesUtilisateur p_Niveau)
        {
            if (ModeConsultation)
                return p_Niveau <= eNiveauAccesUtilisateur.NiveauAcces_Consultation;
            return _shtNiveauAcces >= (short)p_Niveau;
        }

        /// <summary>True when the user works with restricted modification rights.</summary>
        public bool Test_Acces_Restreint()
        {
            return !ModeConsultation && _shtNiveauAcces == (short)eNiveauAccesUtilisateur.NiveauAcces_ModificationRestreinte;
        }

        public dsListeParametrable0.LISTE_PARAMETRABLERow[] GetListeListeParamAutorisees()
        {
            return _oClasseGestion.GetListeListeParamAutorisees();
        }

        /// <summary>
        /// Stores a preference of the user under the description of its key; dates are kept in
        /// ISO form. Saved by SauvegarderPreferencesUtilisateurs.
        /// </summary>
        public void SetPreference(eChapitreSysRegistreUtilisateur p_Chapitre, eSousChapitreSysRegistreUtilisateur p_SousChapitre, Enum p_Cle, object p_Valeur)
        {
            string strValeur = p_Valeur is DateTime ? DateTimeTools.DateTimeToISO((DateTime)p_Valeur) : Convert.ToString(p_Valeur);
            _dicPreferences[claEnumAcces.GetDescription(p_Cle)] = strValeur;
            _blnModifier = true;
        }

        /// <summary>Writes the user's row back (nothing when the row is missing).</summary>
        public bool Sauvegarder(dsSysUser.SYS_USERRow p_Row, dsSysUser p_dsUser)
        {
            if (p_Row == null)
                return false;
            if (p_Row.NIVEAU_ACCES_PLANNING != _shtNiveauAcces)
                p_Row.NIVEAU_ACCES_PLANNING = _shtNiveauAcces;
            return true;
        }

        /// <summary>Writes the preferences into SYS_USER_REGISTRE, one row per key.</summary>
        public bool SauvegarderPreferencesUtilisateurs(dsSysUser p_dsUser)
        {
            var table = p_dsUser.SYS_USER_REGISTRE;
            foreach (KeyValuePair<string, string> pref in _dicPreferences)
            {
                string strFiltre = table.ID_USERColumn.ColumnName + " = " + _intIdentifiant.ToString()
                    + " AND " + table.CLEColumn.ColumnName + " = " + SqlTools.PrepareString(pref.Key);
                DataRow[] rows = table.Select(strFiltre, "", DataViewRowState.CurrentRows);
                if (rows.Length > 0)
                {
                    if (!Equals(rows[0]["VALEUR"], pref.Value))
                        rows[0]["VALEUR"] = pref.Value;
                }
                else
                {
                    dsSysUser.SYS_USER_REGISTRERow row = table.NewSYS_USER_REGISTRERow();
                    row.ID_USER = _intIdentifiant;
                    row.CLE = pref.Key;
                    row.VALEUR = pref.Value;
                    table.Rows.Add(row);
                }
            }
            _blnModifier = false;
            return true;
        }
        #endregion
    }
}
