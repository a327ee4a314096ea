/*
 * A filter bar for a pick list, made of a code box and a label box, that builds a row-filter
 * expression from what the user types. Editing a box and leaving it, setting either value through
 * its property, or clicking the label box's right button to clear both boxes raises
 * Changement_Filtre with the code given at construction. Subscribers then read Filtre, which joins
 * a prefix LIKE clause per filled box with any extra clause using AND. The _blnReset flag mutes
 * the Validated handlers while the clear runs, so the clear sends its own single notification.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// User control whose designer part and logic share one class; the two VSTextBox children are
    /// created in InitializeComponent and rebound through their properties by each constructor.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class ctlFiltreCodeLibelle : System.Windows.Forms.UserControl
    {

        // UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                // Runs in finally so the base control and its children are released even if
                // disposing the component container throws.
                base.Dispose(disposing);
            }
        }

        // Requise par le Concepteur Windows Form
        private System.ComponentModel.IContainer components;

        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ctlFiltreCodeLibelle));
            this._txt_Libelle = new CalreVo.Controls.VSTextBox();
            this._txt_Libelle.RightButtonClick += new EventHandler(this.txt_Libelle_RightButtonClick);
            this._txt_Libelle.Validated += new EventHandler(this.txt_Libelle_Validated);
            this._txt_Code = new CalreVo.Controls.VSTextBox();
            this._txt_Code.Validated += new EventHandler(this.txt_Code_Validated);
            SuspendLayout();
            //'_txt_Libelle
            //'
            this._txt_Libelle.Autoscaling = true;
            this._txt_Libelle.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
            this._txt_Libelle.BoxWidth = 135;
            this._txt_Libelle.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)0));
            this._txt_Libelle.Location = new System.Drawing.Point(263, 0);
            this._txt_Libelle.MinValue = -2147483648;
            this._txt_Libelle.Name = "_txt_Libelle";
            this._txt_Libelle.RbtnImage = (System.Drawing.Image)resources.GetObject("txt_Libelle.RbtnImage");
            this._txt_Libelle.RbtnVisible = true;
            this._txt_Libelle.ShowTooltipOnText = true;
            this._txt_Libelle.Size = new Size(158, 20);
            this._txt_Libelle.TabIndex = 3;
            this._txt_Libelle.ToolTipLButton = "";
            this._txt_Libelle.ToolTipRButton = "";
            this._txt_Libelle.ToolTipRButton2 = "";
            //'_txt_Code
            //'
            this._txt_Code.Autoscaling = true;
            this._txt_Code.BoxWidth = 75;
            this._txt_Code.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this._txt_Code.LabelFont = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)0));
            this._txt_Code.LabelText = "xxx1";
            this._txt_Code.Location = new System.Drawing.Point(4, 0);
            this._txt_Code.MinValue = -2147483648;
            this._txt_Code.Name = "_txt_Code";
            this._txt_Code.ShowTooltipOnText = true;
            this._txt_Code.Size = new Size(254, 20);
            this._txt_Code.TabIndex = 2;
            this._txt_Code.ToolTipLButton = "";
            this._txt_Code.ToolTipRButton = "";
            this._txt_Code.ToolTipRButton2 = "";
            //'ctlFiltreCodeLibelle
            //'
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(this._txt_Libelle);
            Controls.Add(this._txt_Code);
            Name = "ctlFiltreCodeLibelle";
            Size = new Size(489, 21);
            Resize += new System.EventHandler(ctlFiltreCodeLibelle_Resize);
            ResumeLayout(false);
        }

        /// <summary>
        /// Backing field assigned by InitializeComponent, which also attaches the RightButtonClick
        /// and Validated handlers directly to it.
        /// </summary>
        private CalreVo.Controls.VSTextBox _txt_Libelle;

        public virtual CalreVo.Controls.VSTextBox txt_Libelle
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _txt_Libelle;
            }

            // Synchronized makes the accessor lock on this instance, so swapping the box and
            // moving its handlers is not interleaved with another accessor call.
            [MethodImpl(MethodImplOptions.Synchronized)] set
            {
                // Detaching from the old box before storing the new one means a replaced box no
                // longer drives this filter.
                if (_txt_Libelle is object)
                {
                    _txt_Libelle.RightButtonClick -= this.txt_Libelle_RightButtonClick;
                    _txt_Libelle.Validated -= this.txt_Libelle_Validated;
                }
                _txt_Libelle = value;
                if (_txt_Libelle is object)
                {
                    // Because the constructors assign the field to itself through this setter, the
                    // remove-then-add leaves exactly one subscription per handler, not two.
                    _txt_Libelle.RightButtonClick += this.txt_Libelle_RightButtonClick;
                    _txt_Libelle.Validated += this.txt_Libelle_Validated;
                }
            }
        }

        private CalreVo.Controls.VSTextBox _txt_Code;

        public virtual CalreVo.Controls.VSTextBox txt_Code
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _txt_Code;
            }

            [MethodImpl(MethodImplOptions.Synchronized)] set
            {
                if (_txt_Code is object)
                {
                    // Only Validated is moved here; the code box has no right-button handler.
                    _txt_Code.Validated -= this.txt_Code_Validated;
                }
                _txt_Code = value;
                if (_txt_Code is object)
                {
                    _txt_Code.Validated += this.txt_Code_Validated;
                }
            }
        }

        /// <summary>
        /// The argument is always _intCode, letting one subscriber tell apart several filter
        /// controls on the same form.
        /// </summary>
        public delegate void Changement_FiltreEventHandler(int p_Code);

        public event Changement_FiltreEventHandler Changement_Filtre;

        // Code permettant de retrouver le picklist associé (UTILISE uniquement dans le contexte titre)
        private int _intCode;
        // Colonne sur laquelle est exécuté le filtre coté code
        private string _strNomChampCode;
        // Colonne sur laquelle est exécuté le filtre coté libelle
        private string _strNomChampLibelle;
        // Filtre supplémentaire 
        private string _strFiltreSupplementaire;
        // Libelle à afficher avant la textbox de libelle
        private string _strLibelleChampLibelle;
        // Libelle à afficher avant la textbox de code
        private string _strLibelleChampCode;
        // Est ce qu'on est en train de faire un reset
        private bool _blnReset;

        /// <summary>
        /// Designer constructor: _intCode stays 0 and the column names are empty, so Filtre yields
        /// only the supplementary clause until fields are set by other means.
        /// </summary>
        public ctlFiltreCodeLibelle() : base()
        {
            InitializeComponent();
            // Clears the "xxx1" placeholder label set by InitializeComponent.
            txt_Code.LabelText = String.Empty;
            _strNomChampCode = String.Empty;
            _strNomChampLibelle = String.Empty;
            _strFiltreSupplementaire = String.Empty;
            txt_Libelle = _txt_Libelle;
            txt_Code = _txt_Code;
            _txt_Libelle.Name = "txt_Libelle";
            _txt_Code.Name = "txt_Code";
        }

        // Créé un controle contenant un champ de code et de libelle
        // relatif à un pick list (retraite avec une table générique)
        public ctlFiltreCodeLibelle(int p_Code, string p_strLabel, string p_strNomChampCode, string p_strnomChampLibelle)
        {
            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
            _intCode = p_Code;
            _blnReset = false;
            txt_Code.LabelText = p_strLabel;
            _strNomChampCode = p_strNomChampCode;
            _strNomChampLibelle = p_strnomChampLibelle;
            _strFiltreSupplementaire = String.Empty;

            // Rebinds through the properties so handler wiring runs through the setters; the Name
            // changes drop the leading underscore the designer gave.
            txt_Libelle = _txt_Libelle;
            txt_Code = _txt_Code;
            _txt_Libelle.Name = "txt_Libelle";
            _txt_Code.Name = "txt_Code";
        }

        // Valeur du code recherchée dans le dataset
        public string Code_Filtre
        {
            get
            {
                return txt_Code.BoxText;
            }
            set
            {
                txt_Code.BoxText = value;
                // Raised on every assignment, even when the value is unchanged, and regardless of
                // _blnReset.
                Changement_Filtre?.Invoke(_intCode);
            }
        }

        // Valeur du libelle recherchée dans le dataset
        public string Libelle_Filtre
        {
            get
            {
                return txt_Libelle.BoxText;
            }
            set
            {
                txt_Libelle.BoxText = value;
                // Same as Code_Filtre: setting the label value always notifies subscribers.
                Changement_Filtre?.Invoke(_intCode);
            }
        }

        // Requête determinant les critères de sélection
        public string Filtre
        {
            get
            {
                // Rebuilt from the current box contents on each read, so it is never stale.
                return f_GetFiltre();
            }
        }

        // Clause supplémentaire à intégrer au filtre simple
        public string Filtre_Supplementaire
        {
            get
            {
                return _strFiltreSupplementaire;
            }
            set
            {
                // Appended verbatim, without escaping, as the last AND term of Filtre.
                _strFiltreSupplementaire = value;
            }
        }

        public string NomChampCode
        {
            get
            {
                return _strNomChampCode;
            }
        }

        public string NomChampLibelle
        {
            get
            {
                return _strNomChampLibelle;
            }
        }

        public int Code
        {
            get
            {
                return _intCode;
            }
        }

        public string LibelleChampCode
        {
            get
            {
                return _strLibelleChampCode;
            }
            set
            {
                _strLibelleChampCode = value;
            }
        }

        public string LibelleChampLibelle
        {
            get
            {
                return _strLibelleChampLibelle;
            }
            set
            {
                _strLibelleChampLibelle = value;
            }
        }

        private void txt_Code_Validated(object sender, System.EventArgs e)
        {
            // Skipped while a reset is clearing the boxes, so the clear does not send extra
            // notifications.
            if (!_blnReset)
            {
                Changement_Filtre?.Invoke(_intCode);
            }
        }

        private void txt_Libelle_RightButtonClick(object sender, System.EventArgs e)
        {
            // Raising the flag before clearing mutes any Validated raised during the two
            // assignments; it is lowered before the notification so later edits notify again.
            _blnReset = true;
            txt_Code.BoxText = string.Empty;
            txt_Libelle.BoxText = string.Empty;
            _blnReset = false;
            Changement_Filtre?.Invoke(_intCode);
        }

        private void txt_Libelle_Validated(object sender, System.EventArgs e)
        {
            if (!_blnReset)
            {
                Changement_Filtre?.Invoke(_intCode);
            }
        }

        private void ctlFiltreCodeLibelle_Resize(object sender, System.EventArgs e)
        {
            // Gives the code box the remaining width after the label box and a 20-pixel gap; at
            // the designer size of 489 with a 158-wide label box, the code box becomes 311.
            txt_Code.Width = Width - txt_Libelle.Width - 20;
        }

        /// <summary>
        /// Retourne un string représentant la requête where à passer au dataview pour le picklist correspondant
        /// </summary>
        /// <returns>Requête where du dataview</returns>
        /// <remarks></remarks>
        private string f_GetFiltre()
        {
            string strRetour = String.Empty;
            // A clause is added only when both the column name and the typed text are non-blank;
            // whitespace-only text is ignored, but non-blank text is used untrimmed.
            if (0 < _strNomChampCode.Trim().Length && 0 < txt_Code.BoxText.Trim().Length)
            {
                // Escape les * et les %
                strRetour = _strNomChampCode + " LIKE " + SqlTools.PrepareString(f_EscapeChaineLike(txt_Code.BoxText) + "%", true);
            }

            if (0 < _strNomChampLibelle.Trim().Length && 0 < txt_Libelle.BoxText.Trim().Length)
            {
                // AND is inserted only when an earlier clause exists, so with only the label
                // filled the result starts directly with the label column's clause.
                if (0 < strRetour.Trim().Length)
                {
                    strRetour = strRetour + " AND ";
                }
                // Escape les * et les %
                strRetour = strRetour + _strNomChampLibelle + " LIKE " + SqlTools.PrepareString(f_EscapeChaineLike(txt_Libelle.BoxText) + "%", true);
            }

            // With no box filled and no extra clause the result is an empty string, meaning no
            // filtering.
            if (0 < _strFiltreSupplementaire.Trim().Length)
            {
                if (0 < strRetour.Trim().Length)
                {
                    strRetour = strRetour + " AND ";
                }
                strRetour = strRetour + _strFiltreSupplementaire;
            }

            return strRetour;
        }

        /// <summary>
        /// Method that will escape the [ ] % * chars of a LIKE criteria
        /// </summary>
        /// <param name="p_strChaine">chaine to escape</param>
        /// <returns>The escaped string</returns>
        /// <remarks></remarks>
        private string f_EscapeChaineLike(string p_strChaine)
        {
            var strRetour = new System.Text.StringBuilder();
            // Walks each character once; an empty input yields an empty result.
            for (int i = 0, loopTo = p_strChaine.Length - 1; i <= loopTo; i++)
            {
                // Wrapping a character in brackets makes it a literal in a LIKE pattern, so the
                // user cannot inject wildcards; the bracket characters themselves are wrapped too,
                // so [ becomes [[] and ] becomes []].
                if (p_strChaine[i] == '[')
                {
                    strRetour.Append("[[]");
                }
                else if (p_strChaine[i] == ']')
                {
                    strRetour.Append("[]]");
                }
                else if (p_strChaine[i] == '*')
                {
                    // Both * and % are wildcards in this pattern syntax, so each is bracketed: 50%
                    // becomes 50[%].
                    strRetour.Append("[*]");
                }
                else if (p_strChaine[i] == '%')
                {
                    strRetour.Append("[%]");
                }
                else
                {
                    // Every other character, including quotes, is copied unchanged and left to the
                    // caller's quoting.
                    strRetour.Append(p_strChaine[i]);
                }
            }

            return strRetour.ToString();
        }
    }
}
