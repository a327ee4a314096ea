/*
 * Dialog for entering the name and code of a calculation method, and optionally the calculated
 * column that carries it, then testing it and returning it to the caller. The caller constructs
 * it, calls Formulaire_Configurer with the method type and the add/edit flag, may set Methode,
 * then calls Formulaire_Charger with the parent source or configuration before showing it.
 * Configurer fills the return-type combo and points the script editor at AppConnect.DLL, and
 * Charger relies on both being done. In add mode Charger builds a new column and a new method
 * seeded with template code chosen by method type. On Valider the edited text is copied back into
 * Methode and Colonne, and formula-mode code is compiled through CompilateurDPC before the dialog
 * closes with OK, while column mode skips compilation and disables Tester.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using CalreVo.Controls;
using Calrevo.Controls;
using WelvoMex;
using System.Reflection;
using Colonne = AppConnect.Sources.Colonne;

namespace WelvoMex
{
    public partial class frm_Formule : Form
    {
        #region Variables locales
        private eTypeMethodeCalcul pTypeMethode; // Type de la méthode visée (valeur, filtre, ...)

        private claEnvironnement pEnvironnement; // Environnement pour lequel on saisi la formule
        private claConfiguration pConfiguration; // Configuration pour laquelle on saisi la formule
        private claSource pSource;   // Source visée
        private claMethodeCalcul pMethode; // Méthode de calcul à visualiser/modifier
        private Colonne pColonne;    // Référence de la colonne en cours de modification si la méthode associée est de type valeur
        /// <summary>
        /// Decides in Formulaire_Charger whether a new column and template code are created, and in
        /// Formulaire_Valider whether a duplicate column name blocks validation.
        /// </summary>
        private bool pAjout;       // Indique si l'on est en mode ajout ou modif
        /// <summary>
        /// Written only by cboTypeRetour_SelectedIndexChanged and read through Retour_DataType, so
        /// it follows the combo selection and does not change when the combo is hidden.
        /// </summary>
        private System.Type pRetour_DataType; // Type du retour formule
        /// <summary>
        /// Filled by Formulaire_Charger only when it receives a claSource; the duplicate-column
        /// check in Formulaire_Valider runs only when this is set.
        /// </summary>
        private claSource pSourceObjet = null;           // Source parent reçue pour controles
        private claConfiguration pConfigurationObjet = null; // Configuration parent reçue pour controles
        private VSTextBox txtnom;            // Saisi du nom de la méthode de calcul
        private Button cmdvalider;
        private VSScriptEditor txtcode;      // Composant d'affichage de l'éditeur de code
        private Button cmdannuler;
        private RadioButton optColonne;
        private RadioButton optFormule;
        private VSComboBox cboTypeRetour;            // Choix du type de retour de la méthode
        private Button cmdTester;
        private System.Windows.Forms.Label label1;
        #endregion

        #region Proprietes

        public claEnvironnement Environnement
        {
            get { return pEnvironnement; }
            set { pEnvironnement = value; }
        }

        public claConfiguration Configuration
        {
            get { return pConfiguration; }
            set { pConfiguration = value; }
        }

        public claSource Source
        {
            get { return pSource; }
            set { pSource = value; }
        }

        /// <summary>
        /// In add mode Formulaire_Charger replaces this with a new column, so a value set
        /// beforehand does not survive; Formulaire_Valider writes the type, name and code into
        /// whichever column is held at that point.
        /// </summary>
        public Colonne Colonne
        {
            get { return pColonne; }
            set { pColonne = value; }
        }

        /// <summary>
        /// Set this before Formulaire_Charger to edit an existing method; if it is still null
        /// there, a new method is created, and it receives template code only in add mode.
        /// </summary>
        public claMethodeCalcul Methode
        {
            get { return pMethode; }
            set { pMethode = value; }
        }


        /// <summary>
        /// Derived from the two option buttons: column mode maps to Colonne_Calculee and anything
        /// else to Fonction. The setter checks optColonne for every value other than Fonction;
        /// because both buttons share a container, checking one clears the other and both
        /// CheckedChanged handlers run.
        /// </summary>
        public eTypeColonne Type_Colonne
        {
            get
            {
                if (optColonne.Checked)
                    return eTypeColonne.Colonne_Calculee;
                else
                    return eTypeColonne.Fonction;

            }
            set
            {
                if (value == eTypeColonne.Colonne_Calculee)
                    optColonne.Checked = true;
                else if (value == eTypeColonne.Fonction)
                    optFormule.Checked = true;
                else
                    optColonne.Checked = true;
            }
        }

        public Type Retour_DataType
        {
            get { return pRetour_DataType; }
        }
        #endregion

        #region Constructeur et Destructeur


        /// <summary>
        /// Formulaire_Localiser has to follow InitializeComponent because it writes into controls
        /// created there; the title it sets is later replaced by Formulaire_Configurer.
        /// </summary>
        public frm_Formule()
        {

            InitializeComponent();
            Formulaire_Localiser();

            pTypeMethode = eTypeMethodeCalcul.etmNULL;
            pEnvironnement = null;
            pConfiguration = null;
            pSource = null;
            pAjout = false;
        }

        #endregion

        #region Methodes Publiques

        /// <summary>
        /// Must run before Formulaire_Charger, which reads the method type, the add flag and the
        /// combo items prepared here.
        /// </summary>
        public void Formulaire_Configurer(eTypeMethodeCalcul p_TypeMethode, bool p_blnAjout)
        {
            pTypeMethode = p_TypeMethode;
            // Column mode is the default; the switch below overrides it for every listed type
            // except substitution, so substitution and types falling to the default branch keep
            // both options open.
            optColonne.Checked = true;

            // The title is built in two parts, a mode text then a type suffix; for example, adding
            // a format method gives the add-mode text followed by the format-method text from the
            // switch.
            if (p_blnAjout)
                this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_MODE_AJOUT", "Ajout ");
            else
                this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_MODE_MODIFICATION", "Modification ");

            switch (pTypeMethode)
            {
                case eTypeMethodeCalcul.etmValeur:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_VALEUR", " d'une méthode de calcul de type valeur");
                    // For this type and the others that repeat these two lines, formula mode is
                    // forced and the column option is disabled, so the user cannot switch to
                    // column mode and Tester stays enabled.
                    optFormule.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.etmSubstitution:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_SUBSTITUTION", " d'une méthode de calcul de type daptation");
                    break;

                case eTypeMethodeCalcul.etmActivation:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_ACTIVATION", " d'une méthode de calcul de type activation");
                    optFormule.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.etmFormat:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_FORMAT", " d'une méthode de calcul de type format");
                    optFormule.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.etmColor:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_COLOR", " d'une méthode de calcul de type couleur");
                    optFormule.Checked = true;
                    optColonne.Enabled = false;
                    break;

                case eTypeMethodeCalcul.etmCalculSpecifiqueV6:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_CALCULSPECIFIQUEV6", " d'une méthode de calcul de type télécalcul spécifique V6");
                    optFormule.Checked = true;
                    optColonne.Enabled = false;
                    break;

                default:
                    this.Text += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TITRE_TM_METHODEDECALCUL", " d'une méthode de calcul");
                    break;
            }

            pAjout = p_blnAjout;

            // Filled here, before Formulaire_Charger, so that Charger can select the stored return
            // type and ControlerFormule can read a selected item.
            Formulaire_InitCombo();

            // Chargement de la classes utilitaire
            string strDirectoryName = Assembly.GetEntryAssembly().Location;
            // The DLL path is built from the folder of the entry executable rather than the
            // working directory.
            strDirectoryName = System.IO.Path.GetDirectoryName(strDirectoryName);
            string strAssemblyPath = System.IO.Path.Combine(strDirectoryName, "AppConnect.DLL");

            // The method type is passed as its integer value together with the assembly path, then
            // the editor is switched to VB and its autocomplete menu is built.
            this.txtcode.SetAssembly(strAssemblyPath, (int)this.pTypeMethode, "");
            this.txtcode.SetLanguageVB();

            txtcode.BuildAutoCompletePopupMenu();



        }

        /// <summary>
        /// The argument's exact runtime type is compared, so a subclass of claSource or
        /// claConfiguration is stored in neither field and any other object is ignored; a null
        /// argument throws on GetType.
        /// </summary>
        public void Formulaire_Charger(object p_Source)
        {
            if (p_Source.GetType() == typeof(claSource))
            {
                pSourceObjet = (claSource)p_Source;
            }
            else if (p_Source.GetType() == typeof(claConfiguration))
            {
                pConfigurationObjet = (AppConnect.Classes.claConfiguration)p_Source;
            }


            // In add mode a new column is created every time, taking its label from the localized
            // default text and its type from the option selected by Formulaire_Configurer.
            if (pAjout)
            {
                pColonne = new Colonne();
                pColonne.Libelle = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_NVLLE_COLONNE_LIBELLE", "Nouvelle colonne calculée");
                pColonne.Colonne_Type = this.Type_Colonne;
            }


            // A method supplied through Methode is kept as it is; only a null one is replaced by a
            // new claMethodeCalcul.
            if (this.pMethode == null)
            {
                this.pMethode = new claMethodeCalcul();
                // Only add mode copies the column label, the method type and the new column's data
                // type code into the method and seeds template code; in edit mode a method created
                // here gets none of these.
                if (this.pAjout)
                {
                    this.pMethode.Libelle = this.pColonne.Libelle;
                    this.pMethode.Type = this.pTypeMethode;
                    this.pMethode.Type_Retour = this.pColonne.Data_Type_Code;

                    //--------------------Code initial proposé selon le type de la méthode de calcul -----------------
                    switch (this.pTypeMethode)
                    {
                        // Template lines are appended to the new method's Code, one text per line:
                        // NULL and value types get nothing, format, activation and substitution
                        // get short headers, and the color and V6 types also get twelve VB comment
                        // lines starting with an apostrophe.
                        case eTypeMethodeCalcul.etmNULL:
                            break;
                        case eTypeMethodeCalcul.etmValeur:
                            break;
                        case eTypeMethodeCalcul.etmFormat:
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_FORMATER_CHAINE", "Formater la chaine");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COMMENTAIRE", "\t");
                            this.pMethode.Code += System.Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.etmActivation:
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_RETOURNER", "Retourner");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COMMENTAIRE", "\t");
                            this.pMethode.Code += System.Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.etmSubstitution:
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_GESTION_SUBSTITUTION", "Gérer la substitution");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_RETOURNER", "Retourner");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COMMENTAIRE", "\t");
                            this.pMethode.Code += System.Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.etmColor:
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_GESTION_COULEUR_ZONE", "Gérer la couleur des zones");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_COULEUR_DESCRIPTION", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_EXEMPLE_TITRE", "");
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_EXEMPLE_DEBUT", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 1" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 2" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 3" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 4" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 5" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 6" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 7" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 8" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 9" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 10" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 11" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 12" + System.Environment.NewLine;
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_COULEUR_FIN", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += System.Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.etmCalculSpecifiqueV6:
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_TELCALCUL", '\'' + "----------- Début du télécalcul spécifique -----------");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_EXEMPLE_TITRE", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_EXEMPLE_DEBUT", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 1" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 2" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 3" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 4" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 5" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 6" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 7" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 8" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 9" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 10" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 11" + System.Environment.NewLine;
                            this.pMethode.Code += "'Exemple ligne 12" + System.Environment.NewLine;
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_TELECALCUL_RETOUR", "");
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_TELECALCUL_RETOUR_VALEUR", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_TELECALCUL_FIN", "");
                            this.pMethode.Code += claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_MODELE_TELECALCUL_FIN_VALEUR", "");
                            this.pMethode.Code += System.Environment.NewLine;
                            this.pMethode.Code += System.Environment.NewLine;
                            break;
                    }
                }
            }
            // The editor shows the method's name and code whether the method was supplied, created
            // empty or seeded above.
            this.txtnom.Text = this.pMethode.Libelle;
            this.txtcode.Text = this.pMethode.Code;

            // These four types get a Boolean return type and no combo. The test reads the method's
            // own Type, which for a supplied method can differ from the type given to
            // Formulaire_Configurer.
            if (pMethode.Type == eTypeMethodeCalcul.etmActivation || pMethode.Type == eTypeMethodeCalcul.etmColor || pMethode.Type == eTypeMethodeCalcul.etmFormat || pMethode.Type == eTypeMethodeCalcul.etmCalculSpecifiqueV6)
            {
                this.pMethode.Type_Retour = System.TypeCode.Boolean;
                this.cboTypeRetour.Visible = false;
            }
            else
            {
                this.cboTypeRetour.Visible = true;
                // Selects the combo item whose TypeCode equals the stored return type; if none
                // matches, the first item chosen by Formulaire_InitCombo stays selected.
                for (int i = 0; i < this.cboTypeRetour.Items.Count; i++)
                {
                    cboItem itm = (cboItem)this.cboTypeRetour.Items[i];
                    if ((System.TypeCode)itm.Valeur == this.pMethode.Type_Retour) { this.cboTypeRetour.SelectedIndex = i; break; }
                }
            }
        }

        /// <summary>
        /// Overwrites each designer text with the text returned for its key by the AppConnect text
        /// bag, including the form title, the button captions, both option labels and the combo
        /// label.
        /// </summary>
        public void Formulaire_Localiser()
        {
            this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ASSISTANT", " Assistant de saisie");
            this.txtnom.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COLONNE_NOM", "Nom de la colonne utilisateur");
            this.cmdvalider.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_BOUTON_VALIDER", "&Valider");
            this.cmdTester.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_BOUTON_TESTER", "Tester");
            this.cmdannuler.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_BOUTON_ANNULER", "&Annuler");
            this.label1.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COMBO_TITRE", "Type de retour de la méthode");
            this.optFormule.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_OPTION_FORMULE", "Mode formule, la méthode ne s'applique qu'à la cellule sur laquelle elle travaille");
            this.optColonne.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_OPTION_COLONNE", "Mode colonne, la méthode s'applique à toute la colonne, les données non autorisées ( en conflit) sont contrôlées à notre valeur par défaut");
            this.cboTypeRetour.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_COMBO_TYPERETOUR", "Type");
        }

        /// <summary>
        /// The name and code are copied into the method, and into the column when one is held,
        /// before any check runs, so a rejected validation still leaves those objects holding the
        /// edited values.
        /// </summary>
        public bool Formulaire_Valider()
        {
            if (this.pMethode == null) this.pMethode = new claMethodeCalcul();
            this.pMethode.Libelle = this.txtnom.Text;
            this.pMethode.Code = this.txtcode.Text;
            // A hidden combo leaves Type_Retour as set in Formulaire_Charger; Control.Visible also
            // reports false while the form itself is not shown, so this read depends on being
            // called from the open dialog.
            if (this.cboTypeRetour.Visible)
            {
                this.pMethode.Type_Retour = (System.TypeCode)((cboItem)(this.cboTypeRetour.SelectedItem)).Valeur;
            }

            if (this.pColonne != null)
            {
                this.pColonne.Colonne_Type = this.Type_Colonne;
                this.pColonne.Libelle = this.txtnom.Text;
                this.pColonne.Formule_Code = this.txtcode.Text;
            }
            // The duplicate check needs a parent claSource; the condition evaluates
            // Colonnes_Calculees_Existe before pAjout, so the lookup is also made in edit mode
            // even though only add mode can fail here.
            if (this.pSourceObjet != null && pSourceObjet.Colonnes_Calculees_Existe(pColonne) && pAjout)
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERR_VALIDATION_MODIFCOLONNE", "La colonne indiquée existe déjà dans cette source\nMerci de la renommer avant de continuer"), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERR_VALIDATION_NOMEXISTANT", "Nom existant"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;

            }
            else if (Type_Colonne == eTypeColonne.Fonction)
                if (!ControlerFormule(true)) return false;

            // Reached in column mode, which skips compilation, or in formula mode when the code
            // compiled; a failed compile has already shown its errors.
            return true;
        }

        /// <summary>
        /// Maps a TypeCode to its CLR type for the compiler and for Retour_DataType; for example
        /// TypeCode.Int32 gives typeof(Int32) and TypeCode.Double gives typeof(System.Double).
        /// </summary>
        private Type GetTypeFromTypeCode(TypeCode p_Type)
        {
            Type colonneType = typeof(String);
            switch (p_Type)
            {
                case TypeCode.DateTime: colonneType = typeof(DateTime); break;
                case TypeCode.DBNull: colonneType = typeof(DBNull); break;
                case TypeCode.Boolean: colonneType = typeof(Boolean); break;
                case TypeCode.Byte: colonneType = typeof(Byte); break;
                case TypeCode.Char: colonneType = typeof(Char); break;
                case TypeCode.Decimal: colonneType = typeof(Decimal); break;
                case TypeCode.Double: colonneType = typeof(System.Double); break;
                case TypeCode.Single: colonneType = typeof(System.Single); break;
                case TypeCode.Int32: colonneType = typeof(Int32); break;
                case TypeCode.Int64: colonneType = typeof(Int64); break;
                case TypeCode.Object: colonneType = typeof(Object); break;
                case TypeCode.SByte: colonneType = typeof(SByte); break;
                case TypeCode.Int16: colonneType = typeof(Int16); break;
                case TypeCode.String: colonneType = typeof(String); break;
                case TypeCode.UInt32: colonneType = typeof(UInt32); break;
                case TypeCode.UInt64: colonneType = typeof(UInt64); break;
                case TypeCode.UInt16: colonneType = typeof(UInt16); break;
                // TypeCode.Empty and any value outside the listed cases fall back to String, the
                // same result as TypeCode.String.
                default: colonneType = typeof(String); break;
            }
            return colonneType;
        }

        /// <summary>
        /// Reverse mapping through Type.GetTypeCode: typeof(Int32) gives Int32, an enum gives the
        /// code of its underlying type, and a class such as Guid gives Object, so a round trip
        /// through GetTypeFromTypeCode turns Guid into typeof(Object).
        /// </summary>
        private TypeCode GetTypeCodeFromType(Type p_Type)
        {
            return Type.GetTypeCode(p_Type);
        }

        /// <summary>
        /// The flag only hides the success message; compile errors are shown in a message box
        /// either way, and the return value is the compile result.
        /// </summary>
        private bool ControlerFormule(bool p_blnSilencieux = false)
        {
            string strFormule;
            bool intRetour;

            string[] arrErrors = new string[0];
            string[] strControle = new string[1];

            // The code tested is the editor's GetPrecompiledCode output, whereas
            // Formulaire_Valider stores the raw txtcode.Text.
            strFormule = this.txtcode.GetPrecompiledCode();
            intRetour = FnCtrl_Bad_Constants(strFormule, ref strControle);

            // The expected return type is read from the combo's current selection when the combo
            // is visible, and is Boolean when it is hidden. Formulaire_InitCombo must therefore
            // have run, or SelectedItem is null and the cast throws.
            if (!CompilateurDPC.Tester_Code(this.pTypeMethode, strFormule, GetTypeFromTypeCode(this.cboTypeRetour.Visible ? (System.TypeCode)((cboItem)(this.cboTypeRetour.SelectedItem)).Valeur : System.TypeCode.Boolean), ref arrErrors))
            {
                // The localized heading is followed by each compiler error from arrErrors on its
                // own line.
                string strMsg = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERREUR_VALIDATION", "Votre code n'a pas pu être validé, veuillez comprendre les erreurs de compilation suivantes:") + Environment.NewLine;
                foreach (String s in arrErrors)
                { strMsg += s + Environment.NewLine; }
                MessageBox.Show(this, strMsg, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERREUR_VALIDATION_TITRE", "Erreur de validation"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                intRetour = false;
            }
            else
            {
                // Formulaire_Valider passes true so only failures interrupt validation, while the
                // Tester button passes false to confirm success as well.
                if (!p_blnSilencieux)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_REUSSITE_TEST", "Bravo vous avez écrit un code valide !"), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERREUR_VALIDATION_TITRE", "Erreur de validation"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                intRetour = true;
            }


            return intRetour;
        }

        /// <summary>
        /// Looks for listed words used as whole words in the code; returns true when none is found,
        /// and the caller's array is replaced with one message per word found, empty when none.
        /// </summary>
        private bool FnCtrl_Bad_Constants(string p_strCode, ref string[] p_straControle)
        {
            string[] strControle = new string[] { "XTRACTZERO", };

            string strPattern;
            List<string> colErreur = new List<string>();

            strPattern = @"\b({0})\b";


            foreach (string s in strControle)
            {
                // The \b anchors make the match whole-word and the search ignores case: with
                // XTRACTZERO listed, "x = XtractZero + 1" matches, while "XTRACTZEROS" or
                // "MYXTRACTZERO" do not.
                if (System.Text.RegularExpressions.Regex.Match(p_strCode, string.Format(strPattern, s), System.Text.RegularExpressions.RegexOptions.IgnoreCase).Length > 0)
                {
                    colErreur.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, "WELVOMEX.FRM_FORMULE_ERREUR_VALIDATION_CODE_INCORRET", "L'utilisation de la constante {0} n'est pas conforme, elle va être remplacée par valeur spécifique transmise par les programmes en cas d'appel depuis la SV", s));
                }

            }
            p_straControle = colErreur.ToArray();
            return colErreur.Count == 0;


        }


        #endregion

        #region Methodes Privees
        /// <summary>
        /// Rebuilds the combo from claTypeDonnees, one item per TypeCode key with the matching
        /// display text, bound through the Affichage and Valeur members, then selects the first
        /// item.
        /// </summary>
        private void Formulaire_InitCombo()
        {
            this.cboTypeRetour.DisplayMember = "Affichage";
            this.cboTypeRetour.ValueMember = "Valeur";
            this.cboTypeRetour.Items.Clear();

            global::WelvoMex.Classes.claTypeDonnees myTypeDonnee = new global::WelvoMex.Classes.claTypeDonnees();
            foreach (TypeCode c in myTypeDonnee.Keys)
            {
                cboItem icboitem = new cboItem(myTypeDonnee[c], c);
                this.cboTypeRetour.Items.Add(icboitem);
            }
            this.cboTypeRetour.SelectedIndex = 0;
        }

        #endregion

        #region Evenements

        /// <summary>
        /// The dialog stays open when validation fails; otherwise it closes with OK, after which
        /// the caller can read Methode, Colonne and Type_Colonne.
        /// </summary>
        private void cmdvalider_Click(object sender, System.EventArgs e)
        {
            if (!Formulaire_Valider()) return;
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void cmdannuler_Click(object sender, System.EventArgs e)
        {

            this.DialogResult = DialogResult.Cancel;
            this.Close();

        }

        /// <summary>
        /// The null guard skips moments with no selection; the selected item's TypeCode is
        /// converted with GetTypeFromTypeCode, so unmapped codes become String.
        /// </summary>
        private void cboTypeRetour_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboTypeRetour.SelectedItem != null)
            {
                pRetour_DataType = GetTypeFromTypeCode((System.TypeCode)((cboItem)(this.cboTypeRetour.SelectedItem)).Valeur);
            }
        }

        /// <summary>
        /// Runs the full check with the success message shown; the result is not used and the form
        /// stays open.
        /// </summary>
        private void cmdTester_Click(object sender, EventArgs e)
        {
            ControlerFormule(false);
        }

        /// <summary>
        /// Both option handlers refresh the state, because switching mode unchecks one button and
        /// checks the other, raising both events.
        /// </summary>
        private void optColonne_CheckedChanged(object sender, EventArgs e)
        {
            Formulaire_ActualiserEtat();
        }

        private void optFormule_CheckedChanged(object sender, EventArgs e)
        {
            Formulaire_ActualiserEtat();
        }

        /// <summary>
        /// Tester is enabled only in formula mode, matching Formulaire_Valider, which compiles the
        /// code only in that mode.
        /// </summary>
        private void Formulaire_ActualiserEtat()
        {
            if (this.optColonne.Checked)
                this.cmdTester.Enabled = false;
            else
                this.cmdTester.Enabled = true;

        }


        private void frm_Formule_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
            }
        }
        #endregion
    }
}
