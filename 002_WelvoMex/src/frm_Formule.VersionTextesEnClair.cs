/*
 * Runs a dialog for editing one calculation method: its label, its script code in a VB-language
 * script editor, the column kind (computed column or variable) and, for some method types, the
 * expected return type. A caller may assign Methode and Colonne, then must call
 * Formulaire_Configurer with the method type and the add/edit flag, then Formulaire_Charger with a
 * source or configuration, before showing the form. Formulaire_Configurer fills the return-type
 * combo and loads the script library that the editor needs. On Valider, the label, code and return
 * type are copied back into the method and the column, a new column that already exists is
 * refused, and variable code is compiled through CompilateurDPC.Tester_Code. The dialog closes
 * with DialogResult.OK only when that validation passes, while Tester runs the same compile check
 * and reports success.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using AppConnect.Classes;
using AppConnect.Sources;
using ToolsCS;
using WelvoMex.Classes;
using CalreVo.Controls;
using Calrevo.Controls;



namespace WelvoMex
{
    public partial class frm_Formule : Form
    {
        #region "Variables"
        //===============

        //    CLASSES
        //-------------
        private eTypeMethodeCalcul tpm_Formule = eTypeMethodeCalcul.Non_Defini;
        /// <summary>
        /// The environment, configuration and source are exposed through the properties below;
        /// nothing else in this form reads these three fields.
        /// </summary>
        private claEnvironnement env_Direct_Planning;
        private claConfiguration cfg_Direct_Planning;
        private claSource src_Direct_Planning;
        /// <summary>
        /// The method being edited; if the caller leaves it null, Formulaire_Charger or
        /// Formulaire_Valider creates one, and it receives the edited label, code and return type.
        /// </summary>
        private claMethodeCalcul cls_Formule;
        /// <summary>
        /// When adding, this is replaced by a new Colonne in Formulaire_Charger; otherwise it is
        /// whatever the caller assigned, and a null value makes Formulaire_Valider skip the column
        /// update.
        /// </summary>
        private Colonne cls_Colonne;

        /// <summary>
        /// Add mode flag, set by Formulaire_Configurer; it decides whether Formulaire_Charger
        /// builds a new column and template code, and whether Formulaire_Valider runs the
        /// duplicate-column check.
        /// </summary>
        private bool blnAjout;
        /// <summary>
        /// CLR type matching the combo selection, kept up to date by
        /// cbo_TypeRetour_SelectedIndexChanged and exposed by Retour_DataType.
        /// </summary>
        private Type typRetour;
        /// <summary>
        /// Formulaire_Charger sets at most one of these two, depending on the argument's exact
        /// runtime type; only src_Source is used later, for the duplicate check.
        /// </summary>
        private claSource src_Source;
        private claConfiguration cfg_Source;
        /// <summary>
        /// These controls are created, placed and wired to their handlers in InitializeComponent.
        /// </summary>
        private VSTextBox txtLibelle;
        private Button cmdHelp;
        private VSScriptEditor sscFormule;
        private Button cmdValid;
        private RadioButton optColonne;
        private RadioButton optCalcul;
        private VSComboBox cbo_TypeRetour;
        private Button cmdTester;
        private Label label4;
        //-------------
        #endregion

        #region "Propriétés"
        //==================

        public claEnvironnement Environnement
        {
            get { return env_Direct_Planning; }
            set { env_Direct_Planning = value; }
        }

        public claConfiguration Configuration
        {
            get { return cfg_Direct_Planning; }
            set { cfg_Direct_Planning = value; }
        }

        public claSource Source
        {
            get { return src_Direct_Planning; }
            set { src_Direct_Planning = value; }
        }

        public Colonne Colonne
        {
            get { return cls_Colonne; }
            set { cls_Colonne = value; }
        }

        public claMethodeCalcul Methode
        {
            get { return cls_Formule; }
            set { cls_Formule = value; }
        }

        /// <summary>
        /// The getter reports Variable whenever optColonne is unchecked, so with neither radio
        /// checked it still returns Variable; the setter selects optColonne for every value other
        /// than Variable.
        /// </summary>
        public eTypeColonne Type_Colonne
        {
            get { return optColonne.Checked ? eTypeColonne.Colonne_Calculee : eTypeColonne.Variable; }
            set
            {
                if (value == eTypeColonne.Colonne_Calculee)
                    optColonne.Checked = true;
                else
                    if (value == eTypeColonne.Variable)
                        optCalcul.Checked = true;
                    else
                        optColonne.Checked = true;
            }
        }

        /// <summary>
        /// Read-only; it follows the combo, so it changes whenever the selected return type
        /// changes.
        /// </summary>
        public Type Retour_DataType
        {
            get { return typRetour; }
        }
        //----------------

        #endregion

        #region "Constructeurs et initialisations"
        //=========================================
        //---------------------------
        public frm_Formule()
        {
            // Cet appel est requis par le concepteur.
            InitializeComponent();

            // Initialisations...
            //--------------------
            tpm_Formule = eTypeMethodeCalcul.Non_Defini;
            // The constructor clears the context; the caller must assign the properties and run
            // Formulaire_Configurer afterwards.
            env_Direct_Planning = null;
            cfg_Direct_Planning = null;
            src_Direct_Planning = null;
            blnAjout = false;
            //--------------------
        }
        //---------------------------

        //---------------------------
        public void Formulaire_Configurer(eTypeMethodeCalcul p_TypeMethode, bool p_blnAjout)
        {
            // optColonne is checked first so that Recherche and unknown types keep the
            // computed-column choice; every other listed type switches to Variable and disables
            // optColonne.
            tpm_Formule = p_TypeMethode;
            optColonne.Checked = true;
            // The base title is set before the switch so each case appends its suffix, giving for
            // example "Édition - Somme" or "Ajout - Filtre".
            if (p_blnAjout)
                Text = "Ajout";
            else
                Text = "Édition";

            switch (tpm_Formule)
            {
                case eTypeMethodeCalcul.Filtre:
                    Text = Text + " - Filtre";
                    optCalcul.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.Recherche:
                    Text = Text + " - Recherche";
                    break;

                case eTypeMethodeCalcul.Calcul:
                    Text = Text + " - Formule de calcul";
                    optCalcul.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.Somme:
                    Text = Text + " - Somme";
                    optCalcul.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.Condition:
                    Text = Text + " - Condition";
                    optCalcul.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.Colonne:
                    Text = Text + " - Colonne";
                    optCalcul.Checked = true;
                    optColonne.Enabled = false;
                    break;

                default:
                    Text = Text + " - Inconnu";
                    break;
            }


            // Param_ComboType clears and refills the return-type combo, then selects its first
            // entry.
            blnAjout = p_blnAjout;
            Param_ComboType();

            // The script library is expected as DefaultScriptLibrary.dll in the entry executable's
            // folder; the method type is passed to SetAssembly as its integer value.
            string strDefLibFile = System.Reflection.Assembly.GetEntryAssembly().Location;
            strDefLibFile = Path.GetDirectoryName(strDefLibFile);
            strDefLibFile = Path.Combine(strDefLibFile, "DefaultScriptLibrary.dll");
            sscFormule.SetAssembly(strDefLibFile, (int)tpm_Formule, "");
            // The editor language is set to VB, and the autocomplete menu is built only after the
            // library and language are in place.
            sscFormule.SetLanguageVB();
            //-----------------------------
            sscFormule.BuildAutoCompletePopupMenu();
        }
        //---------------------------

        #endregion

        #region "Charger et valider"
        //==========================
        //---------------------------
        public void Formulaire_Charger(object p_Source)
        {
            // Exact type comparison: an instance of a class derived from claSource or
            // claConfiguration matches neither branch, and p_Source must not be null because
            // GetType is called on it.
            if (p_Source.GetType() == typeof(claSource))
            {
                src_Source = (claSource)p_Source;
            }
            else
            {
                if (p_Source.GetType() == typeof(claConfiguration))
                {
                    cfg_Source = (claConfiguration)p_Source;
                }
            }
            //-------------------

            if (blnAjout)
            {
                // The new column takes its type from the radio buttons, so Formulaire_Configurer
                // must have run first for Type_Colonne to reflect the method type.
                cls_Colonne = new Colonne();
                cls_Colonne.Libelle = "Formule";
                cls_Colonne.Colonne_Type = Type_Colonne;
            }

            // An existing method is kept unchanged; in edit mode a missing method becomes a blank
            // claMethodeCalcul, and only in add mode is it seeded from the new column.
            if (cls_Formule == null)
            {
                cls_Formule = new claMethodeCalcul();
                if (blnAjout)
                {
                    cls_Formule.Libelle = cls_Colonne.Libelle;
                    cls_Formule.Type = tpm_Formule;
                    // The return type code comes from the new column's data type code.
                    cls_Formule.Type_Retour = cls_Colonne.Data_Type_Code;
                    // Initialisation du code de la nouvelle formule selon son type.
                    switch (tpm_Formule)
                    {
                        // Calcul, Colonne, Filtre and Recherche start with no template code.
                        case eTypeMethodeCalcul.Calcul:
                             break;
                        case eTypeMethodeCalcul.Colonne:
                            break;
                        case eTypeMethodeCalcul.Filtre:
                             break;
                        case eTypeMethodeCalcul.Recherche:
                            break;
                         
                        // Condition starts with a template of labelled lines "Condition 1 :", "Si
                        // :", "Alors :", "Sinon :", each followed by a newline, then a blank line;
                        // the text is appended to whatever Code already holds.
                        case eTypeMethodeCalcul.Condition:
                            cls_Formule.Code += "Condition 1 :"; 
                            cls_Formule.Code += Environment .NewLine ;
                            cls_Formule.Code += "Si :";
                            cls_Formule.Code += Environment.NewLine ;
                            cls_Formule.Code += "Alors :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += "Sinon :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += Environment .NewLine ;
                            break;
                        // Somme starts with the lines "Somme 1 :", "Alors :", "Colonne :", "Valeur
                        // :", each followed by a newline, then a blank line.
                        case eTypeMethodeCalcul.Somme:
                            cls_Formule.Code += "Somme 1 :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += "Alors :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += "Colonne";
                            cls_Formule.Code += " :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += "Valeur";
                            cls_Formule.Code += " :";
                            cls_Formule.Code += Environment.NewLine;
                            cls_Formule.Code += Environment.NewLine;
                            break;
                        default:
                            break;

                    }
                }
            }

            // The editor shows the stored code, including any template added just above.
            txtLibelle.Text = cls_Formule.Libelle;
            sscFormule.Text = cls_Formule.Code;
            //------------------------
            // S'il sagit d'une formule de filtre, on n'affiche pas le type de donnée, sinon on l'affiche...
            if ((cls_Formule.Type == eTypeMethodeCalcul.Filtre) ||
                (cls_Formule.Type == eTypeMethodeCalcul.Condition) || // Modification 02-02-2014 on utilise la même logique que le filtre
                (cls_Formule.Type == eTypeMethodeCalcul.Colonne) ||
                (cls_Formule.Type == eTypeMethodeCalcul.Somme))
            {
                // For these types the return type is forced to Boolean and the combo hidden;
                // Formulaire_Valider and Code_Compile test cbo_TypeRetour.Visible, so they use
                // Boolean too.
                cls_Formule.Type_Retour = TypeCode.Boolean;
                cbo_TypeRetour.Visible = false;
            }

            else
            {
                // On affiche le type de la colonne dans le cbo...
                // Sélectionner le type qui correspond à l'information renvoyée par la méthode...
                cbo_TypeRetour.Visible = true;

                // Selects the combo entry whose Valeur equals the method's return type; if none
                // matches, the earlier selection stays, which is the first entry right after
                // Formulaire_Configurer.
                for (int i = 0; i < cbo_TypeRetour.Items.Count; i++)
                {
                    cboItem cit_Element = (cboItem)cbo_TypeRetour.Items[i];
                    if ((TypeCode)cit_Element.Valeur == cls_Formule.Type_Retour)
                    {
                        cbo_TypeRetour.SelectedIndex = i;
                        break;
                    }
                }
            }
        }
        //---------------------------

        //---------------------------
        public void Formulaire_Localiser()
        {
        }
        //---------------------------

        //---------------------------
        public bool Formulaire_Valider()
        {
            // Creates a method object when none was supplied or loaded.
            if (cls_Formule == null)
                cls_Formule = new claMethodeCalcul();

            // The label and editor text overwrite the method's values even if validation fails
            // further down.
            cls_Formule.Libelle = txtLibelle.Text;
            cls_Formule.Code = sscFormule.Text;
            // The return type is taken from the combo only while it is visible, so hidden types
            // keep the Boolean set in Formulaire_Charger.
            if (cbo_TypeRetour.Visible)
                cls_Formule.Type_Retour = (TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur;

            // The column gets the same label and code as the method, and its type from the radio
            // buttons.
            if (cls_Colonne != null)
            {
                cls_Colonne.Colonne_Type = Type_Colonne;
                cls_Colonne.Libelle = txtLibelle.Text;
                cls_Colonne.Formule_Code = sscFormule.Text;
            }

            // The duplicate check runs only in add mode with a claSource loaded; returning false
            // leaves the dialog open because cmdValidation_Click stops before closing.
            if ((src_Source != null) && (src_Source.Colonnes_Calculees_Existe(cls_Colonne)) && blnAjout)
            {
                MessageBox.Show(this, "Cette colonne existe déjà", "Nouvelle colonne", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }

            // Only Variable code is compiled; passing true suppresses the "Code valide" message,
            // so only compile errors are shown here.
            if ((Type_Colonne == eTypeColonne.Variable) && !Code_Compile(true))
                return false;

            return true;

        }
        //---------------------------

        //---------------------------
        private Type Type_Data_Convert(TypeCode p_typCode)
        {
            // This local hides the typRetour field, so the method never changes Retour_DataType
            // itself; codes not listed, such as TypeCode.Empty, fall back to string.
            Type typRetour = typeof(string);

            switch (p_typCode)
            {
                case TypeCode.DateTime:
                  typRetour = typeof(DateTime);
                  break;
                case TypeCode.DBNull:
                  typRetour = typeof(DBNull);
                  break;
                case TypeCode.Boolean:
                  typRetour = typeof(bool);
                  break;
                case TypeCode.Byte:
                  typRetour = typeof(byte);
                  break;
                case TypeCode.Char:
                  typRetour = typeof(char);
                  break;
                case TypeCode.Decimal:
                  typRetour = typeof(decimal);
                  break;
                case TypeCode.Double:
                  typRetour = typeof(double);
                  break;
                case TypeCode.Single:
                  typRetour = typeof(float);
                  break;
                case TypeCode.Int32:
                  typRetour = typeof(int);
                  break;
                case TypeCode.Int64:
                  typRetour = typeof(long);
                  break;
                case TypeCode.Object:
                  typRetour = typeof(object);
                  break;
                case TypeCode.SByte:
                  typRetour = typeof(sbyte);
                  break;
                case TypeCode.Int16:
                  typRetour = typeof(short);
                  break;
                case TypeCode.String:
                  typRetour = typeof(string);
                  break;
                case TypeCode.UInt32:
                  typRetour = typeof(uint);
                  break;
                case TypeCode.UInt64:
                  typRetour = typeof(ulong);
                  break;
                case TypeCode.UInt16:
                  typRetour = typeof(ushort);
                  break;
                default:
                typRetour = typeof(string);
                  break;
            }

            return typRetour;
        }
        //---------------------------

        //---------------------------
        private TypeCode Convert_Type_Data(Type p_Type)
        {
            // Reverse mapping through Type.GetTypeCode; for example typeof(int) gives
            // TypeCode.Int32 and typeof(Guid) gives TypeCode.Object.
            return Type.GetTypeCode(p_Type);
       }
        //---------------------------

        //---------------------------
        // Fonction qui vérifie la compilation du code...
        private bool Code_Compile(bool p_blnAsk = false)
        {
            // The compiler receives the editor's precompiled code, not its raw text.
            String[] strMessageErreur = { };
            string[] strColonneGen;
            string strCode = sscFormule.GetPrecompiledCode();
            // Collects the keyword matches of the code into strColonneGen.
            Verif_Nom_Script(strCode, out strColonneGen);

            // The expected return type is read from the combo when it is visible. For hidden
            // types the return type is Boolean.
            if (!CompilateurDPC.Tester_Code(tpm_Formule, strCode,
                Type_Data_Convert(cbo_TypeRetour.Visible ? (TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur : TypeCode.Boolean),
                out strMessageErreur))
            {
                // The error text lists each compiler message on its own line under a heading.
                string strMessage = "Erreur de compilation :" + Environment.NewLine;
                foreach (string strItem in strMessageErreur)
                    strMessage += strItem + Environment.NewLine;
                MessageBox.Show(this, strMessage, "Vérification de colonne",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            // p_blnAsk is true when called from Formulaire_Valider and false from the Tester
            // button, so only the button shows the success message.
            if (!p_blnAsk)
                MessageBox.Show(this, "Code valide", "Vérification de colonne", MessageBoxButtons.OK, MessageBoxIcon.Information);

            return true;
        }
        //---------------------------

        //---------------------------
        // Test de nom de colonne dans code...
        private bool Verif_Nom_Script(string p_strCode, out string[] p_astrColonneGen)
        {
            // Each keyword is placed into strMotCleFormat at {0} and searched for
            // case-insensitively.
            string[] strMotsCles = { @"S�lection InfCompl" };
            List<string> astrColonneGen = new List<string>();
            string strMotCleFormat = @"(?<=(?!(dte|dts|str))){0}(?=(?!Ente))";

            // Dans le code...
            foreach (string strMotCle in strMotsCles)
            {
                // A keyword counts as found when the match has a non-zero length; it is then added
                // wrapped in square brackets.
                if (Regex.Match(p_strCode, string.Format(strMotCleFormat, strMotCle), RegexOptions.IgnoreCase).Length > 0)
                    astrColonneGen.Add(string.Format(@"[{0}]", strMotCle));
            }
            p_astrColonneGen = astrColonneGen.ToArray();

            // Returns true only when no keyword was found in the code.
            return (astrColonneGen.Count == 0);
        }
        //---------------------------

        #endregion

        #region "Evenements"
        //==================
        //---------------------------
        private void cmdValidation_Click(object sender, EventArgs e)
        {
            // Sauvegarde de données...
            if (!Formulaire_Valider())
                return;
            // DialogResult is set before Close so the caller of ShowDialog sees OK.
            DialogResult = DialogResult.OK;
            Close();
        }
        //---------------------------

        //---------------------------
        private void cmdAnnulation_Click(object sender, EventArgs e)
        {
            // Closes without copying any edits back; the caller sees Cancel.
            DialogResult = DialogResult.Cancel;
            Close();
        }
        //---------------------------

        //---------------------------
        private void cbo_TypeRetour_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The null guard skips the update while no entry is selected, leaving typRetour as it
            // was.
            if (cbo_TypeRetour.SelectedItem != null)
                typRetour = Type_Data_Convert((TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur);
        }
        //---------------------------
        //---------------------------
        private void cmdTester_Click(object sender, EventArgs e)
        {
            // False here means a successful compile reports "Code valide".
            Code_Compile(false);
        }

        //---------------------------
        private void optCalcul_CheckedChanged(object sender, EventArgs e)
        {
            // Both radio handlers call the same method, since switching one radio raises
            // CheckedChanged on both.
            Etat_Controles();
        }
        //---------------------------

        //---------------------------
        private void optColonne_CheckedChanged(object sender, EventArgs e)
        {
            Etat_Controles();
        }
        //---------------------------

        //---------------------------
        private void frm_Formule_KeyDown(object sender, KeyEventArgs e)
        {
        }
        //---------------------------

        #endregion

        #region "Autre"
        //=============
        //---------------------------
        private void Etat_Controles()
        {
            // Tester is enabled only in Variable mode, which matches Formulaire_Valider compiling
            // only Variable code.
            if (optColonne.Checked)
            {
                cmdTester.Enabled = false;
                return;
            }

            cmdTester.Enabled = true;
        }
        //---------------------------

        //---------------------------
        private void Param_ComboType()
        {
            // DisplayMember and ValueMember name the cboItem properties shown and used as value.
            cbo_TypeRetour.DisplayMember = "Libelle";
            cbo_TypeRetour.ValueMember = "Valeur";
            cbo_TypeRetour.Items.Clear();

            // One combo entry is added per TypeCode key, labelled with its claTypeDonnees text, in
            // the order Keys enumerates them.
            claTypeDonnees ctdTypeData = new claTypeDonnees();
            foreach (TypeCode tycType in ctdTypeData.Keys)
            {
                cboItem cti = new cboItem(ctdTypeData[tycType], tycType);
                cbo_TypeRetour.Items.Add(cti);
            }

            // Selecting the first entry gives a default return type and raises
            // SelectedIndexChanged, which sets typRetour; this requires at least one entry.
            cbo_TypeRetour.SelectedIndex = 0;
        }
        //---------------------------

        #endregion
    }
}
