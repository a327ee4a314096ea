/*
 * A modal dialog that edits a relation pairing an ordered list of columns from one source with an
 * ordered list from another. The caller builds it with an environment, then calls
 * Formulaire_Configurer with a mode and a relation, which fills both source combos and then either
 * picks default sources (Ajout) or loads the relation's stored values. Double-clicking a column in
 * a tree appends it to the matching list, and double-clicking a list entry removes it. OK
 * validates, writes the edits into the relation object held in _oRelation and closes with
 * DialogResult.OK, while Cancel or Escape close with DialogResult.Cancel and write nothing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;
using AppConnect.Sources;
using AppConnect.Classes;

namespace WelvoMex
{
    /// <summary>
    /// Source columns sit on the left (trv_Source, lst_Source) and destination columns on the
    /// right; entry i of lst_Source pairs with entry i of lst_Destination.
    /// </summary>
    public class frm_DataRelationSources : Form
    {
        /// <summary>
        /// Supplies the list of sources, source lookup by number and the relation-name existence
        /// check.
        /// </summary>
        private claEnvironnement _oEnvironnement;
        /// <summary>
        /// Read by the loader and overwritten in place by f_Formulaire_Enregistrer; null until
        /// Formulaire_Configurer runs.
        /// </summary>
        private claDataRelation _oRelation;
        /// <summary>
        /// Chooses between default selections and loading the relation, and enables the
        /// duplicate-name check in Ajout mode.
        /// </summary>
        private eTypeSaisie _ModeSaisie;

        private Button btn_Fermer;
        private Button btn_Valider;
        private VSComboBox cbo_Origine;
        private VSComboBox cbo_Destination;
        private VSTreeView trv_Source;
        private VSTreeView trv_Destination;
        private VSListBox lst_Source;
        private VSListBox lst_Destination;
        private VSTextBox txt_Libelle;
        private Label lbl_Commentaire;

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Returns the same object given to Formulaire_Configurer, so after an OK close the caller
        /// reads the edited values from it.
        /// </summary>
        public claDataRelation Relation
        {
            get { return _oRelation; }
        }

        /// <summary>
        /// Only the controls are set up here; nothing is loaded until Formulaire_Configurer is
        /// called.
        /// </summary>
        public frm_DataRelationSources(claEnvironnement p_Env)
        {
            InitializeComponent();

            _oEnvironnement = p_Env;
            _oRelation = null;
            _ModeSaisie = eTypeSaisie.Consultation;

            // Every list and combo in this form holds cboItem entries whose Valeur carries a
            // claSource or a Colonne; these member names tell the controls which cboItem members
            // to display and to use as the value.
            lst_Source.DisplayMember = "Affichage";
            lst_Source.ValueMember = "Valeur";
            lst_Destination.DisplayMember = "Affichage";
            lst_Destination.ValueMember = "Valeur";

            cbo_Origine.DisplayMember = "Affichage";
            cbo_Origine.ValueMember = "Valeur";
            cbo_Destination.DisplayMember = "Affichage";
            cbo_Destination.ValueMember = "Valeur";
        }

        /// <summary>
        /// Must be called after construction and before the form is shown, because loading happens
        /// here. In Modification mode with a null relation it returns before loading, which leaves
        /// the combos and trees empty.
        /// </summary>
        public void Formulaire_Configurer(eTypeSaisie p_ModeSaisie, claDataRelation p_Relation)
        {
            _oRelation = p_Relation;
            _ModeSaisie = p_ModeSaisie;

            switch (p_ModeSaisie)
            {
                case eTypeSaisie.Consultation:
                    // Consultation only makes the name read-only; the trees, lists and OK button
                    // stay active.
                    txt_Libelle.ReadOnly = true;
                    break;

                case eTypeSaisie.Ajout:
                    break;

                case eTypeSaisie.Modification:
                    if (_oRelation == null)
                        return;
                    break;

                case eTypeSaisie.Suppression:
                    break;
            }

            // Every mode except Ajout reaches the else branch of the loader, which reads
            // _oRelation.
            f_Formulaire_Charger();
        }


        /// <summary>
        /// Charge le formulaire avec les informations de la relation
        /// </summary>
        private void f_Formulaire_Charger()
        {
            // Both combos receive the same sources in the same order.
            f_Charger_Liste_Sources(cbo_Origine);
            f_Charger_Liste_Sources(cbo_Destination);

            if (_ModeSaisie == eTypeSaisie.Ajout)
            {
                // The first source becomes the origin and the second the destination, so this
                // needs at least two sources; with fewer, setting SelectedIndex past the end of
                // Items throws.
                cbo_Origine.SelectedIndex = 0;
                cbo_Destination.SelectedIndex = 1;

                f_Charger_Liste_Colonne_Source(trv_Source, f_getNumeroSource_Selectionnee(cbo_Origine));
                f_Charger_Liste_Colonne_Source(trv_Destination, f_getNumeroSource_Selectionnee(cbo_Destination));
            }
            else
            {
                txt_Libelle.Text = _oRelation.Libelle;
                // No tree is filled explicitly in this branch; the trees are filled by the
                // SelectedIndexChanged handlers when these selections change the index. If no
                // source matches a number, that combo and its tree stay empty.
                f_Selectionne_Source(cbo_Origine, _oRelation.Source_Origine);
                f_Selectionne_Source(cbo_Destination, _oRelation.Source_Destination);

                // The stored column lists are shown in their stored order, which keeps the pairing
                // by position.
                f_Charger_Liste_Colonne_Relation(lst_Source, _oRelation.Colonnes_Source);
                f_Charger_Liste_Colonne_Relation(lst_Destination, _oRelation.Colonnes_Destination);
            }
        }

        /// <summary>
        /// Enregistre les modifications apportées dans le formulaire
        /// </summary>
        private void f_Formulaire_Enregistrer()
        {
            // Trimmed to match the trimmed name checked against existing relations during
            // validation.
            _oRelation.Libelle = txt_Libelle.Text.Trim();
            // A combo with no selection stores -1.
            _oRelation.Source_Origine = f_getNumeroSource_Selectionnee(cbo_Origine);
            _oRelation.Source_Destination = f_getNumeroSource_Selectionnee(cbo_Destination);

            // New List instances are assigned, in list-box order, holding the same Colonne objects
            // that the lists display.
            _oRelation.Colonnes_Source = f_GetListeColonne(lst_Source);
            _oRelation.Colonnes_Destination = f_GetListeColonne(lst_Destination);
        }

        /// <summary>
        /// Valide le formulaire
        /// </summary>
        /// <returns></returns>
        private Boolean f_Formulaire_Valider()
        {
            // A name that is empty or only whitespace is rejected.
            if (String.IsNullOrWhiteSpace(txt_Libelle.BoxText))
            {
                MessageBox.Show(this, "Le nom de la relation est obligatoire.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Only Ajout checks the name against existing relations.
            if (_ModeSaisie == WelvoMex.eTypeSaisie.Ajout)
            {
                if (_oEnvironnement.Relation_Existe(txt_Libelle.BoxText.Trim()))
                {
                    MessageBox.Show(this, "Une relation portant ce nom existe déjà.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
            }

            // Columns are paired by position, so both sides need at least one column and then
            // equal counts.
            if (lst_Source.Items.Count == 0 || lst_Destination.Items.Count == 0)
            {
                MessageBox.Show(this, "Il doit y avoir au moins une colonne dans la source et dans la destination.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            if(lst_Source.Items.Count != lst_Destination.Items.Count)
            {
                MessageBox.Show(this, "Le nombre de colonnes doit être le même en source et en destination.", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Example: source [A:int, B:text] with destination [X:int, Y:date] passes index 0,
            // differs at index 1 and asks about column "1" (zero-based); No stops validation,
            // while Yes moves on to the next pair.
            for (int i=0;i<lst_Source.Items.Count;i++)
            {
                cboItem l_SourceItem = (cboItem)lst_Source.Items[i];
                cboItem l_DestItem = (cboItem)lst_Destination.Items[i];

                if(((Colonne)l_SourceItem.Valeur).Data_Type!= ((Colonne)l_DestItem.Valeur).Data_Type)
                {
                    if (MessageBox.Show(this, "Attention le type de donnée de la colonne source " + i.ToString() + " n'est pas le même que celui de la destination. Voulez-vous continuez ?",
                        "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                            return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Charge la liste des sources de l'environnement dans le VSCombo
        /// </summary>
        /// <param name="p_Combo"></param>
        private void f_Charger_Liste_Sources(VSComboBox p_Combo)
        {
            // Each combo entry shows the source's Libelle and carries the claSource itself.
            foreach (claSource l_oSource in _oEnvironnement.Liste_Sources.getListe_Sources())
            {
                cboItem l_Item = new cboItem(l_oSource.Libelle, l_oSource);
                p_Combo.Items.Add(l_Item);
            }
        }

        /// <summary>
        /// Linear search by Numero that selects the first match; when nothing matches, the current
        /// selection is left as it is.
        /// </summary>
        private void f_Selectionne_Source(VSComboBox p_Combo,short p_intNumeroSource)
        {
            for(int i=0;i< p_Combo.Items.Count; i++)
            {
                cboItem l_Item = (cboItem)p_Combo.Items[i];
                if(((claSource)l_Item.Valeur).Numero == p_intNumeroSource)
                {
                    p_Combo.SelectedIndex = i;
                    return;
                }
            }
        }

        /// <summary>
        /// Returns -1 when nothing is selected, otherwise the Numero of the selected source.
        /// </summary>
        private short f_getNumeroSource_Selectionnee(VSComboBox p_Combo)
        {
            if (p_Combo.SelectedItem == null)
                return -1;

            cboItem l_Item = (cboItem)p_Combo.SelectedItem;

            return ((claSource)l_Item.Valeur).Numero;            
        }

        /// <summary>
        /// Récupère la liste des colonnes dans la VSListBox
        /// </summary>
        /// <param name="p_List"></param>
        /// <returns></returns>
        private List<Colonne> f_GetListeColonne(VSListBox p_List)
        {
            // Entries are cast back to Colonne from cboItem.Valeur in display order.
            List<Colonne> l_lstRetour = new List<Colonne>();

            foreach(cboItem l_item in p_List.Items)
            {
                l_lstRetour.Add((Colonne)l_item.Valeur);
            }

            return l_lstRetour;
        }

        /// <summary>
        /// Charge la liste des colonnes de la source dans le VSTreeView
        /// </summary>
        /// <param name="p_Tree"></param>
        /// <param name="p_intNumeroSource"></param>
        private void f_Charger_Liste_Colonne_Source(VSTreeView p_Tree, short p_intNumeroSource)
        {
            // Clears the tree, adds every schema column at the top level, then adds one "Colonnes
            // Calculées" group holding the calculated columns. Column nodes carry their Colonne in
            // Tag, while the group node has no Tag, so the double-click handlers ignore it.
            TreeNode l_oNoeud = null;
            TreeNode l_CalcCol = null;

            claSource l_oSource = _oEnvironnement.Sources(p_intNumeroSource);

            p_Tree.Nodes.Clear();

            foreach (Colonne l_oColonne in l_oSource.SchemaSource.Values)
            {
                l_oNoeud = new TreeNode(l_oColonne.Libelle);
                p_Tree.Nodes.Add(l_oNoeud);
                l_oNoeud.Tag = l_oColonne;
            }

            l_CalcCol = new TreeNode("Colonnes Calculées");
            p_Tree.Nodes.Add(l_CalcCol);

            foreach (Colonne l_oColonne in l_oSource.Colonnes_Calculees)
            {
                // Calculated columns of type Cst are left out, so they cannot be added to a
                // relation.
                if (l_oColonne.Colonne_Type!= eTypeColonne.Cst)
                {
                    l_oNoeud = new TreeNode(l_oColonne.Libelle);
                    l_CalcCol.Nodes.Add(l_oNoeud);
                    l_oNoeud.Tag = l_oColonne;
                }
            }
        }

        /// <summary>
        /// Charge la liste des colonnes de la relation
        /// </summary>
        /// <param name="p_List"></param>
        /// <param name="p_ColListe"></param>
        private void f_Charger_Liste_Colonne_Relation(VSListBox p_List, List<Colonne> p_ColListe)
        {
            // The list is cleared first, so loading replaces its entries instead of adding to
            // them.
            p_List.Items.Clear();
            foreach (Colonne l_oColonne in p_ColListe)
            {
                cboItem l_Item = new cboItem(l_oColonne.Libelle, l_oColonne);
                p_List.Items.Add(l_Item);
            }
        }

        /// <summary>
        /// Vérifie si la colonne existe dans la liste en paramètre
        /// </summary>
        /// <param name="p_List"></param>
        /// <param name="p_Col"></param>
        /// <returns></returns>
        private Boolean f_GetColonne_Existe_Liste(VSListBox p_List, Colonne p_Col)
        {
            // Stops at the first entry equal to the column; the add handlers use it to keep a
            // column from appearing twice in the same list.
            foreach(cboItem l_item in p_List.Items)
            {
                if ((Colonne)l_item.Valeur == p_Col)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Supprime une colonne de la liste de la relation
        /// </summary>
        /// <param name="p_intType"></param>
        private void f_Supprime_Champs(int p_intType)
        {
            ListBox     l_Lst = null;
            Colonne     l_Col = null;

            // 1 selects the source list and 2 the destination list; the double-click handlers pass
            // only these two values.
            switch (p_intType)
            {
                case 1:
                    l_Lst = lst_Source;
                    break;

                case 2:
                    l_Lst = lst_Destination;
                    break;
            }

            if (l_Lst.SelectedItem == null)
                return;

            l_Col = (Colonne)((cboItem)l_Lst.SelectedItem).Valeur;
            if (l_Col == null)
                return;

            // The selection is cleared after removal, so another double-click with no new
            // selection returns early.
            l_Lst.Items.Remove(l_Lst.SelectedItem);
            l_Lst.SelectedItem = null;
        }

        /// <summary>
        /// Only the tree is reloaded; columns already in lst_Source stay there when the origin
        /// changes.
        /// </summary>
        private void cbo_Origine_SelectedIndexChanged(object sender, EventArgs e)
        {
            f_Charger_Liste_Colonne_Source(trv_Source, f_getNumeroSource_Selectionnee(cbo_Origine));
        }

        private void cbo_Destination_SelectedIndexChanged(object sender, EventArgs e)
        {
            f_Charger_Liste_Colonne_Source(trv_Destination, f_getNumeroSource_Selectionnee(cbo_Destination));
        }

        /// <summary>
        /// Ajoute la colonne dans la relation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void trv_Source_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Returns when no node is selected or when the node has no Tag, as with the
            // calculated-columns group.
            if (trv_Source.SelectedNode == null)
                return;

            if (trv_Source.SelectedNode.Tag == null)
                return;

            Colonne l_Col = (Colonne)trv_Source.SelectedNode.Tag;
            if (f_GetColonne_Existe_Liste(lst_Source, l_Col))
                return;

            // Appended at the end, so its index sets which destination column it pairs with.
            lst_Source.Items.Add(new cboItem(l_Col.Libelle, l_Col));
        }

        /// <summary>
        /// Par double click on peut enlever une colonne de la relation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lst_Source_DoubleClick(object sender, EventArgs e)
        {
            f_Supprime_Champs(1);
        }

        /// <summary>
        /// Ajoute la colonne dans la liste des relations
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void trv_Destination_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (trv_Destination.SelectedNode == null)
                return;

            if (trv_Destination.SelectedNode.Tag == null)
                return;

            Colonne l_Col = (Colonne)trv_Destination.SelectedNode.Tag;
            if (f_GetColonne_Existe_Liste(lst_Destination, l_Col))
                return;

            lst_Destination.Items.Add(new cboItem(l_Col.Libelle, l_Col));
        }

        /// <summary>
        /// Par double click on peut enlever une colonne de la relation
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lst_Destination_DoubleClick(object sender, EventArgs e)
        {
            f_Supprime_Champs(2);
        }

        /// <summary>
        /// Annule les modifications
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // The relation stays untouched because only the OK path saves.
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Valide les modifications
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            // Validation comes first, so a failed check or a No answer leaves the form open with
            // the relation unchanged; saving happens before Close, so the caller sees the edits
            // once the dialog returns.
            if(f_Formulaire_Valider())
            {
                DialogResult = DialogResult.OK;

                f_Formulaire_Enregistrer();                

                this.Close();
            }
        }

        /// <summary>
        /// KeyPreview is set on the form, so Escape reaches this handler even when a child control
        /// has focus.
        /// </summary>
        private void frm_DataRelationSources_KeyDown(object sender, KeyEventArgs e)
        {
            if(e.KeyCode== Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container only during an explicit Dispose, then lets the base
            // Form release its own resources.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_DataRelationSources));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.cbo_Origine = new CalreVo.Controls.VSComboBox();
            this.cbo_Destination = new CalreVo.Controls.VSComboBox();
            this.trv_Source = new CalreVo.Controls.VSTreeView();
            this.trv_Destination = new CalreVo.Controls.VSTreeView();
            this.lst_Source = new CalreVo.Controls.VSListBox();
            this.lst_Destination = new CalreVo.Controls.VSListBox();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.lbl_Commentaire = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.CausesValidation = false;
            this.btn_Fermer.Location = new System.Drawing.Point(587, 400);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 9;
            this.btn_Fermer.Text = "Annuler";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.CausesValidation = false;
            this.btn_Valider.Location = new System.Drawing.Point(506, 400);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 8;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // cbo_Origine
            // 
            this.cbo_Origine.BoxWidth = 200;
            this.cbo_Origine.DropDownHeight = 106;
            this.cbo_Origine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Origine.DropDownWidth = 200;
            this.cbo_Origine.ImageList = null;
            this.cbo_Origine.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Origine.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Origine.LabelText = "Origine";
            this.cbo_Origine.Location = new System.Drawing.Point(12, 38);
            this.cbo_Origine.Name = "cbo_Origine";
            this.cbo_Origine.Size = new System.Drawing.Size(300, 21);
            this.cbo_Origine.TabIndex = 1;
            this.cbo_Origine.SelectedIndexChanged += new System.EventHandler(this.cbo_Origine_SelectedIndexChanged);
            // 
            // cbo_Destination
            // 
            this.cbo_Destination.BoxWidth = 200;
            this.cbo_Destination.DropDownHeight = 106;
            this.cbo_Destination.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Destination.DropDownWidth = 200;
            this.cbo_Destination.ImageList = null;
            this.cbo_Destination.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Destination.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Destination.LabelText = "Destination";
            this.cbo_Destination.Location = new System.Drawing.Point(362, 38);
            this.cbo_Destination.Name = "cbo_Destination";
            this.cbo_Destination.Size = new System.Drawing.Size(300, 21);
            this.cbo_Destination.TabIndex = 2;
            this.cbo_Destination.SelectedIndexChanged += new System.EventHandler(this.cbo_Destination_SelectedIndexChanged);
            // 
            // trv_Source
            // 
            this.trv_Source.Location = new System.Drawing.Point(12, 65);
            this.trv_Source.Name = "trv_Source";
            this.trv_Source.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Source.SelectedNodesList")));
            this.trv_Source.Size = new System.Drawing.Size(300, 253);
            this.trv_Source.TabIndex = 3;
            this.trv_Source.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.trv_Source_MouseDoubleClick);
            // 
            // trv_Destination
            // 
            this.trv_Destination.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.trv_Destination.Location = new System.Drawing.Point(362, 65);
            this.trv_Destination.Name = "trv_Destination";
            this.trv_Destination.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Destination.SelectedNodesList")));
            this.trv_Destination.Size = new System.Drawing.Size(300, 253);
            this.trv_Destination.TabIndex = 4;
            this.trv_Destination.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.trv_Destination_MouseDoubleClick);
            // 
            // lst_Source
            // 
            this.lst_Source.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lst_Source.FormattingEnabled = true;
            this.lst_Source.Location = new System.Drawing.Point(12, 324);
            this.lst_Source.Name = "lst_Source";
            this.lst_Source.Size = new System.Drawing.Size(300, 56);
            this.lst_Source.TabIndex = 5;
            this.lst_Source.DoubleClick += new System.EventHandler(this.lst_Source_DoubleClick);
            // 
            // lst_Destination
            // 
            this.lst_Destination.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.lst_Destination.FormattingEnabled = true;
            this.lst_Destination.Location = new System.Drawing.Point(362, 324);
            this.lst_Destination.Name = "lst_Destination";
            this.lst_Destination.Size = new System.Drawing.Size(300, 56);
            this.lst_Destination.TabIndex = 6;
            this.lst_Destination.DoubleClick += new System.EventHandler(this.lst_Destination_DoubleClick);
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 300;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libelle";
            this.txt_Libelle.Location = new System.Drawing.Point(12, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(650, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // lbl_Commentaire
            // 
            this.lbl_Commentaire.AutoSize = true;
            this.lbl_Commentaire.Location = new System.Drawing.Point(12, 400);
            this.lbl_Commentaire.Name = "lbl_Commentaire";
            this.lbl_Commentaire.Size = new System.Drawing.Size(234, 13);
            this.lbl_Commentaire.TabIndex = 7;
            this.lbl_Commentaire.Text = "Double-clic pour ajouter/supprimer une colonne ";
            // 
            // frm_DataRelationSources
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(674, 435);
            this.Controls.Add(this.lbl_Commentaire);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.lst_Destination);
            this.Controls.Add(this.lst_Source);
            this.Controls.Add(this.trv_Destination);
            this.Controls.Add(this.trv_Source);
            this.Controls.Add(this.cbo_Destination);
            this.Controls.Add(this.cbo_Origine);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Fermer);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_DataRelationSources";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d\'une relation entre deux sources";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_DataRelationSources_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
