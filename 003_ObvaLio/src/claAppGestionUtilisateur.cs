/*
 * Manages one user record of the SYS_USER table in the planning's shared dsSysUser dataset,
 * together with that user's forbidden display modes and forbidden configurable lists. The
 * constructor binds the base class's _dtSource to that table. Ajouter or Charger then sets
 * _rowDetail and the loaded flag, and the property setters write to that row only while it is
 * loaded. Valider must succeed, which sets _blnValide, before Enregistrer commits the edit and,
 * for a new user, adds the row to the table. Decharger can revert pending edits and clears the
 * state, and the forbidden entries are child rows reached through relations on ID_USER.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Resources;
using System.Data.OleDb;
using System.Runtime.Serialization.Formatters.Binary;
using Microsoft.VisualBasic;
using ObvaLio.AppLayer;
using obvalio.vsordo3;
using CalreVo.Controls;
using ClosedXML.Excel;
using Ionic.Zlib;
using System.Linq;
using System.Data.SqlClient;

namespace ObvaLio
{
    //****************************************************************************************//
    //************************* Classe de Gestion des utilisateurs ***************************//
    //**************************************************************************************//

    public class claAppGestionUtilisateur : claAppGestionRoot
    {
        public claAppGestionUtilisateur()
        {
        }

        /// <summary>
        /// Sets the user table as the edited source, sorts by default on the ID_USER column name,
        /// and sets an empty colour field name; the localized title is set only when a bag is
        /// supplied.
        /// </summary>
        public claAppGestionUtilisateur(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsSysUser.SYS_USER;
            _strNomChampCouleur = "";
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0435", "Contrôle de gestion des utilisateurs");
            }

            _strTriDefaut = _oPlanning.dsSysUser.SYS_USER.ID_USERColumn.ColumnName;
        }

        public dsSysUser.SYS_USERRow Enregistrement
        {
            get
            {
                // Typed view of _rowDetail. It is null while nothing is loaded, and the list, add
                // and remove methods below dereference it without checking, so they need a loaded
                // record.
                return (dsSysUser.SYS_USERRow)_rowDetail;
            }
        }

        public dsSysUser.SYS_USERDataTable Table
        {
            get
            {
                return (dsSysUser.SYS_USERDataTable)_dtSource;
            }
        }

        /// <summary>
        /// All the typed properties follow one pattern. When no record is loaded, the getter
        /// returns a fallback and the setter does nothing. When a record is loaded, the setter
        /// writes only a different value, so an identical value never touches the row.
        /// </summary>
        public int Mode_Affichage_Defaut
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.ID_MODE_AFFICHAGE_DEFAUT;
                return -1;
            }

            set
            {
                if (EstCharger && (Enregistrement.ID_MODE_AFFICHAGE_DEFAUT != value))
                    Enregistrement.ID_MODE_AFFICHAGE_DEFAUT = value;
            }
        }

        public bool Actif
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.FLAG_ACTIF;
                return false;
            }

            set
            {
                if (EstCharger && (Enregistrement.FLAG_ACTIF != value))
                    Enregistrement.FLAG_ACTIF = value;
            }
        }

        public int Identifiant
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.ID_USER;
                return -1;
            }

            set
            {
                if (EstCharger && (Enregistrement.ID_USER != value))
                    Enregistrement.ID_USER = value;
            }
        }

        public string Email
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.EMAIL;
                else
                    return (-1).ToString();
            }

            set
            {
                // Null and empty are compared as equal, so assigning null over an empty e-mail
                // writes nothing.
                if (EstCharger                    && ((Enregistrement.EMAIL ?? "") != (value ?? "")))
                    Enregistrement.EMAIL = value;
            }
        }

        public string Password
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.PASSWORD;
                else
                    return string.Empty;
            }

            set
            {
                if (EstCharger                    && ((Enregistrement.PASSWORD ?? "") != (value ?? "")))
                    Enregistrement.PASSWORD = value;
            }
        }

        public string Nom_Utilisateur
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.NOM;
                else
                    return string.Empty;
            }

            set
            {
                if (EstCharger                    && ((Enregistrement.NOM ?? "") != (value ?? "")))
                    Enregistrement.NOM = value;
            }
        }

        public string Prenom_Utilisateur
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.PRENOM;
                else
                    return string.Empty;
            }

            set
            {
                if (EstCharger                    && ((Enregistrement.PRENOM ?? "") != (value ?? "")))
                    Enregistrement.PRENOM = value;
            }
        }

        public string Login
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.LOGIN;
                else
                    return string.Empty;
            }

            set
            {
                if (EstCharger                    && ((Enregistrement.LOGIN ?? "") != (value ?? "")))
                    Enregistrement.LOGIN = value;
            }
        }

        public short Niveau_Acces
        {
            get
            {
                if (EstCharger)
                    return this.Enregistrement.NIVEAU_ACCES_PLANNING;
                // 0 is also the level InitNewRow gives a new user; f_Mise_A_Jour_Niveau_Acces only
                // labels levels 1 to 4.
                return 0;
            }

            set
            {
                if (EstCharger && (Enregistrement.NIVEAU_ACCES_PLANNING != value))
                    Enregistrement.NIVEAU_ACCES_PLANNING = value;
            }
        }

        /// <summary>
        /// Returns the display modes not forbidden for the loaded user, sorted by ORDRE. For
        /// example, forbidden modes 3 and 7 give the filter "ID_MODE_AFFICHAGE NOT IN(3,7)". With
        /// no forbidden mode the filter stays empty, and Select returns every current row.
        /// </summary>
        public dsModeAffichage0.MODE_AFFICHAGERow[] GetListeModeAffichageAuthorises()
        {
            string strFiltre = string.Empty;
            foreach (dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow row in this.GetListeModeAffichagesInterdit())
            {
                // The comma goes only between IDs, never before the first one.
                if (!string.IsNullOrEmpty(strFiltre))
                    strFiltre += ",";
                strFiltre += row.ID_MODE_AFFICHAGE.ToString();
            }

            if (strFiltre.Trim().Length > 0)
                strFiltre = "ID_MODE_AFFICHAGE NOT IN(" + strFiltre + ")";
            // CurrentRows leaves out rows already marked deleted in the display mode table.
            return (dsModeAffichage0.MODE_AFFICHAGERow[])_oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select(strFiltre, _oPlanning.dsModeAffichage.MODE_AFFICHAGE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows);
        }

        public dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow[] GetListeModeAffichagesInterdit()
        {
            return (dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow[])this.Enregistrement.GetSYS_USER_MODE_AFFICHAGE_INTERDITRows();
        }

        /// <summary>
        /// Calls Delete on every forbidden-mode row of the user with this mode ID. Per DataRow
        /// rules, a row added since the last AcceptChanges is removed outright, while an existing
        /// row stays marked Deleted. The method returns true even when nothing matched.
        /// </summary>
        public bool Supprime_Mode_Affichage_Interdit(int p_Id)
        {
            foreach (dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow row in Enregistrement.GetSYS_USER_MODE_AFFICHAGE_INTERDITRows())
            {
                if (row.ID_MODE_AFFICHAGE == p_Id && row.RowState != DataRowState.Deleted)
                {
                    row.Delete();
                }

            }

            return true;
        }

        public bool Ajoute_Mode_Affichage_Interdit(int p_Id)
        {
            // The (ID_USER, ID_MODE_AFFICHAGE) pair is the table's primary key, so adding an
            // existing pair would raise a constraint error; a duplicate request is skipped
            // silently, and true is still returned.
            if (_oPlanning.dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDIT.FindByID_USERID_MODE_AFFICHAGE(this.Enregistrement.ID_USER, p_Id) == null)
            {
                dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITRow row;
                row = _oPlanning.dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDIT.NewSYS_USER_MODE_AFFICHAGE_INTERDITRow();
                // ID_USER links the new row to the user through the dataset relation, which is how
                // GetListeModeAffichagesInterdit finds it.
                row.ID_USER = this.Enregistrement.ID_USER;
                row.ID_MODE_AFFICHAGE = p_Id;
                row.FLAG_INTERDIT = true;
                _oPlanning.dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDIT.AddSYS_USER_MODE_AFFICHAGE_INTERDITRow(row);
            }

            return true;
        }

        /// <summary>
        /// Same filter construction as GetListeModeAffichageAuthorises, applied to the configurable
        /// lists and sorted by their ORDRE column.
        /// </summary>
        public dsListeParametrable0.LISTE_PARAMETRABLERow[] GetListeListeParamAutorisees()
        {
            string strFiltre = string.Empty;
            foreach (dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row in GetListeListeParamInterdits())
            {
                if (!string.IsNullOrEmpty(strFiltre))
                    strFiltre += ",";
                strFiltre += row.ID_LISTE_PARAMETRABLE.ToString();
            }

            if (strFiltre.Trim().Length > 0)
                strFiltre = _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.ID_LISTE_PARAMETRABLEColumn.ColumnName + " NOT IN(" + strFiltre + ")";
            return (dsListeParametrable0.LISTE_PARAMETRABLERow[])_oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.Select(strFiltre, _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows);
        }

        public dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow[] GetListeListeParamInterdits()
        {
            return (dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow[])this.Enregistrement.GetSYS_USER_LISTE_PARAMETRABLE_INTERDITRows();
        }

        /// <summary>
        /// Marks as deleted every forbidden-list row of the user with this list ID; it returns true
        /// whether or not a row matched.
        /// </summary>
        public bool Supprimer_Liste_Param_Interdit(int p_Id)
        {
            foreach (dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row in Enregistrement.GetSYS_USER_LISTE_PARAMETRABLE_INTERDITRows())
            {
                if (row.ID_LISTE_PARAMETRABLE == p_Id && row.RowState != DataRowState.Deleted)
                {
                    row.Delete();
                }

            }

            return true;
        }

        public bool Ajouter_Liste_Param_Interdit(int p_Id)
        {
            // The check on the composite key (ID_USER, ID_LISTE_PARAMETRABLE) keeps the unique
            // constraint from throwing when the same list is forbidden twice.
            if (_oPlanning.dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDIT.FindByID_USERID_LISTE_PARAMETRABLE(this.Enregistrement.ID_USER, p_Id) == null)
            {
                dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITRow row;
                row = _oPlanning.dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDIT.NewSYS_USER_LISTE_PARAMETRABLE_INTERDITRow();
                row.ID_USER = this.Enregistrement.ID_USER;
                row.ID_LISTE_PARAMETRABLE = p_Id;
                row.FLAG_INTERDIT = true;
                _oPlanning.dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDIT.AddSYS_USER_LISTE_PARAMETRABLE_INTERDITRow(row);
            }

            return true;
        }

        /// <summary>
        /// Fills the display column SUP_NIVEAU_ACCES_PLANNING with the localized label of the
        /// access level. Any value outside 1 to 4, including the 0 of a new user, gets the unknown
        /// label.
        /// </summary>
        private void f_Mise_A_Jour_Niveau_Acces()
        {
            switch (Enregistrement.NIVEAU_ACCES_PLANNING)
            {
                case 1:
                    Enregistrement.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#0012", "Consultation");
                    break;
                case 2:
                    Enregistrement.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1644", "Modification restreinte");
                    break;
                case 3:
                    Enregistrement.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#0010", "Modification");
                    break;
                case 4:
                    Enregistrement.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1645", "Super utilisateur");
                    break;
                default:
                    Enregistrement.SUP_NIVEAU_ACCES_PLANNING = _oBag.Local.GetText(Asy.Id_Res, "_#1646", "<Inconnue>");
                    break;
            }

        }

        /// <summary>
        /// Copies the label of the default display mode into SUP_LIB_MOD_AFFICHAGE_DEFAUT only when
        /// exactly one mode has that ID. Otherwise the previous label stays, as with a new user
        /// whose default 0 matches no mode.
        /// </summary>
        private void f_Mise_A_Jour_Lib_Affichage_Defaut()
        {
            dsModeAffichage0.MODE_AFFICHAGERow[] rows = (dsModeAffichage0.MODE_AFFICHAGERow[])_oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ID_MODE_AFFICHAGEColumn.ColumnName + " = " + Enregistrement.ID_MODE_AFFICHAGE_DEFAUT.ToString());
            if (rows.Length == 1)
            {
                Enregistrement.SUP_LIB_MOD_AFFICHAGE_DEFAUT = rows[0].LIB_MODE_AFFICHAGE;
            }
        }

        /// <summary>
        /// Refuses while a record is already loaded. InitNewRow builds a row that is not yet in the
        /// table, with ID_USER set to MAX+1, so existing IDs 1, 2 and 5 give 6 and an empty table
        /// gives 1. Enregistrer adds the row later, because _blnNouveau is set.
        /// </summary>
        public override bool Ajouter(string p_Login)
        {
            if (_rowDetail != null && _blnCharger)
                return false;

            try
            {
                _rowDetail = Table.InitNewRow(p_Login);
                // An empty login skips the duplicate test here; Valider rejects it later.
                if (p_Login.Trim().Length > 0)
                {
                    // A duplicate login discards the prepared row and leaves the object unloaded.
                    if (Table.FindByLOGIN(p_Login) != null)
                    {
                        // Le login existe deja
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0436", "Le Login existe déjà.");
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        _rowDetail = null;
                        _blnCharger = false;
                        return false;
                    }
                }

                _blnCharger = true;
            }
            catch { }

            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }


        /// <summary>
        /// A string code is matched against LOGIN in upper case, so "Admin" finds "ADMIN", and the
        /// first match is taken. Any other code is cast to int and looked up by ID_USER. A code of
        /// another type raises InvalidCastException, which is caught, shown as a loading error and
        /// returns false.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            try
            {
                if (p_Code.GetType() == typeof(string))
                {
                    // Convert.ToString turns a DBNull login into an empty string, so rows without
                    // a login never match a non-empty code.
                    List<dsSysUser.SYS_USERRow> lstSYS_UserRow = Table.Rows.OfType<dsSysUser.SYS_USERRow>().ToList().Where(row => Convert.ToString(row["LOGIN"]).ToUpper() == p_Code.ToString().ToUpper()).ToList();
                    if (lstSYS_UserRow.Count > 0)
                        _rowDetail = lstSYS_UserRow[0];
                    else
                        _rowDetail = null;
                }
                else
                    _rowDetail = Table.FindByID_USER((int)p_Code);
                if (_rowDetail == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0437", @"L'utilisateur '%1' n'existe pas", p_Code.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    _blnCharger = false;
                }
                else
                    _blnCharger = true;
                // Loading always clears the validation flag, so Valider must run again before
                // Enregistrer.
                _blnValide = false;

                // The edit opened here is closed by EndEdit in Enregistrer or reverted by
                // CancelEdit in Decharger.
                _rowDetail.BeginEdit();
                f_SauvegardeData();
                return true;
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0438", "Erreur lors du chargement de l'utilisateur");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                _blnCharger = false;
                return false;
            }
        }

        /// <summary>
        /// p_Libelle is the login to test, and p_Code is not used. Returns true when no current row
        /// other than the loaded one, excluded by its ID_USER, has that login. It needs a loaded
        /// record.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(Table.LOGINColumn, ref strFiltre, p_Libelle, false);
            AddFiltreDifferent(Table.ID_USERColumn, ref strFiltre, Enregistrement.ID_USER, false);
            return (Table.Select(strFiltre, "", DataViewRowState.CurrentRows).Length == 0);
        }

        public override bool Decharger()
        {
            // Contrôle si des données ont été saisies avant de quitter la fiche
            if (Enregistrement != null)  // Fiche modifiée ?
            {
                // When the user answers No, the record stays loaded and the method returns false.
                // When the answer is Yes, CancelEdit restores the values held before BeginEdit.
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0439", "L'utilisateur a été modifié, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        return false;
                    _rowDetail.CancelEdit();
                }
            }

            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            return true;
        }

        /// <summary>
        /// Accepts an int ID or a string holding one. A missing source only sets _strMessage and
        /// returns false, without showing a message box. The copy takes the access level,
        /// privileges, name, first name and e-mail. The password, active flag, default display mode
        /// and forbidden lists keep the values set by InitNewRow.
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            dsSysUser.SYS_USERRow rowSource = null;
            int intStepNumber = 1;
            if (p_Code.GetType() == typeof(int))
                rowSource = Table.FindByID_USER((int)p_Code);
            else
                if (Int32.TryParse(p_Code.ToString(), out int value))
                rowSource = Table.FindByID_USER(value);
            if (rowSource == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0440", "L'enregistrement source n'existe pas.");
                return false;
            }

            _strCodeDupliquer = rowSource.LOGIN;

            // Candidate suffixes start at 2. For a source "jdoe" with "jdoe2" already taken, the
            // loop stops at "jdoe3".
            do
                intStepNumber += 1;
            while (Table.FindByLOGIN(_strCodeDupliquer + intStepNumber.ToString()) != null);
            // Ajouter fails when another record is loaded or the login exists, and Dupliquer then
            // stops without copying.
            if (!Ajouter(_strCodeDupliquer + intStepNumber.ToString()))
                return false;
            _strCodeDupliquer = rowSource.LOGIN;
            Enregistrement.LOGIN = _strCodeDupliquer;

            Enregistrement.NIVEAU_ACCES_PLANNING = rowSource.NIVEAU_ACCES_PLANNING;
            Enregistrement.PRIVILEGES = rowSource.PRIVILEGES;

            Enregistrement.NOM = rowSource.NOM;
            Enregistrement.PRENOM = rowSource.PRENOM;
            Enregistrement.EMAIL = rowSource.EMAIL;

            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Refuses to save until Valider has succeeded. The two display labels are computed before
        /// EndEdit so they are committed with the edit. A new row is added to the table only here,
        /// and _blnNouveau is cleared only after the add succeeds. Any exception shows the
        /// not-saved message and returns false.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!_blnValide) { f_Message_Objet_Non_Valider(); return false; }
            try
            {
                f_Mise_A_Jour_Niveau_Acces();
                f_Mise_A_Jour_Lib_Affichage_Defaut();
                _rowDetail.EndEdit();
                if (_blnNouveau)
                {
                    Table.AddSYS_USERRow(Enregistrement);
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

        /// <summary>
        /// Deletion is logical: the row stays in the table with FLAG_ACTIF set to false. The method
        /// needs a loaded record.
        /// </summary>
        public override bool Supprimer()
        {
            Enregistrement.FLAG_ACTIF = false;
            return true;
        }

        /// <summary>
        /// Checks run in order, and p_intCodeRetour tells which step failed: 1 for the login, 2 for
        /// the name or the default display mode, 0 when all pass. The login and name are saved
        /// trimmed in the row. An exception returns false and leaves the code of the step that was
        /// running.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            try
            {
                p_intCodeRetour = 1;
                Enregistrement.LOGIN = Enregistrement.LOGIN.Trim();
                if (Enregistrement.LOGIN.Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0441", "Le champ 'Login' doit être saisi.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                // Login uniqueness is only checked for a user being created.
                if (_blnNouveau && !Controle_Unicite("", Enregistrement.LOGIN))
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0442", @"Le login '%1' existe déjà.", Enregistrement.LOGIN);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                p_intCodeRetour = 2;
                Enregistrement.NOM = Enregistrement.NOM.Trim();
                if (Enregistrement.NOM.Length == 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0443", "Le champ 'Nom' doit être saisi.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                bool blnTrouver = false;
                // The default display mode must be among the authorized modes. If mode 3 is
                // forbidden and is also the default, the check fails. A new user's default of 0
                // passes only if a mode with ID 0 exists and is allowed.
                foreach (dsModeAffichage0.MODE_AFFICHAGERow row in GetListeModeAffichageAuthorises())
                {
                    if (row.ID_MODE_AFFICHAGE == Enregistrement.ID_MODE_AFFICHAGE_DEFAUT)
                    {
                        blnTrouver = true;
                        break;
                    }
                }

                if (!blnTrouver)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1664", "Le mode d'affichage par défaut n'est pas dans la liste des modes d'affichages autorisés.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }
            catch
            {
                return false;
            }

            p_intCodeRetour = 0;
            // This flag is what lets Enregistrer proceed; Charger and Decharger reset it.
            _blnValide = true;
            return true;
        }
    }
}
