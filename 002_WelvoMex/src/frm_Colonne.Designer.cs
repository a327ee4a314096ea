namespace WelvoMex
{
    partial class frm_Colonne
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Colonne));
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_OK = new System.Windows.Forms.Button();
            this.txt_ColonneType = new CalreVo.Controls.VSTextBox();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.txt_Ordre = new CalreVo.Controls.VSTextBox();
            this.cbo_Type_Donnee_Sortie = new CalreVo.Controls.VSComboBox();
            this.txt_Type_Donnee_Entree = new CalreVo.Controls.VSTextBox();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Annuler.CausesValidation = false;
            this.btn_Annuler.Location = new System.Drawing.Point(325, 117);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 2;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
            // 
            // btn_OK
            // 
            this.btn_OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_OK.CausesValidation = false;
            this.btn_OK.Location = new System.Drawing.Point(244, 117);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 1;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // txt_ColonneType
            // 
            this.txt_ColonneType.Autoscaling = true;
            this.txt_ColonneType.BoxWidth = 200;
            this.txt_ColonneType.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_ColonneType.LabelText = "Type de colonne";
            this.txt_ColonneType.Location = new System.Drawing.Point(12, 64);
            this.txt_ColonneType.Name = "txt_ColonneType";
            this.txt_ColonneType.ReadOnly = true;
            this.txt_ColonneType.ShowTooltipOnText = true;
            this.txt_ColonneType.Size = new System.Drawing.Size(388, 20);
            this.txt_ColonneType.TabIndex = 2;
            this.txt_ColonneType.ToolTipLButton = "";
            this.txt_ColonneType.ToolTipRButton = "";
            this.txt_ColonneType.ToolTipRButton2 = "";
            this.txt_ColonneType.Visible = false;
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 200;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libelle";
            this.txt_Libelle.Location = new System.Drawing.Point(12, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ReadOnly = true;
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(388, 20);
            this.txt_Libelle.TabIndex = 4;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // txt_Ordre
            // 
            this.txt_Ordre.Autoscaling = true;
            this.txt_Ordre.BoxWidth = 200;
            this.txt_Ordre.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Ordre.LabelText = "Ordre";
            this.txt_Ordre.Location = new System.Drawing.Point(12, 38);
            this.txt_Ordre.Name = "txt_Ordre";
            this.txt_Ordre.ReadOnly = true;
            this.txt_Ordre.ShowTooltipOnText = true;
            this.txt_Ordre.Size = new System.Drawing.Size(388, 20);
            this.txt_Ordre.TabIndex = 5;
            this.txt_Ordre.ToolTipLButton = "";
            this.txt_Ordre.ToolTipRButton = "";
            this.txt_Ordre.ToolTipRButton2 = "";
            // 
            // cbo_Type_Donnee_Sortie
            // 
            this.cbo_Type_Donnee_Sortie.BoxWidth = 200;
            this.cbo_Type_Donnee_Sortie.DropDownHeight = 106;
            this.cbo_Type_Donnee_Sortie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Type_Donnee_Sortie.DropDownWidth = 200;
            this.cbo_Type_Donnee_Sortie.ImageList = null;
            this.cbo_Type_Donnee_Sortie.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Type_Donnee_Sortie.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Type_Donnee_Sortie.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Type_Donnee_Sortie.LabelText = "Type de donnée destination";
            this.cbo_Type_Donnee_Sortie.Location = new System.Drawing.Point(12, 90);
            this.cbo_Type_Donnee_Sortie.Name = "cbo_Type_Donnee_Sortie";
            this.cbo_Type_Donnee_Sortie.SelectedKey = null;
            this.cbo_Type_Donnee_Sortie.Size = new System.Drawing.Size(388, 21);
            this.cbo_Type_Donnee_Sortie.TabIndex = 0;
            // 
            // txt_Type_Donnee_Entree
            // 
            this.txt_Type_Donnee_Entree.Autoscaling = true;
            this.txt_Type_Donnee_Entree.BoxWidth = 200;
            this.txt_Type_Donnee_Entree.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Type_Donnee_Entree.LabelText = "Type de donnée source (détectée)";
            this.txt_Type_Donnee_Entree.Location = new System.Drawing.Point(12, 64);
            this.txt_Type_Donnee_Entree.Name = "txt_Type_Donnee_Entree";
            this.txt_Type_Donnee_Entree.ReadOnly = true;
            this.txt_Type_Donnee_Entree.ShowTooltipOnText = true;
            this.txt_Type_Donnee_Entree.Size = new System.Drawing.Size(388, 20);
            this.txt_Type_Donnee_Entree.TabIndex = 7;
            this.txt_Type_Donnee_Entree.ToolTipLButton = "";
            this.txt_Type_Donnee_Entree.ToolTipRButton = "";
            this.txt_Type_Donnee_Entree.ToolTipRButton2 = "";
            // 
            // frm_Colonne
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(412, 152);
            this.Controls.Add(this.txt_Type_Donnee_Entree);
            this.Controls.Add(this.cbo_Type_Donnee_Sortie);
            this.Controls.Add(this.txt_Ordre);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.txt_ColonneType);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Annuler);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_Colonne";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d'une colonne";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Colonne_KeyDown);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.frm_Colonne_KeyPress);
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button btn_Annuler;
        private System.Windows.Forms.Button btn_OK;
        private CalreVo.Controls.VSTextBox txt_ColonneType;
        private CalreVo.Controls.VSTextBox txt_Libelle;
        private CalreVo.Controls.VSTextBox txt_Ordre;
        private CalreVo.Controls.VSComboBox cbo_Type_Donnee_Sortie;
        private CalreVo.Controls.VSTextBox txt_Type_Donnee_Entree;
    }
}
