/*
 * Presents a modal dialog where the user picks a SQL Server host, either this machine or a network
 * machine, and then one of the planning databases found on its "Direct_Planning" instance. The
 * chosen server and identifier are exposed through public properties once Valider succeeds. The
 * caller builds the form with an environment, may preset Serveur and Identifiant_Planning, then
 * calls Formulaire_Configurer, which loads the planning list and syncs control states. After that,
 * server events drive the flow: opening the server drop-down enumerates instances, and selecting,
 * leaving or switching the server source reloads the planning combo through
 * m_Call_Liste_Planning_Affichage.
 */
#region USINGS
using AppConnect.Classes;
#endregion

namespace WelvoMex
{
    /// <summary>
    /// Fenêtre qui propose la liste des planning disponible sur un serveur 
    /// L'utilisateur n'a plus qu'à sélectionner le planning voulu.
    /// </summary>
    public class frm_Liaison_Planning : System.Windows.Forms.Form
    {

        #region VARIABLES INTERNES
        /// <summary>
        /// Environment given to the constructor; its Bag is passed to claPlanningLier when the
        /// Essai button tests a connection.
        /// </summary>
        private AppConnect.Classes.claEnvironnement m_Environnement = null;
        /// <summary>
        /// Mode recorded by Formulaire_Configurer; only Modification changes behaviour, by
        /// reselecting the preset server and planning.
        /// </summary>
        private eTypeSaisie m_ModeSaisie;
        /// <summary>
        /// Guards m_Charger_Serveurs so instance enumeration runs on the first drop-down only;
        /// after it is set to true, nothing in this form sets it back.
        /// </summary>
        private bool m_ServeursCharges = false;
        /// <summary>
        /// Filled by m_Valider_Saisie with "MACHINE\Direct_Planning" in local mode or the raw
        /// server combo text in network mode; the setter lets the caller preset it before
        /// Formulaire_Configurer.
        /// </summary>
        private string m_Serveur = "";
        private string m_NomPlanning = "";
        private int m_IdentifiantPlanning = 0;
        private string m_Login = "";
        private string m_Password = "";
        private System.ComponentModel.IContainer components = null;
        #endregion VARIABLES INTERNES

        #region CONTROLES
        private CalreVo.Controls.VSComboBox cbo_Planning;
        private CalreVo.Controls.VSTextBox txt_Login;
        private CalreVo.Controls.VSTextBox txt_MotDePasse;
        private System.Windows.Forms.Button btn_Annuler;
        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.Button btn_Essai;
        private System.Windows.Forms.RadioButton rdb_ServeurLocal;
        private System.Windows.Forms.RadioButton rdb_ServeurReseau;
        private System.Windows.Forms.ComboBox cbo_Serveur;
        #endregion CONTROLES

        #region INTERFACE EXTERNE
        /// <summary>
        /// Serveur sur lequel le planning est présent
        /// </summary>
        public string Serveur
        {
            get { return m_Serveur; }
            set { m_Serveur = value; }
        }
        /// <summary>
        /// Nom du planning
        /// </summary>
        public string Nom_Planning
        {
            get { return m_NomPlanning; }
        }
        /// <summary>
        /// Identifiant du planning
        /// </summary>
        public int Identifiant_Planning
        {
            get { return m_IdentifiantPlanning; }
            // Setting the identifier also rebuilds the display name, so 12 gives "Planning 12";
            // m_Valider_Saisie assigns through this setter so both fields stay in step.
            set { m_IdentifiantPlanning = value; m_NomPlanning = "Planning " + m_IdentifiantPlanning.ToString(); }
        }
        /// <summary>
        /// Login du planning
        /// </summary>
        public string Login
        {
            get { return m_Login; }
        }
        /// <summary>
        /// Mot de passe du planning
        /// </summary>
        public string Password
        {
            get { return m_Password; }
        }
        #endregion

        /// <summary>
        /// Constructeur de la fenêtre modale
        /// </summary>
        /// <param name="p_Env">Environnement de travail</param>
        public frm_Liaison_Planning(AppConnect.Classes.claEnvironnement p_Env)
        {
            this.InitializeComponent();
            this.m_Environnement = p_Env;
            this.m_ServeursCharges = false;
            this.m_Serveur = System.String.Empty;
            this.m_NomPlanning = System.String.Empty;
            this.m_IdentifiantPlanning = 0;
            this.m_Login = System.String.Empty;
            this.m_Password = System.String.Empty;           
        }
        /// <summary>
        /// Configurer la saisie dans le formulaire
        /// </summary>
        /// <param name="p_ModeSaisie">Mode de saisie utilisé</param>
        public void Formulaire_Configurer(eTypeSaisie p_ModeSaisie)
        {                     
            // The Modification branch applies the preset server and planning before the list is
            // reloaded; the other modes leave the controls as the designer built them.
            this.m_ModeSaisie = p_ModeSaisie;
            switch (p_ModeSaisie)
            {
                case eTypeSaisie.Consultation:
                    break;
                case eTypeSaisie.Ajout:
                    break;
                case eTypeSaisie.Modification:
                    this.cbo_Serveur.SelectedValue = this.m_Serveur;
                    this.cbo_Planning.SelectedValue = this.m_IdentifiantPlanning;
                    break;
                case eTypeSaisie.Suppression:
                    break;
            }            
            // A successful reload replaces the planning DataSource and selects its first entry,
            // which is why the preset identifier is applied again right after.
            this.m_Call_Liste_Planning_Affichage("");
            if (this.m_ModeSaisie == eTypeSaisie.Modification)
                this.cbo_Planning.SelectedValue = this.m_IdentifiantPlanning;
            // Runs last so the read-only states reflect the selections just made.
            this.m_Actualiser_Controles();
        }        
        /// <summary>
        /// Fills the server combo with machines that host an instance named "Direct_Planning",
        /// leaving out this machine, which the local radio button already covers. The typed text is
        /// captured before the DataSource is replaced and written back afterwards, so a name typed
        /// by hand survives the load.
        /// </summary>
        private void m_Charger_Serveurs()
        {
            string _Texte = this.cbo_Serveur.Text;
            bool _Trouve = false;
            if (this.m_ServeursCharges == false)
            {
                this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
                CalreVo.Data.claCollectionSQLSERVER collectionSQLSERVER1 = (CalreVo.Data.claCollectionSQLSERVER)null;                
                System.Collections.Generic.List<cboItem> instancesList = new System.Collections.Generic.List<cboItem>();
                // Lets the wait cursor show before the instance enumeration starts.
                System.Windows.Forms.Application.DoEvents();
                collectionSQLSERVER1 = new CalreVo.Data.claCollectionSQLSERVER();
                this.cbo_Serveur.DataSource = null;
                foreach (CalreVo.Data.claInstanceSQLSERVER instanceSQLSERVER1 in collectionSQLSERVER1.Instances)
                {
                    if (instanceSQLSERVER1.NomInstance == "Direct_Planning")
                    {
                        if (instanceSQLSERVER1.NomServeur != System.Environment.MachineName)
                        {
                            instancesList.Add(new cboItem(instanceSQLSERVER1.NomServeur, instanceSQLSERVER1.NomServeur));                            
                            if (instanceSQLSERVER1.NomServeur == _Texte)
                            {
                                _Trouve = true;
                            }
                        }
                    }
                }
                // Both members receive the server name, so SelectedValue and the displayed text
                // hold the same string.
                this.cbo_Serveur.ValueMember = "Valeur";
                this.cbo_Serveur.DisplayMember = "Affichage";
                this.cbo_Serveur.DataSource = instancesList;
                this.cbo_Serveur.Visible = true;               
                this.m_ServeursCharges = true;
                this.Cursor = System.Windows.Forms.Cursors.Default;
                System.Windows.Forms.Application.DoEvents();
                // If the user typed "SRV01" and that server was found, SelectedValue selects its
                // item; otherwise the text stays as free entry with no item selected.
                this.cbo_Serveur.Text = _Texte;
                if (_Trouve == true)
                {
                    this.cbo_Serveur.SelectedValue = _Texte;
                }
            }
        }
        /// <summary>
        /// Resolves the target server from the radio choice and the server combo, checks it with
        /// claDataBasePlanning.Test_Serveur, and binds the planning combo to the databases it
        /// lists. Each error path restores the default cursor and returns.
        /// </summary>
        private void m_Call_Liste_Planning_Affichage(string p_Serveur)
        {            
            CalreVo.Data.claInstanceSQLSERVER sQLSERVERInstance = new CalreVo.Data.claInstanceSQLSERVER();
            string _Serveur = this.cbo_Serveur.Text;
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            if (this.rdb_ServeurLocal.Checked == true)
            {
                sQLSERVERInstance.NomServeur = System.Environment.MachineName;                
            }
            else
            {
                if (this.rdb_ServeurReseau.Checked == true)
                {
                    // Verification si le texte de la combobox ne correspond pas au texte affiché sous ce value dans le datasource
                    if (this.cbo_Serveur.SelectedItem != null) 
                    {
                        // When the user edited the text after picking an item, the selection is
                        // dropped so the typed text wins: with "SRV01" selected and "SRV02" typed,
                        // the index becomes -1 and the text stays "SRV02".
                        if (((cboItem)this.cbo_Serveur.SelectedItem).Affichage != this.cbo_Serveur.Text)
                        {
                            this.cbo_Serveur.SelectedIndex = -1;
                            this.cbo_Serveur.Text = _Serveur;
                        }
                    }
                    // Blank server text in network mode ends the load quietly, with no message.
                    if (System.String.IsNullOrWhiteSpace(this.cbo_Serveur.Text) == true)
                    {
                        this.Cursor = System.Windows.Forms.Cursors.Default;
                        return;
                    }
                    // CheckHostName returns Unknown for text that is neither a valid DNS name nor
                    // an IP address; the error is shown only when the selected value fails the
                    // same check as well.
                    if (System.Uri.CheckHostName(this.cbo_Serveur.Text) == System.UriHostNameType.Unknown)
                    {
                        if (this.cbo_Serveur.SelectedValue == null || System.Uri.CheckHostName((string)this.cbo_Serveur.SelectedValue) == System.UriHostNameType.Unknown)
                        {
                            System.Windows.Forms.MessageBox.Show(this,
                                "Aucun serveur n'a été trouvé",
                                this.Text,
                                System.Windows.Forms.MessageBoxButtons.OK,
                                System.Windows.Forms.MessageBoxIcon.Hand);
                            this.Cursor = System.Windows.Forms.Cursors.Default;
                            return;
                        }                        
                    }
                    // The selected value is preferred; when no item is selected, the typed text is
                    // used instead.
                    sQLSERVERInstance.NomServeur = (string)this.cbo_Serveur.SelectedValue;
                    if (this.cbo_Serveur.SelectedValue == null)
                    {
                        try
                        {
                            sQLSERVERInstance.NomServeur = this.cbo_Serveur.Text;
                        }
                        catch (System.Exception ex)
                        {
                            this.Cursor = System.Windows.Forms.Cursors.Default;
                            System.Console.WriteLine(ex.Message);
                            return;
                        }                        
                    }
                }
            }
            // The instance name is fixed. Serveur_Instance is read only after both server and
            // instance names are set, and it becomes the host name for the database layer.
            sQLSERVERInstance.NomInstance = "Direct_Planning";
            sQLSERVERInstance.Id = 0;
            ObvaLio.claFileInfo claFileInfo = new ObvaLio.claFileInfo();
            claFileInfo.HostName = sQLSERVERInstance.Serveur_Instance;
            claFileInfo.FilePath = "";
            ObvaLio.DataLayer.claDataBasePlanning _DataBase = new ObvaLio.DataLayer.claDataBasePlanning(claFileInfo);
            if (_DataBase.Test_Serveur() == false)
            {
                System.Windows.Forms.MessageBox.Show(this,
                    "Le serveur SQL n'existe pas" + System.Environment.NewLine + _DataBase.ErrorMsg,
                    this.Text,
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Hand);
                this.Cursor = System.Windows.Forms.Cursors.Default;
                return;
            }
            // The DataSource is cleared before the count check, so a server with no databases
            // leaves the planning combo empty.
            this.cbo_Planning.DataSource = null;
            CalreVo.Data.claCollectionBasesSQLSERVER collectionBasesSQLSERVER = _DataBase.collectionBases;
            if (collectionBasesSQLSERVER.ListeBases.Count == 0)
            {
                System.Windows.Forms.MessageBox.Show(this,
                    "Aucun planning disponible sur ce serveur",
                    this.Text,
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Hand);
                this.Cursor = System.Windows.Forms.Cursors.Default;
                return;
            }
            // Each base is bound by its Id and Description, and the first one is preselected, so a
            // successful load always leaves a planning chosen.
            this.cbo_Planning.ValueMember = "Id";
            this.cbo_Planning.DisplayMember = "Description";
            this.cbo_Planning.DataSource = collectionBasesSQLSERVER.ListeBases;
            this.cbo_Planning.SelectedValue = collectionBasesSQLSERVER.ListeBases[0].Id;
            this.Cursor = System.Windows.Forms.Cursors.Default;
        }
        /// <summary>
        /// Builds "server\Direct_Planning" from the radio choice, then calls claPlanningLier.Tester
        /// with the typed login and password and reports the outcome in a message box. Returns
        /// false only when no server item is selected in network mode or the planning value is not
        /// an int; otherwise it returns true whatever the test result.
        /// </summary>
        private bool m_Tester_Connexion()
        {
            AppConnect.Classes.claBagDPC bagDpc = this.m_Environnement.Bag;
            AppConnect.Classes.claPlanningLier planningLier = null;
            string server = string.Empty;
            int identifiant = 0;
            if (this.rdb_ServeurLocal.Checked == true)
            {
                server = System.Environment.MachineName + "\\Direct_Planning";
            }
            else
            {
                if (this.cbo_Serveur.SelectedItem == null)
                    return false;                
                // Reads Valeur from the selected item, so a server name typed by hand with no
                // matching item is caught by the null check above.
                server = ((cboItem)this.cbo_Serveur.SelectedItem).Valeur.ToString() + "\\Direct_Planning";
            }            
            // The is test also covers null, which is the value when nothing is selected.
            if (!(this.cbo_Planning.SelectedValue is int))
                return false;
            identifiant = (int)this.cbo_Planning.SelectedValue;
            planningLier = new
                AppConnect.Classes.claPlanningLier(bagDpc,
                server,
                identifiant);
            if (planningLier.Tester(
                this.txt_Login.Text,
                this.txt_MotDePasse.Text
                ) == false)
            {
                System.Windows.Forms.MessageBox.Show(this,
                    "Impossible de se connecter avec cet utilisateur",
                    "WelvoMex",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Exclamation);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(this,
                    "La connexion est réussie",
                    "WelvoMex",
                    System.Windows.Forms.MessageBoxButtons.OK,
                    System.Windows.Forms.MessageBoxIcon.Asterisk);
            }            
            return true;
        }
        /// <summary>
        /// Local mode disables the server combo and paints it salmon. The planning combo becomes
        /// editable once a server item is selected or local mode is on, and the login fields once a
        /// planning is selected.
        /// </summary>
        private void m_Actualiser_Controles()
        {
            if (this.rdb_ServeurLocal.Checked == true)
            {
                this.cbo_Serveur.Enabled = false;
                this.cbo_Serveur.BackColor = System.Drawing.Color.Salmon;
            }
            else
            {
                this.cbo_Serveur.Enabled = true;
                this.cbo_Serveur.BackColor = System.Drawing.Color.White;
            }            
            if ((this.cbo_Serveur.SelectedIndex >= 0) || (this.rdb_ServeurLocal.Checked == true))
            {
                this.cbo_Planning.ReadOnly = false;
            }
            else this.cbo_Planning.ReadOnly = true;
            if (this.cbo_Planning.SelectedIndex >= 0)
            {
                this.txt_Login.ReadOnly = false;
                this.txt_MotDePasse.ReadOnly = false;
            }
            else
            {                
                this.txt_Login.ReadOnly = true;
                this.txt_MotDePasse.ReadOnly = true;
            }
        }
        /// <summary>
        /// Writes the server and identifier that the public properties return, and returns false
        /// when the server is blank or the identifier is 0 or less, which keeps the dialog open.
        /// For example, network mode with empty text gives false.
        /// </summary>
        private bool m_Valider_Saisie()
        {
            if (this.rdb_ServeurLocal.Checked == true)
            {
                this.m_Serveur = System.Environment.MachineName + "\\Direct_Planning";
            }
            else
            {
                // Takes the raw text, so a typed name not in the list is accepted; no instance
                // suffix is added in this branch.
                this.m_Serveur = (string)this.cbo_Serveur.Text;
            }            
            // Goes through the property setter so the planning name follows; a non-int value
            // becomes 0 and fails the check below.
            this.Identifiant_Planning = (this.cbo_Planning.SelectedValue is int) ? (int)this.cbo_Planning.SelectedValue : 0;
            if (System.String.IsNullOrWhiteSpace(this.m_Serveur) == true || this.m_IdentifiantPlanning <= 0)
                return false;
            return true;
        }

        #region EVENEMENTS
        private void cbo_Planning_SelectedIndexChanged(object sender, System.EventArgs p_Args)
        {
        }
        /// <summary>
        /// Messages are shown inside m_Tester_Connexion; the handler only acts on its return value.
        /// </summary>
        private void btn_Essai_Click(object sender, System.EventArgs p_Args)
        {
            if (this.m_Tester_Connexion() == false)
                return;
        }
        private void btn_Valider_Click(object sender, System.EventArgs p_Args)
        {
            if (this.m_Valider_Saisie() == false)
                return;
            // DialogResult is set to OK only after validation passes, so the caller reads the
            // properties only when they are filled.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();            
        }
        private void btn_Annuler_Click(object sender, System.EventArgs p_Args)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }
        /// <summary>
        /// Enumeration waits until the list is first opened, so the dialog does not wait for it
        /// when it is shown.
        /// </summary>
        private void cbo_Serveur_DropDown(object sender, System.EventArgs p_Args)
        {
            this.m_Charger_Serveurs();
        }
        private void cbo_Serveur_SelectedIndexChanged(object sender, System.EventArgs p_Args)
        {
            this.m_Actualiser_Controles();
            // Control states are refreshed before the planning list is reloaded for the new
            // selection.
            this.m_Call_Liste_Planning_Affichage((string)this.cbo_Serveur.SelectedValue);
        }
        /// <summary>
        /// Switching to network mode also raises this event, as the local button becomes unchecked.
        /// The reload then takes the network branch and, with empty server text, returns quietly.
        /// </summary>
        private void rdb_ServeurLocal_CheckedChanged(object sender, System.EventArgs p_Args)
        {
            string buffer = "";
            this.m_Call_Liste_Planning_Affichage(buffer);
            this.m_Actualiser_Controles();
        }
        private void rdb_ServeurReseau_CheckedChanged(object sender, System.EventArgs p_Args)
        {
            this.m_Actualiser_Controles();
        }
        /// <summary>
        /// KeyPreview, set in InitializeComponent, lets the form receive Escape even when a child
        /// control has focus.
        /// </summary>
        private void frm_Liaison_Planning_KeyDown(object sender, System.Windows.Forms.KeyEventArgs p_KeyEvent)
        {
            if (p_KeyEvent.KeyCode == System.Windows.Forms.Keys.Escape)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                Close();
            }
        }
        private void cbo_Planning_KeyDown(object sender, System.Windows.Forms.KeyEventArgs p_KeyEvent)
        {
            if (p_KeyEvent.KeyCode == System.Windows.Forms.Keys.Return)
            {
                // Enter in the planning combo reloads the list for the current server text.
                this.m_Call_Liste_Planning_Affichage(this.cbo_Serveur.Text);
            }
        }
        private void cbo_Planning_Load(object sender, System.EventArgs p_Args)
        {
        }
        private void cbo_Serveur_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs p_Event)
        {
        }
        /// <summary>
        /// When focus leaves the server combo with typed text matching no item, plannings are
        /// loaded for that text. The planning combo is unlocked here directly, because
        /// m_Actualiser_Controles keeps it read-only while the index is -1.
        /// </summary>
        private void cbo_Serveur_Leave(object sender, System.EventArgs p_Args)
        {
            int _index = this.cbo_Serveur.SelectedIndex;
            if (_index != -1)
                return;
            if (this.cbo_Serveur.Text != System.String.Empty)
            {
                this.m_Call_Liste_Planning_Affichage(this.cbo_Serveur.Text);
                this.cbo_Planning.ReadOnly = false;                
            }
        }
        #endregion
        /// <summary>
        /// Releases the designer components container before the base form disposes itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Creates and lays out the controls; the login and password fields start hidden.
        /// rdb_ServeurLocal.Checked is set before its CheckedChanged handler is attached, so
        /// building the form does not trigger a planning load.
        /// </summary>
        private void InitializeComponent()
        {
            this.cbo_Planning = new CalreVo.Controls.VSComboBox();
            this.txt_Login = new CalreVo.Controls.VSTextBox();
            this.txt_MotDePasse = new CalreVo.Controls.VSTextBox();
            this.btn_Annuler = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.btn_Essai = new System.Windows.Forms.Button();
            this.rdb_ServeurLocal = new System.Windows.Forms.RadioButton();
            this.rdb_ServeurReseau = new System.Windows.Forms.RadioButton();
            this.cbo_Serveur = new System.Windows.Forms.ComboBox();            
            this.SuspendLayout();
            this.cbo_Planning.BoxWidth = 200;
            this.cbo_Planning.DropDownHeight = 106;            
            this.cbo_Planning.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbo_Planning.DropDownWidth = 200;
            this.cbo_Planning.ImageList = null;
            this.cbo_Planning.Item0ForeColor = System.Drawing.Color.Blue;
            this.cbo_Planning.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.PickFromImageList;
            this.cbo_Planning.LabelFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.cbo_Planning.LabelText = "Planning";
            this.cbo_Planning.Location = new System.Drawing.Point(12, 62);
            this.cbo_Planning.Name = "cbo_Planning";
            this.cbo_Planning.Size = new System.Drawing.Size(436, 21);
            this.cbo_Planning.TabIndex = 1;
            this.cbo_Planning.SelectedIndexChanged += new System.EventHandler(this.cbo_Planning_SelectedIndexChanged);
            this.cbo_Planning.Load += new System.EventHandler(this.cbo_Planning_Load);
            this.cbo_Planning.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cbo_Planning_KeyDown);
            this.txt_Login.Autoscaling = true;
            this.txt_Login.BoxWidth = 200;
            this.txt_Login.LabelFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.txt_Login.LabelText = "Login";
            this.txt_Login.Location = new System.Drawing.Point(12, 89);
            this.txt_Login.Name = "txt_Login";
            this.txt_Login.ShowTooltipOnText = true;
            this.txt_Login.Size = new System.Drawing.Size(436, 20);
            this.txt_Login.TabIndex = 2;
            this.txt_Login.ToolTipLButton = "";
            this.txt_Login.ToolTipRButton = "";            
            this.txt_Login.ToolTipRButton2 = "";
            this.txt_Login.Visible = false;
            this.txt_MotDePasse.Autoscaling = true;
            this.txt_MotDePasse.BoxWidth = 200;
            this.txt_MotDePasse.LabelFont = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            this.txt_MotDePasse.LabelText = "Mot de passe";
            this.txt_MotDePasse.Location = new System.Drawing.Point(12, 115);
            this.txt_MotDePasse.Name = "txt_MotDePasse";
            this.txt_MotDePasse.PasswordChar = '*';
            this.txt_MotDePasse.ShowTooltipOnText = true;
            this.txt_MotDePasse.Size = new System.Drawing.Size(436, 20);
            this.txt_MotDePasse.TabIndex = 3;
            this.txt_MotDePasse.ToolTipLButton = "";
            this.txt_MotDePasse.ToolTipRButton = "";            
            this.txt_MotDePasse.ToolTipRButton2 = "";
            this.txt_MotDePasse.Visible = false;
            this.btn_Annuler.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Annuler.Location = new System.Drawing.Point(370, 100);
            this.btn_Annuler.Name = "btn_Annuler";
            this.btn_Annuler.Size = new System.Drawing.Size(75, 23);
            this.btn_Annuler.TabIndex = 4;
            this.btn_Annuler.Text = "Annuler";
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Click += new System.EventHandler(this.btn_Annuler_Click);
            this.btn_Valider.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Valider.Location = new System.Drawing.Point(289, 100);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(75, 23);
            this.btn_Valider.TabIndex = 5;
            this.btn_Valider.Text = "Valider";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new System.EventHandler(this.btn_Valider_Click);
            this.btn_Essai.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.btn_Essai.Location = new System.Drawing.Point(12, 100);
            this.btn_Essai.Name = "btn_Essai";
            this.btn_Essai.Size = new System.Drawing.Size(75, 23);
            this.btn_Essai.TabIndex = 6;
            this.btn_Essai.Text = "Essai ...";
            this.btn_Essai.UseVisualStyleBackColor = true;
            this.btn_Essai.Click += new System.EventHandler(this.btn_Essai_Click);
            this.rdb_ServeurLocal.AutoSize = true;
            this.rdb_ServeurLocal.Checked = true;
            this.rdb_ServeurLocal.Location = new System.Drawing.Point(12, 12);
            this.rdb_ServeurLocal.Name = "rdb_ServeurLocal";
            this.rdb_ServeurLocal.Size = new System.Drawing.Size(109, 17);
            this.rdb_ServeurLocal.TabIndex = 7;
            this.rdb_ServeurLocal.TabStop = true;
            this.rdb_ServeurLocal.Text = "Serveur local";
            this.rdb_ServeurLocal.UseVisualStyleBackColor = true;
            this.rdb_ServeurLocal.CheckedChanged += new System.EventHandler(this.rdb_ServeurLocal_CheckedChanged);
            this.rdb_ServeurReseau.AutoSize = true;
            this.rdb_ServeurReseau.Location = new System.Drawing.Point(12, 39);
            this.rdb_ServeurReseau.Name = "rdb_ServeurReseau";
            this.rdb_ServeurReseau.Size = new System.Drawing.Size(129, 17);
            this.rdb_ServeurReseau.TabIndex = 8;
            this.rdb_ServeurReseau.Text = "Serveur en réseau";
            this.rdb_ServeurReseau.UseVisualStyleBackColor = true;
            this.rdb_ServeurReseau.CheckedChanged += new System.EventHandler(this.rdb_ServeurReseau_CheckedChanged);
            this.cbo_Serveur.FormattingEnabled = true;
            this.cbo_Serveur.Location = new System.Drawing.Point(250, 35);
            this.cbo_Serveur.Name = "cbo_Serveur";
            this.cbo_Serveur.Size = new System.Drawing.Size(197, 21);
            this.cbo_Serveur.TabIndex = 9;
            this.cbo_Serveur.DropDown += new System.EventHandler(this.cbo_Serveur_DropDown);
            this.cbo_Serveur.SelectedIndexChanged += new System.EventHandler(this.cbo_Serveur_SelectedIndexChanged);
            this.cbo_Serveur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbo_Serveur_KeyPress);
            this.cbo_Serveur.Leave += new System.EventHandler(this.cbo_Serveur_Leave);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(457, 135);
            this.Controls.Add(this.cbo_Serveur);
            this.Controls.Add(this.rdb_ServeurReseau);
            this.Controls.Add(this.rdb_ServeurLocal);
            this.Controls.Add(this.btn_Essai);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Annuler);
            this.Controls.Add(this.txt_MotDePasse);
            this.Controls.Add(this.txt_Login);
            this.Controls.Add(this.cbo_Planning);
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(473, 173);
            this.Name = "frm_Liaison_Planning";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Liaison Direct-Planning";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Liaison_Planning_KeyDown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
