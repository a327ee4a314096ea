/*
 * Shows the Modifications text of a given Action in a rich text box. The caller passes the Action
 * through Formulaire_Configurer, and the button only hides the form.
 */
using WelvoMex.Entity;
using System;
using System.Windows.Forms;

namespace WelvoMex
{
    public partial class frm_Detail_Modification : Form
    {
        Entity.Action oAction;

        public frm_Detail_Modification()
        {
            InitializeComponent();
        }

        public void Formulaire_Configurer(global::WelvoMex.Entity.Action p_Action)
        {
            oAction = p_Action;

            Afficher();
        }


        private void Afficher()
        {
            // This throws if Formulaire_Configurer was given a null Action.
            this.rtb_Modifications.Text = oAction.Modifications;
        }


        private void btn_Nouveau_Click(object sender, EventArgs e)
        {
            this.Hide();
        }
    }
}
