using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using CalreVo.Controls;
using CalreVo.Kernel;
using CalreVo.Tools;
using Microsoft.CSharp;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Resources;


namespace ObvaLio
{
	[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmLoginUser : System.Windows.Forms.Form {
		//Form remplace la méthode Dispose pour nettoyer la liste des composants.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		//Requis par le Concepteur Windows Form
		private System.ComponentModel.IContainer components;
		internal CalreVo.Controls.VSTextBox txt_Login;
		internal CalreVo.Controls.VSTextBox txt_Password;
		internal System.Windows.Forms.Label lbl_Acces;
		internal System.Windows.Forms.PictureBox img_ClePassword;
		internal System.Windows.Forms.CheckBox chk_MemoriserPassword;
		internal System.Windows.Forms.Button btn_Annuler;
		internal System.Windows.Forms.Button btn_Ok;
		internal System.Windows.Forms.CheckBox chk_MemoriserLogin;
		internal System.Windows.Forms.CheckBox chk_Sans_Import;
		//REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
		//Elle peut être modifiée en utilisant le Concepteur Windows Form.  
		//Ne la modifiez pas en utilisant l'éditeur de code.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
		System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLoginUser));
		this.txt_Login = new CalreVo.Controls.VSTextBox();
		this.txt_Password = new CalreVo.Controls.VSTextBox();
		this.lbl_Acces = new System.Windows.Forms.Label();
		this.img_ClePassword = new System.Windows.Forms.PictureBox();
		this.chk_MemoriserPassword = new System.Windows.Forms.CheckBox();
		this.btn_Annuler = new System.Windows.Forms.Button();
		this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
		this.btn_Ok = new System.Windows.Forms.Button();
		this.btn_Ok.Click += new System.EventHandler(this.btn_Ok_Click);
		this.chk_MemoriserLogin = new System.Windows.Forms.CheckBox();
		this.chk_MemoriserLogin.CheckedChanged += new System.EventHandler(this.chk_MemoriserLogin_CheckedChanged);
		this.chk_Sans_Import = new System.Windows.Forms.CheckBox();
		((System.ComponentModel.ISupportInitialize) (this.img_ClePassword)).BeginInit();
		this.SuspendLayout();
		//
		//txt_Login
		//
		this.txt_Login.Anchor = ((AnchorStyles) (((AnchorStyles.Top | AnchorStyles.Left) 
						| AnchorStyles.Right)));
		this.txt_Login.Autoscaling = true;
		this.txt_Login.BoxWidth = 186;
		this.txt_Login.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
		this.txt_Login.LabelText = "Nom d\'utilisateur";
		this.txt_Login.Location = new System.Drawing.Point(8, 104);
		this.txt_Login.MinValue = int.MinValue;
		this.txt_Login.Name = "txt_Login";
		this.txt_Login.ShowTooltipOnText = true;
		this.txt_Login.Size = new System.Drawing.Size(296, 20);
		this.txt_Login.TabIndex = 1;
		this.txt_Login.ToolTipLButton = "";
		this.txt_Login.ToolTipRButton = "";
		this.txt_Login.ToolTipRButton2 = "";
		//
		//txt_Password
		//
		this.txt_Password.Anchor = ((AnchorStyles) (((AnchorStyles.Top | AnchorStyles.Left) 
						| AnchorStyles.Right)));
		this.txt_Password.Autoscaling = true;
		this.txt_Password.BoxWidth = 186;
		this.txt_Password.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
		this.txt_Password.LabelText = "Mot de passe";
		this.txt_Password.Location = new System.Drawing.Point(8, 128);
		this.txt_Password.MinValue = int.MinValue;
		this.txt_Password.Name = "txt_Password";
		this.txt_Password.PasswordChar = '*';
		this.txt_Password.ShowTooltipOnText = true;
		this.txt_Password.Size = new System.Drawing.Size(296, 20);
		this.txt_Password.TabIndex = 2;
		this.txt_Password.ToolTipLButton = "";
		this.txt_Password.ToolTipRButton = "";
		this.txt_Password.ToolTipRButton2 = "";
		//
		//lbl_Acces
		//
		this.lbl_Acces.Anchor = ((AnchorStyles) (((AnchorStyles.Top | AnchorStyles.Left) 
						| AnchorStyles.Right)));
		this.lbl_Acces.Location = new System.Drawing.Point(8, 63);
		this.lbl_Acces.Name = "lbl_Acces";
		this.lbl_Acces.Size = new System.Drawing.Size(300, 33);
		this.lbl_Acces.TabIndex = 0;
		this.lbl_Acces.Text = "Accès à DirectPlanning";
		this.lbl_Acces.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		//
		//img_ClePassword
		//
		this.img_ClePassword.BackgroundImage = (System.Drawing.Image) (resources.GetObject("img_ClePassword.BackgroundImage"));
		this.img_ClePassword.Dock = System.Windows.Forms.DockStyle.Top;
		this.img_ClePassword.Enabled = false;
		this.img_ClePassword.Location = new System.Drawing.Point(0, 0);
		this.img_ClePassword.Name = "img_ClePassword";
		this.img_ClePassword.Size = new System.Drawing.Size(317, 60);
		this.img_ClePassword.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
		this.img_ClePassword.TabIndex = 3;
		this.img_ClePassword.TabStop = false;
		//
		//chk_MemoriserPassword
		//
		this.chk_MemoriserPassword.Enabled = false;
		this.chk_MemoriserPassword.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.chk_MemoriserPassword.Location = new System.Drawing.Point(120, 182);
		this.chk_MemoriserPassword.Name = "chk_MemoriserPassword";
		this.chk_MemoriserPassword.Size = new System.Drawing.Size(186, 16);
		this.chk_MemoriserPassword.TabIndex = 4;
		this.chk_MemoriserPassword.Text = "Mémoriser mon mot de passe";
		//
		//btn_Annuler
		//
		this.btn_Annuler.Anchor = ((AnchorStyles) ((AnchorStyles.Bottom | AnchorStyles.Right)));
		this.btn_Annuler.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btn_Annuler.Location = new System.Drawing.Point(229, 230);
		this.btn_Annuler.Name = "btn_Annuler";
		this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
		this.btn_Annuler.TabIndex = 6;
		this.btn_Annuler.Text = "Annuler";
		//
		//btn_Ok
		//
		this.btn_Ok.Anchor = ((AnchorStyles) ((AnchorStyles.Bottom | AnchorStyles.Right)));
		this.btn_Ok.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btn_Ok.Location = new System.Drawing.Point(148, 230);
		this.btn_Ok.Name = "btn_Ok";
		this.btn_Ok.Size = new System.Drawing.Size(75, 23);
		this.btn_Ok.TabIndex = 5;
		this.btn_Ok.Text = "OK";
		//
		//chk_MemoriserLogin
		//
		this.chk_MemoriserLogin.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.chk_MemoriserLogin.Location = new System.Drawing.Point(120, 160);
		this.chk_MemoriserLogin.Name = "chk_MemoriserLogin";
		this.chk_MemoriserLogin.Size = new System.Drawing.Size(186, 16);
		this.chk_MemoriserLogin.TabIndex = 3;
		this.chk_MemoriserLogin.Text = "Mémoriser mon nom d\'utilisateur";
		//
		//chk_Sans_Import
		//
		this.chk_Sans_Import.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.chk_Sans_Import.Location = new System.Drawing.Point(12, 204);
		this.chk_Sans_Import.Name = "chk_Sans_Import";
		this.chk_Sans_Import.Size = new System.Drawing.Size(292, 16);
		this.chk_Sans_Import.TabIndex = 7;
		this.chk_Sans_Import.Text = "Ouvrir le planning sans importer les données";
		this.chk_Sans_Import.Visible = false;
		//
		//frmLoginUser
		//
		this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(317, 263);
		this.ControlBox = false;
		this.Controls.Add(this.chk_Sans_Import);
		this.Controls.Add(this.chk_MemoriserLogin);
		this.Controls.Add(this.btn_Ok);
		this.Controls.Add(this.btn_Annuler);
		this.Controls.Add(this.chk_MemoriserPassword);
		this.Controls.Add(this.img_ClePassword);
		this.Controls.Add(this.lbl_Acces);
		this.Controls.Add(this.txt_Password);
		this.Controls.Add(this.txt_Login);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
		this.KeyPreview = true;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "frmLoginUser";
		this.ShowInTaskbar = false;
		this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "Identification";
		((System.ComponentModel.ISupportInitialize) (this.img_ClePassword)).EndInit();
		this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmLoginUser_KeyDown);
		this.Load += new System.EventHandler(this.frmLoginUser_Load);
		this.Closing += new System.ComponentModel.CancelEventHandler(this.frmLoginUser_Closing);
		this.ResumeLayout(false);
		}
	}
}
