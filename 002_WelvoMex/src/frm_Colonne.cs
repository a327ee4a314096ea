/*
 * Shows one column of a data source in a dialog, read-only apart from a data-type combo, and
 * writes the chosen type code back into the column object the caller passed in. The parameterless
 * constructor builds the controls and fills the combo. The column constructor then stores the
 * source and column and calls AfficherColonne, which relies on the combo already being filled to
 * preselect an item. On Valider, CollecterDonnees changes Data_Type_Code on that same object
 * before the dialog closes with OK. Annuler and Escape close with Cancel and leave the column as
 * it was.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using ObvaLio;
using WelvoMex.Classes;
using CalreVo.Controls;
using CalreVo.Tools;
using AppConnect.Sources;
using Colonne = AppConnect.Sources.Colonne;

namespace WelvoMex
{
    /// <summary>
    /// Saisir une colonne
    /// </summary>
    public class frm_Colonne : System.Windows.Forms.Form
    {
        #region Variables privees
        /// <summary>
        /// La colonne
        /// </summary>
        private Colonne oColonne;

        /// <summary>
        /// la source
        /// </summary>
        private claSource oSource;
        #endregion Variables privees
        #region Methodes

        /// <summary>
        /// Source
        /// </summary>
        public claSource Source { set => this.oSource = value; }

        #endregion Methodes
        #region Evenements Sur le formulaire

        #region Evenements sur le formulaire

        /// <summary>
        /// Sur le click du bouton annuler
        /// </summary>
        private void btnAnnuler_Click(object sender, EventArgs e)
        {
            // Nothing is collected on this path, so the caller's column keeps its previous
            // Data_Type_Code.
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// sur le click du bouton valider
        /// </summary>
        private void btnValider_Click(object sender, EventArgs e)
        {
            // Collecting before setting OK means the caller finds the column already updated once
            // ShowDialog returns OK.
            CollecterDonnees();
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Evenement sur les touches pressees
        /// </summary>
        private void frm_Filtres_KeyDown(object sender, KeyEventArgs e)
        {
            //On ferme pour annuler
            bool bResult = (e.KeyCode == Keys.Escape);
            // KeyPreview is on, so the form sees Escape before the focused control does and
            // cancels from any field.
            if (bResult == true)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                this.Close();
            }
        }

        /// <summary>
        /// Evenement sur les touches pressees
        /// </summary>
        private void frm_Filtres_KeyPress(object sender, KeyPressEventArgs e)
        {

        }
        #endregion Evenements sur le formulaire

        #endregion Evenements Sur le formulaire

        #region Constructeur Destructeur
        public frm_Colonne()
        {
            // AlimenterTypes must run after InitializeComponent creates cmbTypes, and before any
            // column is shown, since AfficherColonne selects among the combo items.
            InitializeComponent();
            AlimenterTypes();
        }

        public frm_Colonne(AppConnect.Sources.Colonne p_Colonne, claSource p_Source = null) : this()
        {
            // With no source given, oSource stays null and the order is shown without its
            // converted text; setting Source later does not refresh that text.
            if (p_Source != null) this.oSource = p_Source;
            oColonne = p_Colonne;
            AfficherColonne();
        }
        #endregion Constructeur Destructeur

        #region Methodes Sur le formulaire

        /// <summary>
        /// Alimenter la combo des types
        /// </summary>
        private void AlimenterTypes()
        {
            // These names the cboItem properties the combo reads for the text it shows and the
            // value it returns; each item carries the display text and the TypeCode.
            this.cmbTypes.DisplayMember = "Affichage";
            this.cmbTypes.ValueMember = "Valeur";
            claTypeDonnees oTypes = new claTypeDonnees();

            // One combo entry is added per key of claTypeDonnees, in the order its keys enumerate.
            foreach (TypeCode oCode in oTypes.Keys)
            {
                cboItem newitem = new cboItem(oTypes[oCode], oCode);
                this.cmbTypes.Items.Add(newitem);
            }
        }

        /// <summary>
        /// Afficher une colonne pour l'update
        /// </summary>
        private void AfficherColonne()
        {
            TypeCode oTypeCode;
            // With no column, every field stays blank and no type is selected.
            if (oColonne == null) return;

            this.txtType.Text = oColonne.Colonne_Type.ToString();
            this.txtNom.Text = oColonne.Libelle;
            this.txtOrdre.Text = oColonne.Order.ToString();
            // With a source, the order text becomes, for example, "3 : " plus the converted text
            // plus " : " for Order 3.
            if (oSource != null) this.txtOrdre.Text = this.txtOrdre.Text + " : " +
                    oSource.Converti_OrdreToString(oColonne.Order) + " : ";

            //On affecte d'office le type standard. L'utilisateur peut le remplacer
            oTypeCode = Type.GetTypeCode(oColonne.Data_Type);
            oTypeCode = claTypeDonnees.getTypeStandard(oTypeCode);
            txtTypeStandard.Text = claTypeDonnees.getLibelleStandard(oTypeCode);

            //Selection du type
            for (int Idx = 0; Idx < cmbTypes.Items.Count; Idx++)
            {
                cboItem monItem = (cboItem)cmbTypes.Items[Idx];
                // An explicit Data_Type_Code selects the matching entry; with no match, the combo
                // keeps its current selection.
                if ((TypeCode)monItem.Valeur == oColonne.Data_Type_Code)
                {
                    cmbTypes.SelectedIndex = Idx;
                    break;
                }
            }

            //On selectionne si pas de particularite le type standard
            if (oColonne.Data_Type_Code == TypeCode.Empty)
            {
                for (int Idx = 0; Idx < cmbTypes.Items.Count; Idx++)
                {
                    cboItem monItem = (cboItem)cmbTypes.Items[Idx];
                    if ((TypeCode)monItem.Valeur == oTypeCode)
                    {
                        cmbTypes.SelectedIndex = Idx;
                        break;
                    }
                }
            }
        }


        /// <summary>
        /// Gerer la valeur de la combo
        /// </summary>
        private void CollecterDonnees()
        {
            TypeCode TypeCombo;
            TypeCode TypeSource;

            // With no column, or no item selected, the column is left as it is.
            if (oColonne == null || cmbTypes.SelectedItem == null) return;
            TypeCombo = (TypeCode)((cboItem)cmbTypes.SelectedItem).Valeur;
            TypeSource = Type.GetTypeCode(oColonne.Data_Type);
            // The choice is compared with Type.GetTypeCode of Data_Type: for a string column,
            // choosing String stores Empty, while choosing Int32 stores Int32.
            bool Bresult = (TypeCombo != TypeSource) ? true : false;

            //S'il n'y a pas de difference avec le type standard
            //on remet le code a vide/empty
            if (Bresult == true)
                oColonne.Data_Type_Code = TypeCombo;
            else
                oColonne.Data_Type_Code = TypeCode.Empty;
        }

        #endregion Methodes sur le formulaire

        #region Code généré par le Concepteur Windows Form

        private System.Windows.Forms.Button btnAnnuler;
        private System.Windows.Forms.Button btnValider;
        /// <summary>
        /// AfficherColonne fills txtType, but the designer sets it invisible and places it where
        /// txtTypeStandard sits.
        /// </summary>
        private VSTextBox txtType;
        private VSTextBox txtNom;
        private VSTextBox txtOrdre;
        private VSComboBox cmbTypes;
        private VSTextBox txtTypeStandard;

        /// <summary>
        /// Supprime les ressources utilisées.
        /// Est la disposition ou la finalisation ne sont pas actives 
        /// toutes les ressources managées seront libérées.
        /// </summary>
        /// <param name="disposing">Si la valeur est true, supprime 
        /// également les ressources managées</param>
        protected override void Dispose(bool disposing)
        {
            // The designer container is disposed only on an explicit Dispose and only when it was
            // created.
            bool Bresult = (disposing && (components != null));

            if (Bresult)
            {
                components.Dispose();
            }
            //Le Dispose Destructeur
            base.Dispose(disposing);
        }

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne 
        /// modifiez pas le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Colonne));
            this.btnAnnuler = new System.Windows.Forms.Button();
            this.btnValider = new System.Windows.Forms.Button();
            this.txtType = new CalreVo.Controls.VSTextBox();
            this.txtNom = new CalreVo.Controls.VSTextBox();
            this.txtOrdre = new CalreVo.Controls.VSTextBox();
            this.cmbTypes = new CalreVo.Controls.VSComboBox();
            this.txtTypeStandard = new CalreVo.Controls.VSTextBox();
            this.SuspendLayout();
            // 
            // btnAnnuler
            // 
            this.btnAnnuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAnnuler.CausesValidation = false;
            this.btnAnnuler.Location = new System.Drawing.Point(325, 117);
            this.btnAnnuler.Name = "btnAnnuler";
            this.btnAnnuler.Size = new System.Drawing.Size(75, 23);
            this.btnAnnuler.TabIndex = 2;
            this.btnAnnuler.Text = "Fermer";
            this.btnAnnuler.UseVisualStyleBackColor = true;
            this.btnAnnuler.Click += new System.EventHandler(this.btnAnnuler_Click);
            // 
            // btnValider
            // 
            this.btnValider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnValider.CausesValidation = false;
            this.btnValider.Location = new System.Drawing.Point(244, 117);
            this.btnValider.Name = "btnValider";
            this.btnValider.Size = new System.Drawing.Size(75, 23);
            this.btnValider.TabIndex = 1;
            this.btnValider.Text = "Valider";
            this.btnValider.UseVisualStyleBackColor = true;
            this.btnValider.Click += new System.EventHandler(this.btnValider_Click);
            // 
            // txtType
            // 
            this.txtType.Autoscaling = true;
            this.txtType.BoxWidth = 200;
            this.txtType.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtType.LabelText = "Type";
            this.txtType.Location = new System.Drawing.Point(12, 64);
            this.txtType.Name = "txtType";
            this.txtType.ReadOnly = true;
            this.txtType.ShowTooltipOnText = true;
            this.txtType.Size = new System.Drawing.Size(388, 20);
            this.txtType.TabIndex = 2;
            this.txtType.ToolTipLButton = "";
            this.txtType.ToolTipRButton = "";
            this.txtType.ToolTipRButton2 = "";
            this.txtType.Visible = false;
            // 
            // txtNom
            // 
            this.txtNom.Autoscaling = true;
            this.txtNom.BoxWidth = 200;
            this.txtNom.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtNom.LabelText = "Nom";
            this.txtNom.Location = new System.Drawing.Point(12, 12);
            this.txtNom.Name = "txtNom";
            this.txtNom.ReadOnly = true;
            this.txtNom.ShowTooltipOnText = true;
            this.txtNom.Size = new System.Drawing.Size(388, 20);
            this.txtNom.TabIndex = 4;
            this.txtNom.ToolTipLButton = "";
            this.txtNom.ToolTipRButton = "";
            this.txtNom.ToolTipRButton2 = "";
            // 
            // txtOrdre
            // 
            this.txtOrdre.Autoscaling = true;
            this.txtOrdre.BoxWidth = 200;
            this.txtOrdre.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtOrdre.LabelText = "Ordre";
            this.txtOrdre.Location = new System.Drawing.Point(12, 38);
            this.txtOrdre.Name = "txtOrdre";
            this.txtOrdre.ReadOnly = true;
            this.txtOrdre.ShowTooltipOnText = true;
            this.txtOrdre.Size = new System.Drawing.Size(388, 20);
            this.txtOrdre.TabIndex = 5;
            this.txtOrdre.ToolTipLButton = "";
            this.txtOrdre.ToolTipRButton = "";
            this.txtOrdre.ToolTipRButton2 = "";
            // 
            // cmbTypes
            // 
            this.cmbTypes.BoxWidth = 200;
            this.cmbTypes.DropDownHeight = 106;
            this.cmbTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTypes.DropDownWidth = 200;
            this.cmbTypes.ImageList = null;
            this.cmbTypes.Item0ForeColor = System.Drawing.Color.Blue;
            this.cmbTypes.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cmbTypes.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cmbTypes.LabelText = "Type donnée";
            this.cmbTypes.Location = new System.Drawing.Point(12, 90);
            this.cmbTypes.Name = "cmbTypes";
            this.cmbTypes.SelectedKey = null;
            this.cmbTypes.Size = new System.Drawing.Size(388, 21);
            this.cmbTypes.TabIndex = 0;
            // 
            // txtTypeStandard
            // 
            this.txtTypeStandard.Autoscaling = true;
            this.txtTypeStandard.BoxWidth = 200;
            this.txtTypeStandard.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtTypeStandard.LabelText = "Type donnée normalisé";
            this.txtTypeStandard.Location = new System.Drawing.Point(12, 64);
            this.txtTypeStandard.Name = "txtTypeStandard";
            this.txtTypeStandard.ReadOnly = true;
            this.txtTypeStandard.ShowTooltipOnText = true;
            this.txtTypeStandard.Size = new System.Drawing.Size(388, 20);
            this.txtTypeStandard.TabIndex = 7;
            this.txtTypeStandard.ToolTipLButton = "";
            this.txtTypeStandard.ToolTipRButton = "";
            this.txtTypeStandard.ToolTipRButton2 = "";
            // 
            // frm_Colonne
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(412, 152);
            this.Controls.Add(this.txtTypeStandard);
            this.Controls.Add(this.cmbTypes);
            this.Controls.Add(this.txtOrdre);
            this.Controls.Add(this.txtNom);
            this.Controls.Add(this.txtType);
            this.Controls.Add(this.btnValider);
            this.Controls.Add(this.btnAnnuler);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_Colonne";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Colonne";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Filtres_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frm_Filtres_KeyPress);
            this.ResumeLayout(false);

        }
        #endregion Code généré par le Concepteur Windows Form

    }
}
