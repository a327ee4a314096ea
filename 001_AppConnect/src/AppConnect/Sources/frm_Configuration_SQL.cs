/*
 * Edits one SQL source configuration in a dialog. Configurer fills the type combo with every
 * eTypeServeurBase value and localizes the captions. Charger then deserializes the XML string into
 * a Configuration_Base held in _claConfig and copies it into the controls. While editing, changing
 * the type sets which fields are editable, and each Validated handler copies the controls back
 * into _claConfig, with the password copied character by character. Valider serializes _claConfig
 * back to XML into Configuration, and the two test buttons hand that XML to a Source_SQL to run
 * the query or open a connection.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using System.Windows.Forms;
using ObvaLio;

namespace AppConnect.Sources
{
    public partial class frm_Configuration_SQL : Form_Configuration_Source
    {
        #region propriétés
        public string Repertoire { get; set; }
        
        public string Fichier { get; set; }
        
        public string Feuille { get; set; }
        
        /// <summary>
        /// Working copy of the configuration. It is null until a non-empty XML string is loaded or
        /// a control change creates it in f_Positionne_Donnees_Config, and every transfer between
        /// the controls and the XML goes through it.
        /// </summary>
        private Configuration_Base _claConfig = null;

        public override string Configuration
        {
            get
            {
                return base.Configuration;
            }
        }

        #endregion propriétés

        #region constructeur

        public frm_Configuration_SQL()
        {
            InitializeComponent();
        }


        #endregion constructeur

        #region gestion du formulaire 

        /// <summary>
        /// Must run before Charger, because f_Selectionne_TypeBase can only select a type once the
        /// combo holds its items.
        /// </summary>
        public override void Configurer()
        {
            f_Charger_Combo_Type();

            // Localisation
            f_Localiser();

        }

        /// <summary>
        /// Deserializes first so _claConfig is set before the controls are filled. A blank string
        /// leaves _claConfig as it was and only clears Configuration.
        /// </summary>
        public override void Charger(string p_strConfiguration)
        {
            f_setConfiguration(p_strConfiguration);

            f_Positionne_Donnees_Formulaire();
        }

        // Localiser le formulaire
        private void f_Localiser()
        {
            // Each caption is replaced by text looked up in the application's resource bag, so the
            // designer texts only show until this runs.
            this.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(35868, 46409), Asy.decode(35464, 36772));
            cbo_Type.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(35157, 34261), Asy.decode(30278, 34110));
            txt_Serveur.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(64013, 50802), Asy.decode(43004, 48418));
            txt_Base.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(58291, 57174), Asy.decode(35421, 35577));
            txt_User.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(34943, 34096), Asy.decode(56118, 64972));
            txt_Password.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(46440, 32787), Asy.decode(61857, 50374));
            txt_ConnectionString.LabelText = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(36060, 45155), Asy.decode(51070, 40681));
            lbl_Titre_Requete.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(32733, 42747), Asy.decode(48289, 45856));
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(54748, 48440), Asy.decode(45240, 60558));
            btn_Tester.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(49409, 58572), Asy.decode(56720, 60560));
            btn_Test_Connection.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(47682, 60995), Asy.decode(32113, 60221));
            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(43655, 34603), Asy.decode(48880, 44116));
        }

        // Chargement des données de la configuration dans les controles saisissables
        private void f_Positionne_Donnees_Formulaire()
        {
            if (_claConfig != null)
            {
                // The password box is not filled from the configuration; only the other text
                // fields and the type are. The text fields are set before the type because
                // selecting the type raises SelectedIndexChanged, which copies every control back
                // into _claConfig and would otherwise write the previous field values over the
                // loaded ones.
                txt_Serveur.Text = _claConfig.Serveur;
                txt_User.Text = _claConfig.User;
                txt_Requete.Text = _claConfig.Requete;
                txt_ConnectionString.Text = _claConfig.ConnectionString;
                txt_Base.Text = _claConfig.Base;
                f_Selectionne_TypeBase(_claConfig.Type);
            }
            else
            {
                // With no configuration every field, the password included, is emptied, and the
                // current type selection is kept.
                txt_Serveur.Text = string.Empty;
                txt_User.Text = string.Empty;
                txt_Password.Text = string.Empty;
                txt_Requete.Text = string.Empty;
                txt_ConnectionString.Text = string.Empty;
                txt_Base.Text = string.Empty;
            }

        }

        private void f_Selectionne_TypeBase(eTypeServeurBase p_TypeServeur)
        {
            cbo_Type.SelectedValue = _claConfig.Type;
            // Linear scan that casts each item's boxed value back to eTypeServeurBase. The first
            // match becomes the selection; with no match the selection stays as it was.
            for (int c = 0; c < cbo_Type.Items.Count; c++)
            {
                if ((eTypeServeurBase)((cboItem)cbo_Type.Items[c]).Valeur == p_TypeServeur)
                {
                    cbo_Type.SelectedIndex = c;
                    break;
                }
            }
        }

        // Agencer le formulaire en fonction du type de serveur sélectionné
        private void f_Formulaire_Agencer()
        {
            eTypeServeurBase typServeur = eTypeServeurBase.Aucun;
            // Reads the item at SelectedIndex. A null item falls back to Aucun, which locks every
            // field.
            cboItem leTyp = (cboItem)cbo_Type.Items[cbo_Type.SelectedIndex];
            if(leTyp != null)
            {
                typServeur = (eTypeServeurBase)leTyp.Valeur;
            }
            // ReadOnly rules: Aucun locks all fields; SQLServer opens all but the connection
            // string; Oracle does the same but also locks the base; ODBC opens only the connection
            // string and the query. A value with no case leaves the previous state in place.
            switch(typServeur)
            {
                case eTypeServeurBase.Aucun:
                {
                    txt_ConnectionString.ReadOnly = true;
                    txt_Password.ReadOnly = true;
                    txt_Requete.ReadOnly = true;
                    txt_Serveur.ReadOnly = true;
                    txt_Base.ReadOnly = true;
                    txt_User.ReadOnly = true;
                    lbl_Complement_Info.Text = string.Empty;
                    break;
                }

                case eTypeServeurBase.SQLServer:
                {
                    txt_ConnectionString.ReadOnly = true;
                    txt_Password.ReadOnly = false;
                    txt_Requete.ReadOnly = false;
                    txt_Serveur.ReadOnly = false;
                    txt_Base.ReadOnly = false;
                    txt_User.ReadOnly = false;
                    lbl_Complement_Info.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(61952, 46737), Asy.decode(63477, 39901));
                    //le focus dans le serveur
                    txt_Serveur.Focus();
                    break;
                }

                case eTypeServeurBase.Oracle:
                {
                    txt_ConnectionString.ReadOnly = true;
                    txt_Password.ReadOnly = false;
                    txt_Requete.ReadOnly = false;
                    txt_Serveur.ReadOnly = false;
                    txt_Base.ReadOnly = true;
                    txt_User.ReadOnly = false;
                    lbl_Complement_Info.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(56042, 37998), Asy.decode(50300, 40279));
                    //le focus dans le serveur
                    txt_Serveur.Focus();
                    break;
                }

                case eTypeServeurBase.ODBC:
                {
                    txt_ConnectionString.ReadOnly = false;
                    txt_Password.ReadOnly = true;
                    txt_Requete.ReadOnly = false;
                    txt_Serveur.ReadOnly = true;
                    txt_Base.ReadOnly = true;
                    txt_User.ReadOnly = true;
                    lbl_Complement_Info.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(41713, 58461), Asy.decode(58943, 63531));
                    //le focus dans la chaine de connexion
                    txt_ConnectionString.Focus();
                    break;
                }
            }
        }

        // Positionne les propriétés de la configuration courante en fonction des données du formulaire
        private void f_Positionne_Donnees_Config()
        {
            // Creates the working copy on first use, so after this call _claConfig is never null.
            if (_claConfig == null)
                _claConfig = new Configuration_Base();

            // The password is not copied here, because txt_Password_Validated keeps it separately.
            // The type comes from the selected item, so SelectedIndex must point at a valid item.
            _claConfig.Serveur = txt_Serveur.Text;
            _claConfig.Base = txt_Base.Text;
            _claConfig.ConnectionString = txt_ConnectionString.Text;
            _claConfig.User = txt_User.Text;
            _claConfig.Type = (eTypeServeurBase)((cboItem)cbo_Type.Items[cbo_Type.SelectedIndex]).Valeur;
            _claConfig.Requete = txt_Requete.Text;
        }



        // Retour de la config
        protected string f_getConfiguration()
        {
            // A null working copy yields an empty string rather than an XML document.
            if (_claConfig != null)
            {
                XmlSerializer xml = new XmlSerializer(typeof(Configuration_Base));
                StringWriter writer = new StringWriter();
                xml.Serialize(writer, _claConfig);

                return writer.ToString();
            }

            return string.Empty;
        }

        // Mettre à jour le formulaire depuis la configuration
        protected void f_setConfiguration(string p_strConf)
        {
            // Blank or whitespace-only input skips deserializing. Any other text must be a
            // Configuration_Base XML document, or Deserialize throws.
            if (!string.IsNullOrWhiteSpace(p_strConf))
            {
                XmlSerializer xml = new XmlSerializer(typeof(Configuration_Base));
                StringReader reader = new StringReader(p_strConf);
                Configuration_Base claConf = (Configuration_Base)xml.Deserialize(reader);

                _claConfig = claConf;
                // The raw input string, not a re-serialization of it, becomes Configuration.
                Configuration = p_strConf;
            }
            else
            {
                Configuration = string.Empty;
            }
        }

        // Charger le combo type
        private void f_Charger_Combo_Type()
        {
            // Each enum value becomes a cboItem whose text is the enum name and whose value is the
            // boxed enum, in Enum.GetValues order (ascending underlying value). Items are appended
            // without clearing, so each call adds another full set.
            cbo_Type.DisplayMember = Asy.decode(55612, 47669);
            cbo_Type.ValueMember = Asy.decode(62009, 48813);
            foreach (var item in Enum.GetValues(typeof(eTypeServeurBase)))
            {
                cboItem currentItem = new cboItem(item.ToString(), item);
                cbo_Type.Items.Add(currentItem);
            }
            // If the combo raises SelectedIndexChanged for this, the handler lays out the form and
            // creates _claConfig from the still-empty controls.
            cbo_Type.SelectedIndex = 0;

        }

        private void f_Active_Controles_Saisie()
        {
        }

        //Test de validité du formulaire
        private bool f_Formulaire_Valider()
        {
            // Returns true unconditionally, so the Valider button always accepts.
            return true;
        }

        private bool f_Controle_Serveur(string p_strRepertoire)
        {
            return true;
        }

        private void f_Valider_Fichier()
        {
            f_Formulaire_Valider();
        }


        private void f_Valider_Feuille()
        {
            f_Formulaire_Valider();
        }

        #region Boutons de control
        private void bln_Valider_Click(object sender, EventArgs e)
        {
            if (f_Formulaire_Valider())
            {
                // On a form shown modally, setting DialogResult closes it once this handler
                // returns, so the config is copied and serialized into Configuration before the
                // caller reads it.
                DialogResult = DialogResult.OK;
                f_Positionne_Donnees_Config();
                Configuration = f_getConfiguration();
            }
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Cancel tells the caller to ignore Configuration, and Close also ends the form when
            // it is shown without a modal loop.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        #endregion

        #region Evenement controles

        private void cbo_Type_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Layout runs first, then the copy, which stores the newly selected type together with
            // the current field values.
            f_Formulaire_Agencer();
            f_Positionne_Donnees_Config();
        }

        #endregion 

        #endregion gestion du formulaire 

        #region gestion de le requête

        private void btn_Tester_Click(object sender, EventArgs e)
        {
            Source_SQL source = new Source_SQL();
            source.Libelle = Asy.decode(51385, 50338);

            // Serializes _claConfig as last copied by the Validated and selection handlers,
            // without refreshing it from the controls first, unlike the connection test.
            source.Configuration = f_getConfiguration();
            // For ODBC the connection string is taken straight from the box, so text typed but not
            // yet validated is still used.
            if(_claConfig.Type == eTypeServeurBase.ODBC)
            {
                source.ConfigurationBase.ConnectionString = txt_ConnectionString.Text;
            }

            // When Configuration_Valide returns false, no message is shown here.
            if (source.Configuration_Valide())
            {
                // Lire_Donnees(false) reports failure by returning false, and LastError supplies
                // the reason shown in the error message.
                if (!source.Lire_Donnees(false))
                {
                    MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(58356, 41970), Asy.decode(40422, 44369), source.LastError), Asy.decode(58731, 41220), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                else
                {
                    MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(32178, 31741), Asy.decode(47294, 56781)), Asy.decode(58731, 41220), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        private void btn_Test_Connection_Click(object sender, EventArgs e)
        {
            Source_SQL source = new Source_SQL();

            // Refreshes the working copy from the controls before serializing, so the test uses
            // the fields as currently typed.
            f_Positionne_Donnees_Config();
            source.Configuration = f_getConfiguration();
            if (_claConfig.Type == eTypeServeurBase.ODBC)
            {
                source.ConfigurationBase.ConnectionString = txt_ConnectionString.Text;
            }

            if (source.Configuration_Valide())
            {
                if (!source.Tester_Connexion())
                {
                    MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(36370, 60374), Asy.decode(61304, 42593), source.LastError), Asy.decode(30144, 43992), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                else
                {
                    MessageBox.Show(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.decode(39355, 62300), Asy.decode(39321, 58072)), Asy.decode(30144, 43992), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        #endregion gestion de le requête


        #region evenement fenetre
        private void txt_Password_Validated(object sender, EventArgs e)
        {
            // An empty or blank entry leaves the stored password untouched rather than clearing
            // it.
            if(string.IsNullOrWhiteSpace(txt_Password.Text))
            {
                return;
            }
            // Rebuilds the stored password from scratch with one AddChar per character: for "ab"
            // it clears, then adds 'a', then 'b'.
            _claConfig.Password.Clear();
            char[] tabChar = txt_Password.Text.ToCharArray();
            foreach (char item in tabChar)
            {
                _claConfig.AddChar(item);
            }

        }

        private void txt_Requete_Validated(object sender, EventArgs e)
        {
            // Each of these Validated handlers copies every field back, not just its own, when
            // focus leaves the control.
            f_Positionne_Donnees_Config();
        }

        private void txt_Serveur_Validated(object sender, EventArgs e)
        {
            f_Positionne_Donnees_Config();
        }

        private void txt_Base_Validated(object sender, EventArgs e)
        {
            f_Positionne_Donnees_Config();
        }

        private void txt_ConnectionString_Validated(object sender, EventArgs e)
        {
            f_Positionne_Donnees_Config();
        }
        #endregion evenement fenetre






    }

}
