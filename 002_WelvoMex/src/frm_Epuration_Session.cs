/*
 * Collects one date and returns it through Date_Limite. Formulaire_configurer presets that date
 * and localizes the captions. The caller then shows the form and checks DialogResult. Both buttons
 * only hide the form, so its value can still be read afterwards.
 */
using System;
using System.Windows.Forms;
using ObvaLio;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire de saisie des paramètres d'épration des sessions
    /// </summary>
    public partial class frm_Epuration_Session : Form
    {

        public DateTime Date_Limite
        {
            get
            {
                return txt_Date.BoxDate;
            }
        }

        public frm_Epuration_Session()
        {
            InitializeComponent();
        }


        public void Formulaire_configurer()
        {
            // The default is the first day of the previous month. Any day in March gives 1
            // February, and in January AddMonths(-1) rolls back to 1 December of the prior year.
            txt_Date.BoxDate = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1).AddMonths(-1);

            Set_Language();
        }

        private void Set_Language()
        {
            // Each caption comes from the localization bag of the claAppConnect singleton, under
            // TextKeys.ResourceCategory, with two looked-up strings as arguments.
            this.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7315), ResourceStringDecoder.LookupString(7393));
            txt_Date.LabelText = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7375), ResourceStringDecoder.LookupString(7518));
            btn_Annuler.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7871), ResourceStringDecoder.LookupString(7860));
            btn_Valider.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7820), ResourceStringDecoder.LookupString(7813));
        }


        private void btn_Valider_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Hide();
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Hide();
        }
    }
}
