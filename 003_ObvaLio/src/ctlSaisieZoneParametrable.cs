using System;
using System.IO;
using System.Data;
using System.Drawing;
using CalreVo.Tools;
using CalreVo.Kernel;
using CalreVo.Controls;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel;
using System.Globalization;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using System.Runtime.CompilerServices;
using Microsoft.CSharp.RuntimeBinder;
using System.Diagnostics;

#pragma warning disable 1591

namespace ObvaLio
{
    [DesignerGenerated()]
    public partial class ctlSaisieZoneParametrable : System.Windows.Forms.UserControl
    {

        /// <summary>
        /// Holds the claBag handed to frmPickerCodeLib when a reference-data picker asks for a
        /// list. ClickBouton also uses it to fetch its message texts. Assigning it rebuilds
        /// nothing.
        /// </summary>
        public claBag bag
        {
            get
            {
                return _oBag;
            }

            set
            {
                _oBag = value;
            }
        }
        /// <summary>
        /// Must be assigned before Type is set to Donnees_Reference, Lancement_Application or
        /// Donnee_Programmable, because Controle_Gestion_Type throws when it is null for those
        /// types. It also supplies the reference dataset and the Compilateur that runs the
        /// programmable functions. Assigning it later does not rebuild an existing child.
        /// </summary>
        public ClaAppPlanning Planning
        {
            get
            {
                return _oPlanning;
            }

            set
            {
                _oPlanning = value;
            }
        }
        /// <summary>
        /// Returns the display form kept in _strTexte by Controle_Set_Valeur, for example the
        /// general date-and-time pattern for Date_Heure. Writing it only overwrites that field; the
        /// child and Valeur stay as they are. Declared without new or override, it hides
        /// Control.Text, so code holding a plain Control reference reaches the base property
        /// instead.
        /// </summary>
        public string Text
        {
            get
            {
                return _strTexte;
            }

            set
            {
                _strTexte = value;
            }
        }
        /// <summary>
        /// Hidden from the designer and from code completion. The runtime type of the value depends
        /// on Type: bool for CheckBox, DateTime for the date zones, decimal or int for numbers and
        /// string for text, path and code zones. It can be null for numeric, path and computed
        /// zones.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public object Valeur
        {
            get
            {
                return _objValue;
            }

            set
            {
                // Goes through Controle_Set_Valeur so the value is converted to the zone's type
                // and pushed into the child. Invalidate(true) then repaints the control, its child
                // and any color swatch.
                Controle_Set_Valeur(value);
                Invalidate(true);
            }
        }
        public eNumTypeZone Type
        {
            get
            {
                return _TypeZone;
            }

            set
            {
                // The enum value is cast to long and decoded by claTypeParamComplexe. The zone
                // type, reference-data number, return type, function numbers and color-function
                // context used in the rest of the class are read back from _TPC.
                _TPC = new claTypeParamComplexe((long)value);
                // eNumTypeZone n'est pas exactement une simple numérotation des types de paramètres complexes...
                _TypeZone = _TPC.TypeZone;
                // The reference-data number is taken from the decoded type before the child is
                // built, so the picker's permanent filter in Controle_Gestion_Type uses it.
                // Assigning NumeroDonnee afterwards does not rebuild that filter.
                _intNumeroDonnee = (short)_TPC.NumDonneeRef;
                // Order matters. The child must exist before Controle_Resize and
                // Controle_VisibleChanged run, because both return early when _ctlControle is
                // null.
                Controle_Gestion_Type();
                Controle_Resize(null, null);
                Controle_VisibleChanged(null, null);
                // In most branches Controle_Gestion_Type has already replaced _objValue with a
                // type default. This call therefore reapplies that default rather than a value set
                // before the type change.
                Controle_Set_Valeur(_objValue);
            }
        }
        /// <summary>
        /// Nouveau_Picker_Donnee reads this number each time a picker list is requested. The
        /// permanent filter of an existing picker keeps the number it was built with.
        /// </summary>
        public short NumeroDonnee
        {
            get
            {
                return _intNumeroDonnee;
            }

            set
            {
                _intNumeroDonnee = value;
            }
        }
        public string Label
        {
            get
            {
                return _strLabel;
            }

            set
            {
                // Pushes the new text into the current child through Controle_Set_Label. When no
                // child exists yet, the text is kept and used by the next Controle_Gestion_Type.
                _strLabel = value;
                Controle_Set_Label();
            }
        }
        public int Numero_Zone
        {
            get
            {
                return _intNumeroZone;
            }

            set
            {
                _intNumeroZone = value;
            }
        }
        public int PositionGauche
        {
            get
            {
                return _intPositionGauche;
            }

            set
            {
                // Relayouts immediately. The value is an unscaled offset: box-based children
                // receive it as-is in BoxLeft, while check boxes multiply it by _XScaleFactor for
                // Left. So 120 at a factor of 1.25 places a check box at 150. Width computations
                // in Controle_Resize also subtract its scaled form.
                _intPositionGauche = value;
                Controle_Resize(this, EventArgs.Empty);
            }
        }
        /// <summary>
        /// Delegates to the child. With no child the zone reports read-only and ignores writes, and
        /// computed and launch zones report read-only whatever is assigned.
        /// </summary>
        public bool LectureSeule
        {
            get
            {
                return f_getLectureSeuleControle();
            }
            set
            {
                f_setLectureSeuleControle(value);
            }
        }
        public string PaysTelephone
        {
            get
            {
                return _strPaysTelephone;
            }

            set
            {
                // The phone box reads the country code only when it is built, so a Telephone zone
                // that gets a different code re-runs the Type setter to rebuild it. Null and empty
                // count as equal, so switching between them only stores the value. The rebuild
                // also resets Valeur to an empty string.
                if (_TypeZone == eNumTypeZone.Telephone & (_strPaysTelephone ?? "") != (value ?? ""))
                {
                    _strPaysTelephone = value;
                    Type = eNumTypeZone.Telephone;
                }
                else
                    _strPaysTelephone = value;
            }
        }
        /// <summary>
        /// Tooltip text that Controle_Set_Valeur attaches when the display text exceeds 200
        /// characters. The constructor gives it an English default, and callers can replace it.
        /// </summary>
        public string Texte_Longueur_Champ { get; set; }

        // Pour les données calculées
        public eContexteExecution ContexteExecution
        {
            get
            {
                return _eContexteExecution;
            }

            // Selects the argument layout that f_Execute_Fonction passes to the computed-value
            // function. The color function in Paint takes its layout from _TPC.Contexte instead,
            // so the two can differ.
            set
            {
                _eContexteExecution = value;
            }
        }
        /// <summary>
        /// Context object passed as the first argument to each programmable function this zone
        /// runs: computed value, launch button and color. Setting it alone runs nothing; the
        /// computation is triggered by ElementContextePrecedent or Actualise.
        /// </summary>
        public object ElementContexte
        {
            get
            {
                return _oElementContexte;
            }

            set
            {
                _oElementContexte = value;
            }
        }
        public object ElementContextePrecedent
        {
            get
            {
                return _oElementContextePrec;
            }

            set
            {
                // Callers must set ElementContexte first, because the computed value is refreshed
                // here only when a current context is already present. With the Tache layout, this
                // previous element becomes the second argument.
                _oElementContextePrec = value;
                if (_oElementContexte != null)
                {
                    f_Execute_Fonction();
                }
            }
        }

        /// <summary>
        /// Type is assigned before the other fields, so the first child is a text box built while
        /// the label is still null.
        /// </summary>
        public ctlSaisieZoneParametrable()
        {
            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();

            // Ajoutez une initialisation quelconque après l'appel InitializeComponent()
            Type = eNumTypeZone.Texte;
            // These resets run after the Type assignment has already gone through
            // Controle_Set_Valeur. Clearing _objOriginalValue here means the first value assigned
            // by a caller becomes the baseline for Control_Validated, rather than the empty text
            // of construction.
            _strTexte = string.Empty;
            _objValue = string.Empty;
            _objOriginalValue = null;
            _intPositionGauche = 0;
            // Country code given to the phone box whenever a Telephone child is built.
            _strPaysTelephone = "FR";
            // The tooltip is created here, after the first child exists; f_Controle_Dispose
            // disposes and clears it together with the child.
            _toolTip = new ToolTip();
            Texte_Longueur_Champ = "Data exceed maximum length of storage field";

            _oPlanning = null;
            // Tache is the default argument layout for computed values: context, previous context,
            // then the default for the return type.
            _eContexteExecution = eContexteExecution.Tache;
        }

        /// <summary>
        /// this() runs first, so the initial text-box child is built before the bag and planning
        /// are stored. Only types assigned afterwards can use the planning.
        /// </summary>
        public ctlSaisieZoneParametrable(claBag p_oBag, ref ClaAppPlanning p_oPlanning) : this()
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
        }

        /// <summary>
        /// Runs on finalization. Passing true makes f_Controle_Dispose skip removing the child from
        /// Controls, leaving only the unhooking and disposal of the child and the tooltip.
        /// </summary>
        ~ctlSaisieZoneParametrable()
        {
            f_Controle_Dispose(true);

            _oPlanning = null;
        }

        /// <summary>
        /// Releases the child and tooltip, then clears the value and text. The type field is reset
        /// directly rather than through the Type setter, so no new child is built.
        /// </summary>
        public void Destroy()
        {
            f_Controle_Dispose();

            _objValue = null;
            _strTexte = null;
            _TypeZone = eNumTypeZone.Texte;
        }

        /// <summary>
        /// Has the same signature as Component.Dispose, so it hides it. A call through a variable
        /// of this class runs Destroy. A call through IDisposable, Control or a parent container
        /// reaches the base disposal and the designer's Dispose(bool) instead.
        /// </summary>
        public void Dispose()
        {
            Destroy();
        }

        /// <summary>
        /// Derives the X and Y factors used by Controle_Resize and Paint from
        /// CurrentAutoScaleDimensions. The baseline is 6 by 13 font units in Font mode and 96 in
        /// Dpi mode. For other modes or empty dimensions both factors are 1.
        /// </summary>
        private void Controle_Mettre_A_Echelle()
        {
            if (CurrentAutoScaleDimensions.IsEmpty)
            {
                _XScaleFactor = 1f;
                _YScaleFactor = 1f;
                return;
            }
            else if (AutoScaleMode == AutoScaleMode.Font)
            {
                // In the designer's Font mode, a current font measuring 9 by 19.5 units gives 1.5
                // and 1.5, so a design width of 100 becomes 150 pixels.
                _XScaleFactor = CurrentAutoScaleDimensions.Width / 6f;
                _YScaleFactor = CurrentAutoScaleDimensions.Height / 13f;
                return;
            }
            else if (AutoScaleMode == AutoScaleMode.Dpi)
            {
                // In Dpi mode, current dimensions of 144 by 144 give factors of 1.5.
                _XScaleFactor = CurrentAutoScaleDimensions.Width / 96f;
                _YScaleFactor = CurrentAutoScaleDimensions.Height / 96f;
                return;
            }
            _XScaleFactor = 1f;
            _YScaleFactor = 1f;
        }

        /// <summary>
        /// Last color returned by the color function in Paint. White, the starting value, and Empty
        /// both mean no swatch is drawn.
        /// </summary>
        private Color _clrCoul = Color.White;

        /// <summary>
        /// Offset added to PositionGauche and then scaled to place the swatch after numeric,
        /// short-date and check-box zones. Paint also uses it for several computed return types.
        /// </summary>
        private const int ALIGN_COULEUR = 112;
        /// <summary>
        /// Larger offset used the same way for Date_Heure zones and for the computed DATE return
        /// type.
        /// </summary>
        private const int ALIGN_COULEUR_EXT = 157;
        /// <summary>
        /// Subtracted unscaled from the zone width to place the swatch at the right edge of
        /// text-like zones. In its scaled form it also shortens some box widths in Controle_Resize
        /// to leave the swatch room.
        /// </summary>
        private const int DECALAGE_COULEUR_FIN = 21;

        /// <summary>
        /// Replaces the hosted child for the current _TypeZone. Each branch creates the control,
        /// sets its label and formatting, picks a default _objValue and hooks the handlers that
        /// f_Controle_Dispose later unhooks. Types that need reference data or compiled functions
        /// require Planning first.
        /// </summary>
        private void Controle_Gestion_Type()
        {
            // The previous child is unhooked, removed and disposed first, so only one child is
            // hosted at a time.
            f_Controle_Dispose();

            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    {
                        var identificateurCheckBox = new VSCheckBox();
                        _ctlControle = identificateurCheckBox;

                        identificateurCheckBox.LabelText = _strLabel;
                        identificateurCheckBox.RightToLeft = RightToLeft.Inherit;
                        identificateurCheckBox.Check_Position = ContentAlignment.MiddleCenter;
                        // Check boxes start unchecked; the Controle_Set_Valeur call at the end
                        // applies this to the box.
                        _objValue = false;

                        // Check boxes report changes as they happen through CheckedChanged. The
                        // box-based children below report through Validated, once focus leaves
                        // them.
                        identificateurCheckBox.CheckedChanged += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Date_Heure:
                    {
                        var identificateurDateTimeBox = new VSDateTimeBox();
                        _ctlControle = identificateurDateTimeBox;

                        identificateurDateTimeBox.BoxDataType = eDateTimeBoxDataType.DateTime;
                        identificateurDateTimeBox.LabelText = _strLabel;
                        identificateurDateTimeBox.DayNameVisible = true;
                        // Starting from null, the final Controle_Set_Valeur stores the fallback
                        // date used for unparsable input. A fresh date zone therefore holds that
                        // fallback rather than null.
                        _objValue = null;

                        identificateurDateTimeBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Date_Simple:
                    {
                        var identificateurDateTimeBox = new VSDateTimeBox();
                        _ctlControle = identificateurDateTimeBox;

                        identificateurDateTimeBox.BoxDataType = eDateTimeBoxDataType.Date;
                        identificateurDateTimeBox.LabelText = _strLabel;
                        identificateurDateTimeBox.DayNameVisible = true;
                        _objValue = null;

                        identificateurDateTimeBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Decimale2:
                    {
                        var identificateurTextBox = new VSTextBox();
                        _ctlControle = identificateurTextBox;

                        identificateurTextBox.BoxDataType = eTextBoxDataType.Decimal;
                        identificateurTextBox.LabelText = _strLabel;
                        // Two decimals for Decimale2. Decimale3 and Entier differ only in this
                        // digit count and their default value, and Controle_Set_Valeur rounds text
                        // input to the same number of digits.
                        identificateurTextBox.DecimalDigits = 2;
                        identificateurTextBox.ThousandsVisible = true;
                        identificateurTextBox.ZeroValue = eTextBoxZero.ZeroYesVisible;
                        identificateurTextBox.MinValue = int.MinValue;
                        identificateurTextBox.MaxValue = int.MaxValue;
                        // The int 0 is not a decimal, so Controle_Set_Valeur parses its text and
                        // stores decimal 0. A new decimal zone therefore starts at 0, while a new
                        // Entier zone starts empty.
                        _objValue = 0;

                        identificateurTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Decimale3:
                    {
                        var identificateurTextBox = new VSTextBox();
                        _ctlControle = identificateurTextBox;

                        identificateurTextBox.BoxDataType = eTextBoxDataType.Decimal;
                        identificateurTextBox.LabelText = _strLabel;
                        identificateurTextBox.DecimalDigits = 3;
                        identificateurTextBox.ThousandsVisible = true;
                        identificateurTextBox.ZeroValue = eTextBoxZero.ZeroYesVisible;
                        identificateurTextBox.MinValue = int.MinValue;
                        identificateurTextBox.MaxValue = int.MaxValue;
                        _objValue = 0;

                        identificateurTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Entier:
                    {
                        var identificateurTextBox = new VSTextBox();
                        _ctlControle = identificateurTextBox;

                        identificateurTextBox.BoxDataType = eTextBoxDataType.Decimal;
                        identificateurTextBox.LabelText = _strLabel;
                        identificateurTextBox.DecimalDigits = 0;
                        identificateurTextBox.ThousandsVisible = true;
                        identificateurTextBox.ZeroValue = eTextBoxZero.ZeroYesVisible;
                        identificateurTextBox.MinValue = int.MinValue;
                        identificateurTextBox.MaxValue = int.MaxValue;
                        _objValue = null;

                        identificateurTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Texte:
                    {
                        var identificateurTextBox = new VSTextBox();
                        _ctlControle = identificateurTextBox;

                        identificateurTextBox.BoxDataType = eTextBoxDataType.String;
                        identificateurTextBox.LabelText = _strLabel;
                        _objValue = string.Empty;

                        identificateurTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Email:
                    {
                        var identificateurVSEmailTextBox = new VSEmailTextBox();
                        _ctlControle = identificateurVSEmailTextBox;

                        identificateurVSEmailTextBox.LbtnVisible = true;
                        identificateurVSEmailTextBox.LabelText = _strLabel;
                        _objValue = string.Empty;

                        // The left button hands the typed address to claMailService through
                        // Envoi_Email.
                        identificateurVSEmailTextBox.LeftButtonClick += Envoi_Email;
                        identificateurVSEmailTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Telephone:
                    {
                        var identificateurVSPhoneTextBox = new VSPhoneTextBox();
                        // The country code has to be set before the box is used; PaysTelephone
                        // rebuilds the child to change it.
                        identificateurVSPhoneTextBox.DefaultCountryCode = _strPaysTelephone;
                        _ctlControle = identificateurVSPhoneTextBox;

                        // The country list is loaded from the Xml folder under the application's
                        // startup directory only when that file exists. Otherwise no CountryTable
                        // is assigned.
                        if (File.Exists(Application.StartupPath + @"\Xml\phone.xml") == true)
                        {
                            DataTable w_dtbCountryTable = new DataTable();
                            w_dtbCountryTable = VSPhoneTextBox.LoadCountryTable(Application.StartupPath + @"\Xml\phone.xml");
                            identificateurVSPhoneTextBox.CountryTable = w_dtbCountryTable;
                        }

                        identificateurVSPhoneTextBox.RbtnVisible = true;
                        identificateurVSPhoneTextBox.LabelText = _strLabel;
                        _objValue = string.Empty;

                        identificateurVSPhoneTextBox.Validated += Valeur_Changed;

                        break;
                    }

                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        var identificateurTextBox = new VSTextBox();
                        _ctlControle = identificateurTextBox;

                        identificateurTextBox.BoxDataType = eTextBoxDataType.String;
                        identificateurTextBox.LabelText = _strLabel;
                        identificateurTextBox.LbtnVisible = true;
                        // Path and URL zones share a text box whose left button opens the value
                        // through Affiche_Information. Only Repertoire and Fichier also get the
                        // right button, which opens a folder or file dialog through
                        // Affiche_Picker.
                        if (_TypeZone != eNumTypeZone.Url)
                            identificateurTextBox.RbtnVisible = true;
                        else
                            identificateurTextBox.RbtnVisible = false;
                        _objValue = string.Empty;

                        identificateurTextBox.Validated += Valeur_Changed;
                        // ValidatingValue gives Validation_Valeur the chance to cancel a bad path
                        // or URL and color the box.
                        identificateurTextBox.ValidatingValue += Validation_Valeur;
                        identificateurTextBox.LeftButtonClick += Affiche_Information;
                        identificateurTextBox.RightButtonClick += Affiche_Picker;

                        break;
                    }
                case eNumTypeZone.Donnees_Reference:
                    {
                        // Reference data comes from _oPlanning.dsDonneesReference, so the zone
                        // cannot be built without a planning.
                        if (_oPlanning == null)
                            throw new Exception("Le planning n'est pas initialisé");

                        var identificateurCodeLibellePicker = new VsCodeLibellePicker();
                        identificateurCodeLibellePicker.BorderStyle = BorderStyle.FixedSingle;
                        _ctlControle = identificateurCodeLibellePicker;

                        identificateurCodeLibellePicker.Affiche_Couleur = true;
                        identificateurCodeLibellePicker.Source = _oPlanning.dsDonneesReference;
                        identificateurCodeLibellePicker.Table = _oPlanning.dsDonneesReference.DONNEE_REF.TableName;
                        // Restricts the picker to the rows of one reference list. With a data
                        // number of 5, the filter reads the reference-number column name followed
                        // by " = 5".
                        identificateurCodeLibellePicker.Filtre_Permanent = _oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName + " = " + _intNumeroDonnee;
                        identificateurCodeLibellePicker.Colonne_Code = "COD_DONNEE_REF";
                        identificateurCodeLibellePicker.Colonne_Libelle = "LIB_DONNEE_REF";
                        identificateurCodeLibellePicker.Nom_Colonne_Couleur = "COULEUR";
                        identificateurCodeLibellePicker.LabelText = _strLabel;
                        identificateurCodeLibellePicker.RbtnVisible = true;
                        identificateurCodeLibellePicker.LbtnVisible = true;
                        // The code box starts at the left edge and is 100 wide here;
                        // Controle_Resize later moves it to PositionGauche and scales its width.
                        identificateurCodeLibellePicker.BoxLeft = 0;
                        identificateurCodeLibellePicker.BoxWidth = 100;

                        // The picker reports a new code through Changement_Code, asks for its list
                        // window through Nouveau_Picker_Donnee and shows details through
                        // Affiche_Information. It gets no Validated handler, so user edits reach
                        // the value only through Changement_Code.
                        identificateurCodeLibellePicker.Changement_Code += Changement_Code;
                        identificateurCodeLibellePicker.NouveauCodeLibellePicker += Nouveau_Picker_Donnee;
                        identificateurCodeLibellePicker.LeftButtonClick += Affiche_Information;

                        break;
                    }

                case eNumTypeZone.Lancement_Application:
                    {
                        if (_oPlanning == null)
                            throw new Exception("Le planning n'est pas initialisé");

                        // Hauteur du bouton fixée à 23 pour tomber à peu près sur la moyenne des hauteurs des zones en mode plein
                        this.Height = 23;
                        var identificateurBoutons = new Button();
                        identificateurBoutons.Text = _strLabel;
                        identificateurBoutons.CausesValidation = false;
                        identificateurBoutons.FlatStyle = FlatStyle.Standard;
                        identificateurBoutons.UseVisualStyleBackColor = true;
                        // The button copies the 23-pixel height just set on the zone.
                        // CausesValidation is off, so clicking the button does not make the
                        // focused control run its validation.
                        identificateurBoutons.Height = this.Height;
                        _ctlControle = identificateurBoutons;

                        // A click runs ClickBouton, which executes the function selected by the
                        // decoded type.
                        identificateurBoutons.Click += new EventHandler((_, __) => ClickBouton());

                        break;
                    }

                case eNumTypeZone.Donnee_Programmable:
                    {
                        if (_oPlanning == null)
                            throw new Exception("Le planning n'est pas initialisé");

                        // Computed zones get a read-only child chosen by the function's return
                        // type. f_Execute_Fonction fills its value rather than the user, so no
                        // change handlers are attached.
                        switch (_TPC.NumTypeRetour)
                        {
                            case claTypeParamComplexe.TYPERETOUR_DATE:
                                {
                                    var identificateurDateTimeBox = new VSDateTimeBox();
                                    identificateurDateTimeBox.BoxDataType = eDateTimeBoxDataType.DateTime;
                                    identificateurDateTimeBox.LabelText = _strLabel;
                                    identificateurDateTimeBox.ReadOnly = true;
                                    _ctlControle = identificateurDateTimeBox;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                {
                                    var identificateurDateTimeBox = new VSDateTimeBox();
                                    identificateurDateTimeBox.BoxDataType = eDateTimeBoxDataType.Date;
                                    identificateurDateTimeBox.LabelText = _strLabel;
                                    identificateurDateTimeBox.ReadOnly = true;
                                    _ctlControle = identificateurDateTimeBox;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                {
                                    var identificateurCheckBox = new VSCheckBox();

                                    identificateurCheckBox.LabelText = _strLabel;
                                    identificateurCheckBox.ReadOnly = true;
                                    _ctlControle = identificateurCheckBox;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_CHIFFRE:
                            case claTypeParamComplexe.TYPERETOUR_DUREE:
                                {
                                    var identificateurTextBox = new VSTextBox();
                                    identificateurTextBox.LabelText = _strLabel;
                                    // CHIFFRE and DUREE share this decimal box; Controle_Resize
                                    // sets their decimal digits afterwards, 3 for CHIFFRE and 2
                                    // for DUREE.
                                    identificateurTextBox.BoxDataType = eTextBoxDataType.Decimal; /* Alignement adéquat */
                                    identificateurTextBox.LbtnVisible = false;
                                    identificateurTextBox.ReadOnly = true;
                                    identificateurTextBox.BoxWidth = 100;
                                    identificateurTextBox.ThousandsVisible = true;
                                    identificateurTextBox.ZeroValue = eTextBoxZero.ZeroYesVisible;
                                    identificateurTextBox.MinValue = int.MinValue;
                                    identificateurTextBox.MaxValue = int.MaxValue;
                                    _ctlControle = identificateurTextBox;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_TEXTE:
                                {
                                    var identificateurTextBox = new VSTextBox();
                                    identificateurTextBox.LabelText = _strLabel;
                                    identificateurTextBox.LbtnVisible = false;
                                    identificateurTextBox.ReadOnly = true;
                                    _ctlControle = identificateurTextBox;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_ENTIER:
                                {
                                    var identificateurTextBox = new VSTextBox();
                                    identificateurTextBox.BoxDataType = eTextBoxDataType.MinTimeSpan;
                                    identificateurTextBox.LabelText = _strLabel;
                                    identificateurTextBox.LbtnVisible = false;
                                    identificateurTextBox.ReadOnly = true;
                                    identificateurTextBox.BoxWidth = 100;
                                    identificateurTextBox.ZeroValue = eTextBoxZero.ZeroYesVisible;
                                    identificateurTextBox.ThousandsVisible = true;
                                    identificateurTextBox.MinValue = int.MinValue;
                                    identificateurTextBox.MaxValue = int.MaxValue;
                                    _ctlControle = identificateurTextBox;
                                    break;
                                }

                            default:
                                {
                                    var identificateurTextBox = new VSTextBox();
                                    identificateurTextBox.BoxDataType = eTextBoxDataType.String;
                                    identificateurTextBox.LabelText = _strLabel;
                                    identificateurTextBox.LbtnVisible = false;
                                    identificateurTextBox.ReadOnly = true;
                                    _ctlControle = identificateurTextBox;
                                    break;
                                }
                        }

                        // Computed zones start with no value; f_Execute_Fonction writes its result
                        // into the child directly.
                        _objValue = null;

                        break;
                    }
            }

            // The throwing branches never get here. A type not matched by the switch leaves
            // _ctlControle null after the dispose above, so nothing is added.
            if (_ctlControle != null)
            {
                Controls.Add(_ctlControle);
                _ctlControle.Visible = true;
                // Top 1 leaves one pixel above the child, the same y that Paint uses for the
                // swatch.
                _ctlControle.Top = 1;
            }

            // Applies the default chosen above so that the child, _objValue and _strTexte agree.
            // Donnees_Reference and Lancement_Application set no default, so the previous
            // _objValue is reapplied for them.
            Controle_Set_Valeur(_objValue);
        }

        /// <summary>
        /// Handler for the picker's request for a list window. It builds a frmPickerCodeLib over
        /// the same reference dataset, restricted to the zone's data number, and hands it to the
        /// picker with the zone label as title. A new window object is built each time the event
        /// fires.
        /// </summary>
        private void Nouveau_Picker_Donnee(ref System.Object sender, System.EventArgs e)
        {
            var w_PickerCodeLib = new frmPickerCodeLib(_oBag);
            w_PickerCodeLib.Nom_Colonne_Code = _oPlanning.dsDonneesReference.DONNEE_REF.COD_DONNEE_REFColumn.ColumnName;
            w_PickerCodeLib.Nom_Colonne_Libelle = _oPlanning.dsDonneesReference.DONNEE_REF.LIB_DONNEE_REFColumn.ColumnName;
            w_PickerCodeLib.ds_ListeCodes = _oPlanning.dsDonneesReference;
            w_PickerCodeLib.Nom_DataTable = _oPlanning.dsDonneesReference.DONNEE_REF.TableName;
            // Same restriction as the permanent filter but without spaces: data number 5 gives the
            // column name followed by "=5".
            w_PickerCodeLib.FiltreGrille = $"{_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn.ColumnName}={_intNumeroDonnee}";

            ((VsCodeLibellePicker)sender).TitrePicker = Label;

            ((VsCodeLibellePicker)sender).Picker = w_PickerCodeLib;
        }

        /// <summary>
        /// Unhooks the child's handlers according to its runtime type, disposes it and clears
        /// _ctlControle, then disposes the tooltip. With p_blnFinalize true the child is left in
        /// Controls.
        /// </summary>
        private void f_Controle_Dispose(bool p_blnFinalize = false)
        {
            if (_ctlControle != null)
            {
                if (!p_blnFinalize)
                    Controls.Remove(_ctlControle);

                // The comparisons are exact-type tests, so a subclass of one of these controls
                // matches none of them and falls through to the plain Dispose at the end.
                var w_TypeControle = _ctlControle.GetType();

                // On enlève tous les events
                if (w_TypeControle == typeof(VSCheckBox))
                {
                    ((VSCheckBox)_ctlControle).CheckedChanged -= Valeur_Changed;

                    ((VSCheckBox)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(VSDateTimeBox))
                {
                    ((VSDateTimeBox)_ctlControle).Validated -= Valeur_Changed;


                    ((VSDateTimeBox)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(VSTextBox))
                {
                    ((VSTextBox)_ctlControle).Validated -= Valeur_Changed;
                    ((VSTextBox)_ctlControle).ValidatingValue -= Validation_Valeur;
                    ((VSTextBox)_ctlControle).LeftButtonClick -= Affiche_Information;
                    ((VSTextBox)_ctlControle).RightButtonClick -= Affiche_Picker;

                    ((VSTextBox)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(VSEmailTextBox))
                {
                    ((VSEmailTextBox)_ctlControle).Validated -= Valeur_Changed;

                    ((VSEmailTextBox)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(VSPhoneTextBox))
                {
                    ((VSPhoneTextBox)_ctlControle).Validated -= Valeur_Changed;

                    ((VSPhoneTextBox)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(VsCodeLibellePicker))
                {
                    ((VsCodeLibellePicker)_ctlControle).Changement_Code -= Changement_Code;
                    ((VsCodeLibellePicker)_ctlControle).NouveauCodeLibellePicker -= Nouveau_Picker_Donnee;
                    ((VsCodeLibellePicker)_ctlControle).LeftButtonClick -= Affiche_Information;

                    ((VsCodeLibellePicker)_ctlControle).Dispose();
                }

                else if (w_TypeControle == typeof(Button))
                {
                    ((Button)_ctlControle).Click -= new EventHandler((_, __) => ClickBouton());

                    ((Button)_ctlControle).Dispose();
                }

                else
                    _ctlControle.Dispose();

                // Clearing the field lets Controle_Resize, Controle_Set_Valeur and the other
                // methods that check for null return early until a new child is built.
                _ctlControle = null;
            }

            if (_toolTip != null)
            {
                _toolTip.RemoveAll();
                _toolTip.Dispose();
                _toolTip = null;
            }
        }
        /// <summary>
        /// State for computed zones: the planning supplies the function runner, _TPC the decoded
        /// type, and the context objects the function arguments.
        /// </summary>
        private ClaAppPlanning _oPlanning;
        private claBag _oBag;
        private claTypeParamComplexe _TPC;
        private eContexteExecution _eContexteExecution;
        private object _oElementContexte, _oElementContextePrec;
        /// <summary>
        /// Value seen by the last color computation in Paint. Actualise clears it so the next paint
        /// runs the color function again.
        /// </summary>
        private object _oLastValeur;

        /// <summary>
        /// Runs the computed-value function for Donnee_Programmable zones and writes the result
        /// straight into the child. _objValue and _strTexte are not updated here, so Valeur and
        /// Text keep their earlier contents. Other zone types only get the repaint at the end.
        /// </summary>
        private void f_Execute_Fonction()
        {
            if (_TPC.TypeZone == eNumTypeZone.Donnee_Programmable)
            {
                object[] w_objParam;
                object w_objReturn;
                object w_objDefaut;

                // Always three slots. The Entite and Ressource layouts fill two and leave the last
                // slot null.
                w_objParam = (object[])Array.CreateInstance(typeof(object), 3);
                w_objDefaut = claTypeParamComplexe.NumTypeRetourVersDefaultValue(_TPC.NumTypeRetour);
                // Argument layout by ContexteExecution. Tache passes the context, the previous
                // context and the default for the return type; Entite and Ressource pass the
                // context and the default. Any other value leaves all three slots null.
                switch (_eContexteExecution)
                {
                    case eContexteExecution.Tache:
                        w_objParam[0] = _oElementContexte;
                        w_objParam[1] = _oElementContextePrec;
                        w_objParam[2] = w_objDefaut;

                        break;

                    case eContexteExecution.Entite:
                        w_objParam[0] = _oElementContexte;
                        w_objParam[1] = w_objDefaut;

                        break;

                    case eContexteExecution.Ressource:
                        w_objParam[0] = _oElementContexte;
                        w_objParam[1] = w_objDefaut;

                        break;
                }

                // Any exception from the compiled function is replaced by an empty string, which
                // then goes to the write below like a normal result.
                try
                {
                    w_objReturn = _oPlanning.Compilateur.ExecuteMethode(_TPC.NumFonction, w_objParam);
                }
                catch
                {
                    w_objReturn = string.Empty;
                }

                // A null result leaves the child showing its previous value.
                if (w_objReturn != null)
                {
                    // The result is cast for the child built for the return type: DateTime for
                    // both date types, bool for booleans, and any object for the text-box default.
                    switch (_TPC.NumTypeRetour)
                    {
                        case claTypeParamComplexe.TYPERETOUR_DATE:
                        case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                            ((VSDateTimeBox)_ctlControle).BoxDate = (DateTime)w_objReturn;
                            break;

                        case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                            ((VSCheckBox)_ctlControle).Checked = (bool)w_objReturn;
                            break;

                        default:
                            ((VSTextBox)_ctlControle).Value = w_objReturn;
                            break;
                    }
                }
            }
            // Forces an immediate repaint of the zone and its child, which also gives Paint a
            // chance to recompute the color swatch.
            Invalidate(true);
            Refresh();
        }

        #region Events Controle

        /// <summary>
        /// Lays out the child inside the zone for the current type. Box-based children get
        /// PositionGauche unscaled as BoxLeft and a scaled box width. When the type has a color
        /// function (NumFonctionCoul above 0), the child is narrowed so the swatch drawn by Paint
        /// fits beside it.
        /// </summary>
        private void Controle_Resize(object sender, EventArgs e)
        {
            if (_ctlControle == null)
                return;

            // The factors start at zero, so the first resize computes them; once they are non-zero
            // they are kept.
            if (_XScaleFactor == 0f)
                Controle_Mettre_A_Echelle();

            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    {
                        var WithEventsVar = ((VSCheckBox)_ctlControle);

                        // Check boxes are positioned with Left rather than BoxLeft. With
                        // PositionGauche 120, factor 1 and a zone 470 wide, Left is 120 and Width
                        // is 350.
                        WithEventsVar.Left = (int)Math.Round(_intPositionGauche * _XScaleFactor);
                        WithEventsVar.Width = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor);
                        break;
                    }

                case eNumTypeZone.Date_Heure:
                    {
                        var WithEventsVar = ((VSDateTimeBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        // 83 design units, scaled: at factor 1.5 the date box is 124.5, which
                        // rounds half to even to 124 pixels.
                        WithEventsVar.BoxWidth = (int)Math.Round(83 * _XScaleFactor);

                        // Without a color function the child spans the zone minus one pixel. With
                        // one, it ends at PositionGauche plus 150 scaled: with 120 and factor 1 it
                        // ends at 270, and Paint draws the swatch at 120 + 157 = 277, just after
                        // it.
                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 150 * _XScaleFactor);

                        WithEventsVar.TimeBoxInterval = 13;
                        WithEventsVar.TextAlign = HorizontalAlignment.Center;
                        break;
                    }

                case eNumTypeZone.Date_Simple:
                    {
                        var WithEventsVar = ((VSDateTimeBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.BoxWidth = (int)Math.Round(83 * _XScaleFactor);

                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 105 * _XScaleFactor);

                        WithEventsVar.TextAlign = HorizontalAlignment.Center;
                        break;
                    }

                case eNumTypeZone.Decimale2:
                    {
                        var WithEventsVar = ((VSTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);

                        // With a color function, numeric children end at PositionGauche + 100
                        // scaled. At 120 and factor 1 that is 220, and Paint puts the 20-pixel
                        // swatch at 232.
                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                        WithEventsVar.TextAlign = HorizontalAlignment.Right;
                        break;
                    }

                case eNumTypeZone.Decimale3:
                    {
                        var WithEventsVar = ((VSTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);

                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                        WithEventsVar.TextAlign = HorizontalAlignment.Right;
                        break;
                    }

                case eNumTypeZone.Entier:
                    {
                        var WithEventsVar = ((VSTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);

                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                        WithEventsVar.TextAlign = HorizontalAlignment.Right;
                        break;
                    }

                case eNumTypeZone.Texte:
                    {
                        var WithEventsVar = ((VSTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        // Operator precedence makes this the width minus the scaled offset: a 470
                        // zone with PositionGauche 120 at factor 1.5 gives a 290 box.
                        WithEventsVar.BoxWidth = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor);

                        // With a color function, a 470-wide zone at factor 1 gets a 444-wide
                        // child, which leaves room for the swatch that Paint fills from 449 to
                        // 468.
                        if (_TPC.NumFonctionCoul <= 0)
                            WithEventsVar.Width = Width - 1;
                        else
                            WithEventsVar.Width = (int)Math.Round(Width - 26 * _XScaleFactor);

                        break;
                    }

                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        var WithEventsVar = ((VSTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.BoxWidth = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor);
                        WithEventsVar.Width = Width - 1;
                        break;
                    }

                case eNumTypeZone.Email:
                    {
                        var WithEventsVar = ((VSEmailTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        // The e-mail box width is not scaled: 470 minus a PositionGauche of 120
                        // gives 350 at any factor.
                        WithEventsVar.BoxWidth = Width - _intPositionGauche;
                        WithEventsVar.Width = Width - 1;
                        break;
                    }

                case eNumTypeZone.Telephone:
                    {
                        var WithEventsVar = ((VSPhoneTextBox)_ctlControle);

                        WithEventsVar.BoxLeft = _intPositionGauche;
                        // The phone box is also shortened by the scaled right-edge offset. A zone
                        // 470 wide with PositionGauche 120 and factor 1 gives 470 - 120 - 21 =
                        // 329.
                        WithEventsVar.BoxWidth = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor - DECALAGE_COULEUR_FIN * _XScaleFactor);

                        WithEventsVar.Width = Width - 1;
                        break;
                    }

                case eNumTypeZone.Donnees_Reference:
                    {
                        var WithEventsVar = ((VsCodeLibellePicker)_ctlControle);
                        // The picker spans the zone. Its code box is 100 scaled and its label box
                        // 183 scaled, which gives 150 and 274.5 (rounded to even as 274) at factor
                        // 1.5.
                        WithEventsVar.BoxLeft = _intPositionGauche;
                        WithEventsVar.Width = Width - 1;
                        WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);
                        WithEventsVar.LibelleBoxText_Width = (int)Math.Round(183 * _XScaleFactor);

                        break;
                    }

                case eNumTypeZone.Donnee_Programmable:
                    {
                        switch (_TPC.NumTypeRetour)
                        {
                            case claTypeParamComplexe.TYPERETOUR_DATE:
                                {
                                    var WithEventsVar = ((VSDateTimeBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;
                                    WithEventsVar.BoxWidth = (int)Math.Round(83 * _XScaleFactor);
                                    WithEventsVar.TimeBoxInterval = 13;

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 150 * _XScaleFactor);

                                    WithEventsVar.TextAlign = HorizontalAlignment.Center;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                {
                                    var WithEventsVar = ((VSDateTimeBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;
                                    WithEventsVar.BoxWidth = (int)Math.Round(83 * _XScaleFactor);

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 105 * _XScaleFactor);

                                    WithEventsVar.TextAlign = HorizontalAlignment.Center;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                {
                                    var WithEventsVar = ((VSCheckBox)_ctlControle);

                                    WithEventsVar.Left = (int)Math.Round(_intPositionGauche * _XScaleFactor);

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor - DECALAGE_COULEUR_FIN * _XScaleFactor);

                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_ENTIER:
                                {
                                    var WithEventsVar = ((VSTextBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;
                                    WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                                    WithEventsVar.TextAlign = HorizontalAlignment.Right;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_CHIFFRE:
                                {
                                    var WithEventsVar = ((VSTextBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;
                                    WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);
                                    // CHIFFRE and DUREE share the box built in
                                    // Controle_Gestion_Type, so their digit counts are set here on
                                    // each resize.
                                    WithEventsVar.DecimalDigits = 3;

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                                    WithEventsVar.TextAlign = HorizontalAlignment.Right;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_DUREE:
                                {
                                    var WithEventsVar = ((VSTextBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;
                                    WithEventsVar.BoxWidth = (int)Math.Round(100 * _XScaleFactor);
                                    WithEventsVar.DecimalDigits = 2;

                                    if (_TPC.NumFonctionCoul <= 0)
                                        WithEventsVar.Width = Width - 1;
                                    else
                                        WithEventsVar.Width = (int)Math.Round(_intPositionGauche + 100 * _XScaleFactor);

                                    WithEventsVar.TextAlign = HorizontalAlignment.Right;
                                    break;
                                }

                            default:
                                {
                                    var WithEventsVar = ((VSTextBox)_ctlControle);

                                    WithEventsVar.BoxLeft = _intPositionGauche;

                                    // The default branch covers TEXTE and any unknown return type.
                                    // With a color function, it shrinks the box by the scaled
                                    // right-edge offset and the child to Width minus 26 scaled, as
                                    // for a Texte zone.
                                    if (_TPC.NumFonctionCoul <= 0)
                                    {
                                        WithEventsVar.LbtnVisible = false;
                                        WithEventsVar.BoxWidth = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor);
                                        WithEventsVar.Width = Width - 1;
                                    }
                                    else
                                    {
                                        WithEventsVar.LbtnVisible = false;
                                        WithEventsVar.LbtnImage = null;
                                        WithEventsVar.BoxWidth = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor - DECALAGE_COULEUR_FIN * _XScaleFactor);
                                        WithEventsVar.Width = (int)Math.Round(Width - 26 * _XScaleFactor);
                                    }

                                    break;
                                }
                        }

                        break;
                    }

                case eNumTypeZone.Lancement_Application:
                    {
                        var WithEventsVar = ((Button)_ctlControle);
                        // The button's Left is unscaled, while its width subtracts the scaled
                        // offset; it also follows the zone's height.
                        WithEventsVar.Left = _intPositionGauche;
                        WithEventsVar.Width = (int)Math.Round(Width - _intPositionGauche * _XScaleFactor);
                        WithEventsVar.Height = Height;
                        break;
                    }
            }
        }

        /// <summary>
        /// Reads the read-only flag from the child, cast to the type built for _TypeZone. No child
        /// counts as read-only, and computed and launch zones are read-only by construction. Types
        /// without a case here report false.
        /// </summary>
        private bool f_getLectureSeuleControle()
        {
            if (_ctlControle == null)
            {
                return true;
            }

            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    {
                        return ((VSCheckBox)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Date_Simple:
                case eNumTypeZone.Date_Heure:
                    {
                        return ((VSDateTimeBox)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Texte:
                case eNumTypeZone.Entier:
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                    {
                        return ((VSTextBox)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Email:
                    {
                        return ((VSEmailTextBox)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Telephone:
                    {
                        return ((VSPhoneTextBox)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Donnees_Reference:
                    {
                        return ((VsCodeLibellePicker)_ctlControle).ReadOnly;
                    }

                case eNumTypeZone.Lancement_Application:
                case eNumTypeZone.Donnee_Programmable:
                    {
                        return true;
                    }

                default:
                    {
                        return false;
                    }
            }
        }
        /// <summary>
        /// Applies the flag to the child; with no child the write is dropped. A later Type change
        /// builds a new child, which does not receive the earlier flag.
        /// </summary>
        private void f_setLectureSeuleControle(bool p_Valeur)
        {
            if (_ctlControle == null)
            {
                return;
            }

            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    {
                        ((VSCheckBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Date_Simple:
                case eNumTypeZone.Date_Heure:
                    {
                        ((VSDateTimeBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Texte:
                case eNumTypeZone.Entier:
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                    {
                        ((VSTextBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Email:
                    {
                        ((VSEmailTextBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Telephone:
                    {
                        ((VSPhoneTextBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        ((VSTextBox)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                case eNumTypeZone.Donnees_Reference:
                    {
                        ((VsCodeLibellePicker)_ctlControle).ReadOnly = p_Valeur;
                        break;
                    }

                // Computed zones stay read-only whatever value is passed. The cast matches the
                // child chosen from the return type.
                case eNumTypeZone.Donnee_Programmable:
                    {
                        switch (_TPC.NumTypeRetour)
                        {
                            case claTypeParamComplexe.TYPERETOUR_DATE:
                            case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                {
                                    ((VSDateTimeBox)_ctlControle).ReadOnly = true;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                {
                                    ((VSCheckBox)_ctlControle).ReadOnly = true;
                                    break;
                                }

                            default:
                                {
                                    ((VSTextBox)_ctlControle).ReadOnly = true;
                                    break;
                                }
                        }

                        break;
                    }

                // Buttons have no read-only state, so the write is ignored.
                case eNumTypeZone.Lancement_Application:
                    {
                        break;
                    }
            }
        }

        /// <summary>
        /// Mirrors the zone's Visible flag onto the child. It runs from the designer's
        /// VisibleChanged hook and from the Type setter after each rebuild.
        /// </summary>
        private void Controle_VisibleChanged(object sender, EventArgs e)
        {
            if (_ctlControle == null)
                return;
            _ctlControle.Visible = Visible;
        }

        /// <summary>
        /// Pushes _strLabel into the child's label, or into the text of the launch button. The cast
        /// in each case must match the control type that Controle_Gestion_Type built.
        /// </summary>
        private void Controle_Set_Label()
        {
            if (_ctlControle == null)
            {
                return;
            }

            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    {
                        ((VSCheckBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Date_Heure:
                    {
                        ((VSDateTimeBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Date_Simple:
                    {
                        ((VSDateTimeBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Decimale2:
                    {
                        ((VSTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Decimale3:
                    {
                        ((VSTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Entier:
                    {
                        ((VSTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Texte:
                    {
                        ((VSTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Email:
                    {
                        ((VSEmailTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Telephone:
                    {
                        ((VSPhoneTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    {
                        ((VSTextBox)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Donnees_Reference:
                    {
                        ((VsCodeLibellePicker)_ctlControle).LabelText = _strLabel;
                        break;
                    }

                case eNumTypeZone.Donnee_Programmable:
                    {
                        switch (_TPC.NumTypeRetour)
                        {

                            case claTypeParamComplexe.TYPERETOUR_DATE:
                            case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                {
                                    ((VSDateTimeBox)_ctlControle).LabelText = _strLabel;
                                    break;
                                }

                            case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                {
                                    ((VSCheckBox)_ctlControle).LabelText = _strLabel;
                                    break;
                                }

                            default:
                                {
                                    ((VSTextBox)_ctlControle).LabelText = _strLabel;
                                    break;
                                }
                        }

                        break;
                    }

                case eNumTypeZone.Lancement_Application:
                    {
                        ((Button)_ctlControle).Text = _strLabel;
                        break;
                    }
            }
        }

        /// <summary>
        /// Public recompute for computed zones. f_Execute_Fonction does not change Valeur, so the
        /// color cache would still match; clearing _oLastValeur afterwards forces the next Paint to
        /// call the color function again.
        /// </summary>
        public void Actualise()
        {
            f_Execute_Fonction();
            _oLastValeur = null;
        }

        /// <summary>
        /// Central conversion point. It casts or parses p_oValeur for the current type, writes it
        /// to the child, and stores the result in _objValue with its display form in _strTexte;
        /// parsing uses the invariant culture. It then flags texts over 200 characters and raises
        /// Control_Validated against the stored baseline.
        /// </summary>
        private void Controle_Set_Valeur(object p_oValeur)
        {
            bool w_blnValeur;
            DateTime w_dtmValeur;
            decimal w_decValeur;
            int w_intValeur;

            // With no child to convert against, the value is dropped and _objValue is left
            // unchanged.
            if (_ctlControle == null)
            {
                return;
            }

            try
            {
                switch (_TypeZone)
                {
                    case eNumTypeZone.CheckBox:
                        {
                            // Le try catch est là car dans certains cas pour les DP CheckBox, la valeur n'est pas un booléen mais un retour par exemple 0 ou 1 du fichier de config.
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(bool))
                            {
                                // A real bool is stored and shown as it is.
                                _objValue = p_oValeur;
                                ((VSCheckBox)_ctlControle).Checked = (bool)_objValue;
                            }
                            else if (p_oValeur != null && bool.TryParse(p_oValeur.ToString(), out w_blnValeur))
                            {
                                ((VSCheckBox)_ctlControle).Checked = w_blnValeur;
                                // Text such as "True" or "false" parses case-insensitively. "1"
                                // does not parse and falls to the branch below.
                                _objValue = w_blnValeur;
                            }
                            else
                            {
                                // Unusable input stores false but leaves the check box showing
                                // whatever it showed before.
                                _objValue = false;
                            }
                            // The display text is the bool's ToString, "True" or "False".
                            _strTexte = _objValue.ToString();
                            break;
                        }

                    case eNumTypeZone.Date_Heure:
                        {
                            // A DateTime is taken as it is. Other values are parsed from their
                            // text with the invariant culture's formats (month before day),
                            // treating the result as local time.
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(DateTime))
                            {
                                ((VSDateTimeBox)_ctlControle).BoxDate = (DateTime)p_oValeur;
                                _objValue = p_oValeur;
                            }
                            else if (p_oValeur != null && DateTime.TryParse(p_oValeur.ToString(), CultureInfo.InvariantCulture.DateTimeFormat, DateTimeStyles.AssumeLocal, out w_dtmValeur))
                            {
                                ((VSDateTimeBox)_ctlControle).BoxDate = w_dtmValeur;
                                _objValue = w_dtmValeur;
                            }
                            else
                            {
                                // Null or unparsable input stores a fixed early date as the empty
                                // marker, without touching the box. ToString and
                                // ControleChangementDonnee treat dates not after it as empty.
                                _objValue = new DateTime(1900, 1, 1, 0, 0, 0);
                            }

                            // The display text uses the current culture's general date-and-time
                            // pattern, unlike the invariant round-trip form produced by ToString.
                            _strTexte = ((DateTime)_objValue).ToString("G");
                            break;
                        }

                    case eNumTypeZone.Date_Simple:
                        {
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(DateTime))
                            {
                                ((VSDateTimeBox)_ctlControle).BoxDate = (DateTime)p_oValeur;
                                _objValue = p_oValeur;
                            }
                            else if (p_oValeur != null && DateTime.TryParse(p_oValeur.ToString(), CultureInfo.InvariantCulture.DateTimeFormat, DateTimeStyles.AssumeLocal, out w_dtmValeur))
                            {
                                ((VSDateTimeBox)_ctlControle).BoxDate = w_dtmValeur;
                                _objValue = w_dtmValeur;
                            }
                            else
                            {
                                _objValue = new DateTime(1900, 1, 1);
                            }

                            // Short date pattern of the current culture.
                            _strTexte = ((DateTime)_objValue).ToString("d");
                            break;
                        }

                    case eNumTypeZone.Decimale2:
                        {
                            // A decimal is stored unrounded; only text input is rounded below.
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(decimal))
                            {
                                _objValue = p_oValeur;
                                _strTexte = _objValue.ToString();
                                ((VSTextBox)_ctlControle).Value = _objValue;
                            }
                            else if (p_oValeur != null && decimal.TryParse(p_oValeur.ToString(), NumberStyles.Currency, CultureInfo.InvariantCulture.NumberFormat, out w_decValeur))
                            {
                                ((VSTextBox)_ctlControle).BoxText = string.Format("{0:0.00}", w_decValeur);
                                // Text is parsed with currency styles in the invariant culture, so
                                // "1,234.567" becomes 1234.567 and is stored rounded to 1234.57.
                                // decimal.Round rounds half to even, and the box shows the
                                // two-decimal form in the current culture.
                                _objValue = decimal.Round(w_decValeur, 2);
                                _strTexte = _objValue.ToString();
                            }
                            else
                            {
                                ((VSTextBox)_ctlControle).BoxText = "";
                                // Null or unparsable input empties both the box and the value, so
                                // a decimal zone can hold null.
                                _objValue = null;
                                _strTexte = string.Empty;
                            }
                            break;
                        }

                    case eNumTypeZone.Decimale3:
                        {
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(decimal))
                            {
                                _objValue = p_oValeur;
                                _strTexte = _objValue.ToString();
                                ((VSTextBox)_ctlControle).Value = _objValue;
                            }
                            else if (p_oValeur != null && decimal.TryParse(p_oValeur.ToString(), NumberStyles.Currency, CultureInfo.InvariantCulture.NumberFormat, out w_decValeur))
                            {
                                ((VSTextBox)_ctlControle).BoxText = string.Format("{0:0.000}", w_decValeur);
                                _objValue = decimal.Round(w_decValeur, 3);
                                _strTexte = _objValue.ToString();
                            }
                            else
                            {
                                ((VSTextBox)_ctlControle).BoxText = "";
                                _objValue = null;
                                _strTexte = string.Empty;
                            }
                            break;
                        }

                    case eNumTypeZone.Entier:
                        {
                            if (p_oValeur != null && p_oValeur.GetType() == typeof(int))
                            {
                                _objValue = p_oValeur;
                                _strTexte = _objValue.ToString();
                                ((VSTextBox)_ctlControle).Value = _objValue;
                            }
                            
                            else
                            {
                                // Non-int input is first parsed as a decimal and rounded half to
                                // even before the int parse below. So "12.5" becomes 12 and "13.5"
                                // becomes 14.
                                if (p_oValeur != null && decimal.TryParse(p_oValeur.ToString(), NumberStyles.Currency, CultureInfo.InvariantCulture.NumberFormat, out w_decValeur))
                                {
                                    p_oValeur = decimal.Round(w_decValeur, 0);
                                }

                                // The rounded text must also fit an int. "3000000000" parses as a
                                // decimal but fails here, which empties the box and stores null.
                                if (p_oValeur != null && int.TryParse(p_oValeur.ToString(), NumberStyles.Integer, CultureInfo.InvariantCulture.NumberFormat, out w_intValeur))
                                {
                                    ((VSTextBox)_ctlControle).BoxText = string.Format("{0:0}", w_intValeur);
                                    _objValue = w_intValeur;
                                    _strTexte = _objValue.ToString();
                                }
                                else
                                {
                                    ((VSTextBox)_ctlControle).BoxText = "";
                                    _objValue = null;
                                    _strTexte = string.Empty;
                                }

                            }
                            break;
                        }

                    case eNumTypeZone.Texte:
                        {
                            // Any non-null value is stored as its text. Null stores an empty
                            // string and leaves the box as it was.
                            if (p_oValeur != null)
                            {
                                ((VSTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                _objValue = p_oValeur.ToString();
                            }
                            else
                            {
                                _objValue = string.Empty;
                            }

                            _strTexte = _objValue.ToString();
                            break;
                        }

                    case eNumTypeZone.Email:
                        {
                            if (p_oValeur != null)
                            {
                                ((VSEmailTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                _objValue = p_oValeur.ToString();
                            }
                            else
                            {
                                _objValue = string.Empty;
                            }
                            _strTexte = _objValue.ToString();
                            break;
                        }

                    case eNumTypeZone.Telephone:
                        {
                            if (p_oValeur != null)
                            {
                                ((VSPhoneTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                _objValue = p_oValeur.ToString();
                            }
                            else
                            {
                                _objValue = string.Empty;
                            }
                            _strTexte = _objValue.ToString();
                            break;
                        }

                    // Fichier keeps the file name and normalizes only the directory part through
                    // f_Valide_Repertoire. The left button is disabled first and re-enabled only
                    // for an accepted path.
                    case eNumTypeZone.Fichier:
                        {
                            ((VSTextBox)_ctlControle).LbtnEnabled = false;

                            if (p_oValeur == null)
                            {
                                _objValue = p_oValeur;
                                _strTexte = string.Empty;
                            }
                            else
                            {
                                var w_strValeur = p_oValeur.ToString();

                                // The name is split off before the directory is taken, so
                                // C:\Data\a.txt gives a.txt and C:\Data.
                                var w_strNomFichier = Path.GetFileName(w_strValeur);

                                // Blank text clears both the box and the value.
                                if (w_strValeur.Trim().Length == 0)
                                {
                                    ((VSTextBox)_ctlControle).BoxText = string.Empty;
                                    _objValue = null;
                                    _strTexte = string.Empty;
                                }
                                else
                                {
                                    w_strValeur = Path.GetDirectoryName(w_strValeur);

                                    // The directory may come back rewritten in share or UNC form;
                                    // it is then rejoined to the name with a backslash. When it is
                                    // rejected, the raw text is shown on a salmon background, and
                                    // _objValue and _strTexte keep their previous contents.
                                    if (f_Valide_Repertoire(ref w_strValeur))
                                    {
                                        ((VSTextBox)_ctlControle).BoxText = w_strValeur + @"\" + w_strNomFichier;
                                        _objValue = w_strValeur + @"\" + w_strNomFichier;
                                        _strTexte = w_strValeur + @"\" + w_strNomFichier;
                                        ((VSTextBox)_ctlControle).LbtnEnabled = true;
                                    }
                                    else
                                    {
                                        ((VSTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                        ((VSTextBox)_ctlControle).BoxBackColor = Color.LightSalmon;
                                    }
                                }
                            }
                            break;
                        }

                    case eNumTypeZone.Repertoire:
                        {
                            ((VSTextBox)_ctlControle).LbtnEnabled = false;

                            if (p_oValeur == null)
                            {
                                _objValue = p_oValeur;
                                _strTexte = string.Empty;
                            }
                            else
                            {
                                string w_strValeur = p_oValeur.ToString();

                                // A blank or accepted directory is stored in the form
                                // f_Valide_Repertoire rewrote it to. A rejected one changes
                                // neither the box nor the value.
                                if (w_strValeur.Trim().Length == 0 || f_Valide_Repertoire(ref w_strValeur))
                                {
                                    ((VSTextBox)_ctlControle).BoxText = w_strValeur;
                                    _objValue = w_strValeur;
                                    _strTexte = w_strValeur;
                                }

                                // f_Valide_Repertoire runs again here on the already rewritten
                                // text. The left button is enabled only for a non-blank, accepted
                                // directory.
                                if (w_strValeur.Trim().Length > 0 && f_Valide_Repertoire(ref w_strValeur))
                                    ((VSTextBox)_ctlControle).LbtnEnabled = true;
                            }

                            break;
                        }

                    case eNumTypeZone.Url:
                        {
                            ((VSTextBox)_ctlControle).LbtnEnabled = false;

                            if (p_oValeur == null)
                            {
                                _objValue = p_oValeur;
                                _strTexte = string.Empty;
                            }
                            else
                            {
                                // Any non-blank text is stored without checks. URL syntax is only
                                // checked by Validation_Valeur when the user edits the box.
                                if (p_oValeur.ToString().Trim().Length != 0)
                                {
                                    ((VSTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                    _objValue = p_oValeur.ToString();
                                    _strTexte = _objValue.ToString();
                                    ((VSTextBox)_ctlControle).LbtnEnabled = true;
                                }
                                else
                                {
                                    ((VSTextBox)_ctlControle).BoxText = string.Empty;
                                    _objValue = string.Empty;
                                    _strTexte = string.Empty;
                                }
                            }

                            break;
                        }

                    // The picker is positioned on the code, and the code text is stored. A null
                    // value throws inside the try, and the catch below only clears _strTexte.
                    case eNumTypeZone.Donnees_Reference:
                        {
                            ((VsCodeLibellePicker)_ctlControle).SetCode(p_oValeur.ToString());

                            _objValue = p_oValeur.ToString();
                            _strTexte = _objValue.ToString();
                            break;
                        }

                    case eNumTypeZone.Donnee_Programmable:
                        {
                            // Each return type accepts only its matching runtime type; a value of
                            // another type leaves _objValue and the child unchanged. TEXTE and
                            // unknown return types take any value as text.
                            if (p_oValeur != null)
                            {
                                switch (_TPC.NumTypeRetour)
                                {
                                    case claTypeParamComplexe.TYPERETOUR_TEXTE:
                                        {
                                            ((VSTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                            _objValue = p_oValeur.ToString();
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }

                                    case claTypeParamComplexe.TYPERETOUR_DATE:
                                    case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                        {
                                            if (!(p_oValeur is DateTime)) break;
                                            ((VSDateTimeBox)_ctlControle).BoxDate = (DateTime)p_oValeur;
                                            _objValue = p_oValeur;
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }

                                    case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                        {
                                            if (!(p_oValeur is bool)) break;
                                            ((VSCheckBox)_ctlControle).Checked = (bool)p_oValeur;
                                            _objValue = p_oValeur;
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }

                                    case claTypeParamComplexe.TYPERETOUR_ENTIER:
                                        {
                                            // Integers may arrive as int or long; other numeric
                                            // types are ignored.
                                            if (!(p_oValeur is int || p_oValeur is long)) break;
                                            ((VSTextBox)_ctlControle).Value = p_oValeur;
                                            _objValue = p_oValeur;
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }

                                    case claTypeParamComplexe.TYPERETOUR_CHIFFRE:
                                    case claTypeParamComplexe.TYPERETOUR_DUREE:
                                        {
                                            if (!(p_oValeur is decimal)) break;
                                            ((VSTextBox)_ctlControle).Value = p_oValeur;
                                            _objValue = p_oValeur;
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }

                                    default:
                                        {
                                            ((VSTextBox)_ctlControle).BoxText = p_oValeur.ToString();
                                            _objValue = p_oValeur.ToString();
                                            _strTexte = _objValue.ToString();
                                            break;
                                        }
                                }
                            }
                            else
                            {
                                // Null is stored as null for computed zones, without clearing the
                                // child.
                                _objValue = p_oValeur;
                                _strTexte = string.Empty;
                            }
                            break;
                        }
                }

                // Long display texts are flagged with a salmon background and the length tooltip.
                // Shorter ones do not reset the color or the tooltip here.
                if (_strTexte.Length > 200)
                {
                    switch (_TypeZone)
                    {
                        case eNumTypeZone.Date_Simple:
                        case eNumTypeZone.Date_Heure:
                            {
                                ((VSDateTimeBox)_ctlControle).BoxBackColor = Color.LightSalmon;
                                ((VSTextBox)_ctlControle).ToolTip = _toolTip;
                                ((VSTextBox)_ctlControle).ToolTipTexte = Texte_Longueur_Champ;
                                break;
                            }

                        case eNumTypeZone.Email:
                            {
                                ((VSEmailTextBox)_ctlControle).BoxBackColor = Color.LightSalmon;
                                ((VSEmailTextBox)_ctlControle).ToolTip = _toolTip;
                                ((VSEmailTextBox)_ctlControle).ToolTipTexte = Texte_Longueur_Champ;
                                break;
                            }

                        case eNumTypeZone.Telephone:
                            {
                                ((VSPhoneTextBox)_ctlControle).BoxBackColor = Color.LightSalmon;
                                ((VSPhoneTextBox)_ctlControle).ToolTip = _toolTip;
                                ((VSPhoneTextBox)_ctlControle).ToolTipTexte = Texte_Longueur_Champ;
                                break;
                            }

                        case eNumTypeZone.Donnees_Reference:
                            {
                                ((VsCodeLibellePicker)_ctlControle).BoxBackColor = Color.LightSalmon;
                                ((VsCodeLibellePicker)_ctlControle).ToolTip = _toolTip;
                                _toolTip.SetToolTip(_ctlControle, Texte_Longueur_Champ);
                                break;
                            }

                        // These types get no coloring, but they still receive the tooltip set
                        // after the switch.
                        case eNumTypeZone.CheckBox:
                        case eNumTypeZone.Lancement_Application:
                        case eNumTypeZone.Donnee_Programmable:
                            {
                                break;
                            }

                        case eNumTypeZone.Repertoire:
                        case eNumTypeZone.Fichier:
                        case eNumTypeZone.Url:
                        default:
                            {
                                ((VSTextBox)_ctlControle).BoxBackColor = Color.LightSalmon;
                                ((VSTextBox)_ctlControle).ToolTip = _toolTip;
                                ((VSTextBox)_ctlControle).ToolTipTexte = Texte_Longueur_Champ;
                                break;
                            }
                    }
                    // Applied to the child for every type that reaches this point, including those
                    // whose case did nothing.
                    _toolTip.SetToolTip(_ctlControle, Texte_Longueur_Champ);
                }

                // On gère l'event Control_Validated si la valeur a changé
                if (_objOriginalValue == null)
                {
                    // The first value after the constructor cleared the baseline becomes
                    // _objOriginalValue. Control_Validated is then raised if the != test against
                    // claDataZoneParametrable.GetDataDefaut for the current Type succeeds.
                    _objOriginalValue = _objValue;

                    if (_objValue != claDataZoneParametrable.GetDataDefaut(Type, string.Empty, false))
                        Control_Validated?.Invoke(this, EventArgs.Empty);
                }

                // Later calls raise Control_Validated and move the baseline when the runtime type
                // differs or the != test between the two objects succeeds. The zone's own
                // Validated handler runs a similar check.
                if (_objOriginalValue != null && _objValue != null)
                {
                    if (_objOriginalValue.GetType() != _objValue.GetType() || _objOriginalValue != _objValue)
                    {
                        Control_Validated?.Invoke(this, EventArgs.Empty);
                        _objOriginalValue = _objValue;
                    }
                }
            }
            catch
            {
                // Any exception in the conversion, the tooltip handling or a Control_Validated
                // handler ends here and empties _strTexte. _objValue keeps whatever was assigned
                // before the exception.
                _strTexte = string.Empty;
            }
        }

        /// <summary>
        /// Runs the launch-button function with five arguments: the context, a flag read back after
        /// the call, two message slots and an argument slot. The function returns the executable to
        /// start, and slot 4 supplies its command-line arguments. Slot 2 holds the message shown
        /// when the flag is set or no executable is returned.
        /// </summary>
        private void ClickBouton()
        {
            var bRefresh = false;
            string sErrMsg = string.Empty;
            string sUserMsg = string.Empty;
            string sExecutableFilename = string.Empty;

            var w_objParam = (object[])Array.CreateInstance(typeof(object), 5);
            w_objParam[0] = _oElementContexte;
            w_objParam[1] = bRefresh;
            w_objParam[2] = sErrMsg;
            w_objParam[3] = sUserMsg;
            w_objParam[4] = sExecutableFilename;

            // Exceptions thrown by ExecuteMethode are not caught here, and the cast requires the
            // function to return a string or null.
            sExecutableFilename = (string)_oPlanning.Compilateur.ExecuteMethode(_TPC.NumFonction, w_objParam);

            // The slots are read back from the array, so the function reports through them; the
            // locals bRefresh, sErrMsg and sUserMsg keep their initial values.
            if (!(bool)w_objParam[1] && sExecutableFilename != null)
            {
                try
                {
                    // Starts the returned executable with slot 4's text as arguments. A failure is
                    // shown in a warning box whose texts come from _oBag.Local.GetText, each given
                    // a key, a French text with a %1 marker and the value for it.
                    System.Diagnostics.Process.Start(sExecutableFilename, w_objParam[4].ToString());
                }
                catch (Exception ex)
                {
                    // Messages are shown only when the zone sits on a form; otherwise the failure
                    // goes unreported.
                    if (ParentForm != null)
                        MessageBox.Show(
                            ParentForm, 
                            _oBag.Local.GetText(Asy.Id_Res, "_#1667", "La fonction a généré une erreur lors de son exécution : %1", ex.Message) + Environment.NewLine +
                                _oBag.Local.GetText(Asy.Id_Res, "_#1691", "Code de la fonction : %1", sExecutableFilename),
                            _oBag.Local.GetText(Asy.Id_Res, "_#1692", "Erreur dans l'exécution de la fonction programmable"),
                            MessageBoxButtons.OK, 
                            MessageBoxIcon.Warning);
                }
            }
            else if (ParentForm != null)
                MessageBox.Show(
                    ParentForm, 
                    w_objParam[2].ToString(), 
                    _oBag.Local.GetText(Asy.Id_Res, "_#1668", "Erreur dans la fonction programmable"), 
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning);

            ((Button)_ctlControle).Update();
        }
        #endregion

        #region Traitement des actions sur les controles

        /// <summary>
        /// Only reference-data zones react. The new code read from the picker goes through
        /// Controle_Set_Valeur before Changement_CodePicker is raised, so listeners see the updated
        /// Valeur.
        /// </summary>
        private void Changement_Code(ref object p_sender, ref EventArgs p_e)
        {
            if (_TypeZone != eNumTypeZone.Donnees_Reference)
                return;

            Controle_Set_Valeur(((VsCodeLibellePicker)p_sender).GetCode());

            Changement_CodePicker?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Reads the edited state back from the child that raised the event and normalizes it
        /// through Controle_Set_Valeur. Reference-data zones use Changement_Code instead, and
        /// computed and launch zones have no case here.
        /// </summary>
        private void Valeur_Changed(object p_sender, EventArgs p_e)
        {
            switch (_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    Controle_Set_Valeur((bool)((VSCheckBox)p_sender).Checked);
                    break;

                case eNumTypeZone.Date_Heure:
                case eNumTypeZone.Date_Simple:
                    Controle_Set_Valeur((DateTime)((VSDateTimeBox)p_sender).BoxDate);
                    break;

                case eNumTypeZone.Texte:
                case eNumTypeZone.Entier:
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                case eNumTypeZone.Repertoire:
                case eNumTypeZone.Fichier:
                case eNumTypeZone.Url:
                    Controle_Set_Valeur(((VSTextBox)p_sender).BoxText);
                    break;

                case eNumTypeZone.Email:
                    Controle_Set_Valeur(((VSEmailTextBox)p_sender).BoxText);
                    break;

                case eNumTypeZone.Telephone:
                    Controle_Set_Valeur(((VSPhoneTextBox)p_sender).BoxText);
                    break;
            }
        }

        /// <summary>
        /// The sender is accessed dynamically, so any control exposing BoxText works; an empty
        /// address does nothing.
        /// </summary>
        private void Envoi_Email(object p_sender, EventArgs p_e)
        {
            if (((dynamic)p_sender).BoxText.Length > 0)
            {
                claMailService.Nouveau_Message(((dynamic)p_sender).BoxText.ToString());
            }
        }

        /// <summary>
        /// Left-button handler. It opens a folder in the system file explorer, starts a file or URL
        /// through Process.Start, or raises the reference-data information event. Folder and file
        /// zones check that the target exists and show an English error box otherwise; URL text is
        /// passed on unchecked.
        /// </summary>
        private void Affiche_Information(object p_sender, EventArgs p_e)
        {
            switch (_TypeZone)
            {
                case eNumTypeZone.Repertoire:
                    {
                        // The path is wrapped in quotes so that folders with spaces reach the
                        // explorer as one argument.
                        if (Directory.Exists(((VSTextBox)_ctlControle).BoxText))
                            System.Diagnostics.Process.Start("Explorer.exe", "\"" + ((VSTextBox)_ctlControle).BoxText + "\"");
                        else
                            MessageBox.Show("This directory doesn't exist or cannot be reached", "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        break;
                    }

                case eNumTypeZone.Fichier:
                    {
                        if (File.Exists(((VSTextBox)_ctlControle).BoxText))
                        {
                            System.Diagnostics.Process.Start(((VSTextBox)_ctlControle).BoxText);
                        }
                        else
                            MessageBox.Show("This file doesn't exist or cannot be reached", "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        break;
                    }

                case eNumTypeZone.Url:
                    {
                        System.Diagnostics.Process.Start(((VSTextBox)_ctlControle).BoxText);
                        break;
                    }

                case eNumTypeZone.Donnees_Reference:
                    {
                        Affiche_Info_Donnee_Reference(_intNumeroDonnee, ((VsCodeLibellePicker)_ctlControle).GetCode());
                        break;
                    }
            }
        }

        /// <summary>
        /// Right-button handler for folder and file zones. It seeds the dialog with the current box
        /// text and writes the choice into the box on OK. Valeur is not set here; it follows
        /// through Valeur_Changed when the box raises Validated.
        /// </summary>
        private void Affiche_Picker(object p_sender, EventArgs p_e)
        {
            switch (_TypeZone)
            {
                case eNumTypeZone.Repertoire:
                    {
                        var w_Dialog = new FolderBrowserDialog();
                        w_Dialog.SelectedPath = ((VSTextBox)_ctlControle).BoxText;

                        if (w_Dialog.ShowDialog() == DialogResult.OK)
                            ((VSTextBox)_ctlControle).BoxText = w_Dialog.SelectedPath;
                        break;
                    }

                case eNumTypeZone.Fichier:
                    {
                        var w_Dialog = new OpenFileDialog();
                        // For files the box holds a full file path, which is used as the dialog's
                        // initial folder.
                        w_Dialog.InitialDirectory = ((VSTextBox)_ctlControle).BoxText;

                        if (w_Dialog.ShowDialog() == DialogResult.OK)
                            ((VSTextBox)_ctlControle).BoxText = w_Dialog.FileName;
                        break;
                    }
            }
        }

        /// <summary>
        /// Raises Affiche_Information_Parametre for listeners, then puts the picker back on the
        /// code stored in _objValue and repaints.
        /// </summary>
        private void Affiche_Info_Donnee_Reference(short p_intNumero, string p_Code)
        {
            Affiche_Information_Parametre?.Invoke(this, EventArgs.Empty);

            ((VsCodeLibellePicker)_ctlControle).SetCode(_objValue.ToString());

	        Invalidate();
	        Refresh();
	    }

        /// <summary>
        /// ValidatingValue handler for path and URL boxes. It cleans up dropped file links, checks
        /// the value, and either cancels with a salmon background or restores a white one. Valid
        /// and unmatched cases fall through to the white reset at the end.
        /// </summary>
        private void Validation_Valeur(object sender, VSCancelEventArgs e)
        {
            string w_strValeur;

            // Local function over the captured w_strValeur, so it checks the directory of the
            // value as it stands after the link cleanup below.
            bool localf_Valide_Repertoire()
            {
                var w_strRepertoire = Path.GetDirectoryName(w_strValeur);
                return f_Valide_Repertoire(ref w_strRepertoire);
            }

            switch(_TypeZone)
            {
                case eNumTypeZone.Repertoire:
                    {
                        w_strValeur = e.Value.ToString();
                        // Suppression des prefix xml (Ex: <file:///CHEMIN>
                        var w_regFilePath = new Regex(@"\<file\:(\/)*(.*)\>");
                        var w_mtcReg = w_regFilePath.Match(w_strValeur);
                        if (w_mtcReg.Success)
                        {
                            w_strValeur = Uri.UnescapeDataString(w_mtcReg.Groups[2].Value);
                            ((VSTextBox)sender).BoxText = w_strValeur; 
                        }

                        // A blank directory passes, since f_Valide_Repertoire accepts empty text.
                        // Any rewrite it makes to w_strValeur is not copied into the box.
                        if (!f_Valide_Repertoire(ref w_strValeur))
                        {
                            e.Cancel = true;

                            ((VSTextBox)sender).BoxBackColor = Color.LightSalmon;
                            return;
                        }
                        break;
                    }

                case eNumTypeZone.Fichier:
                    {
                        w_strValeur = e.Value.ToString();

                        // Suppression des prefix xml (Ex: <file:///CHEMIN>
                        var w_regFilePath = new Regex(@"\<file\:(\/)*(.*)\>");
                    
                        // Blank file zones are accepted without checks.
                        if (w_strValeur.Trim().Length > 0)
                        {
                            var w_mtcReg = w_regFilePath.Match(w_strValeur);
                            if (w_mtcReg.Success)
                            {
                                w_strValeur = Uri.UnescapeDataString(w_mtcReg.Groups[2].Value);
                                ((VSTextBox)sender).BoxText = w_strValeur;
                            }

                            Path.GetFileName(w_strValeur);
                            // Only the directory part is validated. The try also turns exceptions
                            // from the path functions into a rejection.
                            try
                            {
                                if (!localf_Valide_Repertoire())
                                {
                                    e.Cancel = true;

                                    ((VSTextBox)sender).BoxBackColor = Color.LightSalmon;
                                    return;
                                }
                            }
                            catch
                            {
                                e.Cancel = true;

                                ((VSTextBox)sender).BoxBackColor = Color.LightSalmon;
                                return;
                            }
                        }

                        break;
                    }

                case eNumTypeZone.Url:
                    {
                        w_strValeur = e.Value.ToString();

                        var regUrl = new Regex(@"^(http|https|ftp)\://[a-zA-Z0-9\-\.//]+/?([a-zA-Z0-9\-\._\?\,\'/\\\+&amp;%\$#\=~@\*])*[^\.\,\)\(\s]$");
                    
                        // Blank URLs are accepted.
                        if (w_strValeur.Trim().Length > 0 && !regUrl.Match(w_strValeur).Success)
                        {
                            e.Cancel = true;

                            ((VSTextBox)sender).BoxBackColor = Color.LightSalmon;
                            return;
                        }
                        break;
                    }
            }

            ((VSTextBox)sender).BoxBackColor = Color.White;
        }
        #endregion

        #region Fonctions privées

        /// <summary>
        /// Accepts empty text and rewrites p_strRepertoire in place. A path under a share found by
        /// ShareCollection.PathToShare is rewritten onto that share when it is a disk or device
        /// share, and is rejected and emptied otherwise. A path under no share is replaced by the
        /// result of ShareCollection.PathToUnc.
        /// </summary>
        private bool f_Valide_Repertoire(ref string p_strRepertoire)
        {
            if (string.IsNullOrEmpty(p_strRepertoire))
            {
                return true;
            }

            var w_objRepertoire = ShareCollection.PathToShare(p_strRepertoire);

            if (w_objRepertoire != null)
            {
                if (w_objRepertoire.ShareType == ShareType.ST_DISKTREE || w_objRepertoire.ShareType == ShareType.ST_DEVICE)
                {
                    // The whole path is lowercased before the share's local path is replaced by
                    // the share's text form. D:\Partage\Docs, under a share whose path is
                    // D:\Partage, becomes that share text followed by \docs.
                    p_strRepertoire = p_strRepertoire.ToLower().Replace(w_objRepertoire.Path.ToLower(), w_objRepertoire.ToString());
                }
                else
                {
                    // Other share kinds are refused, and the caller's path is emptied.
                    p_strRepertoire = string.Empty;

                    return false;
                }
            }
            else
            {
                var w_strChemin = ShareCollection.PathToUnc(p_strRepertoire);
                p_strRepertoire = w_strChemin;
            }

            return true;
        }
        #endregion

        /// <summary>
        /// Produces the invariant-culture text form that ControleChangementDonnee and
        /// Controle_Set_Valeur parse. It is declared new, so it runs only through a reference typed
        /// as this class; through object or Control the inherited ToString runs.
        /// </summary>
        public new string ToString()
        {
            string w_strTexte = string.Empty;

            try
            {
                // A null value gives an empty string for every type.
                if (_objValue == null)
                {
                    return string.Empty;
                }

                switch (_TypeZone)
                {
                    case eNumTypeZone.CheckBox:
                        // Gives "True" or "False".
                        w_strTexte = ((bool)_objValue).ToString(CultureInfo.InvariantCulture.NumberFormat);
                        break;

                    case eNumTypeZone.Date_Simple:
                    case eNumTypeZone.Date_Heure:
                        if ((DateTime)_objValue > new DateTime(1900, 1, 1, 0, 0, 0))
                        {
                            // Dates after the empty marker are written in round-trip form, ISO
                            // style with fractional seconds and kind. The marker itself and
                            // earlier dates give an empty string.
                            w_strTexte = ((DateTime)_objValue).ToString("O", CultureInfo.InvariantCulture.DateTimeFormat);
                        }
                        else
                        {
                            w_strTexte = string.Empty;
                        }
                        break;

                    case eNumTypeZone.Decimale2:
                        // A decimal 1.5 becomes "1.50"; a Decimale3 zone writes "1.500".
                        w_strTexte = ((decimal)_objValue).ToString("F2", CultureInfo.InvariantCulture);
                        break;

                    case eNumTypeZone.Decimale3:
                        w_strTexte = ((decimal)_objValue).ToString("F3", CultureInfo.InvariantCulture);
                        break;

                    case eNumTypeZone.Entier:
                        w_strTexte = ((int)_objValue).ToString("G", CultureInfo.InvariantCulture);
                        break;

                    default:
                        w_strTexte = _objValue.ToString();
                        break;
                }
            }
            catch
            {
                // A failed cast, for example an _objValue of another type than the zone expects,
                // yields an empty string instead of throwing.
                return string.Empty;
            }

            return w_strTexte;
        }

        /// <summary>
        /// Shared tooltip for the length warning, disposed together with the child.
        /// </summary>
        private ToolTip _toolTip;
        /// <summary>
        /// _intPositionGauche is in design units; Controle_Resize and Paint scale it where they
        /// need to.
        /// </summary>
        private int _intNumeroZone, _intPositionGauche;
        /// <summary>
        /// Tells whether stored text p_strData differs from the current value. Null counts as
        /// blank, and blank input is a change only when the zone currently holds something
        /// meaningful. Non-blank input is parsed with the invariant culture before comparing. Types
        /// without a case, such as computed and launch zones, never report a change.
        /// </summary>
        public bool ControleChangementDonnee(string p_strData)
        {
            int w_Int;

            if (p_strData == null) p_strData = string.Empty;

            if (p_strData.Trim().Length == 0)
            {
                switch (_TypeZone)
                {
                    case eNumTypeZone.CheckBox:
                        // A checked box differs from blank; an unchecked one does not.
                        if (_objValue != null && (bool)_objValue)
                            return true;
                        break;

                    case eNumTypeZone.Date_Simple:
                    case eNumTypeZone.Date_Heure:
                        // Only a date after the empty marker differs from blank.
                        if (_objValue != null && (DateTime)_objValue > new DateTime(1900, 1, 1))
                            return true;

                        break;

                    case eNumTypeZone.Entier:
                    case eNumTypeZone.Decimale2:
                    case eNumTypeZone.Decimale3:
                        // Any stored number counts, including 0, so a Decimale2 zone holding 0
                        // compared with "" reports a change.
                        if (_objValue != null)
                            return true;

                        break;

                    case eNumTypeZone.Texte:
                    case eNumTypeZone.Email:
                    case eNumTypeZone.Telephone:
                    case eNumTypeZone.Repertoire:
                    case eNumTypeZone.Fichier:
                    case eNumTypeZone.Url:
                    case eNumTypeZone.Donnees_Reference:
                        // Whitespace-only values count as blank on both sides.
                        if (_objValue != null && _objValue.ToString().Trim().Length > 0)
                            return true;

                        break;
                }
            }
            else
            {
                // Non-blank text against no stored value is always a change.
                if (_objValue == null)
                    return true;

                switch (_TypeZone)
                {
                    case eNumTypeZone.CheckBox:
                        // Unparsable text is taken as unchecked, so it differs only from a checked
                        // box.
                        if (bool.TryParse(p_strData, out bool w_blnValeur))
                        {
                            if ((bool)_objValue != w_blnValeur)
                                return true;
                        }
                        else if ((bool)_objValue)
                            return true;
                        break;

                    case eNumTypeZone.Date_Simple:
                    case eNumTypeZone.Date_Heure:
                        // Unparsable dates count as a change. Parsed ones are compared exactly,
                        // including the time.
                        if (DateTime.TryParse(p_strData, CultureInfo.InvariantCulture.DateTimeFormat,
                                              DateTimeStyles.AssumeLocal, out DateTime w_dtmValeur))
                        {
                            if ((DateTime)_objValue != w_dtmValeur)
                                return true;
                        }
                        else
                            return true;
                        break;

                    case eNumTypeZone.Decimale2:
                    case eNumTypeZone.Decimale3:
                        // Decimal equality ignores trailing zeros, so "1.50" against a stored 1.5
                        // is no change; unparsable text is a change.
                        if (decimal.TryParse(p_strData, NumberStyles.Currency, CultureInfo.InvariantCulture.NumberFormat, out decimal w_decValeur))
                        {
                            if ((decimal)_objValue != w_decValeur)
                                return true;
                        }
                        else
                            return true;
                        break;

                    case eNumTypeZone.Entier:
                        w_Int = 0;

                        // Parses with NumberStyles.Integer, which allows a sign and surrounding
                        // spaces but no decimal point. So "7.0" fails and counts as a change,
                        // while " 7 " against a stored 7 does not.
                        bool localTryParse()
                        {
                            var d = (decimal)w_Int;
                            var r = decimal.TryParse(p_strData, NumberStyles.Integer, CultureInfo.InvariantCulture.NumberFormat, out d);
                            w_Int = (int)Math.Round(d);
                            return r;
                        }

                        if (localTryParse())
                        {
                            if ((int)_objValue != w_Int)
                                return true;
                        }
                        else
                            return true;
                        break;

                    case eNumTypeZone.Texte:
                    case eNumTypeZone.Email:
                    case eNumTypeZone.Telephone:
                    case eNumTypeZone.Repertoire:
                    case eNumTypeZone.Fichier:
                    case eNumTypeZone.Url:
                    case eNumTypeZone.Donnees_Reference:
                        // Text zones compare the exact string, so case or surrounding spaces make
                        // a change: "abc " differs from "abc".
                        if (_objValue.ToString() != p_strData)
                            return true;
                        break;
                }
            }

            return false;
        }
        /// <summary>
        /// _strTexte is the display form kept by Controle_Set_Valeur; _strPaysTelephone is the code
        /// given to new phone boxes.
        /// </summary>
        private string _strTexte, _strPaysTelephone;
        /// <summary>
        /// _objValue is the normalized value behind Valeur; _objOriginalValue is the baseline that
        /// Control_Validated is measured against.
        /// </summary>
        private object _objValue, _objOriginalValue;
        private string _strLabel;
        /// <summary>
        /// Zone type currently built. Every cast of _ctlControle is chosen from it, and the Type
        /// setter keeps it in step with the hosted child.
        /// </summary>
        private eNumTypeZone _TypeZone;
        /// <summary>
        /// The single hosted child. It is null before the first build, after a dispose, or when a
        /// build throws.
        /// </summary>
        private Control _ctlControle;
        private short _intNumeroDonnee;
        /// <summary>
        /// Zero until the first Controle_Resize computes them through Controle_Mettre_A_Echelle.
        /// </summary>
        private float _XScaleFactor, _YScaleFactor;

        /// <summary>
        /// Draws a 20-pixel color swatch beside the child when the type has a color function. The
        /// color is recomputed only when Valeur differs from the value seen last time, or after
        /// Actualise cleared the cache; otherwise the cached _clrCoul is redrawn.
        /// </summary>
        private void ctlSaisieZoneParametrable_Paint(object sender, PaintEventArgs e)
        {
            // Cas d'une variable calculée avec une couleur si Fonction_Coul existe pour cette variable
            if (_TPC.NumFonctionCoul > 0)
            {
                // _oLastValeur is recorded before the call, so a failing color function is not
                // retried until the value changes.
                if (_oLastValeur == null || _oLastValeur != Valeur)
                {
                    _oLastValeur = Valeur;

                    try
                    {
                        object[] w_objParam = null;

                        // The layout comes from _TPC.Contexte, with Color.Empty as the default
                        // argument in the last slot used. An unknown context yields no color and
                        // makes no call.
                        switch (_TPC.Contexte)
                        {
                            case eContexteExecution.Tache:
                                w_objParam = (object[])Array.CreateInstance(typeof(object), 3);
                                w_objParam[0] = _oElementContexte;
                                w_objParam[1] = _oElementContextePrec;
                                w_objParam[2] = Color.Empty;
                                break;

                            case eContexteExecution.Entite:
                                w_objParam = (object[])Array.CreateInstance(typeof(object), 2);
                                w_objParam[0] = _oElementContexte;
                                w_objParam[1] = Color.Empty;

                                break;

                            case eContexteExecution.Ressource:
                                w_objParam = (object[])Array.CreateInstance(typeof(object), 3);
                                w_objParam[0] = _oElementContexte;
                                w_objParam[1] = Color.Empty;
                                break;

                            default:
                                _clrCoul = Color.Empty;
                                break;
                        }

                        if (w_objParam != null)
                            _clrCoul = (Color)_oPlanning.Compilateur.ExecuteMethode(_TPC.NumFonctionCoul, w_objParam);
                    }
                    catch
                    {
                        // A failing call, a null result or a non-Color result all leave no swatch.
                        _clrCoul = Color.Empty;
                    }
                }

                // Si _clrCoul <> Color.Empty/White, c'est qu'il y avait une fonction programmable.
                if (_clrCoul != Color.Empty && _clrCoul != Color.White)
                {
                    // The swatch's x position depends on the zone type. Text-like zones put it 21
                    // pixels from the right edge, unscaled. Numeric, short-date and check-box
                    // zones put it at PositionGauche plus 112, scaled, and date-time zones at
                    // PositionGauche plus 157.
                    var w_sbrBrush = new SolidBrush(_clrCoul);
                    var w_intPositionBrush = 0;
                    switch (_TPC.TypeZone)
                    {
                        case eNumTypeZone.Texte:
                        case eNumTypeZone.Email:
                        case eNumTypeZone.Telephone:
                        case eNumTypeZone.Repertoire:
                        case eNumTypeZone.Fichier:
                        case eNumTypeZone.Url: 
                        case eNumTypeZone.Donnees_Reference:
                            w_intPositionBrush = Width - DECALAGE_COULEUR_FIN;
                            break;

                        case eNumTypeZone.Date_Heure: 
                            w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR_EXT) * _XScaleFactor);
                            break;

                        case eNumTypeZone.Entier: 
                        case eNumTypeZone.Decimale2: 
                        case eNumTypeZone.Decimale3: 
                        case eNumTypeZone.Date_Simple: 
                        case eNumTypeZone.CheckBox: 
                            w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR) * _XScaleFactor);
                            break;

                        // Computed zones place it by return type. DATE uses the larger offset and
                        // DATEHEURE the smaller, matching the child widths of 150 and 105 that
                        // Controle_Resize gives them.
                        case eNumTypeZone.Donnee_Programmable:
                            switch (_TPC.NumTypeRetour)
                            {
                                case claTypeParamComplexe.TYPERETOUR_TEXTE:
                                    w_intPositionBrush = Width - DECALAGE_COULEUR_FIN;
                                    break;

                                case claTypeParamComplexe.TYPERETOUR_DATE:
                                    w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR_EXT) * _XScaleFactor);
                                    break;

                                case claTypeParamComplexe.TYPERETOUR_DATEHEURE:
                                    w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR) * _XScaleFactor);
                                    break;

                                case claTypeParamComplexe.TYPERETOUR_BOOLEEN:
                                    w_intPositionBrush = Width - DECALAGE_COULEUR_FIN;
                                    break;

                                case claTypeParamComplexe.TYPERETOUR_ENTIER:
                                    w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR) * _XScaleFactor);
                                    break;

                                case claTypeParamComplexe.TYPERETOUR_CHIFFRE:
                                case claTypeParamComplexe.TYPERETOUR_DUREE:
                                    w_intPositionBrush = (int)Math.Round((_intPositionGauche + ALIGN_COULEUR) * _XScaleFactor);
                                    break;

                                default:
                                    w_intPositionBrush = Width - DECALAGE_COULEUR_FIN;
                                    break;
                            }
                            break;
                    }

                    var w_penPen = new Pen(Color.FromArgb(100, 100, 100));
                    // The fill covers 20 by 20 pixels from y = 1, and the 19 by 19 outline lands
                    // on the fill's last row and column. With the swatch at 449, both span x 449
                    // to 468.
                    e.Graphics.FillRectangle(w_sbrBrush, new Rectangle(w_intPositionBrush, 1, 20, 20));
                    e.Graphics.DrawRectangle(w_penPen, new Rectangle(w_intPositionBrush, 1, 19, 19));
                    w_penPen.Dispose();
                    w_sbrBrush.Dispose();
                }
            }

        }

        /// <summary>
        /// Runs on the zone's own Validated event. It compares the baseline with _objValue and
        /// counts a change from or to null, a change of runtime type, or an inequality under Visual
        /// Basic object comparison with binary text comparison. On a change the baseline moves
        /// first, then the event is forwarded with the original sender and arguments.
        /// </summary>
        private void ctlSaisieZoneParametrable_Validated(object sender, EventArgs e)
        {
            // On gère l'event Control_Validated si la valeur a changé
            if (_objOriginalValue != null || _objValue != null)
                if (_objOriginalValue == null && _objValue != null || _objOriginalValue != null && _objValue == null || _objOriginalValue.GetType() != _objValue.GetType() ||Operators.ConditionalCompareObjectNotEqual(_objOriginalValue, _objValue, false))
                {
                    _objOriginalValue = _objValue;
                    Control_Validated?.Invoke(sender, e);
                }
        }

        private void ctlSaisieZoneParametrable_ParentChanged(object sender, EventArgs e)
        {
        }
    }
}

#pragma warning restore 1591
