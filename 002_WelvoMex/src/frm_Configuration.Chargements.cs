/*
 * Fills the configuration form's controls from `_Configuration` and its environment: combo boxes
 * of sources, configuration types and columns, option check boxes, a tree of source columns,
 * relations, mappings and the data dictionary. Most methods first look up the main linked source's
 * number in the environment's `Sources` and return without changing anything when either lookup
 * gives null. Combo entries are `cboItem` objects that pair a display text (`Affichage`) with a
 * value (`Valeur`). When a list is rebuilt, the previous selection is found again by its label or
 * by its column. The link column combos work together: a change in one makes
 * `f_Changement_Selection_Lien` reload the others through `f_Charger_Combox_Colonne_Source`, each
 * time with an exclusion list from `f_Liste_Colonne_Selectionnee_Lien`, so a column already picked
 * in one combo is not offered in the others.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using AppConnect.Classes;
using WelvoMex;
using AppConnect.Sources;
using WelvoMex.Properties;
using CalreVo.Controls;
using System.Drawing;

namespace WelvoMex
{
    public partial class frm_Configuration : Form
    {
        /// <summary>
        /// Permet de charger les sources liées dans la combobox de la source de gamme
        /// </summary>
        private void f_Charger_Combobox_Source_Gamme()
        {
            // Rebuilds the list from the configuration's linked sources and leaves out any linked
            // source whose number has no source in the environment. The item value is the whole
            // `claSource`, and the displayed text is its `Libelle`.
            claSource w_Source = null;
            cboItem w_cboItem = null;
            String w_strSelection = String.Empty;

            //Sauvegarde de la source sélectionnée
            if (cbo_Gamme_Source.SelectedIndex >= 0)
            {
                // The selection is saved as its display label, not as an index or an object,
                // because every item is recreated below and old indexes or items would no longer
                // match.
                w_strSelection = ((cboItem)cbo_Gamme_Source.Items[cbo_Gamme_Source.SelectedIndex]).Affichage;
            }

            // Clearing the items also drops the selection, so the label has to be captured before
            // this point.
            cbo_Gamme_Source.Items.Clear();

            foreach (claSourceLiee w_SourceLiee in _Configuration.Liste_Sources_Liees)
            {
                // `Sources` can return null for a number the environment does not know; that
                // linked source then gets no entry, so item indexes do not follow the order of
                // `Liste_Sources_Liees` one to one.
                w_Source = _Configuration.getEnvironnement().Sources(w_SourceLiee.Numero);
                if (w_Source != null)
                {
                    w_cboItem = new cboItem(w_Source.Libelle, w_Source);
                    cbo_Gamme_Source.Items.Add(w_cboItem);
                }
            }

            // When nothing was selected, or the selected label was empty, the rebuilt combo is
            // left with no selection.
            if (!String.IsNullOrEmpty(w_strSelection))
            {
                for (Int32 w_index = 0; w_index < cbo_Gamme_Source.Items.Count; w_index++)
                {
                    // The loop does not stop at the first match, so when two sources share a label
                    // the last one is selected. If the saved label is no longer listed, the combo
                    // has no selection.
                    if (((cboItem)cbo_Gamme_Source.Items[w_index]).Affichage == w_strSelection)
                    {
                        cbo_Gamme_Source.SelectedIndex = w_index;
                    }
                }
            }
        }

        /// <summary>
        /// Permet de sélectionner une colonne d'une source dans une combobox
        /// </summary>
        /// <param name="p_Combo">Combo</param>
        /// <param name="p_Libelle">Colonne à sélectionner</param>
        private void f_Selectionne_Valeur_Combox_Colonne(VSComboBox p_Combo, String p_Libelle)
        {
            // Scans the items in order and selects the first one whose value is a `Colonne` with
            // the given label. If nothing matches, the current selection is left unchanged.
            cboItem w_cboItem = null;

            for (Int32 w_index = 0; w_index < p_Combo.Items.Count; w_index++)
            {
                w_cboItem = (cboItem)p_Combo.Items[w_index];

                // Items with a null value, such as the `<Aucune>` entry added by
                // `f_Charger_Combox_Colonne_Source`, are skipped before the cast. Any other value
                // is assumed to be a `Colonne`, and the cast throws if it is not.
                if (w_cboItem.Valeur != null && ((AppConnect.Sources.Colonne)w_cboItem.Valeur).Libelle == p_Libelle)
                {
                    p_Combo.SelectedIndex = w_index;
                    break;
                }
            }
        }

        /// <summary>
        /// Permet d'afficher la source liée principale dans la texbox correspondante
        /// </summary>
        private void f_Select_Source_Principale()
        {
            // The text box is written only when both the main linked source and its environment
            // source exist; otherwise it keeps its previous text.
            claSourceLiee w_srcLiee = _Configuration.getSourceLieePrincipale();
            claSource w_src = null;

            if (w_srcLiee != null)
            {
                w_src = _Configuration.getEnvironnement().Sources(w_srcLiee.Numero);
                if (w_src != null)
                {
                    txt_Source_Principale.Text = w_src.ToString();
                }
            }
        }

        /// <summary>
        /// Permet de sélectionner un type de configuration dans la combobox
        /// </summary>
        /// <param name="p_Type">type de la configuration</param>
        private void f_Select_Type_Configuration(eTypeConfiguration p_Type)
        {
            // Selects the first item whose value equals `p_Type` and returns at once. The code
            // after the loop runs only when no listed item carries that type.
            cboItem w_cboItem = null;

            for (Int32 w_index = 0; w_index < cbo_Type_Configuration.Items.Count; w_index++)
            {
                w_cboItem = (cboItem)cbo_Type_Configuration.Items[w_index];

                // Each item value must hold a boxed `eTypeConfiguration` for this unboxing to
                // succeed; the items added by `f_Charger_Type_Configuration` do.
                if ((eTypeConfiguration)w_cboItem.Valeur == p_Type)
                {
                    cbo_Type_Configuration.SelectedIndex = w_index;
                    return;
                }
            }

            // When the requested type is not offered, the configuration's own `Type` is
            // overwritten with the type of the currently selected item. For example, a
            // configuration typed `Principale` whose list starts at `Actualisation` becomes
            // `Actualisation`. This indexing needs a current selection, which
            // `f_Charger_Type_Configuration` sets to index 0.
            _Configuration.Type = (eTypeConfiguration)((cboItem)cbo_Type_Configuration.Items[cbo_Type_Configuration.SelectedIndex]).Valeur;
        }

        /// <summary>
        /// Permet de charger les différents types de configuration possible
        /// </summary>
        private void f_Charger_Type_Configuration()
        {
            // Builds the fixed list of configuration types. The "Création de tâche" entry
            // (`Principale`) is offered only when the environment has no `Principale`
            // configuration or when the first one returned is this configuration. Example: if the
            // environment's `Principale` configuration is number 3 and this one is number 5, the
            // combo holds four entries starting with `Actualisation`.
            cboItem w_cboItem = null;
            List<claConfiguration> w_Config = null;

            // These member names refer to the `cboItem` properties, so the combo shows `Affichage`
            // and exposes `Valeur`.
            cbo_Type_Configuration.DisplayMember = "Affichage";
            cbo_Type_Configuration.ValueMember = "Valeur";

            w_Config = _Configuration.getEnvironnement().Configurations.getByType(eTypeConfiguration.Principale);

            // Only the first `Principale` configuration returned by `getByType` is compared with
            // this configuration's number.
            if (w_Config.Count == 0 || w_Config[0].Numero == _Configuration.Numero)
            { 
                w_cboItem = new cboItem("Création de tâche", eTypeConfiguration.Principale);
                cbo_Type_Configuration.Items.Add(w_cboItem);
            }

            w_cboItem = new cboItem("Actualisation des tâches", eTypeConfiguration.Actualisation);
            cbo_Type_Configuration.Items.Add(w_cboItem);

            w_cboItem = new cboItem("Création / Modification des entités", eTypeConfiguration.Entite);
            cbo_Type_Configuration.Items.Add(w_cboItem);

            w_cboItem = new cboItem("Création / Modification des données de référence", eTypeConfiguration.Donnee_Reference);
            cbo_Type_Configuration.Items.Add(w_cboItem);

            w_cboItem = new cboItem("Création / Modification des informations process", eTypeConfiguration.Information_Process);
            cbo_Type_Configuration.Items.Add(w_cboItem);

            // Index 0 is `Principale` when that entry was added, otherwise `Actualisation`. The
            // items are appended to whatever the combo already holds, without clearing it first.
            cbo_Type_Configuration.SelectedIndex = 0;
        }

        /// <summary>
        /// On sélectionne et affiche les options présente dans l'objet configuration
        /// </summary>
        private void f_Charger_Options()
        {
            // Copies the configuration's options into the Options page controls. It does nothing
            // when there is no configuration or no environment.
            claEnvironnement w_Envt = null;

            if (_Configuration == null) return;
            w_Envt = _Configuration.getEnvironnement();

            if (w_Envt == null) return;

            // This flag stays true while the controls below are set from the configuration and is
            // lowered only at the end. If one of the steps in between throws, it stays true.
            _blnChargement_options = true;

            //Options d'annulation
            if (_Configuration.Methode_Annulation == eMethode_Annulation.Aucune)
            {
                // A configuration with no cancellation method takes the environment's method. This
                // writes into the configuration object itself, not only into the display.
                _Configuration.Methode_Annulation = w_Envt.Methode_Annulation;
            }

            // Each check box is set from its own test of the configuration's cancellation method,
            // so each box is checked or unchecked on its own.
            chk_Annulation_ColonneAnnulee.Checked = _Configuration.Test_Methode_Annulation(eMethode_Annulation.Colonne_annulee);
            chk_Annulation_LigneSupprimee.Checked = _Configuration.Test_Methode_Annulation(eMethode_Annulation.Ligne_supprimee);
            chk_Annulation_Quantite0.Checked = _Configuration.Test_Methode_Annulation(eMethode_Annulation.Quantite_0);

            chk_ErreurCreation.Checked = _Configuration.CreationSansErreur;
            chk_WarningCreation.Checked = _Configuration.CreationSansWarning;
            chk_ErreurSuppression.Checked = _Configuration.SuppressionSansErreur;
            chk_WarningSuppression.Checked = _Configuration.SuppressionSansWarning;

            // The separator is read from the environment, not from this configuration.
            txt_Separateur_OF_ERP.Value = w_Envt.Caractere_Separation_ID_ERP;

            // Must run after the check boxes are set, because it reads their `Checked` state to
            // show or hide the column combos.
            f_Agencer_Controles_Options();
            f_Charger_Methodes();
            _blnChargement_options = false;
        }

        /// <summary>
        /// Permet d'afficher les méthodes exécutées avant et après la lecture des données
        /// </summary>
        private void f_Charger_Methodes()
        {
            // When a method is null, its text box and its second button are left as they were;
            // nothing is cleared or hidden here.
            if (_Configuration.MethodeAvantLectureDonnees != null)
            {
                txt_Methode_Avant_Donnees.Text = _Configuration.MethodeAvantLectureDonnees.Libelle;
                txt_Methode_Avant_Donnees.Rbtn2Visible = true;
            }

            if (_Configuration.MethodeApresLectureDonnees != null)
            {
                txt_Methode_Apres_Donnees.Text = _Configuration.MethodeApresLectureDonnees.Libelle;
                txt_Methode_Apres_Donnees.Rbtn2Visible = true;
            }
        }

        /// <summary>
        /// Agencement des contrôles pour la configuration d'affectation
        /// </summary>
        private void f_Agencer_Controles_Options()
        {
            //Méthode d'annulation
            if (_Configuration.Type != eTypeConfiguration.Principale)
            {
                // The cancellation group is shown only for `Principale` configurations. The links
                // page is kept for `Principale` and `Actualisation` and removed for every other
                // type.
                grp_Methode_Annulation.Visible = false;

                if (_Configuration.Type != eTypeConfiguration.Actualisation)
                    tab_Principal.TabPages.Remove(pag_Liens);
                else if (!tab_Principal.TabPages.Contains(pag_Liens))
                    tab_Principal.TabPages.Add(pag_Liens);
            }
            else
            {
                grp_Methode_Annulation.Visible = true;

                // The `Contains` check stops the page from being added twice. A page that is added
                // again goes to the end of the tab list, not back to its earlier position.
                if (!tab_Principal.TabPages.Contains(pag_Liens))
                {
                    tab_Principal.TabPages.Add(pag_Liens);
                }
            }

            // When the Options page is not visible, the visibility of the cancellation and closing
            // combos is left as it was.
            if (!pag_Options.Visible) return;

            //Gestion des options
            if (chk_Annulation_ColonneAnnulee.Checked)
            {
                // The cancelled-column combo is shown only while the "cancelled column" method is
                // checked.
                cbo_Annule.Visible = true;
            }
            else
            {
                cbo_Annule.Visible = false;
            }

            if (chk_Annulation_LigneSupprimee.Checked)
            {
                // The closing combo is shown only while the "deleted line" method is checked.
                cbo_Cloture.Visible = true;
            }
            else
            {
                cbo_Cloture.Visible = false;
            }
        }

        /// <summary>
        /// Retourne la valeur sélectionnée
        /// </summary>
        /// <param name="p_Combo">Combobox</param>
        /// <returns>Libellé de la colonne</returns>
        private List<String> f_Liste_Colonne_Selectionnee_Lien(VSComboBox p_Combo)
        {
            // Combos are compared by their `Name`, so `p_Combo` never adds its own selection.
            // Which other combos count depends on the link mode: linear adds the OF and duration
            // combos; ID destination adds the OF and both enum combos; with neither mode checked,
            // only OF counts. Example: in linear mode, with `p_Combo` as the duration combo and
            // "Num" selected in OF, the result is ["Num"].
            List<String> w_Colonnes = new List<string>();

            // The result is the exclusion list for p_Combo. The selections of the other link
            // combos are collected.
            if (p_Combo.Name != cbo_Lien_Colonne_OF.Name)
            {
                // SelectedIndex -1 means nothing is selected. A selected `<Aucune>` entry still
                // adds a value, and that value is an empty string.
                if (cbo_Lien_Colonne_OF.SelectedIndex != -1)
                {
                    w_Colonnes.Add(f_getComboBoxSelectedText(cbo_Lien_Colonne_OF));
                }
            }

            if (rdo_Lien_Lineaire.Checked)
            {
                if (p_Combo.Name != cbo_Lien_Colonne_Duree_Lien.Name)
                {
                    if (cbo_Lien_Colonne_Duree_Lien.SelectedIndex != -1)
                    {
                        w_Colonnes.Add(f_getComboBoxSelectedText(cbo_Lien_Colonne_Duree_Lien));
                    }
                }
            }
            else if (rdo_Lien_ID_Destination.Checked)
            {
                if (p_Combo.Name != cbo_Lien_Colonne_Enum_ID_Destination.Name)
                {
                    if (cbo_Lien_Colonne_Enum_ID_Destination.SelectedIndex != -1)
                    {
                        w_Colonnes.Add(f_getComboBoxSelectedText(cbo_Lien_Colonne_Enum_ID_Destination));
                    }
                }

                if (p_Combo.Name != cbo_Lien_Colonne_Enum_Duree_Lien.Name)
                {
                    if (cbo_Lien_Colonne_Enum_Duree_Lien.SelectedIndex != -1)
                    {
                        w_Colonnes.Add(f_getComboBoxSelectedText(cbo_Lien_Colonne_Enum_Duree_Lien));
                    }
                }

            }

            return w_Colonnes;
        }


        /// <summary>
        /// Retourne la valeur sélectionnée
        /// </summary>
        /// <param name="p_Combo">Combobox</param>
        /// <returns>Libellé de la colonne</returns>
        private String f_getComboBoxSelectedText(VSComboBox p_Combo)
        {
            // Returns the label of the selected column, or an empty string when nothing is
            // selected or when the selected item's value is null, as for `<Aucune>`. The cast
            // assumes that every non-null item value is a `Colonne`.
            cboItem w_cboItem = null;
            Colonne w_Colonne = null;
            String w_strValeur = String.Empty;

            if (p_Combo.SelectedIndex >= 0)
            {
                w_cboItem = (cboItem)p_Combo.Items[p_Combo.SelectedIndex];
                if (w_cboItem != null)
                {
                    w_Colonne = (Colonne)w_cboItem.Valeur;
                }
                if (w_Colonne != null)
                {
                    w_strValeur = w_Colonne.Libelle;
                }
            }

            return w_strValeur;
        }

        /// <summary>
        /// Changement de la sélection dans les combobox de paramétrage des liens supplémentaires
        /// </summary>
        /// <param name="p_Combo">Combobox</param>
        private void f_Changement_Selection_Lien(VSComboBox p_Combo)
        {
            // Does nothing unless the main linked source can be resolved in the environment,
            // because its columns are the ones reloaded into the sibling combos.
            claSourceLiee wSourceLiee = null;
            claSource wSource = null;
            List<string> wListeColonnesSelectionnees = null;

            wSourceLiee = _Configuration.getSourceLieePrincipale();
            if (wSourceLiee == null) return;

            wSource = _Configuration.getEnvironnement().Sources(wSourceLiee.Numero);
            if (wSource == null) return;

            wListeColonnesSelectionnees = f_Liste_Colonne_Selectionnee_Lien(p_Combo);

            // Reloads the other link combos without the columns chosen in the other combos, so one
            // column cannot be picked in two of them. Their own selection is kept when it is still listed.
            if (p_Combo == cbo_Lien_Colonne_OF)
            {
                // A change in the OF combo refreshes only the sibling combos of the active link
                // mode. Example in linear mode: OF = "A" and duration = "B". The duration combo's
                // exclusion list is ["A"], so it is refilled with `<Aucune>` and every column
                // except A, and B stays selected.
                if (rdo_Lien_Lineaire.Checked)
                {
                    f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Duree_Lien, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_Duree_Lien), true);
                }
                else if (rdo_Lien_ID_Destination.Checked)
                {
                    f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_ID_Destination, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_Enum_ID_Destination), true);
                    f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_Duree_Lien, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_Enum_Duree_Lien), true);
                }
            }
            else if (p_Combo == cbo_Lien_Colonne_Duree_Lien)
            {
                // In linear mode the duration combo shares columns only with OF, so OF is the only
                // combo refilled.
                f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_OF, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_OF), true);
            }
            else if (p_Combo == cbo_Lien_Colonne_Enum_Duree_Lien)
            {
                // A change in one enum combo refreshes OF and the other enum combo, and each is
                // rebuilt without the columns selected in the remaining combos.
                f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_OF, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_OF), true);
                f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_ID_Destination, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_Enum_ID_Destination), true);
            }
            else if (p_Combo == cbo_Lien_Colonne_Enum_ID_Destination)
            {
                f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_OF, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_OF), true);
                f_Charger_Combox_Colonne_Source(cbo_Lien_Colonne_Enum_Duree_Lien, wSource, f_Liste_Colonne_Selectionnee_Lien(cbo_Lien_Colonne_Enum_Duree_Lien), true);
            }
        }

        /// <summary>
        /// Permet de charger les combobox de paramétrage avancé des liens avec les colonnes de la sources liée principale
        /// </summary>
        /// <param name="p_Combo">Combobox à charger</param>
        /// <param name="p_Source">Source dont on charge les colonnes</param>
        /// <param name="p_lstExclus">Libellés des colonnes à exclure</param>
        /// <param name="p_blnRestaureSelection">Indique s'il faut restaurer la sélection</param>
        private void f_Charger_Combox_Colonne_Source(VSComboBox p_Combo, claSource p_Source, List<String> p_lstExclus, bool p_blnRestaureSelection)
        {
            // Always puts `<Aucune>` first, at index 0 with a null value, then adds the source's
            // columns in `Liste_Colonne` order, skipping excluded labels.
            Colonne w_Colonne = null;
            cboItem w_cboitem = null;
            Colonne w_ColonneSel = null;
            int w_index = 0;
            List<Colonne> w_lstColonnes = null;

            if (p_Combo == null || p_Source == null) return;

            if (p_blnRestaureSelection)
            {
                //Sauvegarde de la colonne sélectionnée
                if (p_Combo.SelectedIndex != -1)
                {
                    // The previous selection is kept as a `Colonne`. If `<Aucune>` was selected,
                    // this stays null. No listed column then matches it, and the combo ends up
                    // with no selection rather than `<Aucune>`.
                    w_ColonneSel = (Colonne)((cboItem)p_Combo.Items[p_Combo.SelectedIndex]).Valeur;
                }
            }

            p_Combo.Items.Clear();

            w_lstColonnes = p_Source.Liste_Colonne();
            w_cboitem = new cboItem("<Aucune>", null);
            p_Combo.Items.Add(w_cboitem);

            for (int i = 0; i < w_lstColonnes.Count; i++)
            {
                w_Colonne = w_lstColonnes[i];

                // Exclusion is by label, so every column whose `Libelle` is in the list is hidden.
                // A null list excludes nothing.
                if (p_lstExclus != null && p_lstExclus.Contains(w_Colonne.Libelle))
                {
                    continue;
                }

                w_cboitem = new cboItem(w_Colonne.Libelle, w_Colonne);
                // `Items.Add` returns the new item's index. That index is used because skipped
                // columns make `i` drift away from it. Example: columns [A, B, C] with B excluded
                // gives `<Aucune>`=0, A=1, C=2.
                w_index = p_Combo.Items.Add(w_cboitem);

                // The selection comes back only when the same column is listed again, compared
                // with `==`. A column that is now excluded leaves the combo with no selection.
                if (p_blnRestaureSelection && w_Colonne == w_ColonneSel)
                {
                    p_Combo.SelectedIndex = w_index;
                }
            }
        }

        /// <summary>
        /// Permet de charger les colonnes d'une source dans le treeview
        /// </summary>
        private void f_Charger_Colonnes_Sources()
        {
            // Nothing happens when there is no current source; the tree then keeps its old
            // content. Image index 1 marks a column that the mapping already uses for this source,
            // and 0 marks an unused one.
            TreeNode w_Noeud = null;
            TreeNode w_NoeudCol = null;

            if (_srcCourante != null)
            {
                // `BeginUpdate` and `EndUpdate` stop the tree from repainting while it is cleared
                // and refilled.
                trv_Source.BeginUpdate();
                trv_Source.Nodes.Clear();

                // Schema columns become root nodes, and each node's `Tag` holds its `Colonne` so
                // that later handlers can read it.
                foreach (Colonne w_Col in _srcCourante.SchemaSource.Values)
                {
                    w_Noeud = new TreeNode(w_Col.Libelle);
                    trv_Source.Nodes.Add(w_Noeud);
                    w_Noeud.Tag = w_Col;
                    if (_Configuration.Mappage.Find_Donnee_Source(_srcCourante.Numero, w_Col))
                    {
                        w_Noeud.ImageIndex = 1;
                        w_Noeud.SelectedImageIndex = 1;
                    }
                    else
                    {
                        w_Noeud.ImageIndex = 0;
                        w_Noeud.SelectedImageIndex = 0;
                    }
                }

                // The group node for computed columns is always added, even when it ends up with
                // no children.
                w_NoeudCol = new TreeNode("Colonnes Calculées");
                trv_Source.Nodes.Add(w_NoeudCol);

                foreach (Colonne w_Col in _srcCourante.Colonnes_Calculees)
                {
                    // Entries of `Colonnes_Calculees` whose type is `Colonne_Calculee` are
                    // skipped; only the other entries are listed under the group node.
                    if (w_Col.Colonne_Type == eTypeColonne.Colonne_Calculee) continue;

                    w_Noeud = new TreeNode(w_Col.Libelle);
                    w_NoeudCol.Nodes.Add(w_Noeud);
                    w_Noeud.Tag = w_Col;
                    if (_Configuration.Mappage.Find_Donnee_Source(_srcCourante.Numero, w_Col))
                    {
                        w_Noeud.ImageIndex = 1;
                        w_Noeud.SelectedImageIndex = 1;
                    }
                    else
                    {
                        w_Noeud.ImageIndex = 0;
                        w_Noeud.SelectedImageIndex = 0;
                    }
                }

                w_NoeudCol.ExpandAll();
                // `Nodes[0]` is the first schema column, or the computed-columns group when the
                // schema is empty. The group node is always present, so this index exists.
                trv_Source.SelectedNode = trv_Source.Nodes[0];

                trv_Source.EndUpdate();
            }
        }

        /// <summary>
        /// Permet de charger les différentes relations de la source sélectionné
        /// </summary>
        private void f_Charger_Relations()
        {
            // Lists the relations that start at the main linked source and end at the current
            // source. The combo is hidden when there is no current source, no main linked source
            // or no matching relation.
            claEnvironnement w_Envt = null;
            Int32 w_Count = 0;
            claSourceLiee w_CB_Source_Liee = null;

            // The combo is cleared before any early return, so a hidden combo never keeps stale
            // relations.
            cbo_Relation.Items.Clear();

            if (_srcCourante == null)
            {
                cbo_Relation.Visible = false;
                return;
            }

            w_CB_Source_Liee = _Configuration.getSourceLieePrincipale();
            if (w_CB_Source_Liee == null)
            {
                cbo_Relation.Visible = false;
                return;
            }

            w_Envt = _Configuration.getEnvironnement();
            foreach (claDataRelation w_cbRel in w_Envt.Liste_Relations)
            {
                //Si la relation ne concerne pas la source liée principale, on passe à la suivante!
                if (w_cbRel.Source_Origine != w_CB_Source_Liee.Numero) continue;

                if (w_cbRel.Source_Destination == _srcCourante.Numero)
                {
                    // The item value is the relation's label string, not the relation object.
                    cboItem w_cboItem = new cboItem(w_cbRel.Libelle, w_cbRel.Libelle);
                    cbo_Relation.Items.Add(w_cboItem);
                    w_Count++;
                }
            }

            cbo_Relation.Visible = cbo_Relation.Items.Count > 0;

            // When at least one relation matched, the first one is preselected.
            if (cbo_Relation.Items.Count > 0)
                cbo_Relation.SelectedIndex = 0;
        }

        /// <summary>
        /// Permet de charger les mappings dans un treeview
        /// </summary>
        /// <param name="p_Tree">Treeview à charger</param>
        private void f_Charger_Mappings(TreeView p_Tree)
        {
            // Adds one node per mapping, ordered by the destination's `Ordre`. `OrderBy` is
            // stable, so mappings with equal `Ordre` keep their list order. The tree is not
            // cleared, so the nodes are appended to any existing ones.
            foreach (claMappageLien w_Mp in _Configuration.Mappage.Mappages.OrderBy(item => item.Destination.Ordre).Select(item => item))
            {
                TreeNode w_Noeud = p_Tree.Nodes.Add(w_Mp.ToString());
                w_Noeud.Tag = w_Mp;
            }
        }

        /// <summary>
        /// Affectation du libelle de la source principale dans la combo specifiée
        /// </summary>
        /// <param name="p_Combo"></param>
        /// <param name="p_Type"></param>
        private void f_Charger_Colonne_Source_Principale(VSComboBox p_Combo, String p_Type)
        {
            // Fills the combo with every column of the main linked source. `p_Type` "A" preselects
            // the source's `Colonne_Annuler`, "C" preselects its `Colonne_Cloturer`, and any other
            // value leaves no selection. When the source cannot be resolved, the method returns
            // before clearing, so the combo keeps its old items.
            claSourceLiee w_CB_Source_Liee = null;
            claSource w_CB_Source = null;
            Int32 w_Index = 0;

            w_CB_Source_Liee = _Configuration.getSourceLieePrincipale();
            if (w_CB_Source_Liee == null) return;

            w_CB_Source = _Configuration.getEnvironnement().Sources(w_CB_Source_Liee.Numero);
            if (w_CB_Source == null) return;

            // Unlike `f_Charger_Combox_Colonne_Source`, no `<Aucune>` entry is added and no column
            // is excluded.
            p_Combo.Items.Clear();


            foreach (Colonne w_Colonne in w_CB_Source.Liste_Colonne())
            {
                cboItem w_cboItem = new cboItem(w_Colonne.Libelle, w_Colonne);
                p_Combo.Items.Add(w_cboItem);

                if (p_Type == "A")
                {
                    if (w_Colonne == w_CB_Source.Colonne_Annuler)
                    {
                        p_Combo.SelectedIndex = w_Index;
                    }
                }
                else if (p_Type == "C")
                {
                    if (w_Colonne == w_CB_Source.Colonne_Cloturer)
                    {
                        p_Combo.SelectedIndex = w_Index;
                    }
                }

                // Incremented for every column, so `w_Index` stays equal to the position of the
                // item just added. Example: the third column sits at index 2.
                w_Index++;
            }
        }

        private void f_Actualise_Couleur_Noeuds(TreeView p_Tree)
        {
        }

        /// <summary>
        /// Permet de charger le dictionnaire de données dans le treeview
        /// </summary>
        /// <param name="p_Tree">Treeview où charger les informations</param>
        private void f_Charger_Dictionnaire_DP(TreeView p_Tree)
        {
            // Builds the data dictionary tree in two passes. First it adds root groups
            // (`Groupe_Parent` null) with their visible data. Then it attaches each subgroup under
            // the node of its parent group. Image indexes: -1 means no usable mapping, 1 a valid
            // mapping, and 2 a mapping whose `Valide` is false. Groups holding such a mapping are
            // mostly marked 3, though under a root group a linked data item passes its 2 to the
            // group. Any exception is shown in a warning box.
            claDictionnaireDonneesDP w_Dico = null;
            bool w_blnParentSupOk = false;

            try
            {
                p_Tree.Nodes.Clear();
                // The dictionary is read only after `PlanningLier` has been activated with the
                // environment's `Bag`.
                _Configuration.getEnvironnement().PlanningLier.Activer(_Configuration.getEnvironnement().Bag);
                w_Dico = _Configuration.getEnvironnement().PlanningLier.Dictionnaire;

                // A null dictionary leaves the tree empty and shows no message.
                if (w_Dico != null)
                {
                    foreach (Groupe_Donnees w_Grp in w_Dico.Groupes)
                    {
                        // Only root groups are handled in this pass. Subgroups are handled in the
                        // second loop, once the nodes they must attach to exist.
                        if (w_Grp.Groupe_Parent == null)
                        {
                            TreeNode w_Noeud_Parent = new TreeNode(w_Grp.Libelle);
                            trv_Dictionnaire.Nodes.Add(w_Noeud_Parent);
                            w_Noeud_Parent.Tag = w_Grp;

                            foreach (Donnees_Dictionnaire w_Donnees in w_Grp.Liste_Donnees)
                            {
                                // Data marked not visible get no node, so data linked to them
                                // cannot be placed either.
                                if (w_Donnees.Visible == false) continue;

                                TreeNode w_Noeud_Fils = new TreeNode(w_Donnees.Libelle);
                                // With routing generation active, the `ID_ERP`, `ID_Ressource`,
                                // `ID_Operation` and `Gache` fields are shown in red with a
                                // suffix. `Identifiant` gets this only when its destination is
                                // `Tache`. Example: `ID_ERP` shown as "Libelle (Génération de
                                // gamme activée)" in red.
                                if (_Configuration.Gammes.Actif)
                                {
                                    switch (w_Donnees.Libelle_Champs)
                                    {
                                        case "ID_ERP":
                                            w_Noeud_Fils.Text += " (Génération de gamme activée)";
                                            w_Noeud_Fils.ForeColor = Color.Red;
                                            break;
                                        case "ID_Ressource":
                                            w_Noeud_Fils.Text += " (Génération de gamme activée)";
                                            w_Noeud_Fils.ForeColor = Color.Red;
                                            break;
                                        case "ID_Operation":
                                            w_Noeud_Fils.Text += " (Génération de gamme activée)";
                                            w_Noeud_Fils.ForeColor = Color.Red;
                                            break;
                                        case "Gache":
                                            w_Noeud_Fils.Text += " (Génération de gamme activée)";
                                            w_Noeud_Fils.ForeColor = Color.Red;
                                            break;

                                        case "Identifiant":
                                            if (w_Donnees.Destination == eDestination.Tache)
                                            {
                                                w_Noeud_Fils.Text += " (Génération de gamme activée)";
                                                w_Noeud_Fils.ForeColor = Color.Red;
                                            }
                                            break;
                                    }
                                }

                                // A data item linked to another one is placed under that item's
                                // node among the group's direct children. The linked item must
                                // therefore appear earlier in the same group; otherwise no
                                // existing node matches and the item is not added anywhere.
                                if (w_Donnees.Donnee_Liee != null)
                                {
                                    foreach (TreeNode w_Fils in w_Noeud_Parent.Nodes)
                                    {
                                        // In this pass a root group's children are all data nodes,
                                        // so the cast of `Tag` holds.
                                        if ((Donnees_Dictionnaire)w_Fils.Tag == w_Donnees.Donnee_Liee)
                                        {
                                            w_Fils.Nodes.Add(w_Noeud_Fils);
                                            w_Noeud_Fils.Tag = w_Donnees;

                                            List<claMappageLien> w_lstMappageLiens = _Configuration.Mappage.get_Mappages_Existants(w_Donnees);
                                            // For a linked data item with at least one mapping,
                                            // the icon is 2 if any mapping is not valid, otherwise
                                            // 1. The root group's icon is overwritten with the
                                            // same value, and the text becomes "Libelle : " plus
                                            // the first mapping's title.
                                            if (w_lstMappageLiens.Count >= 1)
                                            {
                                                IEnumerable<claMappageLien> mappageLienEnCoursDeCreation = from w_rec in w_lstMappageLiens
                                                                                                            where w_rec.Valide == false
                                                                                                            select w_rec;
                                                if (mappageLienEnCoursDeCreation.Count() >= 1)
                                                {
                                                    w_Noeud_Fils.ImageIndex = 2;
                                                    w_Noeud_Fils.SelectedImageIndex = 2;
                                                    w_Noeud_Parent.ImageIndex = 2;
                                                    w_Noeud_Parent.SelectedImageIndex = 2;
                                                }
                                                else
                                                {
                                                    w_Noeud_Fils.ImageIndex = 1;
                                                    w_Noeud_Fils.SelectedImageIndex = 1;
                                                    w_Noeud_Parent.ImageIndex = 1;
                                                    w_Noeud_Parent.SelectedImageIndex = 1;
                                                }
                                                w_Noeud_Fils.Text = w_Donnees.Libelle + " : " + w_lstMappageLiens[0].Titre();
                                            }
                                            else
                                            {
                                                w_Noeud_Fils.ImageIndex = -1;
                                                w_Noeud_Fils.SelectedImageIndex = -1;
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    w_Noeud_Parent.Nodes.Add(w_Noeud_Fils);
                                    w_Noeud_Fils.Tag = w_Donnees;
                                    List<claMappageLien> w_lstMappageLiens = _Configuration.Mappage.get_Mappages_Existants(w_Donnees);
                                    // A direct data item is marked only when it has exactly one
                                    // mapping. With zero or several mappings it gets icon -1 and
                                    // keeps its plain label.
                                    if (w_lstMappageLiens.Count == 1)
                                    {
                                        IEnumerable<claMappageLien> mappageLienEnCoursDeCreation = from w_rec in w_lstMappageLiens
                                                                                                    where w_rec.Valide == false
                                                                                                    select w_rec;
                                        if (mappageLienEnCoursDeCreation.Count() >= 1)
                                        {
                                            w_Noeud_Fils.ImageIndex = 2;
                                            w_Noeud_Fils.SelectedImageIndex = 2;
                                            // An invalid mapping marks the item with 2 and its
                                            // group with 3.
                                            w_Noeud_Parent.ImageIndex = 3;
                                            w_Noeud_Parent.SelectedImageIndex = 3;
                                        }
                                        else
                                        {
                                            w_Noeud_Fils.ImageIndex = 1;
                                            w_Noeud_Fils.SelectedImageIndex = 1;
                                            // The group is raised to 1 only when its icon is 1 or
                                            // lower, so a 2 or 3 already set stays. New nodes
                                            // start at -1. Example: children valid, invalid, valid
                                            // give the group -1 → 1 → 3 → 3.
                                            if (w_Noeud_Parent.ImageIndex <= 1)
                                            {
                                                w_Noeud_Parent.ImageIndex = 1;
                                                w_Noeud_Parent.SelectedImageIndex = 1;
                                            }
                                        }

                                        w_Noeud_Fils.Text = w_Donnees.Libelle + " : " + w_lstMappageLiens[0].Titre();
                                    }
                                    else
                                    {
                                        w_Noeud_Fils.ImageIndex = -1;
                                        w_Noeud_Fils.SelectedImageIndex = -1;
                                    }
                                }
                            }
                        }
                    }

                    // Second pass: each group that has a parent is inserted under the node of that
                    // parent.
                    foreach (Groupe_Donnees w_Grp in w_Dico.Groupes)
                    {
                        if (w_Grp.Groupe_Parent != null)
                        {
                            TreeNode w_Noeud_Parent_Sup = null;
                            w_blnParentSupOk = false;

                            try
                            {
                                // The parent is searched among root nodes and their direct
                                // children only. A subgroup is therefore found only if its parent
                                // is a root group or a subgroup added earlier under a root.
                                // Otherwise it is not shown.
                                foreach (TreeNode w_Noeud_Parent in trv_Dictionnaire.Nodes)
                                {
                                    w_blnParentSupOk = false;
                                    if (w_Noeud_Parent.Tag is Groupe_Donnees)
                                    {
                                        if ((Groupe_Donnees)w_Noeud_Parent.Tag == w_Grp.Groupe_Parent)
                                        {
                                            w_Noeud_Parent_Sup = w_Noeud_Parent;
                                            break;
                                        }
                                        else
                                        {
                                            // A root's children can be data nodes or subgroups
                                            // added earlier in this pass; only nodes tagged with a
                                            // `Groupe_Donnees` are compared.
                                            foreach (TreeNode w_Noeud_Fils in w_Noeud_Parent.Nodes)
                                            {
                                                if (w_Noeud_Fils.Tag is Groupe_Donnees)
                                                {
                                                    if ((Groupe_Donnees)w_Noeud_Fils.Tag == w_Grp.Groupe_Parent)
                                                    {
                                                        w_Noeud_Parent_Sup = w_Noeud_Fils;
                                                        w_blnParentSupOk = true;
                                                        break;
                                                    }
                                                }
                                            }
                                            if (w_blnParentSupOk)
                                            {
                                                break;
                                            }
                                        }
                                    }
                                }
                            }
                            catch (Exception Ex)
                            {
                                // An exception during the search is caught here.
                                // `w_Noeud_Parent_Sup` keeps whatever was found before it, and the
                                // group is skipped if that is still null.
                                string wtoto = Ex.Message;
                            }
                            // Without a parent node, the subgroup and all its data are left out of
                            // the tree.
                            if (w_Noeud_Parent_Sup != null)
                            {
                                TreeNode w_Noeud_Sup = new TreeNode(w_Grp.Libelle);
                                w_Noeud_Parent_Sup.Nodes.Add(w_Noeud_Sup);
                                w_Noeud_Sup.Tag = w_Grp;

                                foreach (Donnees_Dictionnaire w_Donnees in w_Grp.Liste_Donnees)
                                {
                                    if (w_Donnees.Visible == false) continue;

                                    TreeNode w_Noeud = new TreeNode(w_Donnees.Libelle);

                                    // In subgroups the same fields are shown in red, but only
                                    // `Identifiant` with destination `Tache` gets the suffix text.
                                    if (_Configuration.Gammes.Actif)
                                    {
                                        switch (w_Donnees.Libelle_Champs)
                                        {
                                            case "ID_ERP":
                                                w_Noeud.ForeColor = Color.Red;
                                                break;
                                            case "ID_Ressource":
                                                w_Noeud.ForeColor = Color.Red;
                                                break;
                                            case "ID_Operation":
                                                w_Noeud.ForeColor = Color.Red;
                                                break;
                                            case "Gache":
                                                w_Noeud.ForeColor = Color.Red;
                                                break;

                                            case "Identifiant":
                                                if (w_Donnees.Destination == eDestination.Tache)
                                                {
                                                    w_Noeud.Text += " (Génération de gamme activée)";
                                                    w_Noeud.ForeColor = Color.Red;
                                                }
                                                break;
                                        }
                                    }

                                    // Linked data in a subgroup is looked up among the subgroup's
                                    // direct children, so it too needs its linked item earlier in
                                    // the same subgroup.
                                    if (w_Donnees.Donnee_Liee != null)
                                    {
                                        foreach (TreeNode w_Fils in w_Noeud_Sup.Nodes)
                                        {
                                            if ((Donnees_Dictionnaire)w_Fils.Tag == w_Donnees.Donnee_Liee)
                                            {
                                                w_Fils.Nodes.Add(w_Noeud);
                                                w_Noeud.Tag = w_Donnees;
                                                List<claMappageLien> w_lstMappageLiens = _Configuration.Mappage.get_Mappages_Existants(w_Donnees);
                                                if (w_lstMappageLiens.Count >= 1)
                                                {
                                                    IEnumerable<claMappageLien> mappageLienEnCoursDeCreation = from w_rec in w_lstMappageLiens
                                                                                                                where w_rec.Valide == false
                                                                                                                select w_rec;
                                                    if (mappageLienEnCoursDeCreation.Count() >= 1)
                                                    {
                                                        w_Noeud.ImageIndex = 2;
                                                        w_Noeud.SelectedImageIndex = 2;
                                                        // An invalid mapping marks the subgroup and every
                                                        // ancestor, from its parent up to the root, with 3.
                                                        w_Noeud_Sup.ImageIndex = 3;
                                                        w_Noeud_Sup.SelectedImageIndex = 3;
                                                        TreeNode w_NoeudAttrib = w_Noeud_Parent_Sup;
                                                        while (w_NoeudAttrib != null)
                                                        {
                                                            w_NoeudAttrib.ImageIndex = 3;
                                                            w_NoeudAttrib.SelectedImageIndex = 3;
                                                            w_NoeudAttrib = w_NoeudAttrib.Parent;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        w_Noeud.ImageIndex = 1;
                                                        w_Noeud.SelectedImageIndex = 1;
                                                        // For valid mappings the subgroup is raised to 1
                                                        // only from below 1. The upward walk stops at the
                                                        // first ancestor already at 1 or more, so a 3 is
                                                        // never lowered.
                                                        if (w_Noeud_Sup.ImageIndex < 1)
                                                        {
                                                            w_Noeud_Sup.ImageIndex = 1;
                                                            w_Noeud_Sup.SelectedImageIndex = 1;
                                                        }
                                                        TreeNode w_NoeudAttrib = w_Noeud_Parent_Sup;
                                                        while (w_NoeudAttrib != null && w_NoeudAttrib.ImageIndex < 1)
                                                        {
                                                            w_NoeudAttrib.ImageIndex = 1;
                                                            w_NoeudAttrib.SelectedImageIndex = 1;
                                                            w_NoeudAttrib = w_NoeudAttrib.Parent;
                                                        }
                                                    }
                                                    w_Noeud.Text = w_Donnees.Libelle + " : " + w_lstMappageLiens[0].Titre();
                                                }
                                                else
                                                {
                                                    w_Noeud.ImageIndex = -1;
                                                    w_Noeud.SelectedImageIndex = -1;
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        w_Noeud_Sup.Nodes.Add(w_Noeud);
                                        w_Noeud.Tag = w_Donnees;
                                        List<claMappageLien> w_lstMappageLiens = _Configuration.Mappage.get_Mappages_Existants(w_Donnees);
                                        // A direct data item in a subgroup is marked only when it
                                        // has exactly one mapping and that mapping's destination
                                        // has no linked data; every other case gets icon -1.
                                        if (w_lstMappageLiens.Count == 1)
                                        {
                                            if (w_lstMappageLiens[0].Destination.Donnee_Liee == null)
                                            {
                                                IEnumerable<claMappageLien> mappageLienEnCoursDeCreation = from w_rec in w_lstMappageLiens
                                                                                                            where w_rec.Valide == false
                                                                                                            select w_rec;
                                                if (mappageLienEnCoursDeCreation.Count() >= 1)
                                                {
                                                    w_Noeud.ImageIndex = 2;
                                                    w_Noeud.SelectedImageIndex = 2;
                                                    w_Noeud_Sup.ImageIndex = 3;
                                                    w_Noeud_Sup.SelectedImageIndex = 3;
                                                    TreeNode w_NoeudAttrib = w_Noeud_Parent_Sup;
                                                    while (w_NoeudAttrib != null)
                                                    {
                                                        w_NoeudAttrib.ImageIndex = 3;
                                                        w_NoeudAttrib.SelectedImageIndex = 3;
                                                        w_NoeudAttrib = w_NoeudAttrib.Parent;
                                                    }
                                                }
                                                else
                                                {
                                                    w_Noeud.ImageIndex = 1;
                                                    w_Noeud.SelectedImageIndex = 1;
                                                    // Using `<=` here and `<` above has the same effect:
                                                    // a subgroup at 2 or 3 keeps its icon.
                                                    if (w_Noeud_Sup.ImageIndex <= 1)
                                                    {
                                                        w_Noeud_Sup.ImageIndex = 1;
                                                        w_Noeud_Sup.SelectedImageIndex = 1;
                                                    }
                                                    // This walk starts at the subgroup's parent, which
                                                    // is the same node as `w_Noeud_Parent_Sup`.
                                                    TreeNode w_NoeudAttrib = w_Noeud_Sup.Parent;
                                                    while (w_NoeudAttrib != null && w_NoeudAttrib.ImageIndex < 1)
                                                    {
                                                        w_NoeudAttrib.ImageIndex = 1;
                                                        w_NoeudAttrib.SelectedImageIndex = 1;
                                                        w_NoeudAttrib = w_NoeudAttrib.Parent;
                                                    }
                                                }
                                                w_Noeud.Text = w_Donnees.Libelle + " : " + w_lstMappageLiens[0].Titre();
                                            }
                                            else
                                            {
                                                w_Noeud.ImageIndex = -1;
                                                w_Noeud.SelectedImageIndex = -1;
                                            }
                                        }
                                        else
                                        {
                                            w_Noeud.ImageIndex = -1;
                                            w_Noeud.SelectedImageIndex = -1;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception Ex)
            {
                // Any error while building is reported in a warning box, and the nodes added
                // before the failure remain in the tree.
                String w_MsgErr = Ex.Message;
                MessageBox.Show(this, "Erreur lors du chargement du dictionnaire DP : " + Environment.NewLine + w_MsgErr, "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            // Only the root nodes are expanded; `Expand` opens each root one level, so deeper
            // groups stay as they were.
            foreach (TreeNode w_Noeud in p_Tree.Nodes)
            {
                w_Noeud.Expand();
            }
        }
    }
}
