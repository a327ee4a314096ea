/*
 * Small dialog where the user picks one of three automatic colour actions with radio buttons, read
 * back through Action. The caller calls Formulaire_Configurer to localise the texts, shows the
 * form, then checks DialogResult. The OK and cancel buttons set OK or Cancel and hide the form
 * instead of closing it.
 */
using System;

using System.Windows.Forms;
using CalreVo.Data;

namespace ObvaLio
{
    public partial class frmPickerActionCouleur : Form
    {
        public frmPickerActionCouleur(claBag p_oBag)
        {
            InitializeComponent();
            _oBag = p_oBag;
        }

        private claBag _oBag;

        /// <summary>
        /// The radio buttons are tested in order, and the third action is returned when neither of
        /// the first two is checked. The designer checks rdo_Couleur_Auto, so Action_Couleur_Auto
        /// is the starting answer.
        /// </summary>
        public eTypeActionCouleur Action
        {
            get
            {
                if (rdo_Blanc.Checked)
                    return eTypeActionCouleur.Action_Mettre_A_Blanc;
                if (rdo_Couleur_Auto.Checked)
                    return eTypeActionCouleur.Action_Couleur_Auto;
                return eTypeActionCouleur.Action_Seulement_Blanc;
            }
        }

        public void Formulaire_Configurer()
        {
            Formulaire_Localiser();
        }

        private void Formulaire_Localiser()
        {
            // Each caption is looked up by its resource key, with the French text as fallback.
            lbl_Explications.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0574", "Veuillez choisir une action :");
            rdo_Blanc.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0575", "Mettre à blanc l'ensemble des éléments.");
            rdo_Couleur_Auto.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0576", "Attribuer automatiquement une couleur à chacun des éléments.");
            rdo_Uniquement_Blanc.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0577", "Attribuer automatiquement une couleur uniquement aux éléments encore à blanc.");
            Text = _oBag.Local.GetText(Asy.Id_Res, "_#0547", "Attribuer automatiquement les couleurs");
            btn_Annuler.Text = _oBag.Local.GetText(Asy.Id_Res, "_#1109", "Annuler");
            btn_OK.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0566", "OK");
        }

        /// <summary>
        /// Escape is handled in two places: this override closes the form, and
        /// frmPickerCouleur_PreviewKeyDown sets Cancel and hides it.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }

        private void frmPickerCouleur_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                Hide();
            }
        }
        private void btn_OK_Click(object sender, EventArgs e)
        {
            // Hides instead of closing, which leaves the form and its radio buttons in place for
            // the caller to read through Action.
            DialogResult = DialogResult.OK;
            Hide();
        }

        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Hide();
        }
    }
}
