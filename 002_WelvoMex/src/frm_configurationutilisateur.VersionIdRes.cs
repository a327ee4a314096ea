/*
 * Modal dialog for choosing the interface language and verbose mode. The constructor builds the
 * controls and stores the bag. Formulaire_Initialiser then fills the language list and preselects
 * the current language and verbose flag from claAppConnect, and Formulaire_Localiser applies the
 * texts. OK and Cancel set DialogResult and hide the form rather than closing it. The caller can
 * therefore still read Langue and Mode_Verbeux afterwards.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ObvaLio;
using CalreVo.Controls;

namespace WelvoMex
{
    public class frm_ConfigurationUtilisateur : Form
    {
        /// <summary>
        /// Supplies the localized texts used by both initialisation methods, so it is assigned
        /// before either of them runs.
        /// </summary>
        private claBag _oBag;
        internal VSLanguageBox cbo_Langues;
        private Button btn_Annuler;
        private Button btn_OK;
        private VSCheckBox chk_ModeVerbeux;
        private IContainer components = null;

        public frm_ConfigurationUtilisateur(claBag p_Bag)
        {
            InitializeComponent();

            _oBag = p_Bag;
            Formulaire_Initialiser();
            Formulaire_Localiser();
        }

        /// <summary>
        /// Returns the key of the selected entry, which is one of "fr", "en" or "pl" as added in
        /// Formulaire_Initialiser.
        /// </summary>
        public string Langue => cbo_Langues.SelectedKey.ToString();

        public bool Mode_Verbeux => chk_ModeVerbeux.Checked;

        /// <summary>
        /// The keys are cleared first, so calling this again does not duplicate the three entries.
        /// Selection and check state come from the application's current settings, not from the
        /// bag.
        /// </summary>
        private void Formulaire_Initialiser()
        {
            cbo_Langues.ClearKeys();
            cbo_Langues.AddKey(_oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0248", "Français"), "fr");
            cbo_Langues.AddKey(_oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0249", "Anglais"), "en");
            cbo_Langues.AddKey(_oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0250", "Polonais"), "pl");

            cbo_Langues.SelectedKey = AppConnect.claAppConnect.getLanguage();

            chk_ModeVerbeux.Checked = AppConnect.claAppConnect.Instance().Mode_Verbeux;
        }

        private void Formulaire_Localiser()
        {
            cbo_Langues.LabelText = _oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0251", "Langues");

            btn_Annuler.Text = _oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0041", "Annuler");
            btn_OK.Text = _oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0070", "OK");
            this.Text = _oBag.Local.GetText(WelvoMex.Asy.IdRes, "_#0252", "Configuration des options utilisateur");
            // Unlike the other texts, this label is read through the application singleton's bag
            // rather than _oBag.
            chk_ModeVerbeux.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0065", "Activer le mode verbeux");
        }

        /// <summary>
        /// Setting DialogResult ends a modal ShowDialog. Hide keeps the instance undisposed, so its
        /// properties remain readable.
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Hide();
        }

        private void btn_OK_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            this.Hide();
        }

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
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_ConfigurationUtilisateur));
            this.cbo_Langues = new VSLanguageBox();
            this.btn_Annuler = new Button();
            this.btn_OK = new Button();
            this.chk_ModeVerbeux = new VSCheckBox();
            this.SuspendLayout();
            //
            // cbo_Langues
            //
            this.cbo_Langues.BoxWidth = 200;
            this.cbo_Langues.DropDownHeight = 106;
            this.cbo_Langues.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbo_Langues.DropDownWidth = 200;
            this.cbo_Langues.ImageList = null;
            this.cbo_Langues.Item0ForeColor = Color.Blue;
            this.cbo_Langues.ItemImageMethodSelection = default(eItemImageMethodSelection);
            this.cbo_Langues.LabelFont = new Font("Microsoft Sans Serif", 8.25F);
            this.cbo_Langues.LabelText = "Langue";
            this.cbo_Langues.Location = new Point(12, 12);
            this.cbo_Langues.Name = "cbo_Langues";
            this.cbo_Langues.SelectedKey = null;
            this.cbo_Langues.Size = new Size(450, 21);
            this.cbo_Langues.TabIndex = 8;
            //
            // btn_Annuler
            //
            this.btn_Annuler.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btn_Annuler.Location = new Point(387, 91);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new Size(75, 23);
            this.btn_Annuler.TabIndex = 9;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new EventHandler(this.btn_Annuler_Click);
            //
            // btn_OK
            //
            this.btn_OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btn_OK.Location = new Point(306, 91);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new Size(75, 23);
            this.btn_OK.TabIndex = 10;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new EventHandler(this.btn_OK_Click);
            //
            // chk_ModeVerbeux
            //
            this.chk_ModeVerbeux.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.chk_ModeVerbeux.Check_FlatStyle = FlatStyle.System;
            this.chk_ModeVerbeux.Check_Position = ContentAlignment.MiddleLeft;
            this.chk_ModeVerbeux.ImageList = null;
            this.chk_ModeVerbeux.LabelAutoSize = false;
            this.chk_ModeVerbeux.LabelText = "Activer le mode verbeux";
            this.chk_ModeVerbeux.Location = new Point(262, 49);
            this.chk_ModeVerbeux.Name = "chk_ModeVerbeux";
            this.chk_ModeVerbeux.Size = new Size(200, 21);
            this.chk_ModeVerbeux.TabIndex = 14;
            //
            // frm_ConfigurationUtilisateur
            //
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(474, 126);
            this.Controls.Add(this.chk_ModeVerbeux);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Annuler);
            this.Controls.Add(this.cbo_Langues);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_ConfigurationUtilisateur";
            this.Text = "frm_ConfigurationUtilisateur";
            this.ResumeLayout(false);
        }
    }
}
