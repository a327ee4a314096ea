namespace WelvoMex
{
    partial class frm_SelectionServeur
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_SelectionServeur));
            this.logoPicture = new System.Windows.Forms.PictureBox();
            this.rdb_local = new System.Windows.Forms.RadioButton();
            this.rdb_EnReseau = new System.Windows.Forms.RadioButton();
            this.lbl_Serveur = new System.Windows.Forms.Label();
            this.button1 = new System.Windows.Forms.Button();
            this.button2 = new System.Windows.Forms.Button();
            this.cmb_ServeurSQL = new System.Windows.Forms.ComboBox();
            this.txt_Nom_Base = new CalreVo.Controls.VSTextBox();
            this.chk_Active = new CalreVo.Controls.VSCheckBox();
            this.txt_Jours = new CalreVo.Controls.VSTextBox();
            this.lbl_date = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.logoPicture)).BeginInit();
            this.SuspendLayout();
            // 
            // logoPicture
            // 
            this.logoPicture.BackgroundImage = ((System.Drawing.Image)(resources.GetObject(ResourceStringDecoder.LookupString(7760))));
            this.logoPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.logoPicture.Dock = System.Windows.Forms.DockStyle.Top;
            this.logoPicture.Enabled = false;
            this.logoPicture.Location = new System.Drawing.Point(0, 0);
            this.logoPicture.Name = ResourceStringDecoder.LookupString(8073);
            this.logoPicture.Size = new System.Drawing.Size(411, 60);
            this.logoPicture.TabIndex = 5;
            this.logoPicture.TabStop = false;
            // 
            // rdb_local
            // 
            this.rdb_local.AutoSize = true;
            this.rdb_local.Location = new System.Drawing.Point(22, 110);
            this.rdb_local.Name = ResourceStringDecoder.LookupString(8136);
            this.rdb_local.Size = new System.Drawing.Size(85, 17);
            this.rdb_local.TabIndex = 1;
            this.rdb_local.TabStop = true;
            this.rdb_local.Text = ResourceStringDecoder.LookupString(8130);
            this.rdb_local.UseVisualStyleBackColor = true;
            this.rdb_local.CheckedChanged += new System.EventHandler(this.rdb_local_CheckedChanged);
            // 
            // rdb_EnReseau
            // 
            this.rdb_EnReseau.AutoSize = true;
            this.rdb_EnReseau.Location = new System.Drawing.Point(22, 133);
            this.rdb_EnReseau.Name = ResourceStringDecoder.LookupString(7976);
            this.rdb_EnReseau.Size = new System.Drawing.Size(85, 17);
            this.rdb_EnReseau.TabIndex = 2;
            this.rdb_EnReseau.TabStop = true;
            this.rdb_EnReseau.Text = ResourceStringDecoder.LookupString(7997);
            this.rdb_EnReseau.UseVisualStyleBackColor = true;
            this.rdb_EnReseau.CheckedChanged += new System.EventHandler(this.button1_Click);
            // 
            // lbl_Serveur
            // 
            this.lbl_Serveur.AutoSize = true;
            this.lbl_Serveur.Location = new System.Drawing.Point(19, 80);
            this.lbl_Serveur.Name = ResourceStringDecoder.LookupString(7944);
            this.lbl_Serveur.Size = new System.Drawing.Size(35, 13);
            this.lbl_Serveur.TabIndex = 0;
            this.lbl_Serveur.Text = ResourceStringDecoder.LookupString(7939);
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.Location = new System.Drawing.Point(243, 268);
            this.button1.Name = ResourceStringDecoder.LookupString(7960);
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 4;
            this.button1.Text = ResourceStringDecoder.LookupString(4168);
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click_1);
            // 
            // button2
            // 
            this.button2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.button2.Location = new System.Drawing.Point(324, 268);
            this.button2.Name = ResourceStringDecoder.LookupString(4162);
            this.button2.Size = new System.Drawing.Size(75, 23);
            this.button2.TabIndex = 5;
            this.button2.Text = ResourceStringDecoder.LookupString(4190);
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // cmb_ServeurSQL
            // 
            this.cmb_ServeurSQL.FormattingEnabled = true;
            this.cmb_ServeurSQL.Location = new System.Drawing.Point(177, 132);
            this.cmb_ServeurSQL.Name = ResourceStringDecoder.LookupString(4527);
            this.cmb_ServeurSQL.Size = new System.Drawing.Size(222, 21);
            this.cmb_ServeurSQL.TabIndex = 3;
            this.cmb_ServeurSQL.DropDown += new System.EventHandler(this.cmb_ServeurSQL_DropDown);
            // 
            // txt_Nom_Base
            // 
            this.txt_Nom_Base.Autoscaling = true;
            this.txt_Nom_Base.BoxWidth = 222;
            this.txt_Nom_Base.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(4528), 8.25F);
            this.txt_Nom_Base.LabelText = ResourceStringDecoder.LookupString(4487);
            this.txt_Nom_Base.Location = new System.Drawing.Point(14, 159);
            this.txt_Nom_Base.Name = ResourceStringDecoder.LookupString(4579);
            this.txt_Nom_Base.ReadOnly = true;
            this.txt_Nom_Base.ShowTooltipOnText = true;
            this.txt_Nom_Base.Size = new System.Drawing.Size(385, 20);
            this.txt_Nom_Base.TabIndex = 6;
            this.txt_Nom_Base.ToolTipLButton = "";
            this.txt_Nom_Base.ToolTipRButton = "";
            this.txt_Nom_Base.ToolTipRButton2 = "";
            // 
            // chk_Active
            // 
            this.chk_Active.Check_FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chk_Active.Check_Position = System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_Active.ImageList = null;
            this.chk_Active.LabelAutoSize = false;
            this.chk_Active.LabelText = ResourceStringDecoder.LookupString(4607);
            this.chk_Active.Location = new System.Drawing.Point(12, 185);
            this.chk_Active.Name = ResourceStringDecoder.LookupString(4439);
            this.chk_Active.Size = new System.Drawing.Size(387, 21);
            this.chk_Active.TabIndex = 18;
            this.chk_Active.CheckedChanged += new System.EventHandler(this.lstb_action_Change);
            // 
            // txt_Jours
            // 
            this.txt_Jours.Autoscaling = true;
            this.txt_Jours.BoxDataType = CalreVo.Controls.eTextBoxDataType.Integer;
            this.txt_Jours.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(4528), 8.25F);
            this.txt_Jours.LabelText = ResourceStringDecoder.LookupString(5014);
            this.txt_Jours.Location = new System.Drawing.Point(12, 212);
            this.txt_Jours.Name = ResourceStringDecoder.LookupString(5085);
            this.txt_Jours.ShowTooltipOnText = true;
            this.txt_Jours.Size = new System.Drawing.Size(387, 20);
            this.txt_Jours.TabIndex = 17;
            this.txt_Jours.ToolTipLButton = "";
            this.txt_Jours.ToolTipRButton = "";
            this.txt_Jours.ToolTipRButton2 = "";
            this.txt_Jours.Validated += new System.EventHandler(this.txt_Jours_Validated);
            // 
            // lbl_date
            // 
            this.lbl_date.Location = new System.Drawing.Point(216, 240);
            this.lbl_date.Name = ResourceStringDecoder.LookupString(4905);
            this.lbl_date.Size = new System.Drawing.Size(183, 21);
            this.lbl_date.TabIndex = 19;
            this.lbl_date.Text = ResourceStringDecoder.LookupString(4896);
            this.lbl_date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // frm_SelectionServeur
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(411, 303);
            this.Controls.Add(this.lbl_date);
            this.Controls.Add(this.chk_Active);
            this.Controls.Add(this.txt_Jours);
            this.Controls.Add(this.txt_Nom_Base);
            this.Controls.Add(this.cmb_ServeurSQL);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.lbl_Serveur);
            this.Controls.Add(this.rdb_EnReseau);
            this.Controls.Add(this.rdb_local);
            this.Controls.Add(this.logoPicture);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(4872))));
            this.Name = ResourceStringDecoder.LookupString(4869);
            this.Text = ResourceStringDecoder.LookupString(4869);
            ((System.ComponentModel.ISupportInitialize)(this.logoPicture)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.PictureBox logoPicture;
        private System.Windows.Forms.RadioButton rdb_local;
        private System.Windows.Forms.RadioButton rdb_EnReseau;
        private System.Windows.Forms.Label lbl_Serveur;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button button2;
        private System.Windows.Forms.ComboBox cmb_ServeurSQL;
        private CalreVo.Controls.VSTextBox txt_Nom_Base;
        private CalreVo.Controls.VSCheckBox chk_Active;
        private CalreVo.Controls.VSTextBox txt_Jours;
        private System.Windows.Forms.Label lbl_date;
    }
}
