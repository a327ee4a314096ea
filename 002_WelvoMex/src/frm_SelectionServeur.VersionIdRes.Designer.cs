namespace WelvoMex
{
	partial class frm_SelectionServeur
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_SelectionServeur));
			this.img_ClePassword = new System.Windows.Forms.PictureBox();
			this.rdo_Local = new System.Windows.Forms.RadioButton();
			this.rdo_Distant = new System.Windows.Forms.RadioButton();
			this.lblTitre = new System.Windows.Forms.Label();
			this.btn_OK = new System.Windows.Forms.Button();
			this.btn_Annuler = new System.Windows.Forms.Button();
			this.cbo_Liste_Serveurs = new System.Windows.Forms.ComboBox();
			this.txt_NomBase = new CalreVo.Controls.VSTextBox();
			((System.ComponentModel.ISupportInitialize)(this.img_ClePassword)).BeginInit();
			this.SuspendLayout();
			// 
			// img_ClePassword
			// 
			this.img_ClePassword.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("img_ClePassword.BackgroundImage")));
			this.img_ClePassword.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.img_ClePassword.Dock = System.Windows.Forms.DockStyle.Top;
			this.img_ClePassword.Enabled = false;
			this.img_ClePassword.Location = new System.Drawing.Point(0, 0);
			this.img_ClePassword.Name = "img_ClePassword";
			this.img_ClePassword.Size = new System.Drawing.Size(411, 60);
			this.img_ClePassword.TabIndex = 5;
			this.img_ClePassword.TabStop = false;
			// 
			// rdo_Local
			// 
			this.rdo_Local.AutoSize = true;
			this.rdo_Local.Location = new System.Drawing.Point(22, 110);
			this.rdo_Local.Name = "rdo_Local";
			this.rdo_Local.Size = new System.Drawing.Size(85, 17);
			this.rdo_Local.TabIndex = 1;
			this.rdo_Local.TabStop = true;
			this.rdo_Local.Text = "radioButton1";
			this.rdo_Local.UseVisualStyleBackColor = true;
			this.rdo_Local.CheckedChanged += new System.EventHandler(this.rdo_Local_CheckedChanged);
			// 
			// rdo_Distant
			// 
			this.rdo_Distant.AutoSize = true;
			this.rdo_Distant.Location = new System.Drawing.Point(22, 133);
			this.rdo_Distant.Name = "rdo_Distant";
			this.rdo_Distant.Size = new System.Drawing.Size(85, 17);
			this.rdo_Distant.TabIndex = 2;
			this.rdo_Distant.TabStop = true;
			this.rdo_Distant.Text = "radioButton2";
			this.rdo_Distant.UseVisualStyleBackColor = true;
			this.rdo_Distant.CheckedChanged += new System.EventHandler(this.rdo_Distant_CheckedChanged);
			// 
			// lblTitre
			// 
			this.lblTitre.AutoSize = true;
			this.lblTitre.Location = new System.Drawing.Point(19, 80);
			this.lblTitre.Name = "lblTitre";
			this.lblTitre.Size = new System.Drawing.Size(35, 13);
			this.lblTitre.TabIndex = 0;
			this.lblTitre.Text = "label1";
			// 
			// btn_OK
			// 
			this.btn_OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btn_OK.Location = new System.Drawing.Point(243, 198);
			this.btn_OK.Name = "btn_OK";
			this.btn_OK.Size = new System.Drawing.Size(75, 23);
			this.btn_OK.TabIndex = 4;
			this.btn_OK.Text = "OK";
			this.btn_OK.UseVisualStyleBackColor = true;
			this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
			// 
			// btn_Annuler
			// 
			this.btn_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btn_Annuler.Location = new System.Drawing.Point(324, 198);
			this.btn_Annuler.Name = "btn_Annuler";
			this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
			this.btn_Annuler.TabIndex = 5;
			this.btn_Annuler.Text = "Annuler";
			this.btn_Annuler.UseVisualStyleBackColor = true;
			this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
			// 
			// cbo_Liste_Serveurs
			// 
			this.cbo_Liste_Serveurs.FormattingEnabled = true;
			this.cbo_Liste_Serveurs.Location = new System.Drawing.Point(177, 132);
			this.cbo_Liste_Serveurs.Name = "cbo_Liste_Serveurs";
			this.cbo_Liste_Serveurs.Size = new System.Drawing.Size(222, 21);
			this.cbo_Liste_Serveurs.TabIndex = 3;
			this.cbo_Liste_Serveurs.DropDown += new System.EventHandler(this.cbo_Liste_Serveurs_DropDown);
			// 
			// txt_NomBase
			// 
			this.txt_NomBase.Autoscaling = true;
			this.txt_NomBase.BoxWidth = 222;
			this.txt_NomBase.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.txt_NomBase.LabelText = "Nom de la base de données ";
			this.txt_NomBase.Location = new System.Drawing.Point(14, 159);
			this.txt_NomBase.Name = "txt_NomBase";
			this.txt_NomBase.ReadOnly = true;
			this.txt_NomBase.ShowTooltipOnText = true;
			this.txt_NomBase.Size = new System.Drawing.Size(385, 20);
			this.txt_NomBase.TabIndex = 6;
			this.txt_NomBase.ToolTipLButton = "";
			this.txt_NomBase.ToolTipRButton = "";
			this.txt_NomBase.ToolTipRButton2 = "";
			// 
			// frm_SelectionServeur
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(411, 236);
			this.Controls.Add(this.txt_NomBase);
			this.Controls.Add(this.cbo_Liste_Serveurs);
			this.Controls.Add(this.btn_Annuler);
			this.Controls.Add(this.btn_OK);
			this.Controls.Add(this.lblTitre);
			this.Controls.Add(this.rdo_Distant);
			this.Controls.Add(this.rdo_Local);
			this.Controls.Add(this.img_ClePassword);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "frm_SelectionServeur";
			this.Text = "frm_SelectionServeur";
			((System.ComponentModel.ISupportInitialize)(this.img_ClePassword)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		internal System.Windows.Forms.PictureBox img_ClePassword;
		private System.Windows.Forms.RadioButton rdo_Local;
		private System.Windows.Forms.RadioButton rdo_Distant;
		private System.Windows.Forms.Label lblTitre;
		private System.Windows.Forms.Button btn_OK;
		private System.Windows.Forms.Button btn_Annuler;
		private System.Windows.Forms.ComboBox cbo_Liste_Serveurs;
		private CalreVo.Controls.VSTextBox txt_NomBase;
	}
}
