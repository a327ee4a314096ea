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
            this.txtnom = new CalreVo.Controls.VSTextBox();
            this.cmdannuler = new System.Windows.Forms.Button();
            this.txtcode = new Calrevo.Controls.VSScriptEditor();
            this.cmdvalider = new System.Windows.Forms.Button();
            this.optColonne = new System.Windows.Forms.RadioButton();
            this.optFormule = new System.Windows.Forms.RadioButton();
            this.cboTypeRetour = new CalreVo.Controls.VSComboBox();
            this.cmdTester = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // txtnom
            // 
            this.txtnom.Autoscaling = true;
            this.txtnom.BoxWidth = 300;
            this.txtnom.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtnom.LabelText = "Nom de la colonne utilisateur";
            this.txtnom.Location = new System.Drawing.Point(12, 12);
            this.txtnom.Name = "txtnom";
            this.txtnom.ShowTooltipOnText = true;
            this.txtnom.Size = new System.Drawing.Size(648, 20);
            this.txtnom.TabIndex = 0;
            this.txtnom.ToolTipLButton = "";
            this.txtnom.ToolTipRButton = "";
            this.txtnom.ToolTipRButton2 = "";
            // 
            // cmdannuler
            // 
            this.cmdannuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdannuler.Location = new System.Drawing.Point(796, 487);
            this.cmdannuler.Name = "cmdannuler";
            this.cmdannuler.Size = new System.Drawing.Size(75, 23);
            this.cmdannuler.TabIndex = 8;
            this.cmdannuler.Text = "&Annuler";
            this.cmdannuler.UseVisualStyleBackColor = true;
            this.cmdannuler.Click += new System.EventHandler(this.cmdannuler_Click);
            // 
            // txtcode
            // 
            this.txtcode.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtcode.ExplorerVisible = true;
            this.txtcode.FixRightPanel = true;
            this.txtcode.Langue = "";
            this.txtcode.Library = null;
            this.txtcode.Location = new System.Drawing.Point(12, 61);
            this.txtcode.MinimumRightPaneSize = 100;
            this.txtcode.Name = "txtcode";
            this.txtcode.ReadOnly = false;
            this.txtcode.ResultText = "";
            this.txtcode.ResultTextArray = new string[] { "" };
            this.txtcode.ResultVisible = false;
            this.txtcode.Size = new System.Drawing.Size(859, 396);
            this.txtcode.SplitterDistance = 650;
            this.txtcode.TabIndex = 4;
            // 
            // cmdvalider
            // 
            this.cmdvalider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdvalider.Location = new System.Drawing.Point(715, 487);
            this.cmdvalider.Name = "cmdvalider";
            this.cmdvalider.Size = new System.Drawing.Size(75, 23);
            this.cmdvalider.TabIndex = 7;
            this.cmdvalider.Text = "&Valider";
            this.cmdvalider.UseVisualStyleBackColor = true;
            this.cmdvalider.Click += new System.EventHandler(this.cmdvalider_Click);
            // 
            // optColonne
            // 
            this.optColonne.AutoSize = true;
            this.optColonne.Location = new System.Drawing.Point(206, 38);
            this.optColonne.Name = "optColonne";
            this.optColonne.Size = new System.Drawing.Size(193, 17);
            this.optColonne.TabIndex = 1;
            this.optColonne.TabStop = true;
            this.optColonne.Text = "Mode colonne";
            this.optColonne.UseVisualStyleBackColor = true;
            this.optColonne.CheckedChanged += new System.EventHandler(this.optColonne_CheckedChanged);
            // 
            // optFormule
            // 
            this.optFormule.AutoSize = true;
            this.optFormule.Location = new System.Drawing.Point(416, 38);
            this.optFormule.Name = "optFormule";
            this.optFormule.Size = new System.Drawing.Size(228, 17);
            this.optFormule.TabIndex = 2;
            this.optFormule.TabStop = true;
            this.optFormule.Text = "Mode formule";
            this.optFormule.UseVisualStyleBackColor = true;
            this.optFormule.CheckedChanged += new System.EventHandler(this.optFormule_CheckedChanged);
            // 
            // cboTypeRetour
            // 
            this.cboTypeRetour.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cboTypeRetour.BoxWidth = 200;
            this.cboTypeRetour.DropDownHeight = 106;
            this.cboTypeRetour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTypeRetour.DropDownWidth = 200;
            this.cboTypeRetour.ImageList = null;
            this.cboTypeRetour.Item0ForeColor = System.Drawing.Color.Blue;
            this.cboTypeRetour.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cboTypeRetour.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cboTypeRetour.LabelText = "Type";
            this.cboTypeRetour.Location = new System.Drawing.Point(12, 463);
            this.cboTypeRetour.Name = "cboTypeRetour";
            this.cboTypeRetour.SelectedKey = null;
            this.cboTypeRetour.Size = new System.Drawing.Size(402, 23);
            this.cboTypeRetour.TabIndex = 5;
            this.cboTypeRetour.SelectedIndexChanged += new System.EventHandler(this.cboTypeRetour_SelectedIndexChanged);
            // 
            // cmdTester
            // 
            this.cmdTester.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cmdTester.Location = new System.Drawing.Point(499, 487);
            this.cmdTester.Name = "cmdTester";
            this.cmdTester.Size = new System.Drawing.Size(75, 23);
            this.cmdTester.TabIndex = 6;
            this.cmdTester.Text = "Tester";
            this.cmdTester.UseVisualStyleBackColor = true;
            this.cmdTester.Click += new System.EventHandler(this.cmdTester_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 40);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(101, 13);
            this.label1.TabIndex = 8;
            this.label1.Text = "Type de retour de la méthode";
            // 
            // frm_Formule
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(883, 522);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.cmdTester);
            this.Controls.Add(this.cboTypeRetour);
            this.Controls.Add(this.optFormule);
            this.Controls.Add(this.optColonne);
            this.Controls.Add(this.cmdvalider);
            this.Controls.Add(this.txtcode);
            this.Controls.Add(this.cmdannuler);
            this.Controls.Add(this.txtnom);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(899, 560);
            this.Name = "frm_Formule";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Assistant de saisie";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Formule_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
