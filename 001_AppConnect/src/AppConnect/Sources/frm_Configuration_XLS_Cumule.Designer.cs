namespace AppConnect.Sources
{
    partial class frm_Configuration_XLS_Cumule
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Configuration_XLS_Cumule));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.txt_Repertoire = new CalreVo.Controls.VSTextBox();
            this.txt_Fichier = new CalreVo.Controls.VSTextBox();
            this.txt_Feuille = new CalreVo.Controls.VSTextBox();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.cbo_Feuilles = new CalreVo.Controls.VSComboBox();
            this.txt_Index_Titre_Column = new CalreVo.Controls.VSTextBox();
            this.txt_Index_1_Ligne = new CalreVo.Controls.VSTextBox();
            this.txt_Format = new CalreVo.Controls.VSTextBox();
            this.txt_Cellule_Identifiant = new CalreVo.Controls.VSTextBox();
            this.List_Feuilles = new System.Windows.Forms.CheckedListBox();
            this.lbl_Liste_feuilles = new System.Windows.Forms.Label();
            this.rdo_Escape = new System.Windows.Forms.RadioButton();
            this.rdo_Expression = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(650, 233);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 6;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // txt_Repertoire
            // 
            this.txt_Repertoire.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Repertoire.Autoscaling = true;
            this.txt_Repertoire.BoxWidth = 450;
            this.txt_Repertoire.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Repertoire.LabelText = "Répertoire";
            this.txt_Repertoire.LbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire.LbtnImage")));
            this.txt_Repertoire.LbtnVisible = true;
            this.txt_Repertoire.Location = new System.Drawing.Point(12, 12);
            this.txt_Repertoire.Name = "txt_Repertoire";
            this.txt_Repertoire.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Repertoire.RbtnImage")));
            this.txt_Repertoire.RbtnVisible = true;
            this.txt_Repertoire.ShowTooltipOnText = true;
            this.txt_Repertoire.Size = new System.Drawing.Size(712, 20);
            this.txt_Repertoire.TabIndex = 0;
            this.txt_Repertoire.ToolTipLButton = "";
            this.txt_Repertoire.ToolTipRButton = "";
            this.txt_Repertoire.ToolTipRButton2 = "";
            this.txt_Repertoire.LeftButtonClick += new System.EventHandler(this.txt_Repertoire_LeftButtonClick);
            this.txt_Repertoire.RightButtonClick += new System.EventHandler(this.txt_Repertoire_RightButtonClick);
            this.txt_Repertoire.Validated += new System.EventHandler(this.txt_Repertoire_Validated);
            // 
            // txt_Fichier
            // 
            this.txt_Fichier.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Fichier.Autoscaling = true;
            this.txt_Fichier.BoxWidth = 450;
            this.txt_Fichier.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Fichier.LabelText = "Fichier";
            this.txt_Fichier.Location = new System.Drawing.Point(12, 38);
            this.txt_Fichier.Name = "txt_Fichier";
            this.txt_Fichier.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Fichier.RbtnImage")));
            this.txt_Fichier.RbtnVisible = true;
            this.txt_Fichier.ShowTooltipOnText = true;
            this.txt_Fichier.Size = new System.Drawing.Size(712, 20);
            this.txt_Fichier.TabIndex = 1;
            this.txt_Fichier.ToolTipLButton = "";
            this.txt_Fichier.ToolTipRButton = "";
            this.txt_Fichier.ToolTipRButton2 = "";
            this.txt_Fichier.RightButtonClick += new System.EventHandler(this.txt_Fichier_RightButtonClick);
            this.txt_Fichier.Validated += new System.EventHandler(this.txt_Fichier_Validated);
            // 
            // txt_Feuille
            // 
            this.txt_Feuille.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Feuille.Autoscaling = true;
            this.txt_Feuille.BoxWidth = 300;
            this.txt_Feuille.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Feuille.LabelText = "Feuille";
            this.txt_Feuille.Location = new System.Drawing.Point(12, 207);
            this.txt_Feuille.Name = "txt_Feuille";
            this.txt_Feuille.ShowTooltipOnText = true;
            this.txt_Feuille.Size = new System.Drawing.Size(693, 20);
            this.txt_Feuille.TabIndex = 3;
            this.txt_Feuille.ToolTipLButton = "";
            this.txt_Feuille.ToolTipRButton = "";
            this.txt_Feuille.ToolTipRButton2 = "";
            this.txt_Feuille.Visible = false;
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(564, 233);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 5;
            this.btn_Valider.Text = "Valider";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.bln_Valider_Click);
            // 
            // cbo_Feuilles
            // 
            this.cbo_Feuilles.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Feuilles.BoxWidth = 450;
            this.cbo_Feuilles.DropDownHeight = 106;
            this.cbo_Feuilles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Feuilles.DropDownWidth = 300;
            this.cbo_Feuilles.ImageList = null;
            this.cbo_Feuilles.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Feuilles.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Feuilles.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Feuilles.LabelText = "Feuille";
            this.cbo_Feuilles.Location = new System.Drawing.Point(12, 207);
            this.cbo_Feuilles.Name = "cbo_Feuilles";
            this.cbo_Feuilles.SelectedKey = null;
            this.cbo_Feuilles.Size = new System.Drawing.Size(693, 20);
            this.cbo_Feuilles.TabIndex = 2;
            this.cbo_Feuilles.Visible = false;
            this.cbo_Feuilles.SelectedIndexChanged += new System.EventHandler(this.cbo_Feuilles_SelectedIndexChanged);
            this.cbo_Feuilles.Validated += new System.EventHandler(this.cbo_Feuilles_Validated);
            // 
            // txt_Index_Titre_Column
            // 
            this.txt_Index_Titre_Column.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Index_Titre_Column.Autoscaling = true;
            this.txt_Index_Titre_Column.BoxDataType = CalreVo.Controls.eTextBoxDataType.Integer;
            this.txt_Index_Titre_Column.BoxLeft = 243;
            this.txt_Index_Titre_Column.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Index_Titre_Column.LabelText = "Index ligne titre";
            this.txt_Index_Titre_Column.Location = new System.Drawing.Point(12, 139);
            this.txt_Index_Titre_Column.Name = "txt_Index_Titre_Column";
            this.txt_Index_Titre_Column.ShowTooltipOnText = true;
            this.txt_Index_Titre_Column.Size = new System.Drawing.Size(444, 20);
            this.txt_Index_Titre_Column.TabIndex = 3;
            this.txt_Index_Titre_Column.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Index_Titre_Column.ToolTipLButton = "";
            this.txt_Index_Titre_Column.ToolTipRButton = "";
            this.txt_Index_Titre_Column.ToolTipRButton2 = "";
            // 
            // txt_Index_1_Ligne
            // 
            this.txt_Index_1_Ligne.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Index_1_Ligne.Autoscaling = true;
            this.txt_Index_1_Ligne.BoxDataType = CalreVo.Controls.eTextBoxDataType.Integer;
            this.txt_Index_1_Ligne.BoxLeft = 243;
            this.txt_Index_1_Ligne.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Index_1_Ligne.LabelText = "Index 1iere ligne";
            this.txt_Index_1_Ligne.Location = new System.Drawing.Point(12, 165);
            this.txt_Index_1_Ligne.Name = "txt_Index_1_Ligne";
            this.txt_Index_1_Ligne.ShowTooltipOnText = true;
            this.txt_Index_1_Ligne.Size = new System.Drawing.Size(444, 20);
            this.txt_Index_1_Ligne.TabIndex = 4;
            this.txt_Index_1_Ligne.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Index_1_Ligne.ToolTipLButton = "";
            this.txt_Index_1_Ligne.ToolTipRButton = "";
            this.txt_Index_1_Ligne.ToolTipRButton2 = "";
            // 
            // txt_Format
            // 
            this.txt_Format.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Format.Autoscaling = true;
            this.txt_Format.BoxDataType = CalreVo.Controls.eTextBoxDataType.String;
            this.txt_Format.BoxLeft = 243;
            this.txt_Format.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Format.LabelText = "Format date";
            this.txt_Format.Location = new System.Drawing.Point(12, 90);
            this.txt_Format.Name = "txt_Format";
            this.txt_Format.ShowTooltipOnText = true;
            this.txt_Format.Size = new System.Drawing.Size(444, 20);
            this.txt_Format.TabIndex = 7;
            this.txt_Format.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Format.ToolTipLButton = "";
            this.txt_Format.ToolTipRButton = "";
            this.txt_Format.ToolTipRButton2 = "";
            // 
            // txt_Cellule_Identifiant
            // 
            this.txt_Cellule_Identifiant.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Cellule_Identifiant.Autoscaling = true;
            this.txt_Cellule_Identifiant.BoxDataType = CalreVo.Controls.eTextBoxDataType.String;
            this.txt_Cellule_Identifiant.BoxLeft = 243;
            this.txt_Cellule_Identifiant.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Cellule_Identifiant.LabelText = "Cellule pour identifiant";
            this.txt_Cellule_Identifiant.Location = new System.Drawing.Point(12, 64);
            this.txt_Cellule_Identifiant.Name = "txt_Cellule_Identifiant";
            this.txt_Cellule_Identifiant.ShowTooltipOnText = true;
            this.txt_Cellule_Identifiant.Size = new System.Drawing.Size(444, 20);
            this.txt_Cellule_Identifiant.TabIndex = 8;
            this.txt_Cellule_Identifiant.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_Cellule_Identifiant.ToolTipLButton = "";
            this.txt_Cellule_Identifiant.ToolTipRButton = "";
            this.txt_Cellule_Identifiant.ToolTipRButton2 = "";
            // 
            // List_Feuilles
            // 
            this.List_Feuilles.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.List_Feuilles.FormattingEnabled = true;
            this.List_Feuilles.Items.AddRange(new object[] {
            "Feuille 1",
            "Feuille 2",
            "Feuille 3"});
            this.List_Feuilles.Location = new System.Drawing.Point(398, 90);
            this.List_Feuilles.Name = "List_Feuilles";
            this.List_Feuilles.ScrollAlwaysVisible = true;
            this.List_Feuilles.Size = new System.Drawing.Size(326, 109);
            this.List_Feuilles.TabIndex = 9;
            this.List_Feuilles.ThreeDCheckBoxes = true;
            this.List_Feuilles.UseCompatibleTextRendering = true;
            // 
            // lbl_Liste_feuilles
            // 
            this.lbl_Liste_feuilles.AutoSize = true;
            this.lbl_Liste_feuilles.Location = new System.Drawing.Point(395, 68);
            this.lbl_Liste_feuilles.Name = "lbl_Liste_feuilles";
            this.lbl_Liste_feuilles.Size = new System.Drawing.Size(187, 13);
            this.lbl_Liste_feuilles.TabIndex = 10;
            this.lbl_Liste_feuilles.Text = "Feuilles à exclure";
            // 
            // rdo_Escape
            // 
            this.rdo_Escape.AutoSize = true;
            this.rdo_Escape.Checked = true;
            this.rdo_Escape.Location = new System.Drawing.Point(12, 116);
            this.rdo_Escape.Name = "rdo_Escape";
            this.rdo_Escape.Size = new System.Drawing.Size(182, 17);
            this.rdo_Escape.TabIndex = 11;
            this.rdo_Escape.TabStop = true;
            this.rdo_Escape.Text = "Escape";
            this.rdo_Escape.UseVisualStyleBackColor = true;
            // 
            // rdo_Expression
            // 
            this.rdo_Expression.AutoSize = true;
            this.rdo_Expression.Location = new System.Drawing.Point(254, 116);
            this.rdo_Expression.Name = "rdo_Expression";
            this.rdo_Expression.Size = new System.Drawing.Size(119, 17);
            this.rdo_Expression.TabIndex = 12;
            this.rdo_Expression.Text = "Expression";
            this.rdo_Expression.UseVisualStyleBackColor = true;
            // 
            // frm_Configuration_XLS_Cumule
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(737, 268);
            this.Controls.Add(this.rdo_Expression);
            this.Controls.Add(this.rdo_Escape);
            this.Controls.Add(this.lbl_Liste_feuilles);
            this.Controls.Add(this.List_Feuilles);
            this.Controls.Add(this.txt_Cellule_Identifiant);
            this.Controls.Add(this.txt_Format);
            this.Controls.Add(this.txt_Index_1_Ligne);
            this.Controls.Add(this.txt_Index_Titre_Column);
            this.Controls.Add(this.cbo_Feuilles);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Feuille);
            this.Controls.Add(this.txt_Fichier);
            this.Controls.Add(this.txt_Repertoire);
            this.Controls.Add(this.btn_Fermer);
            this.MinimumSize = new System.Drawing.Size(753, 307);
            this.Name = "frm_Configuration_XLS_Cumule";
            this.Text = "Configurer cumulatif la source Excel";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSTextBox txt_Repertoire;
        private CalreVo.Controls.VSTextBox txt_Fichier;
        private CalreVo.Controls.VSTextBox txt_Feuille;
        private System.Windows.Forms.Button btn_Valider;
        private CalreVo.Controls.VSComboBox cbo_Feuilles;
        private CalreVo.Controls.VSTextBox txt_Index_Titre_Column;
        private CalreVo.Controls.VSTextBox txt_Index_1_Ligne;
        private CalreVo.Controls.VSTextBox txt_Format;
        private CalreVo.Controls.VSTextBox txt_Cellule_Identifiant;
        private System.Windows.Forms.CheckedListBox List_Feuilles;
        private System.Windows.Forms.Label lbl_Liste_feuilles;
        private System.Windows.Forms.RadioButton rdo_Escape;
        private System.Windows.Forms.RadioButton rdo_Expression;
    }
}
