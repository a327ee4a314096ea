namespace WelvoMex
{
    partial class frm_Formule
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

        #region Code généré par le Concepteur Windows Form

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Formule));
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.ctl_Script = new Calrevo.Controls.VSScriptEditor();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.rdo_Colonne_Calculee = new System.Windows.Forms.RadioButton();
            this.rdo_Fonction = new System.Windows.Forms.RadioButton();
            this.cbo_TypeRetour = new CalreVo.Controls.VSComboBox();
            this.btn_Tester = new System.Windows.Forms.Button();
            this.lbl_Type_Colonne = new System.Windows.Forms.Label();
            this.SuspendLayout();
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
            this.txt_Libelle.Size = new System.Drawing.Size(648, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(796, 487);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 8;
            this.btn_Fermer.Text = "Annuler";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // ctl_Script
            // 
            this.ctl_Script.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ctl_Script.ExplorerVisible = true;
            this.ctl_Script.FixRightPanel = true;
            this.ctl_Script.Langue = "";
            this.ctl_Script.Library = null;
            this.ctl_Script.Location = new System.Drawing.Point(12, 61);
            this.ctl_Script.MinimumRightPaneSize = 100;
            this.ctl_Script.Name = "ctl_Script";
            this.ctl_Script.ReadOnly = false;
            this.ctl_Script.ResultText = "";
            this.ctl_Script.ResultTextArray = new string[] {
        ""};
            this.ctl_Script.ResultVisible = false;
            this.ctl_Script.Size = new System.Drawing.Size(859, 396);
            this.ctl_Script.SplitterDistance = 650;
            this.ctl_Script.TabIndex = 4;
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(715, 487);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 7;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // rdo_Colonne_Calculee
            // 
            this.rdo_Colonne_Calculee.AutoSize = true;
            this.rdo_Colonne_Calculee.Location = new System.Drawing.Point(206, 38);
            this.rdo_Colonne_Calculee.Name = "rdo_Colonne_Calculee";
            this.rdo_Colonne_Calculee.Size = new System.Drawing.Size(193, 17);
            this.rdo_Colonne_Calculee.TabIndex = 1;
            this.rdo_Colonne_Calculee.TabStop = true;
            this.rdo_Colonne_Calculee.Text = "une expression SQL entre colonnes";
            this.rdo_Colonne_Calculee.UseVisualStyleBackColor = true;
            this.rdo_Colonne_Calculee.CheckedChanged += new System.EventHandler(this.rdo_Colonne_Calculee_CheckedChanged);
            // 
            // rdo_Fonction
            // 
            this.rdo_Fonction.AutoSize = true;
            this.rdo_Fonction.Location = new System.Drawing.Point(416, 38);
            this.rdo_Fonction.Name = "rdo_Fonction";
            this.rdo_Fonction.Size = new System.Drawing.Size(228, 17);
            this.rdo_Fonction.TabIndex = 2;
            this.rdo_Fonction.TabStop = true;
            this.rdo_Fonction.Text = "une fonction programmable en Visual Basic";
            this.rdo_Fonction.UseVisualStyleBackColor = true;
            this.rdo_Fonction.CheckedChanged += new System.EventHandler(this.rdo_Fonction_CheckedChanged);
            // 
            // cbo_TypeRetour
            // 
            this.cbo_TypeRetour.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cbo_TypeRetour.BoxWidth = 200;
            this.cbo_TypeRetour.DropDownHeight = 106;
            this.cbo_TypeRetour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_TypeRetour.DropDownWidth = 200;
            this.cbo_TypeRetour.ImageList = null;
            this.cbo_TypeRetour.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_TypeRetour.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_TypeRetour.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_TypeRetour.LabelText = "Type de donnée retournée";
            this.cbo_TypeRetour.Location = new System.Drawing.Point(12, 463);
            this.cbo_TypeRetour.Name = "cbo_TypeRetour";
            this.cbo_TypeRetour.SelectedKey = null;
            this.cbo_TypeRetour.Size = new System.Drawing.Size(402, 23);
            this.cbo_TypeRetour.TabIndex = 5;
            this.cbo_TypeRetour.SelectedIndexChanged += new System.EventHandler(this.cbo_TypeRetour_SelectedIndexChanged);
            // 
            // btn_Tester
            // 
            this.btn_Tester.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Tester.Location = new System.Drawing.Point(499, 487);
            this.btn_Tester.Name = "btn_Tester";
            this.btn_Tester.Size = new System.Drawing.Size(75, 23);
            this.btn_Tester.TabIndex = 6;
            this.btn_Tester.Text = "Tester";
            this.btn_Tester.UseVisualStyleBackColor = true;
            this.btn_Tester.Click += new System.EventHandler(this.btn_Tester_Click);
            // 
            // lbl_Type_Colonne
            // 
            this.lbl_Type_Colonne.AutoSize = true;
            this.lbl_Type_Colonne.Location = new System.Drawing.Point(12, 40);
            this.lbl_Type_Colonne.Name = "lbl_Type_Colonne";
            this.lbl_Type_Colonne.Size = new System.Drawing.Size(101, 13);
            this.lbl_Type_Colonne.TabIndex = 8;
            this.lbl_Type_Colonne.Text = "Colonne basée sur :";
            // 
            // frm_Formule
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(883, 522);
            this.Controls.Add(this.lbl_Type_Colonne);
            this.Controls.Add(this.btn_Tester);
            this.Controls.Add(this.cbo_TypeRetour);
            this.Controls.Add(this.rdo_Fonction);
            this.Controls.Add(this.rdo_Colonne_Calculee);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.ctl_Script);
            this.Controls.Add(this.btn_Fermer);
            this.Controls.Add(this.txt_Libelle);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(899, 560);
            this.Name = "frm_Formule";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d'une formule de calcul";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Formule_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private CalreVo.Controls.VSTextBox txt_Libelle;
        private System.Windows.Forms.Button btn_Fermer;
        private Calrevo.Controls.VSScriptEditor ctl_Script;
        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.RadioButton rdo_Colonne_Calculee;
        private System.Windows.Forms.RadioButton rdo_Fonction;
        private CalreVo.Controls.VSComboBox cbo_TypeRetour;
        private System.Windows.Forms.Button btn_Tester;
        private System.Windows.Forms.Label lbl_Type_Colonne;
    }
}
