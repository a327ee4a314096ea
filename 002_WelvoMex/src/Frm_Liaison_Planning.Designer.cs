namespace WelvoMex
{
    partial class frm_Liaison_Planning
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Liaison_Planning));
            this.cbo_Planning = new CalreVo.Controls.VSComboBox();
            this.txt_User = new CalreVo.Controls.VSTextBox();
            this.txt_Password = new CalreVo.Controls.VSTextBox();
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.btn_Tester = new System.Windows.Forms.Button();
            this.rdo_Local = new System.Windows.Forms.RadioButton();
            this.rdo_Distant = new System.Windows.Forms.RadioButton();
            this.cbo_Serveur = new System.Windows.Forms.ComboBox();
            this.SuspendLayout();
            // 
            // cbo_Planning
            // 
            this.cbo_Planning.BoxWidth = 200;
            this.cbo_Planning.DropDownHeight = 106;
            this.cbo_Planning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Planning.DropDownWidth = 200;
            this.cbo_Planning.ImageList = null;
            this.cbo_Planning.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Planning.ItemImageMethodSelection = default(CalreVo.Controls.eItemImageMethodSelection);
            this.cbo_Planning.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Planning.LabelText = "Planning";
            this.cbo_Planning.Location = new System.Drawing.Point(12, 62);
            this.cbo_Planning.Name = "cbo_Planning";
            this.cbo_Planning.SelectedKey = null;
            this.cbo_Planning.Size = new System.Drawing.Size(436, 21);
            this.cbo_Planning.TabIndex = 3;
            this.cbo_Planning.SelectedIndexChanged += new System.EventHandler(this.cbo_Planning_SelectedIndexChanged);
            this.cbo_Planning.Load += new System.EventHandler(this.cbo_Planning_Load);
            this.cbo_Planning.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbo_Planning_KeyDown);
            // 
            // txt_User
            // 
            this.txt_User.Autoscaling = true;
            this.txt_User.BoxWidth = 200;
            this.txt_User.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_User.LabelText = "Login utilisateur";
            this.txt_User.Location = new System.Drawing.Point(12, 89);
            this.txt_User.Name = "txt_User";
            this.txt_User.ShowTooltipOnText = true;
            this.txt_User.Size = new System.Drawing.Size(436, 20);
            this.txt_User.TabIndex = 4;
            this.txt_User.ToolTipLButton = "";
            this.txt_User.ToolTipRButton = "";
            this.txt_User.ToolTipRButton2 = "";
            this.txt_User.Visible = false;
            // 
            // txt_Password
            // 
            this.txt_Password.Autoscaling = true;
            this.txt_Password.BoxWidth = 200;
            this.txt_Password.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Password.LabelText = "Mot de passe";
            this.txt_Password.Location = new System.Drawing.Point(12, 115);
            this.txt_Password.Name = "txt_Password";
            this.txt_Password.PasswordChar = '*';
            this.txt_Password.ShowTooltipOnText = true;
            this.txt_Password.Size = new System.Drawing.Size(436, 20);
            this.txt_Password.TabIndex = 3;
            this.txt_Password.ToolTipLButton = "";
            this.txt_Password.ToolTipRButton = "";
            this.txt_Password.ToolTipRButton2 = "";
            this.txt_Password.Visible = false;
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(370, 100);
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
            this.btn_Valider.Location = new System.Drawing.Point(289, 100);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 6;
            this.btn_Valider.Text = "OK";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            // 
            // btn_Tester
            // 
            this.btn_Tester.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Tester.Location = new System.Drawing.Point(12, 100);
            this.btn_Tester.Name = "btn_Tester";
            this.btn_Tester.Size = new System.Drawing.Size(75, 23);
            this.btn_Tester.TabIndex = 5;
            this.btn_Tester.Text = "Tester";
            this.btn_Tester.UseVisualStyleBackColor = true;
            this.btn_Tester.Click += new System.EventHandler(this.btn_Tester_Click);
            // 
            // rdo_Local
            // 
            this.rdo_Local.AutoSize = true;
            this.rdo_Local.Checked = true;
            this.rdo_Local.Location = new System.Drawing.Point(12, 12);
            this.rdo_Local.Name = "rdo_Local";
            this.rdo_Local.Size = new System.Drawing.Size(109, 17);
            this.rdo_Local.TabIndex = 0;
            this.rdo_Local.TabStop = true;
            this.rdo_Local.Text = "Sur cet ordinateur";
            this.rdo_Local.UseVisualStyleBackColor = true;
            this.rdo_Local.CheckedChanged += new System.EventHandler(this.rdo_Local_CheckedChanged);
            // 
            // rdo_Distant
            // 
            this.rdo_Distant.AutoSize = true;
            this.rdo_Distant.Location = new System.Drawing.Point(12, 39);
            this.rdo_Distant.Name = "rdo_Distant";
            this.rdo_Distant.Size = new System.Drawing.Size(129, 17);
            this.rdo_Distant.TabIndex = 1;
            this.rdo_Distant.Text = "Sur l'ordinateur distant";
            this.rdo_Distant.UseVisualStyleBackColor = true;
            this.rdo_Distant.CheckedChanged += new System.EventHandler(this.rdo_Distant_CheckedChanged);
            // 
            // cbo_Serveur
            // 
            this.cbo_Serveur.FormattingEnabled = true;
            this.cbo_Serveur.Location = new System.Drawing.Point(250, 35);
            this.cbo_Serveur.Name = "cbo_Serveur";
            this.cbo_Serveur.Size = new System.Drawing.Size(197, 21);
            this.cbo_Serveur.TabIndex = 2;
            this.cbo_Serveur.DropDown += new System.EventHandler(this.cbo_Serveur_DropDown);
            this.cbo_Serveur.SelectedIndexChanged += new System.EventHandler(this.cbo_Serveur_SelectedIndexChanged_1);
            this.cbo_Serveur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbo_Serveur_KeyPress);
            this.cbo_Serveur.Leave += new System.EventHandler(this.cbo_Serveur_Leave);
            // 
            // frm_Liaison_Planning
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(457, 135);
            this.Controls.Add(this.cbo_Serveur);
            this.Controls.Add(this.rdo_Distant);
            this.Controls.Add(this.rdo_Local);
            this.Controls.Add(this.btn_Tester);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Fermer);
            this.Controls.Add(this.txt_Password);
            this.Controls.Add(this.txt_User);
            this.Controls.Add(this.cbo_Planning);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(473, 173);
            this.Name = "frm_Liaison_Planning";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Lier un planning";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Liaison_Planning_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private CalreVo.Controls.VSComboBox cbo_Planning;
        private CalreVo.Controls.VSTextBox txt_User;
        private CalreVo.Controls.VSTextBox txt_Password;
        private System.Windows.Forms.Button btn_Fermer;
        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.Button btn_Tester;
        private System.Windows.Forms.RadioButton rdo_Local;
        private System.Windows.Forms.RadioButton rdo_Distant;
        private System.Windows.Forms.ComboBox cbo_Serveur;
    }
}
