/*
 * Dialog for choosing the SQL server, showing the session database name and setting automatic
 * session purging. Formulaire_Configurer must run first. It stores the claAppConnect, loads the
 * day count and purge flag, localizes the captions and, through Afficher(true), picks the local or
 * network option from the stored server name. Opening the combo's drop-down scans the network for
 * servers. After an OK result, the caller reads ServeurSQL, Epuration_Auto_Active and
 * Nombre_Jours_Session.
 */
using System;
using System.Windows.Forms;
using ObvaLio;
using AppConnect.Bases;
using AppConnect;


namespace WelvoMex
{
    /// <summary>
    /// Formulaire de saisie des paramètres d'accès au serveur distant
    /// </summary>
    public partial class frm_SelectionServeur : Form
    {
        //Variable de classe
        private claAppConnect oAppConnect;

        //Constructeur
        public frm_SelectionServeur()
        {
            InitializeComponent();

            // This stays null until Formulaire_Configurer runs. Set_Language, Afficher(true) and
            // searchSQLServers (outside batch mode) all dereference it.
            oAppConnect = null;
        }

        //Propriété
        public string ServeurSQL
        {
            get
            {
                // When the local option is selected, the combo text is ignored and this machine's
                // name is returned. Afficher applies the same test when it treats that name as
                // local.
                if (rdb_EnReseau.Checked == true)
                    return cmb_ServeurSQL.Text;
                else
                    return System.Environment.MachineName;
            }
        }

        public bool Epuration_Auto_Active
        {
            get
            {
                return chk_Active.Checked;
            }
            set
            {
                chk_Active.Checked = value;
                // The day box is editable only while auto-purge is on, which is the same rule
                // lstb_action_Change applies when the user toggles the check box.
                txt_Jours.ReadOnly = !value;
            }
        }

        public int Nombre_Jours_Session
        {
            get
            {
                return (int)txt_Jours.Value;
            }
            set
            {
                txt_Jours.Value = value;
            }
        }

        //Méthodes publiques
        public void Formulaire_Configurer(claAppConnect p_oAppConnect) 
        {
            oAppConnect = p_oAppConnect;

            Nombre_Jours_Session = oAppConnect.NbJourSessions;
            Epuration_Auto_Active = oAppConnect.Epuration_Auto_Active;

            Set_Language();
            Afficher(true);
        }


        private void Set_Language()
        {
            lbl_Serveur.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6383), ResourceStringDecoder.LookupString(6397));
            rdb_local.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6152), ResourceStringDecoder.LookupString(6145));
            rdb_EnReseau.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6167), ResourceStringDecoder.LookupString(6550));
            txt_Nom_Base.LabelText = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6652), ResourceStringDecoder.LookupString(6645));
            this.Text = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6608), ResourceStringDecoder.LookupString(6441));
            txt_Jours.LabelText = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6458), ResourceStringDecoder.LookupString(6451));
            chk_Active.LabelText = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6458), ResourceStringDecoder.LookupString(6499));
        }


        //Méthodes privées

        //Active ou non la zone A supprimer
        private void lstb_action_Change(object sender, EventArgs e)
        {
            txt_Jours.ReadOnly = !chk_Active.Checked;
        }

        private void Afficher(bool p_Initialier = false)
        {
            if (p_Initialier == true)
            {
                // An empty, blank or this-machine server name counts as local. Any other name is
                // copied into the combo before the network option is checked, so ServeurSQL
                // returns that name.
                if (String.IsNullOrWhiteSpace(oAppConnect.Serveur_SQL) || oAppConnect.Serveur_SQL == System.Environment.MachineName)
                {
                    rdb_local.Checked = true;
                }
                else
                {
                    cmb_ServeurSQL.Text = oAppConnect.Serveur_SQL;
                    rdb_EnReseau.Checked = true;
                }
                txt_Nom_Base.Text = oAppConnect.NomBase_Session;
            }

            // This runs on every call, including radio changes, so the server combo is enabled
            // only while the network option is checked.
            cmb_ServeurSQL.Enabled = rdb_EnReseau.Checked;
        }

        //Recherche des serveurs SQL disponibles sur le réseau
        private void searchSQLServers()
        {
            // The list is rebuilt from scratch each time the drop-down opens, so servers no longer
            // found drop out.
            cmb_ServeurSQL.Items.Clear();

            // The progress display is started and stopped only outside batch mode, while the scan
            // itself runs either way.
            if (!claGlobalInfo.ModeBatch)
            {
                oAppConnect.Bag.Progression.Start();

                oAppConnect.Bag.Progression.Titre = oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6828),
                                                        ResourceStringDecoder.LookupString(6815));
                oAppConnect.Bag.Progression.ModifierProgression1(0, oAppConnect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7075),
                                                                    ResourceStringDecoder.LookupString(7093)));
            }


            AppConnect.Bases.claCollectionSQLSERVER instance = new AppConnect.Bases.claCollectionSQLSERVER();
            foreach (AppConnect.Bases.claInstanceSQLSERVER i in instance.Instances)
            {
                // Only entries whose instance name equals one fixed looked-up value are kept, and
                // their server name is added rather than the whole instance.
                if (i.NomInstance == ResourceStringDecoder.LookupString(7062))
                {
                    cmb_ServeurSQL.Items.Add(i.NomServeur);
                }
            }

            if (!claGlobalInfo.ModeBatch)
                oAppConnect.Bag.Progression.Stop();

            this.BringToFront();

            instance = null;
        }


        private void button1_Click(object sender, EventArgs e)
        {
            Afficher(false);
        }

        private void rdb_local_CheckedChanged(object sender, EventArgs e)
        {
            Afficher(false);
        }

        //Bouton Valider
        private void button1_Click_1(object sender, EventArgs e)
        {
            // When the form is shown with ShowDialog, setting DialogResult closes it, and the
            // caller then reads the server and purge settings.
            this.DialogResult = DialogResult.OK;
        }

        //Bouton Annuler
        private void button2_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        //Liste le longs des serveurs SQL disponibles sur le réseau
        private void cmb_ServeurSQL_DropDown(object sender, EventArgs e)
        {
            searchSQLServers();
        }

        private void txt_Jours_Validated(object sender, EventArgs e)
        {
            // Shows the cut-off date, which is today minus the entered days, e.g. 30 days on 31
            // March gives 1 March. The date is passed with default ToString formatting as an extra
            // argument to the localized text.
            lbl_date.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7729), ResourceStringDecoder.LookupString(7755), DateTime.Now.Date.AddDays(-(int)txt_Jours.Value).ToString());
        }

    }
}
