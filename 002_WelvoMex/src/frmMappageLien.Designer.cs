namespace WelvoMex
{
    partial class frmMappageLien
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMappageLien));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.txt_Source = new CalreVo.Controls.VSTextBox();
            this.txt_ColonneSource = new CalreVo.Controls.VSTextBox();
            this.chk_Creation_Unique = new CalreVo.Controls.VSCheckBox();
            this.txt_ColonneDestination = new CalreVo.Controls.VSTextBox();
            this.cbo_Relation = new CalreVo.Controls.VSComboBox();
            this.grp_Options = new System.Windows.Forms.GroupBox();
            this.rdo_En_Creation = new System.Windows.Forms.RadioButton();
            this.rdo_Systematique = new System.Windows.Forms.RadioButton();
            this.rdo_Analyse_Comparative = new System.Windows.Forms.RadioButton();
            this.grp_Detail = new System.Windows.Forms.GroupBox();
            this.lbl_Detail = new System.Windows.Forms.Label();
            this.grp_Options.SuspendLayout();
            this.grp_Detail.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(415, 288);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 7;
            this.btn_Fermer.Text = "Annuler";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(334, 288);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 6;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // txt_Source
            // 
            this.txt_Source.Autoscaling = true;
            this.txt_Source.BoxWidth = 250;
            this.txt_Source.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Source.LabelText = "Source de la donnée";
            this.txt_Source.Location = new System.Drawing.Point(12, 12);
            this.txt_Source.Name = "txt_Source";
            this.txt_Source.ReadOnly = true;
            this.txt_Source.ShowTooltipOnText = true;
            this.txt_Source.Size = new System.Drawing.Size(478, 20);
            this.txt_Source.TabIndex = 0;
            this.txt_Source.ToolTipLButton = "";
            this.txt_Source.ToolTipRButton = "";
            this.txt_Source.ToolTipRButton2 = "";
            // 
            // txt_ColonneSource
            // 
            this.txt_ColonneSource.Autoscaling = true;
            this.txt_ColonneSource.BoxWidth = 250;
            this.txt_ColonneSource.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_ColonneSource.LabelText = "Colonne de la source";
            this.txt_ColonneSource.Location = new System.Drawing.Point(12, 38);
            this.txt_ColonneSource.Name = "txt_ColonneSource";
            this.txt_ColonneSource.ReadOnly = true;
            this.txt_ColonneSource.ShowTooltipOnText = true;
            this.txt_ColonneSource.Size = new System.Drawing.Size(478, 20);
            this.txt_ColonneSource.TabIndex = 1;
            this.txt_ColonneSource.ToolTipLButton = "";
            this.txt_ColonneSource.ToolTipRButton = "";
            this.txt_ColonneSource.ToolTipRButton2 = "";
            // 
            // chk_Creation_Unique
            // 
            this.chk_Creation_Unique.Check_FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chk_Creation_Unique.Check_Position = System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Creation_Unique.ImageList = null;
            this.chk_Creation_Unique.LabelAutoSize = false;
            this.chk_Creation_Unique.LabelText = "Uniquement en création";
            this.chk_Creation_Unique.Location = new System.Drawing.Point(211, 120);
            this.chk_Creation_Unique.Name = "chk_Creation_Unique";
            this.chk_Creation_Unique.Size = new System.Drawing.Size(222, 20);
            this.chk_Creation_Unique.TabIndex = 4;
            // 
            // txt_ColonneDestination
            // 
            this.txt_ColonneDestination.Autoscaling = true;
            this.txt_ColonneDestination.BoxWidth = 250;
            this.txt_ColonneDestination.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_ColonneDestination.LabelText = "Champs de destination";
            this.txt_ColonneDestination.Location = new System.Drawing.Point(12, 64);
            this.txt_ColonneDestination.Name = "txt_ColonneDestination";
            this.txt_ColonneDestination.ReadOnly = true;
            this.txt_ColonneDestination.ShowTooltipOnText = true;
            this.txt_ColonneDestination.Size = new System.Drawing.Size(478, 20);
            this.txt_ColonneDestination.TabIndex = 2;
            this.txt_ColonneDestination.ToolTipLButton = "";
            this.txt_ColonneDestination.ToolTipRButton = "";
            this.txt_ColonneDestination.ToolTipRButton2 = "";
            // 
            // cbo_Relation
            // 
            this.cbo_Relation.BoxWidth = 220;
            this.cbo_Relation.DropDownHeight = 106;
            this.cbo_Relation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Relation.DropDownWidth = 220;
            this.cbo_Relation.ImageList = null;
            this.cbo_Relation.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Relation.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Relation.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Relation.LabelText = "Relation a utiliser";
            this.cbo_Relation.Location = new System.Drawing.Point(12, 90);
            this.cbo_Relation.Name = "cbo_Relation";
            this.cbo_Relation.SelectedKey = null;
            this.cbo_Relation.Size = new System.Drawing.Size(421, 20);
            this.cbo_Relation.TabIndex = 6;
            // 
            // grp_Options
            // 
            this.grp_Options.Controls.Add(this.rdo_En_Creation);
            this.grp_Options.Controls.Add(this.rdo_Systematique);
            this.grp_Options.Controls.Add(this.rdo_Analyse_Comparative);
            this.grp_Options.Location = new System.Drawing.Point(5, 90);
            this.grp_Options.Name = "grp_Options";
            this.grp_Options.Size = new System.Drawing.Size(485, 93);
            this.grp_Options.TabIndex = 3;
            this.grp_Options.TabStop = false;
            this.grp_Options.Text = "Méthode d'envoi vers Direct Planning";
            // 
            // rdo_En_Creation
            // 
            this.rdo_En_Creation.AutoSize = true;
            this.rdo_En_Creation.Location = new System.Drawing.Point(7, 65);
            this.rdo_En_Creation.Name = "rdo_En_Creation";
            this.rdo_En_Creation.Size = new System.Drawing.Size(166, 17);
            this.rdo_En_Creation.TabIndex = 2;
            this.rdo_En_Creation.Text = "Envoi uniquement en création";
            this.rdo_En_Creation.UseVisualStyleBackColor = true;
            this.rdo_En_Creation.CheckedChanged += new System.EventHandler(this.rdo_Analyse_Comparative_CheckedChanged);
            // 
            // rdo_Systematique
            // 
            this.rdo_Systematique.AutoSize = true;
            this.rdo_Systematique.Location = new System.Drawing.Point(7, 42);
            this.rdo_Systematique.Name = "rdo_Systematique";
            this.rdo_Systematique.Size = new System.Drawing.Size(116, 17);
            this.rdo_Systematique.TabIndex = 1;
            this.rdo_Systematique.Text = "Envoi systématique";
            this.rdo_Systematique.UseVisualStyleBackColor = true;
            this.rdo_Systematique.CheckedChanged += new System.EventHandler(this.rdo_Analyse_Comparative_CheckedChanged);
            // 
            // rdo_Analyse_Comparative
            // 
            this.rdo_Analyse_Comparative.AutoSize = true;
            this.rdo_Analyse_Comparative.Checked = true;
            this.rdo_Analyse_Comparative.Location = new System.Drawing.Point(7, 19);
            this.rdo_Analyse_Comparative.Name = "rdo_Analyse_Comparative";
            this.rdo_Analyse_Comparative.Size = new System.Drawing.Size(123, 17);
            this.rdo_Analyse_Comparative.TabIndex = 0;
            this.rdo_Analyse_Comparative.TabStop = true;
            this.rdo_Analyse_Comparative.Text = "Analyse comparative";
            this.rdo_Analyse_Comparative.UseVisualStyleBackColor = true;
            this.rdo_Analyse_Comparative.CheckedChanged += new System.EventHandler(this.rdo_Analyse_Comparative_CheckedChanged);
            // 
            // grp_Detail
            // 
            this.grp_Detail.Controls.Add(this.lbl_Detail);
            this.grp_Detail.Location = new System.Drawing.Point(10, 192);
            this.grp_Detail.Name = "grp_Detail";
            this.grp_Detail.Size = new System.Drawing.Size(479, 87);
            this.grp_Detail.TabIndex = 5;
            this.grp_Detail.TabStop = false;
            // 
            // lbl_Detail
            // 
            this.lbl_Detail.Location = new System.Drawing.Point(6, 16);
            this.lbl_Detail.Name = "lbl_Detail";
            this.lbl_Detail.Size = new System.Drawing.Size(467, 68);
            this.lbl_Detail.TabIndex = 0;
            this.lbl_Detail.Text = "label1";
            // 
            // frmMappageLien
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(503, 323);
            this.Controls.Add(this.grp_Detail);
            this.Controls.Add(this.grp_Options);
            this.Controls.Add(this.cbo_Relation);
            this.Controls.Add(this.txt_ColonneDestination);
            this.Controls.Add(this.chk_Creation_Unique);
            this.Controls.Add(this.txt_ColonneSource);
            this.Controls.Add(this.txt_Source);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(462, 230);
            this.Name = "frmMappageLien";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d'un mappage";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmMappageLien_KeyDown);
            this.grp_Options.ResumeLayout(false);
            this.grp_Options.PerformLayout();
            this.grp_Detail.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button btn_Fermer;
        private System.Windows.Forms.Button btn_Valider;
        private CalreVo.Controls.VSTextBox txt_Source;
        private CalreVo.Controls.VSTextBox txt_ColonneSource;
        private CalreVo.Controls.VSCheckBox chk_Creation_Unique;
        private CalreVo.Controls.VSTextBox txt_ColonneDestination;
        private CalreVo.Controls.VSComboBox cbo_Relation;
        private System.Windows.Forms.GroupBox grp_Options;
        private System.Windows.Forms.RadioButton rdo_En_Creation;
        private System.Windows.Forms.RadioButton rdo_Systematique;
        private System.Windows.Forms.RadioButton rdo_Analyse_Comparative;
        private System.Windows.Forms.GroupBox grp_Detail;
        private System.Windows.Forms.Label lbl_Detail;
    }
}
