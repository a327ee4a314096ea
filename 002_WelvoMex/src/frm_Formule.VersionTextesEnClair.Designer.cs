namespace WelvoMex
{
    partial class frm_Formule
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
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
            this.txtLibelle = new CalreVo.Controls.VSTextBox();
            this.cmdHelp = new System.Windows.Forms.Button();
            this.sscFormule = new Calrevo.Controls.VSScriptEditor();
            this.cmdValid = new System.Windows.Forms.Button();
            this.optColonne = new System.Windows.Forms.RadioButton();
            this.optCalcul = new System.Windows.Forms.RadioButton();
            this.cbo_TypeRetour = new CalreVo.Controls.VSComboBox();
            this.cmdTester = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // txtLibelle
            // 
            this.txtLibelle.Autoscaling = true;
            this.txtLibelle.BoxWidth = 300;
            this.txtLibelle.LabelFont = new System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtLibelle.LabelText = "Libellé";
            this.txtLibelle.Location = new System.Drawing.Point(12, 12);
            this.txtLibelle.Name = "txtLibelle";
            this.txtLibelle.ShowTooltipOnText = true;
            this.txtLibelle.Size = new System.Drawing.Size(648, 20);
            this.txtLibelle.TabIndex = 0;
            this.txtLibelle.ToolTipLButton = "";
            this.txtLibelle.ToolTipRButton = "";
            this.txtLibelle.ToolTipRButton2 = "";
            // 
            // cmdHelp
            // 
            this.cmdHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdHelp.Location = new System.Drawing.Point(796, 487);
            this.cmdHelp.Name = "cmdHelp";
            this.cmdHelp.Size = new System.Drawing.Size(75, 23);
            this.cmdHelp.TabIndex = 1;
            this.cmdHelp.Text = "Annuler";
            this.cmdHelp.UseVisualStyleBackColor = true;
            this.cmdHelp.Click += new System.EventHandler(this.cmdAnnulation_Click);
            // 
            // sscFormule
            // 
            this.sscFormule.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.sscFormule.ExplorerVisible = true;
            this.sscFormule.FixRightPanel = true;
            this.sscFormule.Library = null;
            this.sscFormule.Location = new System.Drawing.Point(12, 61);
            this.sscFormule.MinimumRightPaneSize = 100;
            this.sscFormule.Name = "sscFormule";
            this.sscFormule.ReadOnly = false;
            this.sscFormule.ResultText = "";
            this.sscFormule.ResultTextArray = new string[] { "" };
            this.sscFormule.ResultVisible = false;
            this.sscFormule.Size = new System.Drawing.Size(859, 396);
            this.sscFormule.SplitterDistance = 650;
            this.sscFormule.TabIndex = 2;
            // 
            // cmdValid
            // 
            this.cmdValid.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdValid.Location = new System.Drawing.Point(715, 487);
            this.cmdValid.Name = "cmdValid";
            this.cmdValid.Size = new System.Drawing.Size(75, 23);
            this.cmdValid.TabIndex = 3;
            this.cmdValid.Text = "Valider";
            this.cmdValid.UseVisualStyleBackColor = true;
            this.cmdValid.Click += new System.EventHandler(this.cmdValidation_Click);
            // 
            // optColonne
            // 
            this.optColonne.AutoSize = true;
            this.optColonne.Location = new System.Drawing.Point(206, 38);
            this.optColonne.Name = "optColonne";
            this.optColonne.Size = new System.Drawing.Size(193, 17);
            this.optColonne.TabIndex = 4;
            this.optColonne.TabStop = true;
            this.optColonne.Text = "Colonne calculée";
            this.optColonne.UseVisualStyleBackColor = true;
            this.optColonne.CheckedChanged += new System.EventHandler(this.optColonne_CheckedChanged);
            // 
            // optCalcul
            // 
            this.optCalcul.AutoSize = true;
            this.optCalcul.Location = new System.Drawing.Point(416, 38);
            this.optCalcul.Name = "optCalcul";
            this.optCalcul.Size = new System.Drawing.Size(228, 17);
            this.optCalcul.TabIndex = 5;
            this.optCalcul.TabStop = true;
            this.optCalcul.Text = "Variable";
            this.optCalcul.UseVisualStyleBackColor = true;
            this.optCalcul.CheckedChanged += new System.EventHandler(this.optCalcul_CheckedChanged);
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
            this.cbo_TypeRetour.LabelFont = new System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbo_TypeRetour.LabelText = "Type de données à la sortie";
            this.cbo_TypeRetour.Location = new System.Drawing.Point(12, 463);
            this.cbo_TypeRetour.Name = "cbo_TypeRetour";
            this.cbo_TypeRetour.Size = new System.Drawing.Size(402, 23);
            this.cbo_TypeRetour.TabIndex = 6;
            this.cbo_TypeRetour.SelectedIndexChanged += new System.EventHandler(this.cbo_TypeRetour_SelectedIndexChanged);
            // 
            // cmdTester
            // 
            this.cmdTester.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdTester.Location = new System.Drawing.Point(499, 487);
            this.cmdTester.Name = "cmdTester";
            this.cmdTester.Size = new System.Drawing.Size(75, 23);
            this.cmdTester.TabIndex = 7;
            this.cmdTester.Text = "Tester";
            this.cmdTester.UseVisualStyleBackColor = true;
            this.cmdTester.Click += new System.EventHandler(this.cmdTester_Click);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 40);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(101, 13);
            this.label4.TabIndex = 8;
            this.label4.Text = "Type de colonne :";
            // 
            // frm_Formule
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(883, 522);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.cmdTester);
            this.Controls.Add(this.cbo_TypeRetour);
            this.Controls.Add(this.optCalcul);
            this.Controls.Add(this.optColonne);
            this.Controls.Add(this.cmdValid);
            this.Controls.Add(this.sscFormule);
            this.Controls.Add(this.cmdHelp);
            this.Controls.Add(this.txtLibelle);
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(899, 560);
            this.Name = "frm_Formule";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Formule";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Formule_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
