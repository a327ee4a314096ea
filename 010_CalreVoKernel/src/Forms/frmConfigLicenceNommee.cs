/*
 * Dialog that edits the manager's SLN_Path folder. The caller must call Formulaire_Configurer
 * after construction to set the title, label and current path; without it the text box starts
 * empty. The folder can be typed or picked with a browser, and OK writes it back to the manager
 * only when it names an existing directory; Annuler closes with Cancel and leaves the manager
 * untouched.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Réglage du dossier partagé des licences nommées (SLN_Path) du produit. OK n'est possible
    /// qu'avec un dossier existant.
    /// </summary>
    public class frmConfigLicenceNommee : Form
    {
        private readonly claLicenceManager _oLicenceManager;
        private readonly string _strProduit;
        private readonly Label lbl_Chemin = new Label();
        private readonly TextBox txt_Chemin = new TextBox();
        private readonly Button btn_Parcourir = new Button();
        private readonly Button btn_OK = new Button();
        private readonly Button btn_Annuler = new Button();

        public frmConfigLicenceNommee(ref claLicenceManager p_oLicenceManager, string p_strProduit)
        {
            _oLicenceManager = p_oLicenceManager;
            // A null product becomes empty, so the title then starts with " - ".
            _strProduit = p_strProduit ?? string.Empty;

            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(520, 110);

            lbl_Chemin.SetBounds(12, 12, 496, 18);
            txt_Chemin.SetBounds(12, 34, 400, 22);
            btn_Parcourir.Text = "Parcourir...";
            btn_Parcourir.SetBounds(418, 33, 90, 24);
            btn_Parcourir.Click += btn_Parcourir_Click;
            btn_OK.Text = "OK";
            btn_OK.SetBounds(322, 72, 90, 27);
            // OK carries no DialogResult of its own: its handler sets one only after validation,
            // so an invalid folder keeps the dialog open.
            btn_OK.Click += btn_OK_Click;
            btn_Annuler.Text = "Annuler";
            btn_Annuler.SetBounds(418, 72, 90, 27);
            btn_Annuler.DialogResult = DialogResult.Cancel;
            AcceptButton = btn_OK;
            CancelButton = btn_Annuler;
            Controls.AddRange(new Control[] { lbl_Chemin, txt_Chemin, btn_Parcourir, btn_OK, btn_Annuler });
        }

        public void Formulaire_Configurer()
        {
            Text = _strProduit + " - Licences nommées";
            lbl_Chemin.Text = "Dossier partagé des licences nommées :";
            txt_Chemin.Text = _oLicenceManager.SLN_Path;
        }

        private void btn_Parcourir_Click(object sender, EventArgs e)
        {
            using (FolderBrowserDialog dlg = new FolderBrowserDialog())
            {
                // The browser opens on whatever folder is currently typed.
                dlg.SelectedPath = txt_Chemin.Text;
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    txt_Chemin.Text = dlg.SelectedPath;
            }
        }

        private void btn_OK_Click(object sender, EventArgs e)
        {
            // Surrounding spaces are dropped, and the trimmed value is the one stored in the
            // manager.
            string strChemin = txt_Chemin.Text.Trim();
            if (strChemin.Length == 0 || !Directory.Exists(strChemin))
            {
                MessageBox.Show(this, "Le dossier '" + strChemin + "' n'existe pas.", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            _oLicenceManager.SLN_Path = strChemin;
            // Setting DialogResult closes the modal dialog with OK.
            DialogResult = DialogResult.OK;
        }
    }
}
