namespace AppConnect.Sources
{
    partial class frm_Configuration_SQL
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

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.txt_Serveur = new CalreVo.Controls.VSTextBox();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.cbo_Type = new CalreVo.Controls.VSComboBox();
            this.txt_User = new CalreVo.Controls.VSTextBox();
            this.txt_Password = new CalreVo.Controls.VSTextBox();
            this.txt_ConnectionString = new CalreVo.Controls.VSTextBox();
            this.txt_Requete = new System.Windows.Forms.RichTextBox();
            this.lbl_Titre_Requete = new System.Windows.Forms.Label();
            this.btn_Tester = new System.Windows.Forms.Button();
            this.btn_Test_Connection = new System.Windows.Forms.Button();
            this.txt_Base = new CalreVo.Controls.VSTextBox();
            this.lbl_Complement_Info = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(649, 603);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 11;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // txt_Serveur
            // 
            this.txt_Serveur.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Serveur.Autoscaling = true;
            this.txt_Serveur.BoxWidth = 450;
            this.txt_Serveur.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Serveur.LabelText = "Serveur";
            this.txt_Serveur.Location = new System.Drawing.Point(12, 38);
            this.txt_Serveur.Name = "txt_Serveur";
            this.txt_Serveur.ShowTooltipOnText = true;
            this.txt_Serveur.Size = new System.Drawing.Size(711, 20);
            this.txt_Serveur.TabIndex = 1;
            this.txt_Serveur.ToolTipLButton = "";
            this.txt_Serveur.ToolTipRButton = "";
            this.txt_Serveur.ToolTipRButton2 = "";
            this.txt_Serveur.Validated += new System.EventHandler(this.txt_Serveur_Validated);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Valider.Location = new System.Drawing.Point(563, 603);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 10;
            this.btn_Valider.Text = "Valider";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.bln_Valider_Click);
            // 
            // cbo_Type
            // 
            this.cbo_Type.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbo_Type.BoxWidth = 450;
            this.cbo_Type.DropDownHeight = 106;
            this.cbo_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Type.DropDownWidth = 300;
            this.cbo_Type.ImageList = null;
            this.cbo_Type.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Type.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            this.cbo_Type.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Type.LabelText = "Type";
            this.cbo_Type.Location = new System.Drawing.Point(12, 12);
            this.cbo_Type.Name = "cbo_Type";
            this.cbo_Type.Size = new System.Drawing.Size(711, 20);
            this.cbo_Type.TabIndex = 0;
            this.cbo_Type.SelectedIndexChanged += new System.EventHandler(this.cbo_Type_SelectedIndexChanged);
            // 
            // txt_User
            // 
            this.txt_User.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_User.Autoscaling = true;
            this.txt_User.BoxWidth = 200;
            this.txt_User.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_User.LabelText = "Utilisateur";
            this.txt_User.Location = new System.Drawing.Point(12, 122);
            this.txt_User.Name = "txt_User";
            this.txt_User.ShowTooltipOnText = true;
            this.txt_User.Size = new System.Drawing.Size(461, 20);
            this.txt_User.TabIndex = 4;
            this.txt_User.ToolTipLButton = "";
            this.txt_User.ToolTipRButton = "";
            this.txt_User.ToolTipRButton2 = "";
            // 
            // txt_Password
            // 
            this.txt_Password.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Password.Autoscaling = true;
            this.txt_Password.BoxWidth = 200;
            this.txt_Password.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Password.LabelText = "Mot de passe";
            this.txt_Password.Location = new System.Drawing.Point(12, 148);
            this.txt_Password.Name = "txt_Password";
            this.txt_Password.PasswordChar = '*';
            this.txt_Password.ShowTooltipOnText = true;
            this.txt_Password.Size = new System.Drawing.Size(461, 20);
            this.txt_Password.TabIndex = 5;
            this.txt_Password.ToolTipLButton = "";
            this.txt_Password.ToolTipRButton = "";
            this.txt_Password.ToolTipRButton2 = "";
            this.txt_Password.Validated += new System.EventHandler(this.txt_Password_Validated);
            // 
            // txt_ConnectionString
            // 
            this.txt_ConnectionString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_ConnectionString.Autoscaling = true;
            this.txt_ConnectionString.BoxWidth = 450;
            this.txt_ConnectionString.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_ConnectionString.LabelText = "Connection string";
            this.txt_ConnectionString.Location = new System.Drawing.Point(13, 174);
            this.txt_ConnectionString.Multiline = true;
            this.txt_ConnectionString.Name = "txt_ConnectionString";
            this.txt_ConnectionString.ShowTooltipOnText = true;
            this.txt_ConnectionString.Size = new System.Drawing.Size(711, 71);
            this.txt_ConnectionString.TabIndex = 6;
            this.txt_ConnectionString.ToolTipLButton = "";
            this.txt_ConnectionString.ToolTipRButton = "";
            this.txt_ConnectionString.ToolTipRButton2 = "";
            this.txt_ConnectionString.Validated += new System.EventHandler(this.txt_ConnectionString_Validated);
            // 
            // txt_Requete
            // 
            this.txt_Requete.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Requete.Location = new System.Drawing.Point(12, 280);
            this.txt_Requete.Name = "txt_Requete";
            this.txt_Requete.Size = new System.Drawing.Size(710, 317);
            this.txt_Requete.TabIndex = 8;
            this.txt_Requete.Text = "";
            this.txt_Requete.Validated += new System.EventHandler(this.txt_Requete_Validated);
            // 
            // lbl_Titre_Requete
            // 
            this.lbl_Titre_Requete.AutoSize = true;
            this.lbl_Titre_Requete.Location = new System.Drawing.Point(12, 256);
            this.lbl_Titre_Requete.Name = "lbl_Titre_Requete";
            this.lbl_Titre_Requete.Size = new System.Drawing.Size(72, 13);
            this.lbl_Titre_Requete.TabIndex = 10;
            this.lbl_Titre_Requete.Text = "Requête SQL";
            // 
            // btn_Tester
            // 
            this.btn_Tester.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Tester.Location = new System.Drawing.Point(15, 603);
            this.btn_Tester.Name = "btn_Tester";
            this.btn_Tester.Size = new System.Drawing.Size(155, 23);
            this.btn_Tester.TabIndex = 9;
            this.btn_Tester.Text = "Tester la requête";
            this.btn_Tester.UseVisualStyleBackColor = true;
            this.btn_Tester.Click += new System.EventHandler(this.btn_Tester_Click);
            // 
            // btn_Test_Connection
            // 
            this.btn_Test_Connection.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Test_Connection.Location = new System.Drawing.Point(532, 251);
            this.btn_Test_Connection.Name = "btn_Test_Connection";
            this.btn_Test_Connection.Size = new System.Drawing.Size(191, 23);
            this.btn_Test_Connection.TabIndex = 7;
            this.btn_Test_Connection.Text = "Tester la connection au serveur";
            this.btn_Test_Connection.UseVisualStyleBackColor = true;
            this.btn_Test_Connection.Click += new System.EventHandler(this.btn_Test_Connection_Click);
            // 
            // txt_Base
            // 
            this.txt_Base.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Base.Autoscaling = true;
            this.txt_Base.BoxWidth = 200;
            this.txt_Base.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Base.LabelText = "Base";
            this.txt_Base.Location = new System.Drawing.Point(12, 96);
            this.txt_Base.Name = "txt_Base";
            this.txt_Base.ShowTooltipOnText = true;
            this.txt_Base.Size = new System.Drawing.Size(461, 20);
            this.txt_Base.TabIndex = 3;
            this.txt_Base.ToolTipLButton = "";
            this.txt_Base.ToolTipRButton = "";
            this.txt_Base.ToolTipRButton2 = "";
            this.txt_Base.Validated += new System.EventHandler(this.txt_Base_Validated);
            // 
            // lbl_Complement_Info
            // 
            this.lbl_Complement_Info.AutoSize = true;
            this.lbl_Complement_Info.BackColor = System.Drawing.SystemColors.Control;
            this.lbl_Complement_Info.ForeColor = System.Drawing.SystemColors.Highlight;
            this.lbl_Complement_Info.Location = new System.Drawing.Point(275, 71);
            this.lbl_Complement_Info.Name = "lbl_Complement_Info";
            this.lbl_Complement_Info.Size = new System.Drawing.Size(35, 13);
            this.lbl_Complement_Info.TabIndex = 2;
            this.lbl_Complement_Info.Text = "label1";
            // 
            // frm_Configuration_SQL
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(736, 638);
            this.Controls.Add(this.lbl_Complement_Info);
            this.Controls.Add(this.txt_Base);
            this.Controls.Add(this.btn_Test_Connection);
            this.Controls.Add(this.btn_Tester);
            this.Controls.Add(this.lbl_Titre_Requete);
            this.Controls.Add(this.txt_Requete);
            this.Controls.Add(this.txt_ConnectionString);
            this.Controls.Add(this.txt_Password);
            this.Controls.Add(this.txt_User);
            this.Controls.Add(this.cbo_Type);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.txt_Serveur);
            this.Controls.Add(this.btn_Fermer);
            this.Name = "frm_Configuration_SQL";
            this.Text = "Configuration SQL";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSTextBox txt_Serveur;
        private System.Windows.Forms.Button btn_Valider;
        private CalreVo.Controls.VSComboBox cbo_Type;
        private CalreVo.Controls.VSTextBox txt_User;
        private CalreVo.Controls.VSTextBox txt_Password;
        private CalreVo.Controls.VSTextBox txt_ConnectionString;
        private System.Windows.Forms.RichTextBox txt_Requete;
        private System.Windows.Forms.Label lbl_Titre_Requete;
        private System.Windows.Forms.Button btn_Tester;
        private System.Windows.Forms.Button btn_Test_Connection;
        private CalreVo.Controls.VSTextBox txt_Base;
        private System.Windows.Forms.Label lbl_Complement_Info;
    }
}
