/*
 * Event handlers and helpers for the configuration form copy control states into `_Configuration`
 * and lock or unlock the controls that depend on them. The settings covered are the cancellation
 * flags, the ERP separator, routing and link generation, and the formulas tied to them. Most
 * option handlers share the `_blnActionEnCours` flag, which is raised around each call, so that
 * controls changed by code inside the helpers do not run the same logic again. `f_Update_Options`
 * does nothing while `_blnChargement_options` is set. `f_Active_Creation_Gamme` always ends by
 * calling `f_Active_Creation_Liens`, because the link controls depend on the routing checkbox.
 * Editors and viewers open as modal dialogs, and the configuration is written back only after the
 * dialog returns OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using AppConnect.Classes;
using AppConnect.Sources;
using WelvoMex;
using CalreVo.Controls;
using CalreVo.Kernel;

namespace WelvoMex
{
    public partial class frm_Configuration : System.Windows.Forms.Form
    {

        #region Private
        /// <summary>
        /// Writes the option controls back into the configuration. Each of the three cancellation
        /// checkboxes sets or clears one flag in `Methode_Annulation`, and the flags combine. For
        /// example, checking the cancelled-column and zero-quantity boxes gives `Colonne_annulee |
        /// Quantite_0`. After that it writes the separator and then the columns of the main source.
        /// Each missing link in the chain (configuration, environment, linked main source, source)
        /// ends the method, and every later step is skipped.
        /// </summary>
        private void f_Update_Options()
        {
            claEnvironnement oEnv = null;
            claSource oSource = null;
            claSourceLiee oSrcPrinc = null;

            // Controls filled by code while the options load raise change events. Without this
            // guard, their half-loaded values would be written over the configuration.
            if (_blnChargement_options)
                return;

            if (_Configuration == null)
                return;

            oEnv = _Configuration.getEnvironnement();
            if (oEnv == null)
                return;

            if (chk_Annulation_ColonneAnnulee.Checked)
            {
                _Configuration.Methode_Annulation = _Configuration.Methode_Annulation | eMethode_Annulation.Colonne_annulee;
            }
            else
            {
                // XOR toggles a bit, so the test first confirms the flag is present and the XOR
                // then only clears it. Without the test, unchecking a box whose flag was already
                // absent would set that flag. Example: with `Colonne_annulee | Ligne_supprimee`,
                // unchecking this box leaves `Ligne_supprimee`.
                if ((_Configuration.Methode_Annulation & eMethode_Annulation.Colonne_annulee) == eMethode_Annulation.Colonne_annulee)
                    _Configuration.Methode_Annulation = _Configuration.Methode_Annulation ^ eMethode_Annulation.Colonne_annulee;
            }
            if (chk_Annulation_LigneSupprimee.Checked)
            {
                _Configuration.Methode_Annulation = _Configuration.Methode_Annulation | eMethode_Annulation.Ligne_supprimee;
            }
            else
            {
                if ((_Configuration.Methode_Annulation & eMethode_Annulation.Ligne_supprimee) == eMethode_Annulation.Ligne_supprimee)
                    _Configuration.Methode_Annulation = _Configuration.Methode_Annulation ^ eMethode_Annulation.Ligne_supprimee;
            }
            if (chk_Annulation_Quantite0.Checked)
            {
                _Configuration.Methode_Annulation = _Configuration.Methode_Annulation | eMethode_Annulation.Quantite_0;
            }
            else
            {
                if ((_Configuration.Methode_Annulation & eMethode_Annulation.Quantite_0) == eMethode_Annulation.Quantite_0)
                    _Configuration.Methode_Annulation = _Configuration.Methode_Annulation ^ eMethode_Annulation.Quantite_0;
            }
            // The separator is stored before the main source is looked up, so it is saved even
            // when no linked main source exists.
            oEnv.Caractere_Separation_ID_ERP = txt_Separateur_OF_ERP.Value.ToString();
            // The linked main source only supplies a number, and the environment turns that number
            // into the `claSource`. Both must resolve before any column can be changed.
            oSrcPrinc = _Configuration.getSourceLieePrincipale();
            if (oSrcPrinc == null)
                return;
            oSource = oEnv.Sources(oSrcPrinc.Numero);
            if (oSource == null)
                return;
            // The chosen column is passed with the code "A" only when its checkbox is checked and
            // a column is selected. The deleted-line option below does the same with `cbo_Cloture`
            // and the code "C". Unchecking a box does not call
            // `f_Change_Colonne_Source_Principale`.
            if (chk_Annulation_ColonneAnnulee.Checked && cbo_Annule.SelectedItem != null)
            {
                f_Change_Colonne_Source_Principale((AppConnect.Sources.Colonne)((cboItem)cbo_Annule.SelectedItem).Valeur, "A");
            }
            if (chk_Annulation_LigneSupprimee.Checked && cbo_Cloture.SelectedItem != null)
            {
                f_Change_Colonne_Source_Principale((AppConnect.Sources.Colonne)((cboItem)cbo_Cloture.SelectedItem).Valeur, "C");
            }
        }

        /// <summary>
        /// Shows the environment table named by `_srcCourante.NomTableEnvironnement` in a modal
        /// viewer. It returns without showing anything when `cbo_Sources` has no selection.
        /// </summary>
        private void f_Visualiser_Donnee_Source()
        {
            short iNumSource = 0;

            // contrôle sur null == nothing
            if (cbo_Sources.SelectedItem == null)
                return;

            iNumSource = (short)((cboItem)cbo_Sources.SelectedItem).Valeur;

            CalreVo.Kernel.frmTableViewer oTableViewer = new CalreVo.Kernel.frmTableViewer();

            oTableViewer.Ajouter_Datatable(_Configuration.getEnvironnement().Dataset.Tables[_srcCourante.NomTableEnvironnement], "");
            oTableViewer.Formulaire_Configurer();
            oTableViewer.ShowDialog(this);
            // A form shown with `ShowDialog` is not disposed when it closes, so it is released
            // here explicitly.
            oTableViewer.Dispose();
        }

        /// <summary>
        /// Locks or unlocks the routing controls to match p_checked and records the change in the
        /// modification list. The mapping check runs when a configuration exists and p_checked is
        /// true. A conflict forces the box and the routing flag back off and ends the method.
        /// </summary>
        private void f_Active_Creation_Gamme(bool p_checked)
        {
            string strRetour = string.Empty;

            // Both exit paths below put the default cursor back, the early return as well as the
            // normal end.
            this.Cursor = Cursors.WaitCursor;
            // The mapping check runs only when routing is being switched on. Switching it off is
            // never blocked.
            if (_Configuration != null && p_checked && !f_Controle_Mappage_Activation_Gamme(out strRetour))
            {
                MessageBox.Show(this, AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0414", "Certains mappages sont déjà affectés, ceci n'est pas conforme dans le cadre de la génération de gamme\r\nVeuillez-supprimer les mappages suivants :%/%1", strRetour), AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                // Setting `Checked` raises the checkbox's `CheckedChanged` event again. Its
                // handler returns at once because callers in this file have already raised
                // `_blnActionEnCours`.
                chk_Active_Creation_Gamme.Checked = false;
                _Configuration.Gammes.Actif = false;
                this.Cursor = Cursors.Default;
                return;
            }

            if (_Configuration != null)
            {
                _Configuration.Gammes.Actif = p_checked;
                // The dictionary tree is reloaded after `Gammes.Actif` is assigned, so the reload
                // sees the new value.
                f_Charger_Dictionnaire_DP(trv_Dictionnaire);
            }
            // Link controls are refreshed here because `f_Active_Creation_Liens` reads
            // `chk_Active_Creation_Gamme` to decide whether the link columns are forced to
            // automatic.
            f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);

            cbo_Gamme_Colonne.ReadOnly = !p_checked;
            cbo_Gamme_Source.ReadOnly = !p_checked;
            cbo_Gamme_Racine_IDERP.ReadOnly = !p_checked;
            rdo_Gamme_Standard.Enabled = p_checked;
            rdo_Gamme_Formule.Enabled = p_checked;
            rdo_Gamme_Sans_Phases.Enabled = p_checked;
            lbl_Methode_Gamme.Enabled = p_checked;
            lbl_Gamme_Libelle_Fonction.Enabled = p_checked;

            if (p_checked)
            {
                btn_Formule_Gamme.Enabled = rdo_Gamme_Formule.Checked;
                // In formula mode, the source combo that was just unlocked is emptied and locked
                // again. Setting the index to -1 makes `cbo_Source_Gamme_SelectedIndexChanged`
                // return early, so no missing-column warning appears.
                if (rdo_Gamme_Formule.Checked)
                {
                    cbo_Gamme_Source.SelectedIndex = -1;
                    cbo_Gamme_Source.ReadOnly = true;
                }
                // Every run adds an entry to the modification list, including runs caused by
                // changing only the routing mode radio.
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0335", "Activation de la gestion des gammes"));
            }
            else
            {
                btn_Formule_Gamme.Enabled = false;
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0336", "Désactivation de la gestion des gammes"));
            }
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Checks whether any of four planning columns is already mapped in the dictionary: ERP id,
        /// resource, operation and GV. It adds one line per conflict to `p_strRetour` and returns
        /// false if there is at least one. For example, if the resource and operation columns are
        /// both mapped, it returns false with two lines. `_Configuration` must not be null, which
        /// the caller checks first.
        /// </summary>
        private bool f_Controle_Mappage_Activation_Gamme(out string p_strRetour)
        {
            bool bRetour = true;

            p_strRetour = string.Empty;
            if (_Configuration.Mappage.Find_Donnee_Dictionnaire(_Configuration.getEnvironnement().PlanningLier.Find_IDErp()))
            {
                p_strRetour = p_strRetour + "La colonne <Identifiant ERP externe> est déjà mappée." + Environment.NewLine;
                bRetour = false;
            }

            if (_Configuration.Mappage.Find_Donnee_Dictionnaire(_Configuration.getEnvironnement().PlanningLier.Find_Ressource()))
            {
                p_strRetour = p_strRetour + "La colonne <Identifiant de la ressource> est déjà mappée." + Environment.NewLine;
                bRetour = false;
            }

            if (_Configuration.Mappage.Find_Donnee_Dictionnaire(_Configuration.getEnvironnement().PlanningLier.Find_Operation()))
            {
                p_strRetour = p_strRetour + "La colonne <Identifiant de l'opération> est déjà mappée." + Environment.NewLine;
                bRetour = false;
            }

            if (_Configuration.Mappage.Find_Donnee_Dictionnaire(_Configuration.getEnvironnement().PlanningLier.Find_GV()))
            {
                p_strRetour = p_strRetour + "La colonne <Pourcentage de gâche> est déjà mappée." + Environment.NewLine;
                bRetour = false;
            }

            return bRetour;
        }
        /// <summary>
        /// Sets the base locks from `p_checked`, then adjusts the three link-column combos
        /// according to the chosen link mode (linear, destination ID or formula). When link
        /// generation is on and routing creation is also checked, the combos are locked on an
        /// "&lt;Automatique&gt;" first item. Without routing creation they become editable with
        /// "&lt;Aucune&gt;" as the first item. If no mode radio is checked, only the base locks are
        /// applied and the activation entry is recorded.
        /// </summary>
        private void f_Active_Creation_Liens(bool p_checked)
        {
            bool bCreationGamme = chk_Active_Creation_Gamme.Checked;
            cbo_Lien_Colonne_OF.ReadOnly = !p_checked;
            rdo_Lien_Lineaire.Enabled = p_checked;
            rdo_Lien_Formule.Enabled = p_checked;
            rdo_Lien_ID_Destination.Enabled = p_checked;
            lbl_Methode_Lien.Enabled = p_checked;
            lbl_Lien_Libelle_Fonction.Enabled = p_checked;
            lbl_Complement_Colonne.Enabled = p_checked;

            if (p_checked)
            {
                // Valide la possibilité de sélectionner le mode génération des liens
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0337", "Activation de la gestion des liens"));
                if (rdo_Lien_Lineaire.Checked)
                {
                    // En mode création de liens, les colonnes sur les SRC des liens sont forcés en automatique
                    if (bCreationGamme)
                    {
                        cbo_Lien_Colonne_Duree_Lien.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = true;

                        ((cboItem)cbo_Lien_Colonne_Duree_Lien.Items[0]).Affichage = "<Automatique>";
                        cbo_Lien_Colonne_Duree_Lien.SelectedIndex = 0;
                        cbo_Lien_Colonne_Enum_ID_Destination.SelectedIndex = -1;
                        cbo_Lien_Colonne_Enum_Duree_Lien.SelectedIndex = -1;
                    }
                    else
                    {
                        ((cboItem)cbo_Lien_Colonne_Duree_Lien.Items[0]).Affichage = "<Aucune>";
                        cbo_Lien_Colonne_Duree_Lien.Item0Text = string.Empty;
                        cbo_Lien_Colonne_Duree_Lien.ReadOnly = false;
                        cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = true;

                    }
                    btn_Formule_Lien.Enabled = false;
                }
                else if (rdo_Lien_ID_Destination.Checked)
                {
                    // En mode création de liens, les colonnes sur les SRC des liens sont forcés en automatique
                    if (bCreationGamme)
                    {
                        cbo_Lien_Colonne_Duree_Lien.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = true;

                        ((cboItem)cbo_Lien_Colonne_Enum_ID_Destination.Items[0]).Affichage = "<Automatique>";
                        cbo_Lien_Colonne_Enum_ID_Destination.SelectedIndex = 0;
                        ((cboItem)cbo_Lien_Colonne_Enum_Duree_Lien.Items[0]).Affichage = "<Automatique>";
                        cbo_Lien_Colonne_Enum_Duree_Lien.SelectedIndex = 0;
                        cbo_Lien_Colonne_Duree_Lien.SelectedIndex = -1;
                    }
                    else
                    {
                        ((cboItem)cbo_Lien_Colonne_Enum_ID_Destination.Items[0]).Affichage = "<Aucune>";
                        ((cboItem)cbo_Lien_Colonne_Enum_Duree_Lien.Items[0]).Affichage = "<Aucune>";
                        cbo_Lien_Colonne_Duree_Lien.ReadOnly = true;
                        cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = false;
                        cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = false;
                    }
                    btn_Formule_Lien.Enabled = false;
                }
                else if (rdo_Lien_Formule.Checked)
                {
                    // Formula mode locks and clears all three column combos, and enables only the
                    // formula button.
                    cbo_Lien_Colonne_Duree_Lien.ReadOnly = true;
                    cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = true;
                    cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = true;
                    btn_Formule_Lien.Enabled = true;
                    cbo_Lien_Colonne_Duree_Lien.SelectedIndex = -1;
                    cbo_Lien_Colonne_Enum_ID_Destination.SelectedIndex = -1;
                    cbo_Lien_Colonne_Enum_Duree_Lien.SelectedIndex = -1;
                }
            }
            else
            {
                // `p_checked` is false here, so all three combos become read-only.
                cbo_Lien_Colonne_Enum_ID_Destination.ReadOnly = !p_checked;
                cbo_Lien_Colonne_Duree_Lien.ReadOnly = !p_checked;
                cbo_Lien_Colonne_Enum_Duree_Lien.ReadOnly = !p_checked;
                btn_Formule_Lien.Enabled = false;
                f_Ajoute_Modification(_oApplication.Bag.Local.GetText(Asy.IdRes, "_#0338", "Désactivation de la gestion des liens"));
            }
        }

        /// <summary>
        /// Opens the formula editor for the routing method. An existing method is found by ID in
        /// the compiler's method list, and `oMethode == null` tells the editor that a new method is
        /// being created. On OK it stores the method, reloads the compiler functions, records the
        /// method ID in `Gammes` and shows its label. On cancel the configuration is left
        /// unchanged.
        /// </summary>
        private void f_Modifier_Formule_Gamme()
        {
            claMethodeCalcul oMethode = null;

            if (_Configuration.MethodeGamme != null)
            {
                oMethode = _Configuration.getEnvironnement().Compilateur.Methodes[_Configuration.MethodeGamme.ID];
            }
            frm_Formule frmForm = new frm_Formule();
            frmForm.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Gamme, oMethode == null);
            frmForm.Methode = oMethode;
            frmForm.Formulaire_Charger(_Configuration);
            if (frmForm.ShowDialog(this) == DialogResult.OK)
            {
                this.Cursor = Cursors.WaitCursor;
                _Configuration.MethodeGamme = frmForm.Methode;
                // The compiler functions are reloaded after `MethodeGamme` is assigned, so the
                // reload includes the edited method.
                _Configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
                _Configuration.Gammes.ID_Methode = frmForm.Methode.ID;
                txt_Methode_Apres_Generation_Gamme.Text = frmForm.Methode.Libelle;
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Same flow as the routing formula, except that the current method is taken directly from
        /// `MethodeLiens` rather than looked up in the compiler.
        /// </summary>
        private void f_Modifier_Formule_Lien()
        {
            claMethodeCalcul oMethode = _Configuration.MethodeLiens;
            frm_Formule frmForm = new frm_Formule();
            frmForm.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Lien, oMethode == null);
            frmForm.Methode = oMethode;
            frmForm.Formulaire_Charger(_Configuration);
            if (frmForm.ShowDialog(this) == DialogResult.OK)
            {
                this.Cursor = Cursors.WaitCursor;
                _Configuration.MethodeLiens = frmForm.Methode;
                _Configuration.getEnvironnement().Recharger_Fonctions_Compilateur();
                _Configuration.Liens.ID_Methode = frmForm.Methode.ID;
                // The resource text replaces `%1` with the method label. For example, a method
                // labelled "X" gives "Formule associée : X".
                lbl_Lien_Libelle_Fonction.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0411", "Formule associée : %1", frmForm.Methode.Libelle);
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Checks that the table of the selected routing source has all eleven required columns,
        /// comparing lowercase names. It returns false and lists the missing names when any is
        /// absent. It also returns false, with `p_strRetour` left empty, when nothing is selected,
        /// the source is unknown or its table is not in the dataset.
        /// </summary>
        private bool f_Controle_Source_Gamme(out string p_strRetour)
        {
            short iSrc = -1;
            claSource oSrc = null;
            DataTable oDT = null;
            bool bCode_Gamme = false;
            bool bNum_Phase = false;
            bool bCode_Phase = false;
            bool bRessource = false;
            bool bGv = false;
            bool bGf = false;
            bool bNb_Poses = false;
            bool bPilotage = false;
            bool bOperation = false;
            bool bPhase_Dest = false;
            bool bDuree_Lien = false;

            p_strRetour = string.Empty;
            if (cbo_Gamme_Source.SelectedItem == null)
                return false;
            iSrc = ((claSource)((cboItem)cbo_Gamme_Source.SelectedItem).Valeur).Numero;
            oSrc = _Configuration.getEnvironnement().Sources(iSrc);
            if (oSrc == null)
                return false;
            if (!_Configuration.getEnvironnement().Dataset.Tables.Contains(oSrc.NomTableEnvironnement))
            {
                return false;
            }
            oDT = _Configuration.getEnvironnement().Dataset.Tables[oSrc.NomTableEnvironnement];
            foreach (DataColumn oCol in oDT.Columns)
            {
                // Each column can match at most one name in this else-if chain. The `!flag` tests
                // send a second column with the same lowercase name to the empty else. Example:
                // "Code_Gamme" becomes "code_gamme" and sets `bCode_Gamme`.
                if (!bCode_Gamme && oCol.ColumnName.ToLower() == "code_gamme")
                {
                    bCode_Gamme = true;
                }
                else if (!bNum_Phase && oCol.ColumnName.ToLower() == "num_phase")
                {
                    bNum_Phase = true;
                }
                else if (!bCode_Phase && oCol.ColumnName.ToLower() == "code_phase")
                {
                    bCode_Phase = true;
                }
                else if (!bRessource && oCol.ColumnName.ToLower() == "ressource")
                {
                    bRessource = true;
                }
                else if (!bGv && oCol.ColumnName.ToLower() == "gv")
                {
                    bGv = true;
                }
                else if (!bGf && oCol.ColumnName.ToLower() == "gf")
                {
                    bGf = true;
                }
                else if (!bNb_Poses && oCol.ColumnName.ToLower() == "nb_poses")
                {
                    bNb_Poses = true;
                }
                else if (!bPilotage && oCol.ColumnName.ToLower() == "pilotage")
                {
                    bPilotage = true;
                }
                else if (!bOperation && oCol.ColumnName.ToLower() == "operation")
                {
                    bOperation = true;
                }
                else if (!bPhase_Dest && oCol.ColumnName.ToLower() == "phase_dest")
                {
                    bPhase_Dest = true;
                }
                else if (!bDuree_Lien && oCol.ColumnName.ToLower() == "duree_lien")
                {
                    bDuree_Lien = true;
                }
                else
                {
                }
            }
            // Non-short-circuit `&` over the eleven flags is true only when every required column
            // was found.
            if (!(bCode_Gamme & bNum_Phase & bCode_Phase & bRessource & bGv & bGf & bNb_Poses & bPilotage & bOperation & bPhase_Dest & bDuree_Lien))
            {
                // Missing names are added in a fixed order, one per line, each prefixed with "-".
                // For example, a table lacking only `gv` and `pilotage` gives "-gv" and then
                // "-pilotage".
                if (!bCode_Gamme)
                {
                    p_strRetour = p_strRetour + "-code_gamme" + Environment.NewLine;
                }
                if (!bNum_Phase)
                {
                    p_strRetour = p_strRetour + "-num_phase" + Environment.NewLine;
                }
                if (!bCode_Phase)
                {
                    p_strRetour = p_strRetour + "-code_phase" + Environment.NewLine;
                }
                if (!bRessource)
                {
                    p_strRetour = p_strRetour + "-ressource" + Environment.NewLine;
                }
                if (!bGv)
                {
                    p_strRetour = p_strRetour + "-gv" + Environment.NewLine;
                }
                if (!bGf)
                {
                    p_strRetour = p_strRetour + "-gf" + Environment.NewLine;
                }
                if (!bNb_Poses)
                {
                    p_strRetour = p_strRetour + "-nb_poses" + Environment.NewLine;
                }
                if (!bPilotage)
                {
                    p_strRetour = p_strRetour + "-pilotage" + Environment.NewLine;
                }
                if (!bOperation)
                {
                    p_strRetour = p_strRetour + "-operation" + Environment.NewLine;
                }
                if (!bPhase_Dest)
                {
                    p_strRetour = p_strRetour + "-phase_dest" + Environment.NewLine;
                }
                if (!bDuree_Lien)
                {
                    p_strRetour = p_strRetour + "-duree_lien" + Environment.NewLine;
                }
                return false;
            }
            else
                return true;
        }


        private void trv_Mappage_AfterSelect(object sender, TreeViewEventArgs e)
        {
            f_Selection_Mapping_Change();
        }

        private void trv_Dictionnaire_AfterSelect(object sender, TreeViewEventArgs e)
        {
            f_Selection_Dictionnaire_Change();
           // Node colours are refreshed after the selection handler has run, so they reflect the
           // new selection.
           f_Actualise_Couleur_Noeuds(trv_Dictionnaire);
           
        }

        private void trv_Source_AfterSelect(object sender, TreeViewEventArgs e)
        {
            f_Selection_Colonne_Change();
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Opens the source editor in modification mode on the current source. Nothing happens when
        /// no source is current.
        /// </summary>
        private void btn_Source_Click(object sender, EventArgs e)
        {
            if (_srcCourante == null)
                return;
            frm_Source oSrc = new frm_Source();
            oSrc.Formulaire_Configurer(eTypeSaisie.Modification, _srcCourante);
            oSrc.ShowDialog(this);
            oSrc.Dispose();
        }

        private void btn_Donnee_Click(object sender, EventArgs e)
        {
            if (_srcCourante == null)
                return;

            CalreVo.Kernel.frmTableViewer oTableViewer = new CalreVo.Kernel.frmTableViewer();

            oTableViewer.Ajouter_Datatable(_Configuration.getEnvironnement().Dataset.Tables[_srcCourante.NomTableEnvironnement], "");
            oTableViewer.Formulaire_Configurer();
            oTableViewer.ShowDialog(this);
            oTableViewer.Dispose();
        }

        /// <summary>
        /// -1 means nothing is selected. `_srcCourante` then keeps its previous value, and the
        /// column and relation lists are reloaded either way.
        /// </summary>
        private void cbo_Sources_SelectedIndexChanged(object sender, EventArgs e)
        {
            short iNumSource = f_getNumeroSource_Selectionnee();
            if (iNumSource != -1)
            {
                _srcCourante = _Configuration.Sources(iNumSource);
            }
            f_Charger_Colonnes_Sources();
            f_Charger_Relations();
        }

        private void btn_AjouteMapping_Click(object sender, EventArgs e)
        {
            f_Ajoute_Mapping();
        }

        private void btn_RetireMapping_Click(object sender, EventArgs e)
        {
            if (trv_Dictionnaire.SelectedNode == null)
                return;

            // The exact type is compared, so a node whose `Tag` is a subclass of
            // `Donnees_Dictionnaire` is ignored.
            if (trv_Dictionnaire.SelectedNode.Tag.GetType() != typeof(Donnees_Dictionnaire))
                return;

            DialogResult oDialogue = DialogResult.Cancel;
            oDialogue = MessageBox.Show(this, "La suppression du mappage entrainera la suppression de l'historique associé." + Environment.NewLine + "Desirez-vous : " + Environment.NewLine + " - Supprimer l'historique (Oui) ?" + Environment.NewLine + " - Conserver l'historique (Non) ?" + Environment.NewLine + " - Annuler l'action (Annuler) ?", "Attention", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
            // Yes removes the mapping together with its history, and No removes it while keeping
            // the history. Cancel, or closing the box, does nothing.
            if (oDialogue == System.Windows.Forms.DialogResult.Yes)
            {
                f_Retire_Mapping(true);
            }
            else if (oDialogue == System.Windows.Forms.DialogResult.No)
            {
                f_Retire_Mapping(false);
            }
        }

        private void trv_Mappage_DoubleClick(object sender, EventArgs e)
        {
            if (trv_Mappage.SelectedNode != null)
            {
                // The node's `Tag` is edited in place, and the node text is then rebuilt from the
                // same object's `ToString`.
                f_Modifie_MappageLien((claMappageLien)trv_Mappage.SelectedNode.Tag);
                trv_Mappage.SelectedNode.Text = ((claMappageLien)trv_Mappage.SelectedNode.Tag).ToString();
            }
        }

        private void trv_Dictionnaire_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            f_Affiche_Propriete();
        }

        /// <summary>
        /// Acts only on a selected dictionary node that is already mapped. It edits the first
        /// existing mapping and rebuilds the node text as the label, " - " and the mapping title,
        /// e.g. "Libelle - Titre". Unmapped nodes are ignored.
        /// </summary>
        private void f_Affiche_Propriete()
        {
            if (trv_Dictionnaire.SelectedNode != null && trv_Dictionnaire.SelectedNode.Tag is Donnees_Dictionnaire)
            {
                TreeNode oNoeudChange = trv_Dictionnaire.SelectedNode;
                Donnees_Dictionnaire oDico = (Donnees_Dictionnaire)oNoeudChange.Tag;

                if (oDico == null)
                    return;

                if (_Configuration.Mappage.Find_Donnee_Dictionnaire(oDico))
                {
                    // Récupére le mappage existant
                    List<claMappageLien> listeLiens = _Configuration.Mappage.get_Mappages_Existants(oDico);
                    if (listeLiens.Count > 0)
                    {
                        f_Modifie_MappageLien(listeLiens[0]);
                        oNoeudChange.Text = oDico.Libelle + " - " + listeLiens[0].Titre();
                    }

                }
            }
        }

        private void btn_Lier_Click(object sender, EventArgs e)
        {
            f_Associer_Source();
        }

        private void chk_Principale_CheckedChanged(object sender, EventArgs e)
        {
            f_Changer_Source_Principale();
        }

        private void btn_Valider_Click(object sender, EventArgs e)
        {
            // The form closes with OK only when validation succeeds; otherwise it stays open for
            // corrections.
            if (f_Valider_Formulaire())
            {
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                this.Close();
            }
        }

        private void cbo_Type_Configuration_SelectedIndexChanged(object sender, EventArgs e)
        {
            f_Changement_Type_Configuration();
        }

        private void btn_Modifier_Source_Click(object sender, EventArgs e)
        {
            f_Modifier_Source();
        }

        private void btn_Visualiser_Source_Click(object sender, EventArgs e)
        {
            f_Visualiser_Donnee_Source();
        }

        private void cbo_Cloture_SelectedIndexChanged(object sender, EventArgs e)
        {
            // An empty selection is ignored. `f_Update_Options` itself also does nothing while the
            // options are loading.
            if (cbo_Cloture.SelectedItem == null)
                return;
            f_Update_Options();
        }

        private void cbo_Annule_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbo_Annule.SelectedItem == null)
                return;
            f_Update_Options();
        }

        private void chk_Annulation_LigneSupprimee_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnChargement_options)
                return;
            // The configuration is updated first, and the option controls are laid out again
            // afterwards to reflect the new state.
            f_Update_Options();
            f_Agencer_Controle_Options();
        }

        private void pag_Options_Resize(object sender, EventArgs e)
        {
            // Keeps the cancellation group 10 pixels narrower than the options page.
            grp_Methode_Annulation.Width = pag_Options.Width - 10;
        }

        private void frm_Configuration_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                // Escape closes the form with Cancel and skips validation.
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        private void btn_Propriete_Click(object sender, EventArgs e)
        {
            f_Affiche_Propriete();
        }
        #endregion Private
        #region Options

        private void cbo_Colonne_Gamme_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void cbo_Source_Gamme_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strRetour = string.Empty;

            // This also catches the combo being cleared by code in formula mode, so no warning
            // appears in that case.
            if (cbo_Gamme_Source.SelectedIndex == -1)
                return;

            // The warning lists every required column and then the missing ones. The combo turns
            // light salmon until a source with all the columns is chosen, which turns it white
            // again.
            if (!f_Controle_Source_Gamme(out strRetour))
            {
                string strColonne = "- Code_Gamme : code_gamme " + Environment.NewLine;
                strColonne = strColonne + "- Num_Phase : num_phase" + Environment.NewLine;
                strColonne = strColonne + "- Code_Phase : code_phase" + Environment.NewLine;
                strColonne = strColonne + "- Ressource : ressource" + Environment.NewLine;
                strColonne = strColonne + "- GV ; gv" + Environment.NewLine;
                strColonne = strColonne + "- GF : gf" + Environment.NewLine;
                strColonne = strColonne + "- Nb_Poses : nb_poses" + Environment.NewLine;
                strColonne = strColonne + "- Pilotage : pilotage" + Environment.NewLine;
                strColonne = strColonne + "- Operation : operation" + Environment.NewLine;
                strColonne = strColonne + "- Phase de Destination : phase_dest" + Environment.NewLine;
                strColonne = strColonne + "- Durées des liens : duree_lien" + Environment.NewLine;
                string strManquant = "Les colonnes manquantes sont : " + Environment.NewLine;
                strManquant = strManquant + strRetour;
                MessageBox.Show(this, "La source des gammes ne contient les colonnes obligatoires" + Environment.NewLine + strColonne + strManquant, "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                cbo_Gamme_Source.BoxBackColor = Color.LightSalmon;
            }
            else
                cbo_Gamme_Source.BoxBackColor = Color.White;
        }


        private void cbo_Colonne_OF_SelectedIndexChanged(object sender, EventArgs e)
        {
            // A combo changed by code during `f_Changement_Selection_Lien` raises this event
            // again, and the raised flag makes that nested call return. One user change therefore
            // runs the handler once.
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Changement_Selection_Lien((VSComboBox)sender);
            _blnActionEnCours = false;
        }

        private void cbo_Colonne_Enum_ID_Destination_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Changement_Selection_Lien((VSComboBox)sender);
            _blnActionEnCours = false;
        }

        private void cbo_Colonne_Duree_Lien_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Changement_Selection_Lien((VSComboBox)sender);
            _blnActionEnCours = false;
        }

        private void cbo_Colonne_Enum_Duree_Lien_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Changement_Selection_Lien((VSComboBox)sender);
            _blnActionEnCours = false;
        }

        /// <summary>
        /// Runs the routing activation again with the current checkbox value, so the controls
        /// follow the newly chosen mode. For example, formula mode enables the formula button and
        /// locks the source combo.
        /// </summary>
        private void rdo_Gamme_Standard_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Gamme(chk_Active_Creation_Gamme.Checked);
            _blnActionEnCours = false;

        }

        private void rdo_Gamme_Sans_Phases_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Gamme(chk_Active_Creation_Gamme.Checked);
            _blnActionEnCours = false;
        }

        private void rdo_Gamme_Formule_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Gamme(chk_Active_Creation_Gamme.Checked);
            _blnActionEnCours = false;
        }

        private void rdo_Lien_Lineaire_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);
            _blnActionEnCours = false;
        }

        private void rdo_Lien_ID_Destination_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);
            _blnActionEnCours = false;
        }

        private void rdo_Lien_Formule_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);
            _blnActionEnCours = false;
        }

        private void chk_Active_Creation_Gamme_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            // If the mapping check forces the box off, the nested `CheckedChanged` event returns
            // at once because the flag is still raised.
            f_Active_Creation_Gamme(chk_Active_Creation_Gamme.Checked);
            _blnActionEnCours = false;
        }

        private void chk_Liens_Automatiques_CheckedChanged(object sender, EventArgs e)
        {
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            // Applies the link-generation checkbox to the link controls under the same re-entry
            // guard as the mode radios.
            f_Active_Creation_Liens(chk_Active_Liens_Automatiques.Checked);
            _blnActionEnCours = false;
        }

        private void btn_Formule_Gamme_Click(object sender, EventArgs e)
        {
        }

        private void btn_Formule_Lien_Click(object sender, EventArgs e)
        {
            // The guard blocks the option handlers while the modal formula editor is open and
            // being written back.
            if (_blnActionEnCours)
                return;

            _blnActionEnCours = true;
            f_Modifier_Formule_Lien();
            _blnActionEnCours = false;
        }

        #endregion Options

        private void trv_Dictionnaire_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {

        }

        private void trv_Dictionnaire_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {

        }

        private void trv_Dictionnaire_MouseUp(object sender, MouseEventArgs e)
        {

        }
    }

}
