/*
 * Manages one resource group row of the planning's GROUPE_RESSOURCE table. It loads a group by
 * code, or creates one through Ajouter or Dupliquer. It then validates, saves and deletes that
 * row. Every member works on the row held in _rowDetail and exposed as Enregistrement, and reads
 * the base class flags _blnCharger, _blnValide, _blnNouveau and _blnEdition. The expected order is
 * Charger or Ajouter, then edits, then Valider, then Enregistrer, because Enregistrer and
 * Supprimer refuse to run unless Valider has succeeded. Factory keeps instances in the planning's
 * Collection_Sections so each code is reused. The static helpers build ordered lists of groups and
 * of the resources inside them.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;
using System.Drawing;

namespace ObvaLio
{
    /// <summary>
    /// Gestion des Section
    /// </summary>
    public class claAppGestionGroupeRessource : claAppGestionRoot
    {
        /// <summary>
        /// Lien vers l'enregistrement
        /// </summary>
        public dsGroupeRessource.GROUPE_RESSOURCERow Enregistrement
        {
            get
            {
                // The cast gives typed access to the base class row. The result is null before any
                // load and after DechargerInt clears _rowDetail.
                return (dsGroupeRessource.GROUPE_RESSOURCERow)_rowDetail;
            }
        }

        /// <summary>
        /// Code du Groupe de Ressource
        /// </summary>
        public string Code_Groupe_Ressource
        {
            get
            {
                // When nothing is loaded, an empty string is returned instead of reading a row
                // that may be null.
                if (EstCharger == true)
                {
                    return Enregistrement.COD_GROUPE_RESSOURCE;
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Libellé de la section
        /// </summary>
        public string Libelle
        {
            get
            {
                if (EstCharger == true)
                {
                    return Enregistrement.LIB_GROUPE_RESSOURCE;
                }
                else
                {
                    return string.Empty;
                }
            }
            set
            {
                if (EstCharger == true)
                {
                    // Null and empty are compared as equal, so replacing one with the other does
                    // not set _blnModifier. Values set while nothing is loaded are ignored.
                    if ((Enregistrement.LIB_GROUPE_RESSOURCE ?? "") != (value ?? ""))
                    {
                        Enregistrement.LIB_GROUPE_RESSOURCE = value;
                        _blnModifier = true;
                    }
                }
            }
        }

        /// <summary>
        /// Ordre du Groupe Ressource
        /// </summary>
        public int Ordre
        {
            get
            {
                if (EstCharger == true)
                {
                    return Enregistrement.ORDRE;
                }
                else
                {
                    // Returns zero when nothing is loaded.
                    return 0;
                }
            }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        public claAppGestionGroupeRessource()
        {
        }
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_oBag">Bag</param>
        /// <param name="p_oPlanning">Planning</param>
        public claAppGestionGroupeRessource(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // Binds the base class to the planning's shared group table. It also gives the base
            // class the colour column name and ORDRE as the default sort.
            _dtSource = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE;
            _strNomChampCouleur = "COULEUR";
            _strTriDefaut = "ORDRE";
            _lstIDChampsNonAnnulable.Add(2);
        }

        /// <summary>
        /// Factory
        /// </summary>
        /// <param name="p_oPlanning">Planning</param>
        /// <param name="p_strCode">Code de la section</param>
        /// <param name="p_claSection">Section</param>
        /// <param name="p_blnEnregistre">Enregistre automatiquement</param>
        /// <returns>True/False</returns>
        public static bool Factory(ClaAppPlanning p_oPlanning, string p_strCode, out claAppGestionGroupeRessource p_claSection, bool p_blnEnregistre = true)
        {
            // A cached instance for the code is reused first. A new instance is only built and
            // loaded when the cache returns null.
            p_claSection = (claAppGestionGroupeRessource)p_oPlanning.Collection_Sections[p_strCode];
            if (p_claSection == null)
            {
                p_claSection = new claAppGestionGroupeRessource(p_oPlanning.Bag, p_oPlanning);
                // When Charger fails it has already shown an error message. Factory then returns
                // false, but the out parameter still holds the new, unloaded instance, not null.
                if (p_claSection.Charger(p_strCode) == true)
                {
                    try
                    {
                        // Any exception from adding to the cache is swallowed. The loaded instance
                        // is still returned.
                        p_oPlanning.Collection_Sections.Add(p_strCode, p_claSection);
                    }
                    catch { }

                    if (p_blnEnregistre == true)
                    {
                        // Valider runs before Enregistrer because Enregistrer refuses an invalid
                        // row. The results of both calls are not checked, so Factory returns true
                        // whenever Charger succeeded.
                        int l_CodeRetour = -1;
                        p_claSection.Valider(ref l_CodeRetour);
                        p_claSection.Enregistrer();
                    }

                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                // A cached instance skips validation and saving. Its open edit, begun by Charger
                // or Enregistrer, is only committed with EndEdit.
                if (p_claSection.EstCharger == true)
                {
                    p_claSection.Enregistrement.EndEdit();
                }
                return true;
            }
        }

        /// <summary>
        /// Ajouter
        /// </summary>
        /// <param name="p_strCodeGroupeRessource">Code du Groupe Ressource</param>
        /// <returns>True/False</returns>
        public override bool Ajouter(string p_strCodeGroupeRessource)
        {
            try
            {
                // The new row is not added to the table here. Enregistrer adds it later while
                // _blnNouveau is true. The code is stored upper-cased, so "ab1" becomes "AB1".
                _rowDetail = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.InitNewRow(p_strCodeGroupeRessource);
                Enregistrement.COD_GROUPE_RESSOURCE = p_strCodeGroupeRessource.ToUpper();
                // A registry flag chooses between the next automatic colour and plain white as an
                // ARGB integer.
                if ((bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Groupe_Ressource) == true)
                {
                    Enregistrement.COULEUR = Get_Prochaine_Couleur();
                }
                else
                {
                    Enregistrement.COULEUR = Color.White.ToArgb();
                }
                // _blnCharger is only set when the whole try block completes. Exceptions are
                // swallowed, and the method returns true on every path.
                _blnCharger = true;
            }
            catch { }
            _blnNouveau = true;

            // f_SauvegardeData is called at the end of Ajouter, Charger, Enregistrer and
            // Dupliquer, once the row has reached its new state.
            f_SauvegardeData();

            return true;
        }

        /// <summary>
        /// Annuler les informations dans le groupe de ressource
        /// </summary>
        /// <returns>True/False</returns>
        public override bool Annuler()
        {
            return base.Annuler();
        }

        /// <summary>
        /// Charger les informations d'un Groupe Ressource
        /// </summary>
        /// <param name="p_strCodeGroupeRessource">Code du Groupe Ressource</param>
        /// <returns>True/False</returns>
        public override bool Charger(object p_strCodeGroupeRessource)
        {
            // The object overload converts its argument with ToString. A null argument therefore
            // throws NullReferenceException before the string overload runs.
            return Charger(p_strCodeGroupeRessource.ToString());
        }

        /// <summary>
        /// Charger les informations d'un Groupe Ressource
        /// </summary>
        /// <param name="p_strCodeGroupeRessource">Code du Groupe Ressource</param>
        /// <returns>True/False</returns>
        public bool Charger(string p_strCodeGroupeRessource)
        {
            try
            {
                // The lookup returns null for an unknown code, which is handled just below.
                _rowDetail = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_strCodeGroupeRessource);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0318", "Le groupe de ressource n'existe pas");
                    _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0322", "Contrôle de gestion des groupes de ressources");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                else
                {
                    _blnCharger = true;
                    _blnValide = true;
                    // In read-only mode no edit is opened. DechargerInt checks _blnEdition before
                    // it calls CancelEdit.
                    if (_blnLectureSeule == false)
                    {
                        _blnEdition = true;
                        // The open edit lets DechargerInt roll changes back with CancelEdit.
                        // Enregistrer commits it with EndEdit.
                        Enregistrement.BeginEdit();
                    }
                    else
                    {
                        _blnEdition = false;
                    }

                    f_SauvegardeData();

                    return true;
                }
            }
            catch
            {
                // Any exception during loading leaves the instance both unloaded and invalid.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0320", "Erreur lors du chargement du groupe de ressources");
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0322", "Contrôle de gestion des groupes de ressources");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                _blnValide = false;
                return false;
            }
        }

        /// <summary>
        /// Décharger un groupe de ressource
        /// </summary>
        /// <returns>True</returns>
        public override bool Decharger()
        {
            // Returns true without touching any state. The row is actually released by
            // DechargerInt.
            return true;
        }

        /// <summary>
        /// Décharger un Groupe Ressource
        /// </summary>
        /// <returns>True/False</returns>
        public bool DechargerInt()
        {
            // With an open edit and modified data, the user is asked first. Answering No returns
            // false and keeps the row loaded and the edit open. Answering Yes, or having no
            // changes, reverts the row through CancelEdit.
            if (Enregistrement != null)
            {
                if (_blnEdition == true)
                {
                    if (f_ControleDataModifiees() == true)
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0321", "Le groupe de ressource a été modifié, désirez-vous annuler les modifications en cours ?");
                        _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0322", "Contrôle de gestion des groupes de ressources");
                        if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            Enregistrement.CancelEdit();
                        }
                        else
                        {
                            return false;
                        }

                    }
                    else
                    {
                        Enregistrement.CancelEdit();
                    }
                }
            }
            // The row and the flags are cleared on every path that reaches this point, including
            // when no row was loaded.
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;

            return true;
        }

        /// <summary>
        /// Enregistrer les informations du Groupe Ressource
        /// </summary>
        /// <returns>True/False</returns>
        public override bool Enregistrer()
        {
            // Saving requires a successful Valider since the last reset of _blnValide.
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            try
            {
                // Commits the edit opened by Charger or by a previous save before the row is added
                // or kept.
                Enregistrement.EndEdit();
                if (_blnNouveau == true)
                {
                    // _strCodeDupliquer is non-empty after Dupliquer. In that case the ORDRE
                    // column and the copy's ORDRE (source ORDRE plus one) go to
                    // Gestion_Decalage_Ordre_Montant before the row joins the table.
                    if (_strCodeDupliquer.Trim().Length > 0)
                    {
                        Gestion_Decalage_Ordre_Montant(_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ORDREColumn, Enregistrement.ORDRE);
                    }
                    _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.AddGROUPE_RESSOURCERow(Enregistrement);
                    // Registers the new instance in the cache so Factory reuses it for this code.
                    _oPlanning.Collection_Sections.Add(this.Code_Groupe_Ressource, this);
                    _blnNouveau = false;
                }
                // Reopens an edit so later changes can again be cancelled.
                Enregistrement.BeginEdit();
            }
            catch (Exception e)
            {
                // Exceptions are reported through _strMessage only. No message box is shown, and
                // f_SauvegardeData is skipped.
                _strMessage = e.Message;
                return false;
            }

            f_SauvegardeData();

            return true;
        }

        /// <summary>
        /// Supprimer les informations du Groupe Ressource
        /// </summary>
        /// <returns>True/False</returns>
        public override bool Supprimer()
        {
            string l_strFiltre;
            string strLibSection;

            // The code is read before Delete, because the fields of a deleted DataRow can no
            // longer be read through its current version.
            string l_strCodeGrpRessource = Enregistrement.COD_GROUPE_RESSOURCE;

            // The name used for the group's members in the blocking message comes from the
            // registry in service mode, and from localized text otherwise.
            if (_oPlanning.Mode_Service)
            {
                _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Groupe_Ressource).ToString();
                strLibSection = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource).ToString();
            }
            else
            {
                _oBag.Local.GetText(Asy.Id_Res, "_#0087", "Section");
                strLibSection = _oBag.Local.GetText(Asy.Id_Res, "_#0090", "Machine");
            }

            // Loaded and valid states are both required before any reference check runs.
            if (_blnCharger == false)
            {
                f_Message_Objet_Non_Charger();
                return false;
            }
            if (_blnValide == false)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            // Deletion is refused while any current RESSOURCE row still points to this group. The
            // code value is passed through SqlTools.PrepareString.
            l_strFiltre = _oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(Enregistrement.COD_GROUPE_RESSOURCE, true);
            if (_oPlanning.dsRessource.RESSOURCE.Select(l_strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0323", "L'élément %1 contient encore au moins un(e) %2", Enregistrement.COD_GROUPE_RESSOURCE + " - " + Enregistrement.LIB_GROUPE_RESSOURCE, strLibSection);
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0324", "Suppression impossible");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // Deletion is also refused while any current TACHE row references the group.
            l_strFiltre = _oPlanning.dsTache.TACHE.COD_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(Enregistrement.COD_GROUPE_RESSOURCE, true);
            if (_oPlanning.dsTache.TACHE.Select(l_strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0325", "L'élément %1 est encore présent dans au moins une tâche", Enregistrement.COD_GROUPE_RESSOURCE + " - " + Enregistrement.LIB_GROUPE_RESSOURCE);
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0324", "Suppression impossible");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            try
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0326", "Etes-vous sûr de vouloir supprimer %1 ?", Enregistrement.COD_GROUPE_RESSOURCE + " - " + Enregistrement.LIB_GROUPE_RESSOURCE);
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0327", "Confirmation de suppression");
                if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // ORDRE is saved before Delete so the remaining rows can be renumbered from
                    // that position afterwards.
                    int l_intOrdreFinal = Enregistrement.ORDRE;
                    _oPlanning.Collection_Sections.Remove(this.Code_Groupe_Ressource);
                    Enregistrement.Delete();
                    // If renumbering fails, the thrown exception is caught below and reported as a
                    // deletion error. By then the row is already deleted and removed from the
                    // cache.
                    if (Gestion_Decalage_Ordre(_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ORDREColumn, l_intOrdreFinal) == false)
                    {
                        throw new Exception("Internal error, while changing orders in GroupeRessource table");
                    }

                    // Suppression dans la sérialization du Groupe de ressource lorsque c'est une ressource regroupée
                    string l_strValue = "serialize_" + l_strCodeGrpRessource;
                    // The removed registry key is "serialize_" followed by the group code. For
                    // code "G1" it is "serialize_G1".
                    _oPlanning.SysRegistre.Delete_Valeur_Registre(eChapitreSysRegistre.Configuration_Ordonnancement, eSousChapitreSysRegistre_Ordonnancement.Ordonnancement_liste_ordonnancer_ressource, l_strValue);
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0328", "Une erreur est survenue lors de la suppression du groupe du ressource");
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0324", "Suppression impossible");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Valider les informations
        /// </summary>
        /// <param name="p_intCodeRetour">Code de retour</param>
        /// <returns>True/False</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Controler_Code takes the code by reference and may rewrite it. The rewritten value
            // is stored back into the row before the result is returned.
            bool localControler_Code()
            {
                string l_Code = Enregistrement.COD_GROUPE_RESSOURCE;
                bool ret = claAppDonnee.Controler_Code(ref l_Code);
                Enregistrement.COD_GROUPE_RESSOURCE = l_Code;
                return ret;
            }

            string strLabelCode;
            string strLabelLib;

            // The field labels used in the error messages come from the registry in service mode,
            // and from localized text otherwise.
            if (_oPlanning.Mode_Service)
            {
                strLabelLib = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Lib_Groupe_Ressource).ToString();
                strLabelCode = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Cod_Groupe_Ressource).ToString();
            }
            else
            {
                strLabelCode = _oBag.Local.GetText(Asy.Id_Res, "_#0088", "Code section");
                strLabelLib = _oBag.Local.GetText(Asy.Id_Res, "_#0089", "Libellé section");
            }

            // Starting invalid means every early return leaves _blnValide false, which blocks both
            // Enregistrer and Supprimer.
            _blnValide = false;

            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0329", "Validation de la ressource");

            //Reset du compteur d'erreur
            p_intCodeRetour = 1;

            //Test du N° de section
            Enregistrement.COD_GROUPE_RESSOURCE = Enregistrement.COD_GROUPE_RESSOURCE.Trim();
            // The code is trimmed first, so a code made only of spaces counts as empty.
            // p_intCodeRetour stays 1 for any code failure.
            if (Enregistrement.COD_GROUPE_RESSOURCE.Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0218", "Le champ '%1' doit être saisi.", strLabelCode);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (localControler_Code() == false)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0219", "Le code n'est pas conforme.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // The duplicate code check only applies to new rows, since an existing row would find
            // itself.
            if (_blnNouveau == true)
            {
                if (_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(Enregistrement.COD_GROUPE_RESSOURCE) != null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0330", "Le code '%1' existe déjà.", Enregistrement.COD_GROUPE_RESSOURCE);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }

            //Test du libellé de la section
            p_intCodeRetour = 2;
            // p_intCodeRetour becomes 2 for label failures. The label is trimmed and written back,
            // so the stored value loses its outer spaces.
            Enregistrement.LIB_GROUPE_RESSOURCE = Enregistrement.LIB_GROUPE_RESSOURCE.Trim();
            if (Enregistrement.LIB_GROUPE_RESSOURCE.Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0239", "Le champ '%1' doit être saisi", strLabelLib);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            // Label uniqueness is checked for both new and existing rows. The row's own code is
            // passed along with the label.
            if (_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.ExistsLibelle(Enregistrement.LIB_GROUPE_RESSOURCE, Enregistrement.COD_GROUPE_RESSOURCE) == true)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0221", "Le libellé '%1' existe déjà.", Enregistrement.LIB_GROUPE_RESSOURCE);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }


            // Zero signals full success, matching _blnValide set to true.
            p_intCodeRetour = 0;
            _blnValide = true;

            return true;
        }

        /// <summary>
        /// Dupliquer les informations d'un Groupe Ressource
        /// </summary>
        /// <param name="p_Code">Code du Groupe Ressource</param>
        /// <returns>True/False</returns>
        public override bool Dupliquer(object p_Code)
        {
            // The source group must exist in the table. Otherwise an error is shown and nothing is
            // created.
            dsGroupeRessource.GROUPE_RESSOURCERow l_RowGrpRessource = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_Code.ToString());
            if (l_RowGrpRessource == null)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0331", "Le code '%1' n'existe pas.", p_Code.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            string l_strCode = l_RowGrpRessource.COD_GROUPE_RESSOURCE;
            string l_strLib = l_RowGrpRessource.LIB_GROUPE_RESSOURCE;

            // Dupliquer_Code receives the source code and label by reference and replaces them
            // with the values for the copy.
            Dupliquer_Code(ref l_strCode, ref l_strLib);

            // The copy takes the source label, the source colour and the source ORDRE plus one.
            // For example, a source at ORDRE 3 gives a copy at 4. Setting _strCodeDupliquer makes
            // Enregistrer shift the existing orders before adding the copy.
            if (Ajouter(l_strCode))
            {
                _strCodeDupliquer = l_RowGrpRessource.COD_GROUPE_RESSOURCE;
                Enregistrement.LIB_GROUPE_RESSOURCE = l_strLib;
                Enregistrement.COULEUR = Color.White.ToArgb();
                Enregistrement.ORDRE = l_RowGrpRessource.ORDRE + 1;
                Enregistrement.COULEUR = l_RowGrpRessource.COULEUR;
            }

            f_SauvegardeData();

            // The copy stays a new, unsaved row until Valider and Enregistrer are called.
            return true;
        }

        /// <summary>
        /// Contrôler les unicités d'un groupe de ressource
        /// </summary>
        /// <param name="p_Code">Code du Groupe Ressource</param>
        /// <param name="p_Libelle">Libelle du Groupe Ressource</param>
        /// <returns>True/False</returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            string l_strFiltre;
            // The filter matches a row whose code equals p_Code or whose label equals p_Libelle,
            // both values passed through SqlTools.PrepareString.
            l_strFiltre = _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code, true);
            l_strFiltre = l_strFiltre + " OR " + _oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.LIB_GROUPE_RESSOURCEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Libelle, true);
            // Returns false when either value is already used. An unused code with a used label
            // still gives false. True means neither appears in any current row.
            if (_oPlanning.dsGroupeRessource.GROUPE_RESSOURCE.Select(l_strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Renvoie la liste des groupes de ressources
        /// </summary>
        /// <param name="p_Vide">ajoute les groupes vides à la liste si True</param>
        public static List<claAppGestionGroupeRessource> GetListe(claBag p_obag, ClaAppPlanning p_oPlanning, bool p_Vide =true)
        {
            List<claAppGestionGroupeRessource> ret = new List<claAppGestionGroupeRessource>();

            // Groups are read from the planning's dsRessource table, ordered by ORDRE, and built
            // through Factory without validation or saving.
            foreach(var l_groupeRow in (dsRessource.GROUPE_RESSOURCERow[])p_oPlanning.dsRessource.GROUPE_RESSOURCE.Select("", p_oPlanning.dsRessource.GROUPE_RESSOURCE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionGroupeRessource l_groupe = null;
                if (Factory(p_oPlanning, l_groupeRow.COD_GROUPE_RESSOURCE, out l_groupe, false))
                {
                    // With p_Vide false, groups without resources are skipped. Each check builds
                    // the group's resource instances through GetListeRessource.
                    if (p_Vide || l_groupe.GetListeRessource().Count >0)
                    {
                        ret.Add(l_groupe);
                    }
                }
            }

            return ret;
        }

        public static string GetLibelle(ClaAppPlanning p_oPlanning, string p_CodeGrpRessource)
        {
            // Returns an empty string when the code is not found.
            var row = p_oPlanning.dsRessource.GROUPE_RESSOURCE.FindByCOD_GROUPE_RESSOURCE(p_CodeGrpRessource);
            if (row != null)
                return row.LIB_GROUPE_RESSOURCE;
            return "";
        }

        public static string GetFisrtRessource(ClaAppPlanning p_oPlanning, string p_CodeGrpRessource)
        {
            dsRessource.RESSOURCERow[] l_RessourceRows;
            string l_strFiltre = string.Empty;
            // AddFiltreEgale writes an equality filter on the group code into l_strFiltre by
            // reference.
            AddFiltreEgale(p_oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn, ref l_strFiltre, p_CodeGrpRessource, false);
            l_RessourceRows = (dsRessource.RESSOURCERow[])p_oPlanning.dsRessource.RESSOURCE.Select(l_strFiltre, p_oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName);

            // The first resource is the one with the lowest ORDRE. An empty string is returned
            // when the group has no resources.
            if (l_RessourceRows != null && l_RessourceRows.Length > 0)
                return l_RessourceRows[0].COD_RESSOURCE;

            return "";
        }

        /// <summary>
        /// Renvoi la liste des ressources du groupe
        /// </summary>
        public List<claAppGestionRessource> GetListeRessource()
        {
            string l_strFiltre = string.Empty;
            List<claAppGestionRessource> l_ListeRessource = new List<claAppGestionRessource>();

            // An unloaded instance returns an empty list.
            if (EstCharger == true)
            {
                // Resources are selected by this group's code among current rows, ordered by
                // ORDRE.
                AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE.COD_GROUPE_RESSOURCEColumn, ref l_strFiltre, Enregistrement.COD_GROUPE_RESSOURCE, false);

                foreach (var l_oRow in (dsRessource.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select(l_strFiltre, _oPlanning.dsRessource.RESSOURCE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows))
                {
                    claAppGestionRessource l_oRessource = null;
                    // Each resource instance comes from its own Factory without saving. Resources
                    // whose Factory call fails are left out of the list.
                    if (claAppGestionRessource.Factory(_oPlanning, l_oRow.COD_RESSOURCE, out l_oRessource, false) == true)
                    {
                        l_ListeRessource.Add(l_oRessource);
                    }
                }
            }
            return (l_ListeRessource);
        }
    }
}
