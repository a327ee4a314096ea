/*
 * Edits one calculation formula: its label, its script typed in the embedded editor, whether it is
 * an SQL expression between columns or a Visual Basic function, and, for some kinds, its return
 * type. The caller sets Methode or Colonne through the properties, then calls
 * Formulaire_Configurer with the calculation kind and the add flag, then Formulaire_Charger with a
 * source or configuration; Charger depends on the add flag and the return-type list that
 * Configurer prepares. In add mode Charger builds a new Colonne and a claMethodeCalcul whose code
 * starts with commented VB lines describing the parameters for that kind. On OK,
 * Formulaire_Valider copies label, code and return type back into Methode and Colonne, rejects a
 * duplicate column in add mode, and for function formulas runs the same forbidden-word scan and
 * compile test as the Tester button.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms ;
using AppConnect.Sources;
using AppConnect.Classes ;
using AppConnect ;
using DirectPlanning.Langues;
using AppConnect.About___AppConnect;
using System.Reflection;
using System.IO;
using WelvoMex.Classes;
using ObvaLio ;
using WelvoMex;

namespace WelvoMex
{
    public partial class frm_Formule : Form
    {
        /// <summary>
        /// Calculation kind chosen by Formulaire_Configurer; it picks the window title suffix, the
        /// radio state, the header comments seeded in add mode, and the kind passed to the script
        /// editor and to the compile test.
        /// </summary>
        private eTypeMethodeCalcul _TypeMethode;
        private claEnvironnement _Environnement;
        private claConfiguration _Configuration ;
        /// <summary>
        /// Exposed through Source but not read by the shown code; the duplicate-column check uses
        /// _oSource instead.
        /// </summary>
        private claSource _Source ;
        private claMethodeCalcul _Methode ;
        /// <summary>
        /// Column being edited; in add mode Formulaire_Charger replaces it with a new instance, and
        /// Formulaire_Valider writes the edited label, code and column type into it when it is not
        /// null.
        /// </summary>
        private Colonne _Colonne ;
        /// <summary>
        /// Add mode flag, stored by Formulaire_Configurer; it drives column creation and header
        /// seeding in Formulaire_Charger and the duplicate check in Formulaire_Valider.
        /// </summary>
        private Boolean _blnAjout ;
        /// <summary>
        /// Set only by cbo_TypeRetour_SelectedIndexChanged, so it follows the last selection the
        /// list reported, not _Methode.Type_Retour, and stays null until a selection is reported.
        /// </summary>
        private Type _TypeRetour;
        /// <summary>
        /// Filled by Formulaire_Charger only when its argument's exact runtime type is claSource;
        /// when null, Formulaire_Valider skips the duplicate-column check.
        /// </summary>
        private claSource _oSource = null;
        /// <summary>
        /// Filled by Formulaire_Charger only when its argument's exact runtime type is
        /// claConfiguration.
        /// </summary>
        private claConfiguration _oConfiguration = null;

        #region Publics

        public claEnvironnement Environnement
        {
            get { return _Environnement; }
            set { _Environnement = value; }
        }

        public claConfiguration Configuration
        {
            get { return _Configuration; }
            set { _Configuration = value; }
        }

        public claSource Source
        {
            get { return _Source ; }
            set { _Source = value ; }
        }

        public Colonne Colonne
        {
            get { return _Colonne; }
            set { _Colonne = value; }
        }

        /// <summary>
        /// Left null, Formulaire_Charger creates a new method; set beforehand, that method is
        /// loaded as is and no header comments are seeded, even in add mode.
        /// </summary>
        public claMethodeCalcul Methode
        {
            get { return _Methode; }
            set { _Methode = value; }
        }

        /// <summary>
        /// Derived from the radio buttons rather than stored, so it always reflects what the user
        /// currently has checked.
        /// </summary>
        public eTypeColonne Type_Colonne
        {
            // Anything other than the SQL radio being checked, including neither being checked,
            // counts as a function.
            get 
            {
                if (rdo_Colonne_Calculee.Checked) 
                    return eTypeColonne.Calcul_SQL;
                else
                    return eTypeColonne.Calcul_Fonction;
            }
            // Values other than Calcul_Fonction, including unknown ones, fall back to checking the
            // SQL radio.
            set 
            {
                if (value == eTypeColonne.Calcul_SQL)
                    rdo_Colonne_Calculee.Checked = true ;
                else if (value == eTypeColonne.Calcul_Fonction)
                    rdo_Fonction.Checked = true;
                else
                    rdo_Colonne_Calculee.Checked = true;                              
            }
        }

        /// <summary>
        /// Read-only view of _TypeRetour, so it reports the list's last reported selection even
        /// when the list is hidden.
        /// </summary>
        public Type Retour_DataType
        {
            get { return _TypeRetour; }
        }

        #endregion

        /// <summary>
        /// Localization runs right after InitializeComponent because it writes to the controls that
        /// call creates; the defaults set afterwards expect Formulaire_Configurer to be called
        /// before the dialog is used.
        /// </summary>
        public frm_Formule()
        {
            InitializeComponent();
            Formulaire_Localiser(); 
            _TypeMethode = eTypeMethodeCalcul.Unknown ;
            _Environnement = null ;
            _Configuration = null ;
            _Source = null ;
            _blnAjout = false ;
        }


        #region Méthodes publiques

        /// <summary>
        /// Must run before Formulaire_Charger: it stores the add flag and fills the return-type
        /// list that Charger reads.
        /// </summary>
        public void Formulaire_Configurer(eTypeMethodeCalcul p_TypeMethode, Boolean p_blnAjout)
        {
            _TypeMethode = p_TypeMethode;
            // Starts every kind on the SQL radio; the kinds that only accept functions then move
            // to the function radio and disable the SQL one, while ControlEnregistrement and
            // unknown kinds keep both choices.
            rdo_Colonne_Calculee.Checked = true;
            if (p_blnAjout)
            {
                this.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0289", "Ajout d'une nouvelle formule");
            }
            else
            {
                this.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0290", "Modification d'une formule");
            }

            // The title suffix is appended to the add or edit title built just above, so for
            // example a new Global formula gets the add title followed by the localized global
            // suffix.
            switch (_TypeMethode)
            {
                case eTypeMethodeCalcul.Global:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0291", " de type globale");
                    rdo_Fonction.Checked = true;
                    rdo_Colonne_Calculee.Enabled = false ;
                    break;
                case eTypeMethodeCalcul.ControlEnregistrement:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0292", " de type enregistrement");
                    break;
                case eTypeMethodeCalcul.TraitementSource:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0293", " de type traitement Source") ;
                    rdo_Fonction.Checked = true;
                    rdo_Colonne_Calculee.Enabled = false ;
                    break;
                case eTypeMethodeCalcul.TraitementConfiguration :
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0294", " de type traitement Configuration") ;
                    rdo_Fonction.Checked = true; 
                    rdo_Colonne_Calculee.Enabled = false ;
                    break;
                case eTypeMethodeCalcul.GammeStructure:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0295", " de type gamme");
                    rdo_Fonction.Checked = true;
                    rdo_Colonne_Calculee.Enabled = false;
                    break;
                case eTypeMethodeCalcul.LinksConnect:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0296", " de type Liens");
                    rdo_Fonction.Checked = true;
                    rdo_Colonne_Calculee.Enabled = false;
                    break;
                default:
                    this.Text += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0297", " de type traitement inconnu");
                    break;
            }

            // Stored after the switch; nothing in the switch reads it.
            _blnAjout = p_blnAjout;
            // Rebuilt here so Formulaire_Charger can pick the saved return type from a full list.
            f_Charger_Cbo_Type_Retour() ;
            // AppConnect.dll is looked up in the folder of the entry executable, and the
            // calculation kind is passed as its integer value so the editor can prepare for that
            // kind.
            String strEntryPath = Assembly.GetEntryAssembly().Location ;
            strEntryPath = Path.GetDirectoryName(strEntryPath);
            String strAppcdConnect = Path.Combine(strEntryPath, "AppConnect.dll");
            ctl_Script.SetAssembly(strAppcdConnect, (int)_TypeMethode, "");
            // Visual Basic is selected before the autocomplete menu is built.
            ctl_Script.SetLanguageVB();
            ctl_Script.BuildAutoCompletePopupMenu();

            
        }

        /// <summary>
        /// p_Source must not be null, since GetType is called on it; a subclass of claSource or
        /// claConfiguration matches neither test and is ignored.
        /// </summary>
        public void Formulaire_Charger(Object p_Source)
        {
            if (p_Source.GetType() == typeof(claSource))
            { _oSource = (claSource)p_Source; }

            if (p_Source.GetType() == typeof(claConfiguration))
            { _oConfiguration = (claConfiguration)p_Source; }

            // The new column takes its type from the radio state that Formulaire_Configurer left,
            // so it is a function column for every kind except ControlEnregistrement and unknown
            // ones.
            if (_blnAjout)
            {
                _Colonne = new Colonne();
                _Colonne.Libelle = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0298", "Nouvelle formule");
                _Colonne.Colonne_Type = Type_Colonne;                
            }

            // A method set beforehand through Methode is kept unchanged, so the seeded header
            // below is only written for a freshly created method in add mode.
            if (_Methode == null)
            {
                _Methode = new claMethodeCalcul();
                if (_blnAjout)
                {
                    _Methode.Libelle = _Colonne.Libelle;
                    _Methode.Type = _TypeMethode;
                    // The initial return type comes from the new column's own data type code,
                    // which the selection loop further down then looks for in the list.
                    _Methode.Type_Retour = _Colonne.Data_Type_Code;

                    // Each case appends VB comment lines (starting with an apostrophe) to Code,
                    // describing the parameters the function receives for that kind; Global adds
                    // nothing, and kinds with no case leave Code as the new method holds it.
                    switch (_TypeMethode)
                    {
                        case eTypeMethodeCalcul.Global:
                            break;
                        case eTypeMethodeCalcul.TraitementConfiguration:
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0326", "' Configuration : Configuration contenant la fonction de traitement");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0327", "' Environnement : Environnement de travail");
                            _Methode.Code += Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.TraitementSource:
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0328", "' Source : Source contenant la colonne calculée");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0327", "' Environnement : Environnement de travail");
                            _Methode.Code += Environment.NewLine;
                            break;
                        case eTypeMethodeCalcul.ControlEnregistrement:
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0329", "' Row : Enregistrement courant dans la source principale");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0328", "' Source : Source contenant la colonne calculée");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0327", "' Environnement : Environnement de travail");
                            _Methode.Code += Environment.NewLine;
                            break;
                        // Lists the properties of claGammeElement as fixed, untranslated comment
                        // lines after the localized lines, ending with a note on the phase
                        // parameter.
                        case eTypeMethodeCalcul.GammeStructure :
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0299", "' Row : Enregistrement courant dans la source principale") ;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0300", "' Gamme : Liste des éléments de la gamme (en cours de création)") ;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0301", "'         de type <claGammeStructure> contenant des éléments de type <claGammeElement>");
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0330", "' propriétées de claGammeElement : ");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += "' claGammeElement.ID_Gamme : String " + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.ID_ERP : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Code_Phase : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Num_Phase : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.GV : Decimal" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.GF : Decimal" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Ressource : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Quantite : Int" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.NbPoses : Int" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Durees : List<Int>" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Destinations : List<Sting>" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Operation : String" + Environment.NewLine;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0302", "' Phase : Code de la phase de la gamme à controler") ;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += Environment.NewLine;
                            break;
                        // Same element property list as GammeStructure, followed by the
                        // destination and duration list parameters.
                        case eTypeMethodeCalcul.LinksConnect:
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0303", "' Gamme : Gamme contenant la liste des tâches") ;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0301", "'         de type <claGammeStructure> contenant des éléments de type <claGammeElement>");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0330", "' propriétées de claGammeElement : ");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += "' claGammeElement.ID_Gamme : String " + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.ID_ERP : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Code_Phase : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Num_Phase : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.GV : Decimal" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.GF : Decimal" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Ressource : String" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Quantite : Int" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.NbPoses : Int" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Durees : List<Int>" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Destinations : List<Sting>" + Environment.NewLine;
                            _Methode.Code += "' claGammeElement.Operation : String" + Environment.NewLine;
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0304", "' Liste_Destinations : Contient la liste des identifiants ERP de destination");
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0305", "'                      de type List(of String) ");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0306", "' Liste_Durees : Contient la liste des durées vers les tâches de destination");
                            _Methode.Code += ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0307", "'                      de type List(of Integer) ");
                            _Methode.Code += Environment.NewLine;
                            _Methode.Code += Environment.NewLine;
                            break;
                    }
                }
            }

            // The text box and editor are filled from the method, so in add mode they show the
            // default label and the seeded header.
            txt_Libelle.Text = _Methode.Libelle;
            ctl_Script.Text = _Methode.Code;

            // Tests the loaded method's Type rather than _TypeMethode, so in edit mode the stored
            // method decides; for example a GammeStructure method gets a Boolean return type and
            // no return-type list.
            if (_Methode.Type == eTypeMethodeCalcul.TraitementConfiguration ||
                _Methode.Type == eTypeMethodeCalcul.TraitementSource ||
                _Methode.Type == eTypeMethodeCalcul.GammeStructure ||
                _Methode.Type == eTypeMethodeCalcul.LinksConnect)
            {
                _Methode.Type_Retour = TypeCode.Boolean;
                cbo_TypeRetour.Visible = false;                
            }
            else
            {
                cbo_TypeRetour.Visible = true;
                // Selects the first item whose TypeCode equals Type_Retour; if none matches, the
                // selection stays on index 0 from f_Charger_Cbo_Type_Retour.
                for (int intIndex = 0; intIndex < cbo_TypeRetour.Items.Count; intIndex++)
                {
                    cboItem objItem = (cboItem)cbo_TypeRetour.Items[intIndex];
                    if ((TypeCode)objItem.Valeur == _Methode.Type_Retour)
                    {
                        cbo_TypeRetour.SelectedIndex = intIndex;
                        break;
                    }
                }
            }
            

        }

        /// <summary>
        /// Replaces the designer's French texts through the bag's Local.GetText; the title set here
        /// is later replaced by Formulaire_Configurer.
        /// </summary>
        public void Formulaire_Localiser()
        {
            Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0110", "Edition d'une formule de calcul");
            txt_Libelle.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0055", "Libellé");
            btn_Fermer.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0041", "Annuler");
            btn_Tester.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0111", "Tester");
            btn_Valider.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0070", "OK");
            lbl_Type_Colonne.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0112", "Colonne basée sur :");
            rdo_Colonne_Calculee.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0113", "une expression SQL entre colonnes");
            rdo_Fonction.Text = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0114", "une fonction programmable en Visual Basic");
            cbo_TypeRetour.LabelText = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0115", "Type de donnée retournée");

            
        }

        /// <summary>
        /// Writes into _Methode and _Colonne before any check, so when it returns false they
        /// already hold the edited label and code.
        /// </summary>
        public Boolean Formulaire_Valider()
        {
            if (_Methode == null)
                _Methode = new claMethodeCalcul();

            _Methode.Libelle = txt_Libelle.Text;           
            _Methode.Code = ctl_Script.Text;
            // When the list is hidden, Type_Retour keeps the Boolean value forced by
            // Formulaire_Charger.
            if (cbo_TypeRetour.Visible != false)
            {
                _Methode.Type_Retour = (TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur;
            }

            if (_Colonne != null)
            {
                _Colonne.Colonne_Type = Type_Colonne;
                _Colonne.Libelle = txt_Libelle.Text;
                _Colonne.Formule_Code = ctl_Script.Text;                
            }

            // Only a new column on a known source is checked against the columns the source
            // already holds; editing an existing formula never triggers this warning.
            if (_oSource != null && _oSource.Colonnes_Calculees_Existe(_Colonne) && _blnAjout)
            { 
                MessageBox.Show(this,((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0308", "Le nom de la colonne existe déjà dans cette source"),
                                                                                            ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention"),
                                                                                            MessageBoxButtons.OK,
                                                                                            MessageBoxIcon.Exclamation);
                return false; 
            }


            // SQL expressions are accepted without compiling; functions must pass f_Tester_Code,
            // which in this mode only shows a dialog when errors are found.
            if (Type_Colonne == eTypeColonne.Calcul_Fonction && !f_Tester_Code(true))
                return false;
            else
                return true;

        }

        #endregion

        #region Méthodes privées
        /// <summary>
        /// Maps a TypeCode to the matching .NET type; String is both the starting value and the
        /// default, so TypeCode.Empty, the only code with no case, gives typeof(String).
        /// </summary>
        private Type f_Converti_To_Type(TypeCode p_Type)
        {
            Type objType = typeof(String);
            switch (p_Type)
            {
                case TypeCode.DateTime:
                    objType = typeof(DateTime);
                    break;
                case TypeCode.DBNull:
                    objType = typeof(DBNull);
                    break;
                
                case TypeCode.Boolean:
                    objType = typeof(Boolean);
                    break;
                case TypeCode.Byte:
                    objType = typeof(Byte);
                    break;
                case TypeCode.Char:
                    objType = typeof(Char);
                    break;
                case TypeCode.Decimal:
                    objType = typeof(Decimal);
                    break;
                case TypeCode.Double:
                    objType = typeof(Double);
                    break;
                case TypeCode.Single:
                    objType = typeof(Single);
                    break;
                case TypeCode.Int32:
                    objType = typeof(Int32);
                    break;
                case TypeCode.Int64:
                    objType = typeof(Int64);
                    break;
                case TypeCode.Object:
                    objType = typeof(Object);
                    break;
                case TypeCode.SByte:
                    objType = typeof(SByte);
                    break;
                case TypeCode.Int16:
                    objType = typeof(Int16);
                    break;
                case TypeCode.String:
                    objType = typeof(String);
                    break;
                case TypeCode.UInt32:
                    objType = typeof(UInt32);
                    break;
                case TypeCode.UInt64:
                    objType = typeof(UInt64);
                    break;
                case TypeCode.UInt16:
                    objType = typeof(UInt16);
                    break;
                default:
                    objType = typeof(String);
                    break;

            }
            return objType;
        }

        /// <summary>
        /// Type.GetTypeCode returns TypeCode.Empty for a null type and TypeCode.Object for types
        /// with no specific code.
        /// </summary>
        private TypeCode f_Converti_To_TypeCode(System.Type p_Type)
        {
            return Type.GetTypeCode(p_Type);
        }

        /// <summary>
        /// Two-stage check: the forbidden-word scan runs first and returns false before any compile
        /// attempt when it finds a match; only then is the code compiled and checked against the
        /// expected return type.
        /// </summary>
        private Boolean f_Tester_Code(Boolean p_blnAfficheErreurUniquement = false)
        {

            Boolean blnSuccess;
            String strCode;
            String[] arrErrors = { };
            String[] arrForbiden = { "" };

            // Both stages work on the editor's precompiled form of the script, not on its raw
            // Text.
            strCode = ctl_Script.GetPrecompiledCode();
            // The ref argument is replaced by the list of found forbidden words, so its initial
            // content is never shown.
            blnSuccess = f_Compilateur_Controler_Instructions(strCode, ref arrForbiden);
            if (!blnSuccess)
            {
                String strInterdit = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0309", "Des erreurs existent dans le code de la formule : ") + System.Environment.NewLine;
                foreach (String strInterdiction in arrForbiden)
                {
                    strInterdit += strInterdiction + System.Environment.NewLine;
                }

                MessageBox.Show(this, strInterdit,
                                                    ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0310", "Validation"),
                                                    MessageBoxButtons.OK,
                                                    MessageBoxIcon.Hand);
                return false;
            }

            // Compiles with _TypeMethode as set by Formulaire_Configurer, not with the loaded
            // method's Type.
            claFonctionCalcul objFonctionCalcul;
            objFonctionCalcul = new claFonctionCalcul();

            // The expected return type comes from the list's current item when the list is
            // visible, and is Boolean when it is hidden.
            if (!objFonctionCalcul.Tester_Code(_TypeMethode, strCode, f_Converti_To_Type(cbo_TypeRetour.Visible ? (TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur : TypeCode.Boolean), ref arrErrors))
            {
                String strErreur = ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0309", "Des erreurs existent dans le code de la formule : ") + System.Environment.NewLine;
                foreach (String strError in arrErrors)
                {
                    strErreur += strError + System.Environment.NewLine;
                }

                MessageBox.Show(this, strErreur,
                                                    ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0310", "Validation"),
                                                    MessageBoxButtons.OK,
                                                    MessageBoxIcon.Hand);
                blnSuccess = false;
            }
            else
            {

                // The Tester button passes false and gets a success dialog; Formulaire_Valider
                // passes true, so a valid formula closes the dialog without an extra message.
                if (!p_blnAfficheErreurUniquement)
                {
                    MessageBox.Show(this, ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0311", "Aucune erreur détectée"),
                                                            ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0310", "Validation"),
                                                            MessageBoxButtons.OK,
                                                            MessageBoxIcon.Asterisk);
                }
                blnSuccess = true;
            }

            return blnSuccess;

        }

        /// <summary>
        /// Returns true when no forbidden word is found; p_arrErrors always receives a new array,
        /// empty on success, with one localized message for each forbidden word found.
        /// </summary>
        private Boolean f_Compilateur_Controler_Instructions(String p_Code, ref String[] p_arrErrors)
        {
            // Instructions non autorisées
            String[] arrForbide = new String[] { "shell" };

            // Une liste pour ajouter le cas échéant les erreurs
            List<string> lstErrors = new List<string>();

            // L'expression à analyser
            String strRegex = @"^{0}\W+|\W+{0}\W+|\W+{0}$";
            foreach (String strForbide in arrForbide)
            {
                // The pattern asks for non-word characters around the word, or the start or end of
                // the whole code, so Shell(cmd) after a space matches while MyShell( does not;
                // Match stops at the first hit, so each word adds at most one message.
                if (System.Text.RegularExpressions.Regex.Match(p_Code, String.Format(strRegex, strForbide), System.Text.RegularExpressions.RegexOptions.IgnoreCase).Length > 0)
                {
                    lstErrors.Add( ((claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0312", "L'instruction < %1 > ne peut pas être utilisée.",strForbide));
                }
            }

            // Renvoi des erreurs
            p_arrErrors = lstErrors.ToArray();

            // Succès si aucune erreur n'a été trouvée
            return (lstErrors.Count == 0);

        }

        /// <summary>
        /// Testing only applies to function formulas, so the Tester button is disabled whenever the
        /// SQL radio is checked.
        /// </summary>
        private void f_Active_Boutons()
        {
            if (rdo_Colonne_Calculee.Checked)
                btn_Tester.Enabled = false;
            else
                btn_Tester.Enabled = true;
        }

        /// <summary>
        /// Each list item shows the claTypeDonnees text for a TypeCode and keeps that TypeCode as
        /// its value, which the other methods cast back with (TypeCode).
        /// </summary>
        private void f_Charger_Cbo_Type_Retour()
        {
            cbo_TypeRetour.DisplayMember = "Affichage";
            cbo_TypeRetour.ValueMember = "Valeur";
            cbo_TypeRetour.Items.Clear();

            claTypeDonnees objTypeDonnees = new claTypeDonnees();
            cboItem objItem;
            foreach (TypeCode objkey in objTypeDonnees.Keys)
            {
                objItem = new cboItem(objTypeDonnees[objkey], objkey);
                cbo_TypeRetour.Items.Add(objItem);
            }
            // Forces a starting selection, which Formulaire_Charger then moves to the saved return
            // type when it is in the list.
            cbo_TypeRetour.SelectedIndex = 0;
        }
        #endregion

        #region Evènements

        /// <summary>
        /// The dialog stays open when validation fails, so the user can correct the formula after
        /// the message.
        /// </summary>
        private void btn_Valider_Click(object sender, EventArgs e)
        {
            if (!Formulaire_Valider())
                return;

            DialogResult = DialogResult.OK;
            Close() ;
        }

        /// <summary>
        /// Closes with Cancel, but only after the edit, since the method and column are only
        /// written by Formulaire_Valider.
        /// </summary>
        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close() ;
        }

        /// <summary>
        /// The null test covers moments when the list reports a change with no item selected, such
        /// as after the items are cleared.
        /// </summary>
        private void cbo_TypeRetour_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbo_TypeRetour.SelectedItem != null)
            { 
                 _TypeRetour = f_Converti_To_Type((TypeCode)((cboItem)cbo_TypeRetour.SelectedItem).Valeur) ;
            }
        }

        /// <summary>
        /// Called with the default argument, so a successful test also shows the no-error dialog.
        /// </summary>
        private void btn_Tester_Click(object sender, EventArgs e)
        {
            f_Tester_Code();
        }

        /// <summary>
        /// Both radios call the same refresh, because checking one unchecks the other and either
        /// event can change which mode is active.
        /// </summary>
        private void rdo_Colonne_Calculee_CheckedChanged(object sender, EventArgs e)
        {
            f_Active_Boutons();
        }

        private void rdo_Fonction_CheckedChanged(object sender, EventArgs e)
        {
            f_Active_Boutons();            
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
