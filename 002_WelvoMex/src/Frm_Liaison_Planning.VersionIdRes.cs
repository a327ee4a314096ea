/*
 * Lets the user choose a SQL Server host, either this machine or a remote one running the
 * SQLEXPRESS_VSW instance, and then a planning database on that host. The caller builds the dialog
 * with an environment, sets Serveur and Identifiant_Planning when editing, and then calls
 * Formulaire_Configurer before showing it. The remote host list is filled on the first drop-down
 * only. The planning list is reloaded when the radio choice changes, when a server is selected,
 * when a typed host loses focus, or on Return in the planning list, and f_Agencer_Formulaire then
 * re-derives which controls are usable. OK stores the choice only after f_Valider_Formulaire
 * passes; Tester checks access without closing the dialog.
 */
using AppConnect;
using AppConnect.Classes;
using ObvaLio;
using ObvaLio.DataLayer;
using DirectPlanning.DTO;
using DirectPlanning_DTO;
using Microsoft.SqlServer.Management.Smo;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Xml.Serialization;
using CalreVo.Controls;
using CalreVo.Data;

namespace WelvoMex
{
    public partial class frm_Liaison_Planning : Form
    {
        /// <summary>
        /// Supplied by the constructor; its Bag builds the planning used by the access test, and
        /// its progression indicator is stopped before each test result is shown.
        /// </summary>
        private claEnvironnement _oEnvironnement = null;
        private WelvoMex.eTypeSaisie _ModeSaisie;
        /// <summary>
        /// Set once the server list has been bound and never reset here, so later drop-downs reuse
        /// the first enumeration.
        /// </summary>
        private bool _blnlstCharge = false;
        /// <summary>
        /// Read by Formulaire_Configurer in Modification mode and overwritten by
        /// f_Valider_Formulaire, with either the local machine instance or the text typed in the
        /// server box.
        /// </summary>
        private string _strServeur = string.Empty;
        private string _strNomPlanning = string.Empty;
        private int _IDPlanning = 0;
        private string _strLogin = string.Empty;
        private string _strPassword = string.Empty;
        /// <summary>
        /// Remote host text of the last planning load. A remote reload for the same text returns at
        /// once, so repeated events for one host do not reconnect or show the same error again.
        /// </summary>
        private string _strLastServeur = string.Empty;

        public string Serveur
        {
            get { return _strServeur; }
            set { _strServeur = value; }
        }

        public string Nom_Planning
        {
            get { return _strNomPlanning; }
        }

        public int Identifiant_Planning
        {
            get { return _IDPlanning; }
            // Also derives Nom_Planning from the id: for example, 12 gives "directplanning12".
            set
            {
                _IDPlanning = value;
                _strNomPlanning = "directplanning" + _IDPlanning;
            }
        }

        public string Login
        {
            get { return _strLogin; }
        }

        public string Password
        {
            get { return _strPassword; }
        }

        /// <summary>
        /// Localisation runs after InitializeComponent because it overwrites the designer texts.
        /// </summary>
        public frm_Liaison_Planning(claEnvironnement p_Env)
        {
            InitializeComponent();
            _oEnvironnement = p_Env;
            Formulaire_Localiser();
        }

        /// <summary>
        /// Must be called after Serveur and Identifiant_Planning are set, because Modification mode
        /// reads them to preselect both lists. The planning list is then loaded for the current
        /// radio state, which is local by default.
        /// </summary>
        public void Formulaire_Configurer(WelvoMex.eTypeSaisie p_ModeSaisie)
        {
            _ModeSaisie = p_ModeSaisie;
            switch (p_ModeSaisie)
            {
                case WelvoMex.eTypeSaisie.Consultation:
                    break;
                case WelvoMex.eTypeSaisie.Ajout:
                    break;
                case WelvoMex.eTypeSaisie.Modification:
                    cbo_Serveur.SelectedValue = _strServeur;
                    cbo_Planning.SelectedValue = _IDPlanning;
                    break;
                case WelvoMex.eTypeSaisie.Suppression:
                    break;
            }
            f_Charger_Liste_Planning_DP("Locahost");
            // The load preselects the first base, so the saved planning is selected again.
            if (p_ModeSaisie == WelvoMex.eTypeSaisie.Modification)
                cbo_Planning.SelectedValue = _IDPlanning;
            // Layout runs last because the read-only states depend on the selections made by the
            // load.
            f_Agencer_Formulaire();
        }

        /// <summary>
        /// Each caption comes from the shared resource bag through a key, with the French text
        /// given as the third argument.
        /// </summary>
        private void Formulaire_Localiser()
        {
            Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0116", "Lier un planning");
            cbo_Planning.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0117", "Planning :");
            rdo_Distant.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0118", "Sur l'ordinateur distant :");
            rdo_Local.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0119", "Sur cet ordinateur");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0041", "Annuler");
            btn_Tester.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0111", "Tester");
            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0070", "OK");
        }

        private void f_Charger_Formulaire()
        {
        }

        /// <summary>
        /// Enumerates SQL Server instances, keeps those named SQLEXPRESS_VSW on other machines, and
        /// binds them as cboItem entries whose value and display are both the host name.
        /// </summary>
        private void f_Charger_Liste_Serveurs_DP()
        {
            // Captured before the rebinding, which can change Text, so that a host the user typed
            // survives.
            string strServeur = cbo_Serveur.Text;
            bool strSelection = false;
            List<WelvoMex.cboItem> listServeurs = new List<WelvoMex.cboItem>();

            //Si la liste est déjà chargée
            if (_blnlstCharge)
            {
                return;
            }

            Cursor = Cursors.WaitCursor;
            claCollectionSQLSERVER oCollectionSqlServer = null;
            // Lets the wait cursor show before the enumeration blocks the UI thread.
            System.Windows.Forms.Application.DoEvents();
            oCollectionSqlServer = new claCollectionSQLSERVER();
            cbo_Serveur.DataSource = null;
            foreach (claInstanceSQLSERVER oServer in oCollectionSqlServer.Instances)
            {
                // The local machine is left out because the "this computer" radio already covers
                // it.
                if (oServer.NomInstance == "SQLEXPRESS_VSW")
                {
                    //On ajoute dans la liste tous les serveurs sauf le locaHos
                    if (oServer.NomServeur != Environment.MachineName)
                    {
                        listServeurs.Add(new WelvoMex.cboItem(oServer.NomServeur, oServer.NomServeur));
                        if (oServer.NomServeur == strServeur)
                        {
                            strSelection = true;
                        }
                    }
                }
            }
            cbo_Serveur.ValueMember = "Valeur";
            cbo_Serveur.DisplayMember = "Affichage";
            cbo_Serveur.DataSource = listServeurs;
            cbo_Serveur.Visible = true;
            _blnlstCharge = true;

            Cursor = Cursors.Default;
            System.Windows.Forms.Application.DoEvents();
            // Restores the typed text. For example, if the user typed SRV02 and SRV01 and SRV02
            // are found, SRV02 is also selected; if it is not found, the text stays as a free
            // entry with no selection.
            cbo_Serveur.Text = strServeur;
            if (strSelection)
            {
                cbo_Serveur.SelectedValue = strServeur;
            }
        }

        /// <summary>
        /// Resolves the host from the radio state, tests a connection to Master on that host's
        /// SQLEXPRESS_VSW instance, and binds the bases found into the planning list. A failed
        /// connection or an empty server leaves the list read-only. Each return path shown resets
        /// the cursor.
        /// </summary>
        private void f_Charger_Liste_Planning_DP(string p_strServeur)
        {
            claInstanceSQLSERVER oServer = new claInstanceSQLSERVER();

            string strServeur = cbo_Serveur.Text;
            Cursor = Cursors.WaitCursor;
            if (rdo_Local.Checked)
            {
                oServer.NomServeur = Environment.MachineName;
                // Clearing the stored text means a later remote load always runs.
                _strLastServeur = string.Empty;
            }
            else if (rdo_Distant.Checked)
            {
                if (_strLastServeur == strServeur)
                {
                    Cursor = Cursors.Default;
                    return;
                }
                // Recorded before validation, so an invalid host is reported only once until its
                // text changes.
                _strLastServeur = strServeur;
                if (cbo_Serveur.SelectedItem != null)
                {
                    // The text was edited after a list pick, so the selection is dropped and
                    // SelectedValue becomes null; the typed text then takes precedence.
                    if (((WelvoMex.cboItem)cbo_Serveur.SelectedItem).Affichage != cbo_Serveur.Text)
                    {
                        cbo_Serveur.SelectedIndex = -1;
                        cbo_Serveur.Text = strServeur;
                    }
                }
                if (string.IsNullOrWhiteSpace(cbo_Serveur.Text))
                {
                    Cursor = Cursors.Default;
                    return;
                }
                //Si le format n'est pas un format d'adresse hote (note: "localhost" est valide)
                if (System.Uri.CheckHostName(cbo_Serveur.Text) == System.UriHostNameType.Unknown)
                {
                    //Si la valeur qu'on a en mémoire ne correspond pas à une adresse IP ou un nom de poste
                    if (cbo_Serveur.SelectedValue == null || System.Uri.CheckHostName((string)cbo_Serveur.SelectedValue) == System.UriHostNameType.Unknown)
                    {
                        MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0313", "Le nom de poste ou l'adresse IP saisie n'est pas correct"), Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                        Cursor = Cursors.Default;
                        return;
                    }
                }

                //On modifie le serveur que si une valeur a été sélectionnée dans la liste
                oServer.NomServeur = (string)cbo_Serveur.SelectedValue;

                //Sinon, on tolère la sélection manuelle par l'utilisateur
                if (cbo_Serveur.SelectedValue == null)
                {
                    try
                    {
                        oServer.NomServeur = cbo_Serveur.Text;
                    }
                    catch (Exception)
                    {
                        Cursor = Cursors.Default;
                        return;
                    }
                }
            }

            // The instance name is fixed for both the local and the remote case.
            oServer.NomInstance = "SQLEXPRESS_VSW";
            oServer.Id = 0;

            claFileInfo fileInfo = new claFileInfo();
            fileInfo.HostName = oServer.Serveur_Instance;
            // Targets Master rather than a planning base, since this step only checks that the
            // server is reachable and lists its bases.
            fileInfo.FilePath = "Master";

            CalreVo.Data.claCollectionBasesSQLSERVER oCollectionBases = null;

            ObvaLio.DataLayer.claDataBasePlanning oSDD_Planning = new ObvaLio.DataLayer.claDataBasePlanning(fileInfo);

            if (!oSDD_Planning.Test_Serveur())
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0314", "La connexion au serveur a échoué.") + Environment.NewLine + oSDD_Planning.ErrorMsg, Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                Cursor = Cursors.Default;
                cbo_Planning.ReadOnly = true;
            }
            else
            {
                // Unbound before the new list is assigned, so a failed load does not keep the
                // bases of the previous host.
                cbo_Planning.DataSource = null;
                oCollectionBases = oSDD_Planning.collectionBases;
                if (oCollectionBases.ListeBases.Count == 0)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0315", "Le serveur ne contient aucune base Direct Planning."), Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                    Cursor = Cursors.Default;
                    cbo_Planning.ReadOnly = true;
                }
                else
                {
                    cbo_Planning.ValueMember = "Numero_Base";
                    cbo_Planning.DisplayMember = "Numero_Description_Base";
                    cbo_Planning.DataSource = oCollectionBases.ListeBases;
                    // Preselects the first base, so the planning list and the credential fields
                    // become usable at once.
                    cbo_Planning.SelectedValue = oCollectionBases.ListeBases[0].Id;
                    cbo_Planning.ReadOnly = false;
                    Cursor = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// Builds the server name the same way as validation for the local case, opens the selected
        /// planning with the user and password fields, and reports the outcome in a message box. It
        /// returns false without any message when no server item or no planning is selected.
        /// </summary>
        private bool f_Tester_Acces_Planning()
        {
            claBag oBag = _oEnvironnement.Bag;
            claPlanningLier OPlanning = null;
            string strServeur = string.Empty;
            int _IDPlanning = 0;

            if (rdo_Local.Checked)
            {
                // For example, machine PC01 gives "PC01\sqlexpress_vsw".
                strServeur = Environment.MachineName + @"\sqlexpress_vsw";
            }
            else
            {
                // The remote case needs an entry picked from the list, so a host that was only
                // typed cannot be tested.
                if (cbo_Serveur.SelectedItem == null)
                {
                    return false;
                }
                strServeur = ((WelvoMex.cboItem)cbo_Serveur.SelectedItem).Valeur.ToString();
            }

            if (cbo_Planning.SelectedValue == null)
            {
                return false;
            }
            _IDPlanning = (int)cbo_Planning.SelectedValue;
            OPlanning = new claPlanningLier(oBag, strServeur, _IDPlanning);

            if (!OPlanning.Tester(txt_User.Text, txt_Password.Text))
            {
                _oEnvironnement.Application.Bag.Progression.Stop();
                MessageBox.Show(this,
                  claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0316", "L'ouverture du planning a échoué"),
                  claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0084", "Attention"),
                  MessageBoxButtons.OK,
                  MessageBoxIcon.Warning);
            }
            else
            {
                _oEnvironnement.Application.Bag.Progression.Stop();
                MessageBox.Show(this,
                  claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0317", "Le test de connexion au planning est réussi."),
                  claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0445", "Information"),
                  MessageBoxButtons.OK,
                  MessageBoxIcon.Information);
            }
            return true;
        }

        /// <summary>
        /// Local mode disables the server box and colours it salmon. The planning list is editable
        /// in local mode or when a server entry is selected, and the credential fields only when a
        /// planning is selected.
        /// </summary>
        private void f_Agencer_Formulaire()
        {
            if (rdo_Local.Checked)
            {
                cbo_Serveur.Enabled = false;
                cbo_Serveur.BackColor = System.Drawing.Color.Salmon;
            }
            else
            {
                cbo_Serveur.Enabled = true;
                cbo_Serveur.BackColor = System.Drawing.Color.White;
            }

            if (cbo_Serveur.SelectedIndex >= 0 || rdo_Local.Checked)
            {
                cbo_Planning.ReadOnly = false;
            }
            else
                cbo_Planning.ReadOnly = true;

            if (cbo_Planning.SelectedIndex >= 0)
            {
                txt_User.ReadOnly = false;
                txt_Password.ReadOnly = false;
            }
            else
            {
                txt_User.ReadOnly = true;
                txt_Password.ReadOnly = true;
            }
        }

        /// <summary>
        /// Writes _strServeur and, through Identifiant_Planning, Nom_Planning, even when a later
        /// check fails. It returns false when no planning is selected, when the server is blank,
        /// when the id is zero or less, or on any exception, such as a SelectedValue that is not an
        /// int.
        /// </summary>
        private bool f_Valider_Formulaire()
        {
            try
            {
                if (cbo_Planning.SelectedValue == null)
                {
                    return false;
                }
                if (rdo_Local.Checked)
                    _strServeur = Environment.MachineName + @"\sqlexpress_vsw";
                else
                    _strServeur = cbo_Serveur.Text;
                Identifiant_Planning = (int)cbo_Planning.SelectedValue;

                if (string.IsNullOrWhiteSpace(_strServeur) || _IDPlanning <= 0)
                { return false; }

                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        #region Evènements du formulaire

        private void cbo_Planning_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void btn_Tester_Click(object sender, EventArgs e)
        {
            f_Tester_Acces_Planning();
        }

        /// <summary>
        /// When validation fails, the dialog stays open and no message is shown.
        /// </summary>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            if (f_Valider_Formulaire())
            {
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Server enumeration happens only when the list is opened; later openings reuse the bound
        /// list.
        /// </summary>
        private void cbo_Serveur_DropDown(object sender, EventArgs e)
        {
            f_Charger_Liste_Serveurs_DP();
        }
        /// <summary>
        /// Layout runs before the load, so the planning list's read-only state follows the new
        /// selection before the load sets it again.
        /// </summary>
        private void cbo_Serveur_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            f_Agencer_Formulaire();
            f_Charger_Liste_Planning_DP((string)cbo_Serveur.SelectedValue);
        }

        /// <summary>
        /// Fires when this radio is checked and also when it is unchecked. Each time, the planning
        /// list is reloaded for whichever radio is checked at that moment, and the layout is then
        /// updated.
        /// </summary>
        private void rdo_Local_CheckedChanged(object sender, EventArgs e)
        {
            f_Charger_Liste_Planning_DP("Localhost");
            f_Agencer_Formulaire();
        }

        private void rdo_Distant_CheckedChanged(object sender, EventArgs e)
        {
            f_Agencer_Formulaire();
        }

        /// <summary>
        /// KeyPreview lets the form see Escape even when a child control has focus.
        /// </summary>
        private void frm_Liaison_Planning_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                Close();
            }
        }

        /// <summary>
        /// Return in the planning list reloads bases for the current server box text.
        /// </summary>
        private void cbo_Planning_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                f_Charger_Liste_Planning_DP(cbo_Serveur.Text);
            }
        }

        private void cbo_Planning_Load(object sender, EventArgs e)
        {
        }
        private void cbo_Serveur_KeyPress(object sender, KeyPressEventArgs e)
        {
        }
        /// <summary>
        /// A host that was typed but not picked from the list triggers a load when focus leaves the
        /// box. The planning list is made editable first so that the load can fill it.
        /// </summary>
        private void cbo_Serveur_Leave(object sender, EventArgs e)
        {
            if (cbo_Serveur.SelectedIndex == -1 && cbo_Serveur.Text != string.Empty)
            {
                cbo_Planning.ReadOnly = false;
                f_Charger_Liste_Planning_DP(cbo_Serveur.Text);
            }
        }
        #endregion Fin Evènements du formulaire
    }
}
