/*
 * Login dialog that collects a user name and password, with optional "remember" checkboxes and an
 * optional "open without import" choice. The caller passes a claBag to the constructor, which
 * localises the labels, then sets the stored login, password and permission flags before showing
 * the form. Load fills the boxes and ticks from those values and rescales the banner for the
 * screen. OK accepts only a non-blank login, and Closing copies the typed text back into the Login
 * and Password properties.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Data.SqlClient;
using System.Data;
using CalreVo.Kernel;
using CalreVo.Controls;
using CalreVo.Tools;

namespace ObvaLio
{
	public partial class frmLoginUser
	{
		private string _Login;
		private string _Password;
		private claBag _oBag;
		private bool _blnAutoriserMemoLogin;
		private bool _blnAutoriserMemoPassword;
		private bool _blnReaffiche;
		private bool _blnLoginSA;
		private string _strNomPlanning;

		public string Login {
			// Returns a lower-cased copy, for example "Dupont" gives "dupont"; the stored field
			// keeps the typed casing.
			get { return _Login.ToLower(); }
			set { _Login = value; }
		}

		public string Password {
			get { return _Password; }
			set { _Password = value; }
		}

		public string Nom_Planning {
			get { return _strNomPlanning; }
			set { _strNomPlanning = value; }
		}

		public bool Autoriser_Memoriser_Login {
			get { return _blnAutoriserMemoLogin; }
			set { _blnAutoriserMemoLogin = value; }
		}

		public bool Autoriser_Memoriser_Password {
			get { return _blnAutoriserMemoPassword; }
			set { _blnAutoriserMemoPassword = value; }
		}

		/// <summary>
		/// Reads the checkbox directly; a value set before showing is overwritten by Load unless
		/// Reaffiche is true.
		/// </summary>
		public bool Memoriser_Password {
			get { return chk_MemoriserPassword.Checked; }
			set { chk_MemoriserPassword.Checked = value; }
		}

		public bool Memoriser_Login {
			get { return chk_MemoriserLogin.Checked; }
			set { chk_MemoriserLogin.Checked = value; }
		}

		public bool Affiche_Import {
			get { return chk_Sans_Import.Visible; }
			set { chk_Sans_Import.Visible = value; }
		}

		public bool Sans_Import => chk_Sans_Import.Checked;

		public bool Reaffiche {
			get { return _blnReaffiche; }
			set { _blnReaffiche = value; }
		}

		#region "Initialisation formulaire"

		public frmLoginUser(claBag p_Bag)
		{
			InitializeComponent();

			_oBag = p_Bag;
			_Login = string.Empty;
			_Password = string.Empty;
			_strNomPlanning = string.Empty;
			_blnReaffiche = false;
			_blnLoginSA = false;

			// Runs while the planning name is still empty, so the generic access text is shown;
			// setting Nom_Planning later needs another Formulaire_Localiser call to show the name.
			this.Formulaire_Localiser();
		}

		private void frmLoginUser_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape) {
				this.DialogResult = DialogResult.Cancel;
				this.Close();
			}
		}

		public void Saisie_Login_SA()
		{
			lbl_Acces.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1693", "Saisie du mot de passe 'sa' du serveur SQLSERVER");
			chk_MemoriserPassword.Visible = false;
			chk_MemoriserLogin.Visible = false;
			chk_Sans_Import.Visible = false;
			this.Height = 230;
			this.Width = 333;
			// Load checks this flag and moves focus to the password box. Load also resets the
			// checkbox visibilities from the two permission flags.
			_blnLoginSA = true;
		}

		private void frmLoginUser_Load(object sender, EventArgs e)
		{
			float ScaleX = 0;
			float ScaleY = 0;
			Form frm = this.FindForm();
			SystemTools.SetScaleFactor(ref frm, ref ScaleX, ref ScaleY);
			// Resamples the banner only when the screen scale is not 1. For example, ScaleX 1.25
			// turns a 200-pixel-wide image into 250 pixels, and the buttons are then placed 70
			// pixels above the scaled bottom edge.
			if (ScaleX != 1 || ScaleY != 1) {
				RectangleF destRect = new RectangleF(0, 0, img_ClePassword.BackgroundImage.Width * ScaleX, img_ClePassword.BackgroundImage.Height * ScaleY);
				Bitmap resizedImage = new Bitmap((int)Math.Round(destRect.Width), (int)Math.Round(destRect.Height), System.Drawing.Imaging.PixelFormat.Format32bppPArgb);
				Graphics g = Graphics.FromImage(resizedImage);
				g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
				g.DrawImage(img_ClePassword.BackgroundImage, destRect);
				img_ClePassword.BackgroundImage = resizedImage;
				this.Height = (int)Math.Round(this.Height * ScaleY);
				btn_Annuler.Top = this.Height - 70;
				btn_Ok.Top = this.Height - 70;
			}

			// The stored login is shown when memorising is allowed, or when both checkboxes are
			// hidden, as after Saisie_Login_SA. This test runs before visibility is reset below.
			if (_blnAutoriserMemoLogin | (!chk_MemoriserLogin.Visible & !chk_MemoriserPassword.Visible)) {
				txt_Login.BoxText = _Login;
			} else {
				txt_Login.BoxText = "";
			}

			if (_blnAutoriserMemoPassword) {
				txt_Password.BoxText = _Password;
			} else {
				txt_Password.BoxText = "";
			}

			chk_MemoriserLogin.Visible = _blnAutoriserMemoLogin;
			chk_MemoriserPassword.Visible = _blnAutoriserMemoPassword;
			// On first display a tick is set only when its checkbox is visible and the prefilled
			// box is not blank. A redisplay keeps the caller's ticks.
			if (_blnReaffiche == false) {
				if (txt_Login.BoxText.Trim().Length > 0 & chk_MemoriserLogin.Visible) {
					chk_MemoriserLogin.Checked = true;
				} else {
					chk_MemoriserLogin.Checked = false;
				}
				if (txt_Password.BoxText.Trim().Length > 0 & chk_MemoriserPassword.Visible) {
					chk_MemoriserPassword.Checked = true;
				} else {
					chk_MemoriserPassword.Checked = false;
				}
			}

			if (_blnLoginSA) {
				txt_Password.Select();
			}

			this.Cursor = System.Windows.Forms.Cursors.Default;
		}

		public void Formulaire_Localiser()
		{
			Text = _oBag.Local.GetText(Asy.Id_Res, "_#0567", "Identification");
			if (_strNomPlanning.Trim().Length == 0) {
				lbl_Acces.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0568", "Accès à %1", "DirectPlanning 4");
			} else {
				lbl_Acces.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1804", "Accès au planning : %1", _strNomPlanning);
			}
			
			txt_Login.LabelText = _oBag.Local.GetText(Asy.Id_Res, "_#0569", "Nom d'utilisateur");
			txt_Password.LabelText = _oBag.Local.GetText(Asy.Id_Res, "_#0570", "Mot de passe");
			chk_MemoriserPassword.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0571", "Mémoriser mon mot de passe");
			chk_MemoriserLogin.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0572", "Mémoriser mon nom d'utilisateur");
			btn_Ok.Text = "OK";
			btn_Annuler.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1109", "Annuler");
			chk_Sans_Import.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1561", "Ouvrir le planning sans importer les données");
		}

		private void frmLoginUser_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Runs on every close, including Cancel and Escape, so Login and Password always hold
			// the last typed text.
			_Login = txt_Login.BoxText;
			_Password = txt_Password.BoxText;
		}

		#endregion

		#region "Gestion des Bouton"

		private void btn_Ok_Click(object sender, EventArgs e)
		{
			btn_Ok.Focus();
			// Setting DialogResult closes the modal form; on a blank login it stays open with
			// focus back on the login box.
			if (txt_Login.BoxText == null || txt_Login.BoxText.Trim().Length == 0) {
				MessageBox.Show(_oBag.Local.GetText(Asy.Id_Res, "_#0573", "Veuillez saisir un nom d'utilisateur"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				txt_Login.Focus();
				return;
			}
			DialogResult = DialogResult.OK;
		}

		private void btn_Annuler_Click(object sender, EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}

		//permet de déclencher un événement keypress sur le bouton
		protected override void OnKeyDown(KeyEventArgs e)
		{
			// Enter goes through the same validation as the OK button, and Escape cancels.
			if (e.KeyCode == Keys.Enter) {
				btn_Ok_Click(this, new EventArgs());
			} else if (e.KeyCode == Keys.Escape) {
				btn_Annuler_Click(this, new EventArgs());
			}
		}

		public bool ControleLogin()
		{
			// Returns true only when both memorising permissions are set and both stored values
			// are non-blank. For example, login "x" with password "" gives false. The & and |
			// operators evaluate both sides, so neither field may be null.
			if (_blnAutoriserMemoLogin & _blnAutoriserMemoPassword) {
				if (_Login.Trim().Length == 0 | _Password.Trim().Length == 0) {
					return false;
				}
			} else {
				return false;
			}
			return true;
		}

		#endregion

		private void chk_MemoriserLogin_CheckedChanged(object sender, EventArgs e)
		{
			// The password option is enabled only while the login is remembered. Unticking the
			// login also clears the password tick.
			if (chk_MemoriserLogin.Checked) {
				chk_MemoriserPassword.Enabled = true;
			} else {
				chk_MemoriserPassword.Enabled = false;
				chk_MemoriserPassword.Checked = false;
			}
		}
	}
}
