using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Fenêtre "A propos" : application, version, logo, liens et copyright des composants. Ouverte
    /// pour la licence (p_blnLicence), elle montre aussi l'état de la licence et permet d'enregistrer
    /// une clé d'activation, qui sera contrôlée à la prochaine ouverture de la licence.
    /// </summary>
    public class frmAProposDe : Form
    {
        /// <summary>
        /// Raised by the update button; with no subscriber the null-conditional invoke makes a
        /// click do nothing.
        /// </summary>
        public delegate void OnRechercheMAJEventHandler();
        public event OnRechercheMAJEventHandler OnRechercheMAJ;

        /// <summary>
        /// Load and f_Afficher_Licence test this for null, but btn_EnregistrerCle_Click calls it
        /// directly, so the key button expects a manager to be present.
        /// </summary>
        private readonly claLicenceManager _oLicenceManager;
        private readonly bool _blnLicence;
        /// <summary>
        /// Keys are the link texts shown and values the addresses kept in each link's Tag; entries
        /// must be added through DicUrl before the form is shown, since only Load reads them.
        /// </summary>
        private readonly Dictionary<string, string> _dicUrl = new Dictionary<string, string>();

        private readonly PictureBox pic_Logo = new PictureBox();
        private readonly Label lbl_Application = new Label();
        private readonly Label lbl_Version = new Label();
        private readonly FlowLayoutPanel pnl_Liens = new FlowLayoutPanel();
        private readonly TextBox txt_Composants = new TextBox();
        private readonly GroupBox grp_Licence = new GroupBox();
        private readonly Label lbl_EtatLicence = new Label();
        private readonly TextBox txt_Cle = new TextBox();
        private readonly Button btn_EnregistrerCle = new Button();
        private readonly Button btn_RechercheMAJ = new Button();
        private readonly Button btn_Fermer = new Button();

        public frmAProposDe(ref claLicenceManager p_oLicenceManager, bool p_blnLicence)
        {
            _oLicenceManager = p_oLicenceManager;
            _blnLicence = p_blnLicence;

            StartPosition = FormStartPosition.CenterScreen;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            // Licence mode is 130 pixels taller, which is room for the licence group (top 296,
            // height 124); the button row below is placed from this height.
            ClientSize = new Size(520, p_blnLicence ? 470 : 340);

            pic_Logo.SetBounds(0, 0, 520, 80);
            pic_Logo.SizeMode = PictureBoxSizeMode.CenterImage;
            lbl_Application.SetBounds(12, 90, 496, 22);
            lbl_Application.Font = new Font(Font.FontFamily, 11f, FontStyle.Bold);
            lbl_Version.SetBounds(12, 114, 496, 18);
            pnl_Liens.SetBounds(12, 136, 496, 60);
            pnl_Liens.FlowDirection = FlowDirection.TopDown;
            txt_Composants.SetBounds(12, 200, 496, 90);
            txt_Composants.Multiline = true;
            txt_Composants.ReadOnly = true;
            txt_Composants.ScrollBars = ScrollBars.Vertical;

            grp_Licence.Text = "Licence";
            grp_Licence.SetBounds(12, 296, 496, 124);
            lbl_EtatLicence.SetBounds(10, 20, 476, 36);
            txt_Cle.SetBounds(10, 60, 476, 22);
            btn_EnregistrerCle.Text = "Enregistrer la clé d'activation";
            btn_EnregistrerCle.SetBounds(286, 88, 200, 27);
            btn_EnregistrerCle.Click += btn_EnregistrerCle_Click;
            grp_Licence.Controls.AddRange(new Control[] { lbl_EtatLicence, txt_Cle, btn_EnregistrerCle });
            // The group is always added but only visible in licence mode; in the 340-pixel layout
            // it would overlap the button row, which is why it stays hidden there.
            grp_Licence.Visible = p_blnLicence;

            // 39 is the 27-pixel button height plus a 12-pixel margin: 470 puts the buttons at
            // 431, 340 puts them at 301.
            int intHautBoutons = ClientSize.Height - 39;
            btn_RechercheMAJ.Text = "Rechercher une mise à jour";
            btn_RechercheMAJ.SetBounds(12, intHautBoutons, 200, 27);
            btn_RechercheMAJ.Click += (s, e) => OnRechercheMAJ?.Invoke();
            btn_Fermer.Text = "Fermer";
            btn_Fermer.SetBounds(418, intHautBoutons, 90, 27);
            btn_Fermer.DialogResult = DialogResult.OK;
            // Enter and Escape both act on Fermer, so the dialog always closes with
            // DialogResult.OK.
            AcceptButton = btn_Fermer;
            CancelButton = btn_Fermer;

            Controls.AddRange(new Control[] { pic_Logo, lbl_Application, lbl_Version, pnl_Liens, txt_Composants, grp_Licence, btn_RechercheMAJ, btn_Fermer });
            // Content is filled at Load rather than here so that Logo, DicUrl and the other
            // properties set after construction are taken into account.
            Load += frmAProposDe_Load;
        }

        public Image IconPng { get; set; }
        public Image Logo { get; set; }
        public Color BackColorLogo { get; set; } = Color.White;

        /// <summary>
        /// Liens affichés : texte, adresse.
        /// </summary>
        public Dictionary<string, string> DicUrl
        {
            get { return _dicUrl; }
        }

        public bool RechercheMAJActivee { get; set; }
        public string Texte_Copyright_Composants { get; set; } = string.Empty;

        private void frmAProposDe_Load(object sender, EventArgs e)
        {
            string strApplication = _oLicenceManager == null ? string.Empty : _oLicenceManager.Texte_Application;
            Text = "A propos de " + strApplication;
            // Only a Bitmap offers GetHicon; any other image type, or null, leaves the default
            // form icon.
            if (IconPng is Bitmap)
                Icon = System.Drawing.Icon.FromHandle(((Bitmap)IconPng).GetHicon());
            pic_Logo.Image = Logo;
            pic_Logo.BackColor = BackColorLogo;
            lbl_Application.Text = strApplication;
            // With no manager or no version text the label stays empty instead of showing a bare
            // "Version ".
            lbl_Version.Text = _oLicenceManager == null || string.IsNullOrEmpty(_oLicenceManager.Version_Application) ? string.Empty : "Version " + _oLicenceManager.Version_Application;
            // One LinkLabel per entry, stacked top to bottom in the 60-pixel panel in the
            // dictionary's enumeration order.
            foreach (KeyValuePair<string, string> oLien in _dicUrl)
            {
                LinkLabel lnk = new LinkLabel();
                lnk.AutoSize = true;
                lnk.Text = oLien.Key;
                lnk.Tag = oLien.Value;
                lnk.LinkClicked += lnk_LinkClicked;
                pnl_Liens.Controls.Add(lnk);
            }
            txt_Composants.Text = Texte_Copyright_Composants ?? string.Empty;
            txt_Composants.Visible = txt_Composants.Text.Length > 0;
            btn_RechercheMAJ.Visible = RechercheMAJActivee;
            f_Afficher_Licence();
        }

        private void f_Afficher_Licence()
        {
            // Nothing to show outside licence mode or without a manager; the group is already
            // hidden in the first case.
            if (!_blnLicence || _oLicenceManager == null)
                return;
            string strMessage = _oLicenceManager.Message;
            // An empty manager message is replaced by a default status text.
            lbl_EtatLicence.Text = strMessage.Length > 0 ? strMessage : "Licence ouverte.";
            txt_Cle.Text = _oLicenceManager.Cle_Activation;
        }

        private void btn_EnregistrerCle_Click(object sender, EventArgs e)
        {
            // On success a confirmation replaces the status; on failure the manager's own Message
            // is shown.
            if (_oLicenceManager.Enregistrer_Cle(txt_Cle.Text))
                lbl_EtatLicence.Text = "La clé d'activation est enregistrée ; elle sera contrôlée à la fermeture de cette fenêtre.";
            else
                lbl_EtatLicence.Text = _oLicenceManager.Message;
        }

        private static void lnk_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string strAdresse = Convert.ToString(((LinkLabel)sender).Tag);
            if (string.IsNullOrWhiteSpace(strAdresse))
                return;
            if (!strAdresse.Contains("://") && strAdresse.StartsWith("www.", StringComparison.OrdinalIgnoreCase))
                strAdresse = "http://" + strAdresse;
            try
            {
                // UseShellExecute lets the system's registered handler open the address rather
                // than treating it as an executable path.
                Process.Start(new ProcessStartInfo(strAdresse) { UseShellExecute = true });
            }
            catch (Exception)
            {
                // No browser: the address stays readable in the link.
            }
        }
    }
}
