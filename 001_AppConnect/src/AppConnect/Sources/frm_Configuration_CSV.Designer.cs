namespace AppConnect.Sources
{
    partial class frm_Configuration_CSV
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Configuration_CSV));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.txt_Repertoire = new CalreVo.Controls.VSTextBox();
            this.txt_Fichier = new CalreVo.Controls.VSTextBox();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.txt_Separateur = new CalreVo.Controls.VSTextBox();
            this.cbo_Encodage = new CalreVo.Controls.VSComboBox();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(649, 116);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 3;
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
            this.txt_Repertoire.Size = new System.Drawing.Size(711, 20);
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
            this.txt_Fichier.Size = new System.Drawing.Size(711, 20);
            this.txt_Fichier.TabIndex = 1;
            this.txt_Fichier.ToolTipLButton = "";
            this.txt_Fichier.ToolTipRButton = "";
            this.txt_Fichier.ToolTipRButton2 = "";
            this.txt_Fichier.RightButtonClick += new System.EventHandler(this.txt_Fichier_RightButtonClick);
            this.txt_Fichier.Validated += new System.EventHandler(this.txt_Fichier_Validated);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(563, 116);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 2;
            this.btn_Valider.Text = "Valider";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.bln_Valider_Click);
            // 
            // txt_Separateur
            // 
            this.txt_Separateur.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Separateur.Autoscaling = true;
            this.txt_Separateur.BoxWidth = 30;
            this.txt_Separateur.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Separateur.LabelText = "Séparateur";
            this.txt_Separateur.Location = new System.Drawing.Point(12, 91);
            this.txt_Separateur.Name = "txt_Separateur";
            this.txt_Separateur.ShowTooltipOnText = true;
            this.txt_Separateur.Size = new System.Drawing.Size(272, 20);
            this.txt_Separateur.TabIndex = 4;
            this.txt_Separateur.ToolTipLButton = "";
            this.txt_Separateur.ToolTipRButton = "";
            this.txt_Separateur.ToolTipRButton2 = "";
            // 
            // cbo_Encodage
            // 
            this.cbo_Encodage.BoxWidth = 200;
            this.cbo_Encodage.DropDownHeight = 106;
            this.cbo_Encodage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Encodage.DropDownWidth = 200;
            this.cbo_Encodage.ImageList = null;
            this.cbo_Encodage.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Encodage.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Encodage.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Encodage.LabelText = "Encodage";
            this.cbo_Encodage.Location = new System.Drawing.Point(12, 64);
            this.cbo_Encodage.Name = "cbo_Encodage";
            this.cbo_Encodage.SelectedKey = null;
            this.cbo_Encodage.Size = new System.Drawing.Size(442, 21);
            this.cbo_Encodage.TabIndex = 5;
            // 
            // frm_Configuration_CSV
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(736, 151);
            this.Controls.Add(this.cbo_Encodage);
            this.Controls.Add(this.txt_Separateur);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Fichier);
            this.Controls.Add(this.txt_Repertoire);
            this.Controls.Add(this.btn_Fermer);
            this.Name = "frm_Configuration_CSV";
            this.Text = "Configurer";
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSTextBox txt_Repertoire;
        private CalreVo.Controls.VSTextBox txt_Fichier;
        private System.Windows.Forms.Button btn_Valider;
        private CalreVo.Controls.VSTextBox txt_Separateur;
        private CalreVo.Controls.VSComboBox cbo_Encodage;
    }
}
