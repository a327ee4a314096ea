namespace WelvoMex
{
    partial class frm_DataRelationSources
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_DataRelationSources));
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.cb_Source_A = new CalreVo.Controls.VSComboBox();
            this.cb_Source_B = new CalreVo.Controls.VSComboBox();
            this.tv_Source_A = new CalreVo.Controls.VSTreeView();
            this.tv_Source_B = new CalreVo.Controls.VSTreeView();
            this.lsb_Source_A = new CalreVo.Controls.VSListBox();
            this.lsb_Source_B = new CalreVo.Controls.VSListBox();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Annuler.CausesValidation = false;
            this.btn_Annuler.Location = new System.Drawing.Point(587, 400);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 9;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.CausesValidation = false;
            this.btn_Valider.Location = new System.Drawing.Point(506, 400);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 8;
            this.btn_Valider.Text = "Valider";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // cb_Source_A
            // 
            this.cb_Source_A.BoxWidth = 200;
            this.cb_Source_A.DropDownHeight = 106;
            this.cb_Source_A.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cb_Source_A.DropDownWidth = 200;
            this.cb_Source_A.ImageList = null;
            this.cb_Source_A.Item0ForeColor = System.Drawing.Color.Blue;
            this.cb_Source_A.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cb_Source_A.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cb_Source_A.LabelText = "Source d\'origine :";
            this.cb_Source_A.Location = new System.Drawing.Point(12, 38);
            this.cb_Source_A.Name = "cb_Source_A";
            this.cb_Source_A.Size = new System.Drawing.Size(300, 21);
            this.cb_Source_A.TabIndex = 1;
            this.cb_Source_A.SelectedIndexChanged += new System.EventHandler(this.cb_Source_A_SelectedIndexChanged);
            // 
            // cb_Source_B
            // 
            this.cb_Source_B.BoxWidth = 200;
            this.cb_Source_B.DropDownHeight = 106;
            this.cb_Source_B.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cb_Source_B.DropDownWidth = 200;
            this.cb_Source_B.ImageList = null;
            this.cb_Source_B.Item0ForeColor = System.Drawing.Color.Blue;
            this.cb_Source_B.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cb_Source_B.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cb_Source_B.LabelText = "Source de destination :";
            this.cb_Source_B.Location = new System.Drawing.Point(362, 38);
            this.cb_Source_B.Name = "cb_Source_B";
            this.cb_Source_B.Size = new System.Drawing.Size(300, 21);
            this.cb_Source_B.TabIndex = 2;
            this.cb_Source_B.SelectedIndexChanged += new System.EventHandler(this.cb_Source_B_SelectedIndexChanged);
            // 
            // tv_Source_A
            // 
            this.tv_Source_A.Location = new System.Drawing.Point(12, 65);
            this.tv_Source_A.Name = "tv_Source_A";
            this.tv_Source_A.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("tv_Source_A.SelectedNodesList")));
            this.tv_Source_A.Size = new System.Drawing.Size(300, 253);
            this.tv_Source_A.TabIndex = 3;
            this.tv_Source_A.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.tv_Source_A_MouseDoubleClick);
            // 
            // tv_Source_B
            // 
            this.tv_Source_B.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tv_Source_B.Location = new System.Drawing.Point(362, 65);
            this.tv_Source_B.Name = "tv_Source_B";
            this.tv_Source_B.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("tv_Source_B.SelectedNodesList")));
            this.tv_Source_B.Size = new System.Drawing.Size(300, 253);
            this.tv_Source_B.TabIndex = 4;
            this.tv_Source_B.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.tv_Source_B_MouseDoubleClick);
            // 
            // lsb_Source_A
            // 
            this.lsb_Source_A.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lsb_Source_A.FormattingEnabled = true;
            this.lsb_Source_A.Location = new System.Drawing.Point(12, 324);
            this.lsb_Source_A.Name = "lsb_Source_A";
            this.lsb_Source_A.Size = new System.Drawing.Size(300, 56);
            this.lsb_Source_A.TabIndex = 5;
            this.lsb_Source_A.DoubleClick += new System.EventHandler(this.lsb_Source_A_DoubleClick);
            // 
            // lsb_Source_B
            // 
            this.lsb_Source_B.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lsb_Source_B.FormattingEnabled = true;
            this.lsb_Source_B.Location = new System.Drawing.Point(362, 324);
            this.lsb_Source_B.Name = "lsb_Source_B";
            this.lsb_Source_B.Size = new System.Drawing.Size(300, 56);
            this.lsb_Source_B.TabIndex = 6;
            this.lsb_Source_B.DoubleClick += new System.EventHandler(this.lsb_Source_B_DoubleClick);
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 300;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libellé :";
            this.txt_Libelle.Location = new System.Drawing.Point(12, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(650, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 400);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(234, 13);
            this.label1.TabIndex = 7;
            this.label1.Text = "Les colonnes sélectionnées doivent être cohérentes (même ordre, même type de donn" +
    "ées!)";
            // 
            // frm_DataRelationSources
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(674, 435);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.lsb_Source_B);
            this.Controls.Add(this.lsb_Source_A);
            this.Controls.Add(this.tv_Source_B);
            this.Controls.Add(this.tv_Source_A);
            this.Controls.Add(this.cb_Source_B);
            this.Controls.Add(this.cb_Source_A);
            this.Controls.Add(this.btn_Annuler);
            this.Controls.Add(this.btn_Valider);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_DataRelationSources";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Ajoute modifie source de données";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_DataRelationSources_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.Button btn_Annuler;
        private CalreVo.Controls.VSComboBox cb_Source_B;
        private CalreVo.Controls.VSComboBox cb_Source_A;
        private CalreVo.Controls.VSTreeView tv_Source_B;
        private CalreVo.Controls.VSTreeView tv_Source_A;
        private CalreVo.Controls.VSListBox lsb_Source_B;
        private CalreVo.Controls.VSListBox lsb_Source_A;
        private CalreVo.Controls.VSTextBox txt_Libelle;
        private System.Windows.Forms.Label label1;
    }
}
