/*
 * A WinForms dialog that picks a SQL Server host and one of its databases, can test a login
 * against that base, and on OK stores the server name and base id for the caller to read back
 * through the public properties. The caller creates it with an environment, may set Serveur and
 * Identifiant_Planning, then calls Formulaire_Configurer before showing it. The radio buttons and
 * server combo events call pRechargerListeBDD, which probes the host and fills the base combo, and
 * pConfigurerAffichageFormulaire, which locks or unlocks controls from the current selections.
 * _Temp and _Chargement are shared guards that stop repeated reloads of the same base list and
 * repeated network browsing.
 */
using System;
using System.Drawing;

using System.Windows.Forms;
using System.Collections.Generic;

using CalreVo.Controls;
using CalreVo.Data;

using AppConnect;
using AppConnect.Classes;

using ObvaLio;
using ObvaLio.DataLayer;

using WelvoMex;
using ApplicationBag = ObvaLio.claBag;

namespace WelvoMex
{
    public class frm_Liaison_Planning : Form
    {
        /// <summary>
        /// Supplies the Bag given to claPlanningLier and the application progression that
        /// pConnecterPlanning stops after a test.
        /// </summary>
        private claEnvironnement _Environnement;
        private WelvoMex.eTypeSaisie _ModeSaisie;

        #region Variable(s) de travail

        /// <summary>
        /// Set to true once pRechargerListeServeur has filled the server list, and nothing resets
        /// it, so the network browse runs at most once per dialog instance and later drop-downs
        /// reuse that list.
        /// </summary>
        private bool _Chargement;

        private string _Serveur;
        /// <summary>
        /// Only the Identifiant_Planning setter writes this, so it follows the id set by the
        /// caller, not the id that pValider stores on OK.
        /// </summary>
        private string _NomPlanning;
        private int _IdPlanning;
        private string _ProfilName;
        private string _ProfilPass;

        #endregion

        /// <summary>
        /// Server text used by the last remote reload; pRechargerListeBDD returns early when
        /// cbxServeur.Text still equals it, and local mode clears it so the next remote choice
        /// always reloads.
        /// </summary>
        private string _Temp;

        #region Contrôle(s)

        private VSComboBox cbxBasesdedonnees;
        private VSTextBox txtUtilisateur;
        private VSTextBox txtMotDePasse;
        private Button btnAnnuler;
        private Button btnOk;
        private Button btnTester;
        private RadioButton rdbActuelneLocal;
        private RadioButton rdbServeurDistant;
        private ComboBox cbxServeur;

        #endregion

        #region Propriété public(s)

        /// <summary>
        /// Le nom du serveur
        /// </summary>
        public string Serveur
        {
            set { _Serveur = value; }
            get { return _Serveur; }
        }

        /// <summary>
        /// Le nom du planning.
        /// </summary>
        public string Nom_Planning
        {
            get { return _NomPlanning; }
        }

        /// <summary>
        /// L'identifiant du planning.
        /// </summary>
        public int Identifiant_Planning
        {
            // Setting the id also derives the name, e.g. 12 gives "BD_12"; set it before
            // Formulaire_Configurer so Modification mode can preselect that base.
            set{ _IdPlanning = value;this._NomPlanning = "BD_" + _IdPlanning.ToString(); }
            get { return _IdPlanning; }
        }

        /// <summary>
        /// Le login utilisé pour se connecter au planning
        /// </summary>
        public string Login
        {
            get { return _ProfilName; }
        }

        /// <summary>
        /// Le mot de passe utilisé pour se connecter au planning
        /// </summary>
        public string Password
        {
            get { return _ProfilPass; }
        }

        #endregion

        #region Constructeur(s)

        public frm_Liaison_Planning(claEnvironnement p_Env)
        {
            // Must run first: pInitialiserMessages writes Text and LabelText on the controls this
            // call creates.
            InitializeComponent();

            this._Environnement = p_Env;

            //Chargement
            this._Chargement = false;

            //Variables de travail
            this._Serveur = String.Empty;
            this._NomPlanning = String.Empty;
            this._IdPlanning = 0;
            this._ProfilName = String.Empty;
            this._ProfilPass = String.Empty;
            this._Temp = String.Empty;

            //Chargement initial du formulaire
            this.pInitialiserMessages();
        }

        #endregion

        /// <summary>
        /// Configure l'apparence de la fenêtre selon le mode de saisie demandé.
        /// </summary>
        /// <param name="p_ModeSaisie">Le mode de saisie demandé.</param>
        public void Formulaire_Configurer(WelvoMex.eTypeSaisie p_ModeSaisie)
        {
            this._ModeSaisie = p_ModeSaisie;

            // Only Modification acts here, preselecting server and base from Serveur and
            // Identifiant_Planning; the other modes keep the designer defaults.
            switch (p_ModeSaisie)
            {
                case WelvoMex.eTypeSaisie.Consultation :
                    break;

                case WelvoMex.eTypeSaisie.Ajout :
                    break;

                case WelvoMex.eTypeSaisie.Modification :
                    
                    cbxServeur.SelectedValue = this._Serveur;
                    cbxBasesdedonnees.SelectedValue = this._IdPlanning;
                    break;

                case WelvoMex.eTypeSaisie.Suppression :
                    break;

            }

            // The reload binds a fresh list and selects its first base, which is why the
            // Modification id is applied again just after it.
            this.pRechargerListeBDD(ResourceStringDecoder.LookupString(58216));
            if (p_ModeSaisie == WelvoMex.eTypeSaisie.Modification)
                cbxBasesdedonnees.SelectedValue = this._IdPlanning;
            // Run last so enabled and read-only states reflect the lists that were just loaded.
            this.pConfigurerAffichageFormulaire();
        }

        #region Méthode(s) privée(s)

        /// <summary>
        /// Initialise les messages du formulaire à partir des resources multilangues.
        /// </summary>
        private void pInitialiserMessages()
        {
            //Titre
            this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58211), ResourceStringDecoder.LookupString(58224));
            //Libellés
            cbxBasesdedonnees.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58179), ResourceStringDecoder.LookupString(58194));
            rdbServeurDistant.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58543), ResourceStringDecoder.LookupString(58510));
            rdbActuelneLocal.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58603), ResourceStringDecoder.LookupString(58592));
            //Boutons
            btnAnnuler.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58613), ResourceStringDecoder.LookupString(58921));
            btnTester.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58913), ResourceStringDecoder.LookupString(58918));
            btnOk.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(58943), ResourceStringDecoder.LookupString(58932));
        }

        /// <summary>
        /// Browses SQL Server instances visible on the network, keeps hosts whose instance name
        /// matches a fixed resource value, binds them as cboItem entries, then restores whatever
        /// the user had typed.
        /// </summary>
        private void pRechargerListeServeur()
        {
            // Captured before the DataSource is reset, because rebinding replaces the combo text.
            string strNomServeur = cbxServeur.Text;

            bool boolServeurExiste = false;

            claCollectionSQLSERVER colInstance;

            List<cboItem> listeSaisieDossierItem;

            bool bLoaded = this._Chargement;

            if (bLoaded)
                return;

            this.Cursor = Cursors.WaitCursor;

            colInstance = null;

            listeSaisieDossierItem = new List<cboItem>();

            // Lets the wait cursor paint before the instance enumeration blocks the UI thread.
            Application.DoEvents();

            colInstance = new claCollectionSQLSERVER();

            cbxServeur.DataSource = null;

            foreach (claInstanceSQLSERVER item in colInstance.Instances)
            {
                if (item.NomInstance == ResourceStringDecoder.LookupString(58889))
                {
                    // The local machine is left out; it is reached through the local radio option
                    // instead.
                    if (item.NomServeur != Environment.MachineName)
                    {
                        listeSaisieDossierItem.Add(new cboItem(item.NomServeur, item.NomServeur));

                        if (item.NomServeur == strNomServeur)
                        {
                            // le serveur à rechercher existe
                            boolServeurExiste = true;
                        }
                    }
                }
            }

            // These names must match cboItem properties, and they are set before DataSource so the
            // binding uses them.
            cbxServeur.ValueMember = "Valeur";
            cbxServeur.DisplayMember = "Affichage";
            cbxServeur.DataSource = listeSaisieDossierItem;

            cbxServeur.Visible = true;

            this._Chargement = true;

            this.Cursor = Cursors.Default;

            Application.DoEvents();

            // The typed text is put back in every case, but SelectedValue is only set when it
            // matches a listed host, so free-text names stay unselected.
            cbxServeur.Text = strNomServeur;

            if (boolServeurExiste)
            {
                cbxServeur.SelectedValue = strNomServeur;
            }
        }

        /// <summary>
        /// Works out the target host from the radio buttons and cbxServeur, probes it, and binds
        /// its databases to cbxBasesdedonnees with the first selected. Every exit path puts the
        /// cursor back to Default, and a failed probe or empty server leaves the base combo
        /// read-only.
        /// </summary>
        private void pRechargerListeBDD(string p_NomBD)
        {
            claInstanceSQLSERVER colInstance = new claInstanceSQLSERVER();

            string strNomServeur = cbxServeur.Text;

            this.Cursor = Cursors.WaitCursor;

            if (rdbActuelneLocal.Checked)
            {
                colInstance.NomServeur = Environment.MachineName;
                // Clearing the guard means switching back to remote reloads even if the same
                // server name is chosen again.
                _Temp = String.Empty;
            }
            else if (rdbServeurDistant.Checked)
            {
                //pas de rechargement à faire
                if (_Temp == strNomServeur)
                {
                    this.Cursor = Cursors.Default;
                    return;
                }
                // Recorded before the checks below, so a name rejected there is not retried until
                // the text changes.
                _Temp = strNomServeur;

                if (cbxServeur.SelectedItem != null)
                {
                    //l'utilisateur ne s'est pas servi de la liste défilante
                    //il a inséré dans la zone de saisie un texte arbitraire
                    if (((cboItem)cbxServeur.SelectedItem).Affichage != cbxServeur.Text)
                    {
                        // Clearing the index makes SelectedValue null so the typed text is used at
                        // the fallback below; the next line restores the text in case the clear
                        // erased it.
                        cbxServeur.SelectedIndex = -1;
                        cbxServeur.Text = strNomServeur;
                    }
                }

                if (String.IsNullOrWhiteSpace(cbxServeur.Text))
                {
                    this.Cursor = Cursors.Default;
                    return;
                }

                // CheckHostName returns Unknown for text that is neither a DNS name nor an IP
                // address, e.g. "srv 01" with a space; the error shows only when the selected list
                // value is not valid either.
                if (Uri.CheckHostName(cbxServeur.Text) == UriHostNameType.Unknown)
                {
                    //le serveur saisi libre n'existe pas
                    if (cbxServeur.SelectedValue == null || Uri.CheckHostName((string)cbxServeur.SelectedValue) == UriHostNameType.Unknown)
                    {
                        MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6174), ResourceStringDecoder.LookupString(6252)), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);

                        this.Cursor = Cursors.Default;
                        return;
                    }
                }

                // Prefers the list value; when the user typed a name not in the list,
                // SelectedValue is null and the raw text is used.
                colInstance.NomServeur = (string)cbxServeur.SelectedValue;
                if (cbxServeur.SelectedValue == null)
                {
                    //le serveur saisi libre n'existe pas
                    try
                    {
                        colInstance.NomServeur = cbxServeur.Text;
                    }
                    catch (Exception)
                    {
                        this.Cursor = Cursors.Default;
                        return;
                    }
                }
            }

            // Instance name comes from a fixed resource and Id is 0, so the probe does not depend
            // on the caller's values.
            colInstance.NomInstance = ResourceStringDecoder.LookupString(6231);

            colInstance.Id = 0;

            claFileInfo fic = new claFileInfo();

            fic.HostName = colInstance.Serveur_Instance;
            fic.FilePath = ResourceStringDecoder.LookupString(6564);

            DataBaseConnect dataBase = new DataBaseConnect(fic);

            // If the server does not answer, the base list is emptied, the combo becomes read-only
            // and the reload stops.
            if (dataBase.Test_Serveur() == false)
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6589), ResourceStringDecoder.LookupString(6578)) + Environment.NewLine + dataBase.ErrorMsg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);

                this.Cursor = Cursors.Default;

                cbxBasesdedonnees.DataSource = null;

                cbxBasesdedonnees.ReadOnly = true;
                return;
            }

            // Cleared before reading the bases so a failed or empty result never leaves an older
            // server's list showing.
            cbxBasesdedonnees.DataSource = null;
            //récupération des bases de données du serveur
            AppConnect.Bases.claCollectionBasesSQLSERVER bases = dataBase.collectionBases;

            //il n'y a aucune base sur le serveur
            if (bases.ListeBases.Count == 0)
            {
                // DataSource was already cleared above, so the combo shows nothing while
                // read-only.
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(6919), ResourceStringDecoder.LookupString(6940)), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);

                this.Cursor = Cursors.Default;
                cbxBasesdedonnees.ReadOnly = true;
                return;
            }

            //alimente la combo des bases de données
            cbxBasesdedonnees.ValueMember = "Id";
            // Id values are later cast to int by pConnecterPlanning and pValider, so that property
            // must stay an int.
            cbxBasesdedonnees.DisplayMember = "NomBase_ML";

            cbxBasesdedonnees.DataSource = bases.ListeBases;
            // The first base is selected by default; Formulaire_Configurer overrides it in
            // Modification mode.
            cbxBasesdedonnees.SelectedValue = bases.ListeBases[0].Id;
            cbxBasesdedonnees.ReadOnly = false;

            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Tests the login against the chosen base. It returns false when remote mode has no
        /// list item selected or no base is selected, and true whether or not the login passed.
        /// </summary>
        private bool pConnecterPlanning()
        {
            ApplicationBag Bag = this._Environnement.Bag;

            claPlanningLier planningLier = null;

            string strNomInstance = String.Empty;
            int intIdBase = 0;

            if (rdbActuelneLocal.Checked)
            {
                // Local mode builds the instance from the machine name plus a fixed resource
                // suffix; remote mode uses the Valeur of the chosen list item.
                strNomInstance = Environment.MachineName + ResourceStringDecoder.LookupString(7219);
            }
            else
            {
                if (cbxServeur.SelectedItem == null)
                    return false;

                strNomInstance = ((cboItem)cbxServeur.SelectedItem).Valeur.ToString();
            }

            if (cbxBasesdedonnees.SelectedValue == null)
                return false;

            intIdBase = (int)cbxBasesdedonnees.SelectedValue;

            planningLier = new claPlanningLier(Bag, strNomInstance, intIdBase);

            // Each branch stops the application progression indicator, except in batch mode,
            // before showing its own message box.
            if (planningLier.Tester(txtUtilisateur.Text, txtMotDePasse.Text) == false)
            {
                if (!claGlobalInfo.ModeBatch)
                    (this._Environnement.Application.Bag).Progression.Stop();

                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7924), ResourceStringDecoder.LookupString(7885)), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7726), ResourceStringDecoder.LookupString(7719)), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else
            {
                if (!claGlobalInfo.ModeBatch)
                    (this._Environnement.Application.Bag).Progression.Stop();

                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(7695), ResourceStringDecoder.LookupString(7709)), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4799), ResourceStringDecoder.LookupString(4788)), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            return true;
        }

        /// <summary>
        /// Derives control states from selections: the server combo is disabled and tinted in local
        /// mode, the base combo is editable with a listed server or in local mode, and the login
        /// boxes are editable once a base is selected. The login boxes are hidden by the designer,
        /// so their state only matters if they are shown.
        /// </summary>
        private void pConfigurerAffichageFormulaire()
        {
            bool isLocal = rdbActuelneLocal.Checked;

            if (isLocal)
            {
                cbxServeur.Enabled = false;
                cbxServeur.BackColor = Color.Salmon;
            }
            else
            {
                cbxServeur.Enabled = true;
                cbxServeur.BackColor = System.Drawing.Color.White;
            }

            // Example: remote mode with a typed server not in the list gives SelectedIndex -1, so
            // the base combo stays read-only until Leave_Serveur unlocks it.
            if (cbxServeur.SelectedIndex >= 0 || rdbActuelneLocal.Checked)
            {
                cbxBasesdedonnees.ReadOnly = false;
            }
            else
                cbxBasesdedonnees.ReadOnly = true;

            if (cbxBasesdedonnees.SelectedIndex >= 0)
            {
                txtUtilisateur.ReadOnly = false;
                txtMotDePasse.ReadOnly = false;
            }
            else
            {
                txtUtilisateur.ReadOnly = true;
                txtMotDePasse.ReadOnly = true;
            }
        }

        /// <summary>
        /// Copies the chosen server and base into _Serveur and _IdPlanning and returns false for no
        /// base, a blank server, an id of 0 or less, or any exception. The fields are written
        /// before the checks, so a rejected attempt still changes Serveur and Identifiant_Planning.
        /// </summary>
        private bool pValider()
        {
            try
            {
                if (cbxBasesdedonnees.SelectedValue == null)
                    return false;

                if (rdbActuelneLocal.Checked)
                    _Serveur = Environment.MachineName + ResourceStringDecoder.LookupString(4842);
                else
                    _Serveur = cbxServeur.Text;

                // The cast throws if the bound value is not an int, which the catch turns into
                // false.
                _IdPlanning = (int)cbxBasesdedonnees.SelectedValue;

                if (String.IsNullOrWhiteSpace(_Serveur) || _IdPlanning <= 0)
                    return false;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Evènement(s)

        private void Click_BtnTester(object sender, EventArgs e)
        {
            // The result is ignored; a test never closes the dialog.
            this.pConnecterPlanning();
        }

        private void Click_BtnOk(object sender, EventArgs e)
        {
            // The dialog closes only when validation passes; otherwise it stays open with no
            // message.
            bool boolValide = pValider();
            if (boolValide)
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }

        private void Click_BtnAnnuler(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The network browse happens on the first drop-down only, guarded by _Chargement.
        /// </summary>
        private void DropDown_BtnListeServeur(object sender, EventArgs e)
        {
            this.pRechargerListeServeur();
        }

        private void SelectedIndexChanged_Serveur(object sender, EventArgs e)
        {
            // States are refreshed first; the reload then reads cbxServeur.Text and the radio
            // buttons itself.
            pConfigurerAffichageFormulaire();

            pRechargerListeBDD((string)cbxServeur.SelectedValue);
        }

        /// <summary>
        /// Only the local radio's CheckedChanged is wired here, and it fires both when local is
        /// checked and when it is unchecked, so switching in either direction reloads the bases.
        /// </summary>
        private void AutoCheckLocalReseau(object sender, EventArgs eventArgs)
        {
            pRechargerListeBDD(ResourceStringDecoder.LookupString(4809));

            pConfigurerAffichageFormulaire();
        }

        /// <summary>
        /// Wired to the remote radio; it only refreshes states, since the local radio's handler
        /// does the reload for the same switch.
        /// </summary>
        private void AutoCheckOption(object sender, EventArgs eventArgs)
        {
            pConfigurerAffichageFormulaire();
        }

        private void SelectedIndexChanged_BDD(object sender, EventArgs e)
        {
        }

        private void KeyDown_frmLiaisonPlanning(object sender, KeyEventArgs e)
        {
            // KeyPreview is enabled in the designer, so Escape reaches this handler whichever
            // control has focus.
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        private void KeyDown_cbxServeur(object sender, KeyEventArgs e)
        {
            // This handler is wired to the base combo's KeyDown; Return there reloads the bases
            // from the server text.
            if (e.KeyCode == Keys.Return)
            {
                this.pRechargerListeBDD(cbxServeur.Text);
            }
        }

        private void Load_CbxServeur(object sender, EventArgs e)
        {
        }

        private void KeyPress_cbxServeur(object sender, KeyPressEventArgs e)
        {
        }

        private void Leave_Serveur(object sender, EventArgs e)
        {
            // A typed server that matches no list entry unlocks the base combo and triggers a
            // reload, which returns early if the text equals the last loaded server.
            if (cbxServeur.SelectedIndex == -1 && cbxServeur.Text != String.Empty)
            {
                cbxBasesdedonnees.ReadOnly = false;
                pRechargerListeBDD(cbxServeur.Text);
            }
        }
        #endregion

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Releases the designer container only on explicit disposal, not during finalization.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Liaison_Planning));
            cbxBasesdedonnees = new VSComboBox();
            txtUtilisateur = new VSTextBox();
            txtMotDePasse = new VSTextBox();
            btnAnnuler = new System.Windows.Forms.Button();
            btnOk = new System.Windows.Forms.Button();
            btnTester = new System.Windows.Forms.Button();
            rdbActuelneLocal = new System.Windows.Forms.RadioButton();
            rdbServeurDistant = new System.Windows.Forms.RadioButton();
            cbxServeur = new System.Windows.Forms.ComboBox();
            SuspendLayout();
            //
            // cbxBasesdedonnees
            //
            cbxBasesdedonnees.BoxWidth = 200;
            cbxBasesdedonnees.DropDownHeight = 106;
            cbxBasesdedonnees.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbxBasesdedonnees.DropDownWidth = 200;
            cbxBasesdedonnees.ImageList = null;
            cbxBasesdedonnees.Item0ForeColor = System.Drawing.Color.Blue;
            cbxBasesdedonnees.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
            cbxBasesdedonnees.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(4654), 8.25F);
            cbxBasesdedonnees.LabelText = ResourceStringDecoder.LookupString(4618);
            cbxBasesdedonnees.Location = new System.Drawing.Point(12, 62);
            cbxBasesdedonnees.Name = ResourceStringDecoder.LookupString(4613);
            cbxBasesdedonnees.SelectedKey = null;
            cbxBasesdedonnees.Size = new System.Drawing.Size(436, 21);
            cbxBasesdedonnees.TabIndex = 3;
            cbxBasesdedonnees.SelectedIndexChanged += SelectedIndexChanged_BDD;
            cbxBasesdedonnees.Load += Load_CbxServeur;
            cbxBasesdedonnees.KeyDown += KeyDown_cbxServeur;
            //
            // txtUtilisateur
            //
            txtUtilisateur.Autoscaling = true;
            txtUtilisateur.BoxWidth = 200;
            txtUtilisateur.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(4654), 8.25F);
            txtUtilisateur.LabelText = ResourceStringDecoder.LookupString(4624);
            txtUtilisateur.Location = new System.Drawing.Point(12, 89);
            txtUtilisateur.Name = ResourceStringDecoder.LookupString(4706);
            txtUtilisateur.ShowTooltipOnText = true;
            txtUtilisateur.Size = new System.Drawing.Size(436, 20);
            txtUtilisateur.TabIndex = 4;
            txtUtilisateur.ToolTipLButton = "";
            txtUtilisateur.ToolTipRButton = "";
            txtUtilisateur.ToolTipRButton2 = "";
            txtUtilisateur.Visible = false;
            //
            // txtMotDePasse
            //
            txtMotDePasse.Autoscaling = true;
            txtMotDePasse.BoxWidth = 200;
            txtMotDePasse.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(4654), 8.25F);
            txtMotDePasse.LabelText = ResourceStringDecoder.LookupString(4733);
            txtMotDePasse.Location = new System.Drawing.Point(12, 115);
            txtMotDePasse.Name = ResourceStringDecoder.LookupString(4673);
            txtMotDePasse.PasswordChar = '*';
            txtMotDePasse.ShowTooltipOnText = true;
            txtMotDePasse.Size = new System.Drawing.Size(436, 20);
            txtMotDePasse.TabIndex = 3;
            txtMotDePasse.ToolTipLButton = "";
            txtMotDePasse.ToolTipRButton = "";
            txtMotDePasse.ToolTipRButton2 = "";
            txtMotDePasse.Visible = false;
            //
            // btnAnnuler
            //
            btnAnnuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btnAnnuler.Location = new System.Drawing.Point(370, 100);
            btnAnnuler.Name = ResourceStringDecoder.LookupString(4700);
            btnAnnuler.Size = new System.Drawing.Size(75, 23);
            btnAnnuler.TabIndex = 7;
            btnAnnuler.Text = ResourceStringDecoder.LookupString(5789);
            btnAnnuler.UseVisualStyleBackColor = true;
            btnAnnuler.Click += new System.EventHandler(Click_BtnAnnuler);
            //
            // btnOk
            //
            btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            btnOk.Location = new System.Drawing.Point(289, 100);
            btnOk.Name = ResourceStringDecoder.LookupString(5866);
            btnOk.Size = new System.Drawing.Size(75, 23);
            btnOk.TabIndex = 6;
            btnOk.Text = ResourceStringDecoder.LookupString(5887);
            btnOk.UseVisualStyleBackColor = true;
            btnOk.Click += new System.EventHandler(Click_BtnOk);
            //
            // btnTester
            //
            btnTester.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            btnTester.Location = new System.Drawing.Point(12, 100);
            btnTester.Name = ResourceStringDecoder.LookupString(5833);
            btnTester.Size = new System.Drawing.Size(75, 23);
            btnTester.TabIndex = 5;
            btnTester.Text = ResourceStringDecoder.LookupString(5826);
            btnTester.UseVisualStyleBackColor = true;
            btnTester.Click += new System.EventHandler(Click_BtnTester);
            //
            // rdbActuelneLocal
            //
            rdbActuelneLocal.AutoSize = true;
            rdbActuelneLocal.Checked = true;
            rdbActuelneLocal.Location = new System.Drawing.Point(12, 12);
            rdbActuelneLocal.Name = ResourceStringDecoder.LookupString(5851);
            rdbActuelneLocal.Size = new System.Drawing.Size(109, 17);
            rdbActuelneLocal.TabIndex = 0;
            rdbActuelneLocal.TabStop = true;
            rdbActuelneLocal.Text = ResourceStringDecoder.LookupString(5845);
            rdbActuelneLocal.UseVisualStyleBackColor = true;
            rdbActuelneLocal.CheckedChanged += new System.EventHandler(AutoCheckLocalReseau);
            //
            // rdbServeurDistant
            //
            rdbServeurDistant.AutoSize = true;
            rdbServeurDistant.Location = new System.Drawing.Point(12, 39);
            rdbServeurDistant.Name = ResourceStringDecoder.LookupString(5670);
            rdbServeurDistant.Size = new System.Drawing.Size(129, 17);
            rdbServeurDistant.TabIndex = 1;
            rdbServeurDistant.Text = ResourceStringDecoder.LookupString(5682);
            rdbServeurDistant.UseVisualStyleBackColor = true;
            rdbServeurDistant.CheckedChanged += new System.EventHandler(AutoCheckOption);
            //
            // cbxServeur
            //
            cbxServeur.FormattingEnabled = true;
            cbxServeur.Location = new System.Drawing.Point(250, 35);
            cbxServeur.Name = ResourceStringDecoder.LookupString(5661);
            cbxServeur.Size = new System.Drawing.Size(197, 21);
            cbxServeur.TabIndex = 2;
            cbxServeur.DropDown += new System.EventHandler(DropDown_BtnListeServeur);
            cbxServeur.SelectedIndexChanged += new System.EventHandler(SelectedIndexChanged_Serveur);
            cbxServeur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(KeyPress_cbxServeur);
            cbxServeur.Leave += new System.EventHandler(Leave_Serveur);
            //
            // frmLiaisonPlanning
            //
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(457, 135);
            Controls.Add(cbxServeur);
            Controls.Add(rdbServeurDistant);
            Controls.Add(rdbActuelneLocal);
            Controls.Add(btnTester);
            Controls.Add(btnOk);
            Controls.Add(btnAnnuler);
            Controls.Add(txtMotDePasse);
            Controls.Add(txtUtilisateur);
            Controls.Add(cbxBasesdedonnees);
            Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(5742))));
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            MinimumSize = new System.Drawing.Size(473, 173);
            Name = ResourceStringDecoder.LookupString(6127);
            ShowInTaskbar = false;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = ResourceStringDecoder.LookupString(2194);
            KeyDown += new System.Windows.Forms.KeyEventHandler(KeyDown_frmLiaisonPlanning);
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion
    }
}
