/*
 * Shows a borderless modal picker over one table of a DataSet and returns the code and label of
 * the rows the user picks. A caller sets the table, column names, title and options through the
 * properties and the Ajoute_* methods, calls Formulaire_Configurer, then shows the form through
 * ShowDialog1 or the interface's ShowDialog. Formulaire_Configurer localizes the texts, builds the
 * grid columns, binds a DataView over a copy of the table and runs the first filtering pass. Every
 * later change from the filter bar, a filter control or an option radio button goes back through
 * Codes_Filtrer_Liste, which rebuilds the RowFilter and can also drop rows through a DataRelation.
 * OK, a double-click or Enter fills _Code_Choisi and _Libelle_Choisi and, in multi-select mode,
 * writes the picks into the attached VSTextBox.
 */
#pragma warning disable 1591

namespace ObvaLio
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows.Forms;
    using Microsoft.VisualBasic.CompilerServices;
    using CalreVo.Controls;
    using CalreVo.Kernel;

    /// <summary>
    /// Implements IfrmPickerCodeLib so callers can drive the picker through that interface; the
    /// explicit members further down route Height, Width, ShowDialog and Codes_Filtrer_Liste to
    /// this form's own members.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmPickerCodeLib : Form, CalreVo.Controls.IfrmPickerCodeLib
    {
        private IContainer components;
        /// <summary>
        /// The grid and lbl_Vide fill the same area of pan_Form; Codes_Filtrer_Liste shows the grid
        /// when the view has rows and the label when it is empty.
        /// </summary>
        internal CalreVo.Controls.VSDataGrid gri_ListeCodes;
        internal Button btn_OK;
        internal Panel pan_bas;
        internal Panel pan_Form;
        internal CalreVo.Controls.VSDataGridFilterBar grf_ListeCodes;
        internal Button btn_Annuler;
        internal Button btn_Ajouter;
        internal Panel pnl_Options;
        internal Panel pnl_Titre;
        internal Label lbl_Titre;
        internal Label lbl_Vide;
        internal Button btn_Ajouter_Nouveau;
        internal Button btn_Dupliquer_Selection;
        /// <summary>
        /// DataSet supplied by the caller. The grid binds a copy of its table made on each load and
        /// filtering pass, so rows removed by the link filter are removed only from that copy.
        /// </summary>
        private DataSet _ds_ListeCodes;
        /// <summary>
        /// Name of the table inside ds_ListeCodes, also used as the MappingName of the grid's table
        /// style; the table style applies only when the two match.
        /// </summary>
        private string _Nom_DataTable = "";
        /// <summary>
        /// Fixed row filter that every filtering pass starts from, before the filter bar and the
        /// option filters are ANDed onto it.
        /// </summary>
        private string _FiltreGrille = "";
        /// <summary>
        /// Multi-select mode turns on grid row selection, shows the "add to selection" button,
        /// changes the button texts and makes OK use the multiple-selection path that also fills
        /// the TextBox.
        /// </summary>
        private bool _SelectionMultiplePermise;
        /// <summary>
        /// When true, the TextBox receives the chosen labels instead of the chosen codes.
        /// </summary>
        private bool _SelectionLibelle;
        private string _Titre_Colonne_Code = "";
        private string _Titre_Colonne_Libelle = "";
        /// <summary>
        /// Column names for code and label. The grid falls back to "code" and "libelle" when they
        /// are empty, but sorting, row lookup and result extraction use these fields exactly as
        /// they are set.
        /// </summary>
        private string _Nom_Colonne_Code = "";
        private string _Nom_Colonne_Libelle = "";
        /// <summary>
        /// Starting width of the code column; Codes_InitGrille raises it to at least 150 after
        /// autosizing.
        /// </summary>
        private int _Largeur_Colonne_Code = 70;
        private CalreVo.Controls.VSTextBox _TextBox;
        /// <summary>
        /// Result arrays, public and also exposed through Code_Choisi and Libelle_Choisi.
        /// Formulaire_Configurer empties them, and the validation methods and Nouvel_Element refill
        /// them in matching order.
        /// </summary>
        public string[] _Code_Choisi;
        public string[] _Libelle_Choisi;
        /// <summary>
        /// Append mode for Codes_Remplir_FilterTextBox; btn_Ajouter_Click sets it to true and
        /// nothing in this class sets it back.
        /// </summary>
        public bool _Ajouter;
        private claBag _oBag;
        private ClaLocalisation _oLocal;
        /// <summary>
        /// View over the current copy of the table. Its row positions are the grid's row indexes,
        /// which the selection and duplicate code use to read rows back.
        /// </summary>
        private DataView dv_ListeCodes;
        private bool _FormulaireCharge;
        /// <summary>
        /// Code to select after each filtering pass; it is compared with the ToString of the code
        /// column, so an empty value selects nothing special and row 0 is used instead.
        /// </summary>
        private string _strCodeInitial;
        private ToolTip _ToolTip = new ToolTip();
        /// <summary>
        /// Code of the last option added in checked state, or -1 when none was; clicking another
        /// option in the panel does not update it.
        /// </summary>
        private int _intOptionCourante;
        /// <summary>
        /// Gates the options loop in Codes_Filtrer_Liste; it becomes true only when a filter
        /// control is added or an option is added already checked.
        /// </summary>
        private bool _blnGestionFiltreSupplementaire;
        /// <summary>
        /// Count of ctlFiltreCodeLibelle controls added; each one adds a pair of grid columns in
        /// Codes_InitGrille.
        /// </summary>
        private int _intNbColonneSupplementaires;
        private string _strTri;
        /// <summary>
        /// Filter settings for each option, keyed by the code that Ajoute_Option also stores in the
        /// radio button's Tag; adding a second option with the same code makes SortedList.Add
        /// throw.
        /// </summary>
        private SortedList<int, sOptionFiltre> _tabFiltreOption = new SortedList<int, sOptionFiltre>();
        /// <summary>
        /// Filter text, link flag and option code applied by the last pass, compared at the start
        /// of Codes_Filtrer_Liste to skip an identical refresh. The -1 start never equals a
        /// computed option code of 0, so the first pass always runs.
        /// </summary>
        private bool _blnFiltrerLierEnCours;
        private string _strFiltreEnCours = "";
        private int _intIdFilterLierEnCours = -1;
        /// <summary>
        /// When true, the "new" and "duplicate" buttons are shown; they only raise Ajoute_Element
        /// and Duplique_Element for the caller to handle.
        /// </summary>
        private bool _blnAjoutAutoriser;

        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components is null == false)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the controls and wires their events. pnl_Titre, pnl_Options and the filter bar
        /// dock at the top, pan_bas at the bottom, and the grid and lbl_Vide fill what is left of
        /// pan_Form. KeyPreview lets OnKeyDown see Escape even while the grid has focus.
        /// </summary>
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPickerCodeLib));

            btn_OK = new Button();
            btn_OK.Click += new EventHandler(btn_OK_Click);
            pan_bas = new Panel();
            btn_Dupliquer_Selection = new Button();
            btn_Dupliquer_Selection.Click += new EventHandler(btn_Dupliquer_Selection_Click);
            btn_Ajouter_Nouveau = new Button();
            btn_Ajouter_Nouveau.Click += new EventHandler(btn_Ajouter_Nouveau_Click);
            btn_Annuler = new Button();
            btn_Annuler.Click += new EventHandler(btn_Annuler_Click);
            btn_Ajouter = new Button();
            btn_Ajouter.Click += new EventHandler(btn_Ajouter_Click);
            pan_Form = new Panel();
            gri_ListeCodes = new VSDataGrid();
            gri_ListeCodes.DoubleClick += new VSCellPositionEventHandler(gri_ListeCodes_DoubleClick);
            gri_ListeCodes.LeftClick += new VSCellPositionEventHandler(gri_ListeCodes_LeftClick);
            gri_ListeCodes.KeyDown += new KeyEventHandler(gri_ListeCodes_KeyDown);
            lbl_Vide = new Label();
            grf_ListeCodes = new VSDataGridFilterBar();
            grf_ListeCodes.FilterChanged += new VSDataGridFilterBar.FilterChangedEventHandler(grf_ListeCodes_FilterChanged);
            pnl_Options = new Panel();
            pnl_Titre = new Panel();
            lbl_Titre = new Label();
            pan_bas.SuspendLayout();
            pan_Form.SuspendLayout();
            gri_ListeCodes.BeginInit();
            pnl_Titre.SuspendLayout();
            SuspendLayout();
            // 
            // btn_OK
            // 
            btn_OK.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btn_OK.BackColor = SystemColors.Control;
            btn_OK.Cursor = Cursors.Hand;
            btn_OK.FlatStyle = FlatStyle.System;
            btn_OK.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            btn_OK.ForeColor = SystemColors.ControlText;
            btn_OK.Location = new Point(260, 6);
            btn_OK.Name = "btn_OK";
            btn_OK.Size = new Size(93, 23);
            btn_OK.TabIndex = 25;
            btn_OK.Text = "Finir la sélection";
            btn_OK.UseVisualStyleBackColor = false;
            // 
            // pan_bas
            // 
            pan_bas.BackColor = Color.PaleGoldenrod;
            pan_bas.Controls.Add(btn_Dupliquer_Selection);
            pan_bas.Controls.Add(btn_Ajouter_Nouveau);
            pan_bas.Controls.Add(btn_Annuler);
            pan_bas.Controls.Add(btn_Ajouter);
            pan_bas.Controls.Add(btn_OK);
            pan_bas.Dock = DockStyle.Bottom;
            pan_bas.Location = new Point(0, 322);
            pan_bas.Name = "pan_bas";
            pan_bas.Size = new Size(468, 32);
            pan_bas.TabIndex = 29;
            // 
            // btn_Dupliquer_Selection
            // 
            btn_Dupliquer_Selection.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btn_Dupliquer_Selection.BackColor = SystemColors.Control;
            btn_Dupliquer_Selection.Cursor = Cursors.Hand;
            btn_Dupliquer_Selection.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            btn_Dupliquer_Selection.ForeColor = SystemColors.ControlText;
            btn_Dupliquer_Selection.Image = (Image)resources.GetObject("btn_Dupliquer_Selection.Image");
            btn_Dupliquer_Selection.ImageAlign = ContentAlignment.MiddleLeft;
            btn_Dupliquer_Selection.Location = new Point(110, 6);
            btn_Dupliquer_Selection.Name = "btn_Dupliquer_Selection";
            btn_Dupliquer_Selection.Size = new Size(27, 23);
            btn_Dupliquer_Selection.TabIndex = 27;
            btn_Dupliquer_Selection.TextAlign = ContentAlignment.MiddleRight;
            btn_Dupliquer_Selection.TextImageRelation = TextImageRelation.ImageBeforeText;
            btn_Dupliquer_Selection.UseVisualStyleBackColor = false;
            // 
            // btn_Ajouter_Nouveau
            // 
            btn_Ajouter_Nouveau.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btn_Ajouter_Nouveau.BackColor = SystemColors.Control;
            btn_Ajouter_Nouveau.Cursor = Cursors.Hand;
            btn_Ajouter_Nouveau.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            btn_Ajouter_Nouveau.ForeColor = SystemColors.ControlText;
            btn_Ajouter_Nouveau.Image = (Image)resources.GetObject("btn_Ajouter_Nouveau.Image");
            btn_Ajouter_Nouveau.ImageAlign = ContentAlignment.MiddleLeft;
            btn_Ajouter_Nouveau.Location = new Point(11, 6);
            btn_Ajouter_Nouveau.Name = "btn_Ajouter_Nouveau";
            btn_Ajouter_Nouveau.Size = new Size(93, 23);
            btn_Ajouter_Nouveau.TabIndex = 26;
            btn_Ajouter_Nouveau.Text = "Nouveau";
            btn_Ajouter_Nouveau.TextAlign = ContentAlignment.MiddleRight;
            btn_Ajouter_Nouveau.TextImageRelation = TextImageRelation.ImageBeforeText;
            btn_Ajouter_Nouveau.UseVisualStyleBackColor = false;
            // 
            // btn_Annuler
            // 
            btn_Annuler.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btn_Annuler.BackColor = SystemColors.Control;
            btn_Annuler.Cursor = Cursors.Hand;
            btn_Annuler.FlatStyle = FlatStyle.System;
            btn_Annuler.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            btn_Annuler.ForeColor = SystemColors.ControlText;
            btn_Annuler.Location = new Point(364, 6);
            btn_Annuler.Name = "btn_Annuler";
            btn_Annuler.Size = new Size(93, 23);
            btn_Annuler.TabIndex = 25;
            btn_Annuler.Text = "Fermer";
            btn_Annuler.UseVisualStyleBackColor = false;
            // 
            // btn_Ajouter
            // 
            btn_Ajouter.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btn_Ajouter.BackColor = SystemColors.Control;
            btn_Ajouter.Cursor = Cursors.Hand;
            btn_Ajouter.FlatStyle = FlatStyle.System;
            btn_Ajouter.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            btn_Ajouter.ForeColor = SystemColors.ControlText;
            btn_Ajouter.Location = new Point(143, 6);
            btn_Ajouter.Name = "btn_Ajouter";
            btn_Ajouter.Size = new Size(111, 23);
            btn_Ajouter.TabIndex = 25;
            btn_Ajouter.Text = "Ajouter à la sélection";
            btn_Ajouter.UseVisualStyleBackColor = false;
            // 
            // pan_Form
            // 
            pan_Form.BackColor = Color.Bisque;
            pan_Form.BorderStyle = BorderStyle.FixedSingle;
            pan_Form.Controls.Add(gri_ListeCodes);
            pan_Form.Controls.Add(lbl_Vide);
            pan_Form.Controls.Add(grf_ListeCodes);
            pan_Form.Controls.Add(pnl_Options);
            pan_Form.Controls.Add(pan_bas);
            pan_Form.Controls.Add(pnl_Titre);
            pan_Form.Dock = DockStyle.Fill;
            pan_Form.Location = new Point(0, 0);
            pan_Form.Name = "pan_Form";
            pan_Form.Size = new Size(470, 356);
            pan_Form.TabIndex = 30;
            // 
            // gri_ListeCodes
            // 
            gri_ListeCodes.AllowNavigation = false;
            gri_ListeCodes.AlternatingBackColor = Color.Lavender;
            gri_ListeCodes.BackColor = Color.LemonChiffon;
            gri_ListeCodes.BackgroundColor = Color.LemonChiffon;
            gri_ListeCodes.BorderStyle = BorderStyle.None;
            gri_ListeCodes.CaptionBackColor = Color.LightSteelBlue;
            gri_ListeCodes.CaptionFont = new Font("Microsoft Sans Serif", 14.25f, FontStyle.Italic, GraphicsUnit.Point, Conversions.ToByte("0"));
            gri_ListeCodes.CaptionForeColor = SystemColors.WindowText;
            gri_ListeCodes.CaptionText = "Liste";
            gri_ListeCodes.CaptionVisible = false;
            gri_ListeCodes.DataMember = "";
            gri_ListeCodes.Dock = DockStyle.Fill;
            gri_ListeCodes.ExportColumnHeaders = true;
            gri_ListeCodes.ExportLinesStepMessage = "Transfert des lignes #1 à #2";
            gri_ListeCodes.ExportStartStepMessage = "Ouverture du tableur";
            gri_ListeCodes.ExportWriteStepMessage = "Enregistrement du fichier sur disque dur";
            gri_ListeCodes.FlatMode = true;
            gri_ListeCodes.GridLineColor = Color.White;
            gri_ListeCodes.GridLineStyle = DataGridLineStyle.None;
            gri_ListeCodes.HeaderBackColor = Color.Gold;
            gri_ListeCodes.HeaderForeColor = SystemColors.ControlText;
            gri_ListeCodes.Location = new Point(0, 156);
            gri_ListeCodes.Name = "gri_ListeCodes";
            gri_ListeCodes.ParentRowsVisible = false;
            gri_ListeCodes.PreferredColumnWidth = 50;
            gri_ListeCodes.PreferredRowHeight = 15;
            gri_ListeCodes.ReadOnly = true;
            gri_ListeCodes.RowHeaderWidth = 30;
            gri_ListeCodes.RowSelectionBackColor = Color.LightBlue;
            gri_ListeCodes.RowSelectionForeColor = Color.Black;
            gri_ListeCodes.SelectionBackColor = Color.SteelBlue;
            gri_ListeCodes.SelectionForeColor = Color.White;
            gri_ListeCodes.Size = new Size(468, 166);
            gri_ListeCodes.TabIndex = 28;
            // 
            // lbl_Vide
            // 
            lbl_Vide.Dock = DockStyle.Fill;
            lbl_Vide.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte("0"));
            lbl_Vide.Location = new Point(0, 156);
            lbl_Vide.Name = "lbl_Vide";
            lbl_Vide.Size = new Size(468, 166);
            lbl_Vide.TabIndex = 34;
            lbl_Vide.Text = "Aucun élément trouvé";
            lbl_Vide.TextAlign = ContentAlignment.MiddleCenter;
            lbl_Vide.Visible = false;
            // 
            // grf_ListeCodes
            // 
            grf_ListeCodes.BackColor = Color.PaleGoldenrod;
            grf_ListeCodes.BtnVisible = false;
            grf_ListeCodes.Dock = DockStyle.Top;
            grf_ListeCodes.Location = new Point(0, 129);
            grf_ListeCodes.Name = "grf_ListeCodes";
            grf_ListeCodes.Size = new Size(468, 27);
            grf_ListeCodes.TabIndex = 30;
            // 
            // pnl_Options
            // 
            pnl_Options.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            pnl_Options.BackColor = Color.PaleGoldenrod;
            pnl_Options.Dock = DockStyle.Top;
            pnl_Options.Location = new Point(0, 29);
            pnl_Options.Name = "pnl_Options";
            pnl_Options.Size = new Size(468, 100);
            pnl_Options.TabIndex = 32;
            // 
            // pnl_Titre
            // 
            pnl_Titre.BackColor = Color.PaleGoldenrod;
            pnl_Titre.Controls.Add(lbl_Titre);
            pnl_Titre.Dock = DockStyle.Top;
            pnl_Titre.Location = new Point(0, 0);
            pnl_Titre.Name = "pnl_Titre";
            pnl_Titre.Size = new Size(468, 29);
            pnl_Titre.TabIndex = 33;
            // 
            // lbl_Titre
            // 
            lbl_Titre.AutoEllipsis = true;
            lbl_Titre.BackColor = Color.Khaki;
            lbl_Titre.Dock = DockStyle.Fill;
            lbl_Titre.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Bold, GraphicsUnit.Point, Conversions.ToByte("0"));
            lbl_Titre.Location = new Point(0, 0);
            lbl_Titre.Name = "lbl_Titre";
            lbl_Titre.Size = new Size(468, 29);
            lbl_Titre.TabIndex = 1;
            lbl_Titre.Text = "Titre";
            lbl_Titre.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // frmPickerCodeLib
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(470, 356);
            Controls.Add(pan_Form);
            FormBorderStyle = FormBorderStyle.None;
            KeyPreview = true;
            Name = "frmPickerCodeLib";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Text = "frmPickerCodeLib";
            pan_bas.ResumeLayout(false);
            pan_Form.ResumeLayout(false);
            gri_ListeCodes.EndInit();
            pnl_Titre.ResumeLayout(false);
            Activated += new EventHandler(frmPickerCodeLib_Activated);
            ResumeLayout(false);

        }

        /// <summary>
        /// Optional box that receives the picks in multi-select mode; when it is null,
        /// Codes_Remplir_FilterTextBox leaves everything unchanged and returns true.
        /// </summary>
        public CalreVo.Controls.VSTextBox TextBox
        {
            get
            {
                return _TextBox;
            }

            set
            {
                _TextBox = value;
            }
        }

        /// <summary>
        /// DataView sort expression used by the first load and the first filtering pass;
        /// Formulaire_Configurer clears it afterwards, so later passes sort by the code column.
        /// </summary>
        public string Tri
        {
            get
            {
                return _strTri;
            }

            set
            {
                _strTri = value;
            }
        }

        /// <summary>
        /// Read-only; see _intOptionCourante for how it is set.
        /// </summary>
        public int Option_Courante
        {
            get
            {
                return _intOptionCourante;
            }
        }
        /// <summary>
        /// Leaves _oBag, _oLocal and _strCodeInitial unset, while Formulaire_Localiser reads
        /// _oLocal and Codes_Filtrer_Liste trims _strCodeInitial, so Formulaire_Configurer expects
        /// a form built by the claBag constructor.
        /// </summary>
        public frmPickerCodeLib() : base()
        {

            // Cet appel est requis par le Concepteur Windows Form.
            InitializeComponent();
        }

        /// <summary>
        /// Keeps the bag's localizer for Formulaire_Localiser. The tooltip delays are in
        /// milliseconds: a cell tooltip appears after 1000, disappears after 2000 and reappears
        /// after 500.
        /// </summary>
        public frmPickerCodeLib(claBag p_oBag) : base()
        {
            _oBag = p_oBag;
            _oLocal = p_oBag.Local;

            // Cet appel est requis par le Concepteur Windows Form.
            this.InitializeComponent();
            _ToolTip.AutoPopDelay = 2000;
            _ToolTip.InitialDelay = 1000;
            _ToolTip.ReshowDelay = 500;
            _ToolTip.ShowAlways = true;
            _strCodeInitial = string.Empty;
            _intOptionCourante = -1;
            _intNbColonneSupplementaires = 0;
            _strTri = string.Empty;
            _blnAjoutAutoriser = false;
        }

        private void frmPickerCodeLib_Activated(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Must run after the table, column names, options and filter controls are set and before
        /// the form is shown. The order matters: localizing fills the default column titles that
        /// Codes_InitGrille copies into the headers, the grid must exist before the view is bound,
        /// and the filtering pass needs the view.
        /// </summary>
        public void Formulaire_Configurer()
        {
            Formulaire_Localiser();
            Codes_InitGrille();
            Codes_ChargerListe();
            Codes_Filtrer_Liste();
            Selection_LigneInitial();
            btn_Ajouter.Visible = _SelectionMultiplePermise;
            btn_Ajouter_Nouveau.Visible = _blnAjoutAutoriser;
            btn_Dupliquer_Selection.Visible = _blnAjoutAutoriser;
            // Results start empty on every configuration. Tri is cleared after the first load, so
            // later filtering passes sort by the code column.
            this._Code_Choisi = new string[0];
            this._Libelle_Choisi = new string[0];
            this._strTri = string.Empty;
            // With no current row there is nothing to duplicate, so the duplicate button starts
            // disabled.
            if (gri_ListeCodes.CurrentRowIndex == -1)
            {
                btn_Dupliquer_Selection.Enabled = false;
            }
        }

        /// <summary>
        /// Each GetText takes a resource key and the French default text. Column titles are filled
        /// only when the caller left them empty, so titles set by the caller are kept. OK and Close
        /// read "Finir la sélection" / "Fermer" in multi-select mode and "OK" / "Annuler"
        /// otherwise.
        /// </summary>
        private void Formulaire_Localiser()
        {
            this.Text = _oLocal.GetText(Asy.Id_Res, "_#0563", "Recherche d'un code");
            if (_Titre_Colonne_Code.Length == 0)
            {
                _Titre_Colonne_Code = _oLocal.GetText(Asy.Id_Res, "_#1468", "Code");
            }

            if (_Titre_Colonne_Libelle.Length == 0)
            {
                _Titre_Colonne_Libelle = _oLocal.GetText(Asy.Id_Res, "_#1469", "Libellé");
            }

            btn_Ajouter.Text = _oLocal.GetText(Asy.Id_Res, "_#0564", "Ajouter à la sélection");
            if (_SelectionMultiplePermise)
            {
                btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0565", "Finir la sélection");
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#0537", "Fermer");
            }
            else
            {
                btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0566", "OK");
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#1109", "Annuler");
            }

            lbl_Vide.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0556", "Aucun élément trouvé");
            btn_Ajouter_Nouveau.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0541", "Nouveau");
            gri_ListeCodes.ExportLinesStepMessage = _oLocal.GetText(Asy.Id_Res, "_#1791", "Transfert des lignes #1 à #2");
            gri_ListeCodes.ExportStartStepMessage = _oLocal.GetText(Asy.Id_Res, "_#1792", "Ouverture du tableur");
            gri_ListeCodes.ExportWriteStepMessage = _oLocal.GetText(Asy.Id_Res, "_#000", "Enregistrement du fichier sur disque dur");
        }

        /// <summary>
        /// Escape sets DialogResult to Abort, which closes the modal form, the same result as the
        /// close button.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Abort;
            }
        }

        /// <summary>
        /// Builds one table style with 2 + 2N columns, N being the number of filter controls: code
        /// at index 0, label at 1, then a code/label pair per filter control. Row selection is
        /// turned on only in multi-select mode. Extra columns are 150 wide and have no filter box,
        /// and the code and label columns are widened to at least 150 after autosizing.
        /// </summary>
        private void Codes_InitGrille()
        {
            var oStyle = new DataGridTableStyle();
            // For N = 2 the array holds 6 columns, indexes 0 to 5, which the loop below fills
            // completely.
            var cols = new CalreVo.Controls.VSDataGridTextBoxColumn[1 + _intNbColonneSupplementaires * 2 + 1];
            int i;
            var loopTo = 1 + _intNbColonneSupplementaires * 2;
            for (i = 0; i <= loopTo; i++)
            {
                cols[i] = new CalreVo.Controls.VSDataGridTextBoxColumn(i);
                // Every column routes cell formatting to Codes_FormatterCellules, which applies
                // the grid's row brushes.
                cols[i].CellFormat += new CalreVo.Controls.VSFormatCellEventHandler(Codes_FormatterCellules);
            }

            {
                ref var withBlock = ref gri_ListeCodes;
                withBlock.CaptionText = "";
                withBlock.CaptionVisible = false;
                withBlock.RowSelectionEnabled = _SelectionMultiplePermise;
                withBlock.TableStyles.Add(oStyle);
                oStyle.GridColumnStyles.AddRange((DataGridColumnStyle[])cols);
                oStyle.GridLineColor = Color.White;
                oStyle.GridLineStyle = DataGridLineStyle.None;
                oStyle.HeaderBackColor = Color.Gold;
                oStyle.HeaderForeColor = SystemColors.ControlText;
                // The style only applies to a source whose table name matches _Nom_DataTable.
                oStyle.MappingName = _Nom_DataTable;
                oStyle.ReadOnly = true;
                oStyle.RowHeadersVisible = false;
                oStyle.AllowSorting = true;
                {
                    ref var withBlock1 = ref cols[0];
                    withBlock1.HeaderText = _Titre_Colonne_Code;
                    if (_Nom_Colonne_Code.Length == 0)
                    {
                        withBlock1.MappingName = "code";
                    }
                    else
                    {
                        withBlock1.MappingName = _Nom_Colonne_Code;
                    }

                    withBlock1.ReadOnly = true;
                    withBlock1.Autosize = true;
                    withBlock1.Width = _Largeur_Colonne_Code;
                }

                {
                    ref var withBlock2 = ref cols[1];
                    withBlock2.HeaderText = _Titre_Colonne_Libelle;
                    if (_Nom_Colonne_Libelle.Length == 0)
                    {
                        withBlock2.MappingName = "libelle";
                    }
                    else
                    {
                        withBlock2.MappingName = _Nom_Colonne_Libelle;
                    }

                    withBlock2.ReadOnly = true;
                    withBlock2.Autosize = true;
                }

                if (_intNbColonneSupplementaires > 0)
                {
                    var loopTo1 = _intNbColonneSupplementaires * 2;
                    // j walks the even indexes 2, 4, ... 2N; the pair (j, j+1) is filled by the
                    // filter control whose Code equals j / 2, so for N = 2 the control with Code 1
                    // fills columns 2 and 3 and the one with Code 2 fills 4 and 5.
                    for (int j = 2, loopTo2 = loopTo1; j <= loopTo2; j += 2)
                    {
                        foreach (Control oCtlSupVue in pnl_Options.Controls)
                        {
                            if (oCtlSupVue.GetType() == typeof(ctlFiltreCodeLibelle))
                            {
                                if (((ctlFiltreCodeLibelle)oCtlSupVue).Code == j / (double)2)
                                {
                                    {
                                        ref var withBlock3 = ref cols[j];
                                        withBlock3.HeaderText = ((ctlFiltreCodeLibelle)oCtlSupVue).LibelleChampCode;
                                        withBlock3.MappingName = ((ctlFiltreCodeLibelle)oCtlSupVue).NomChampCode;
                                        withBlock3.ReadOnly = true;
                                        withBlock3.Autosize = false;
                                        withBlock3.Width = 150;
                                        withBlock3.FilterVisible = false;
                                    }

                                    {
                                        ref var withBlock4 = ref cols[j + 1];
                                        withBlock4.HeaderText = ((ctlFiltreCodeLibelle)oCtlSupVue).LibelleChampLibelle;
                                        withBlock4.MappingName = ((ctlFiltreCodeLibelle)oCtlSupVue).NomChampLibelle;
                                        withBlock4.ReadOnly = true;
                                        withBlock4.Autosize = false;
                                        withBlock4.Width = 150;
                                        withBlock4.FilterVisible = false;
                                    }
                                }
                            }
                        }
                    }
                }

                // Autosizing runs after all mappings are set, then the code and label columns are
                // raised to a minimum of 150.
                gri_ListeCodes.CalcAutosize();
                if (cols[0].Width < 150)
                {
                    cols[0].Width = 150;
                }

                if (cols[1].Width < 150)
                {
                    cols[1].Width = 150;
                }
            }
        }

        /// <summary>
        /// Binds the grid to a view over a copy of the table, attaches the filter bar to the grid
        /// and sorts by Tri, or by the code column when Tri is blank.
        /// </summary>
        private void Codes_ChargerListe()
        {
            dv_ListeCodes = new DataView();
            dv_ListeCodes.Table = ds_ListeCodes.Tables[_Nom_DataTable].Copy();
            gri_ListeCodes.DataSource = dv_ListeCodes;
            gri_ListeCodes.DataMember = "";
            grf_ListeCodes.DataGrid = gri_ListeCodes;
            grf_ListeCodes.KeySensitive = true;
            grf_ListeCodes.BuildFilter();
            if (_strTri.Trim().Length == 0)
            {
                dv_ListeCodes.Sort = _Nom_Colonne_Code;
            }
            else
            {
                dv_ListeCodes.Sort = _strTri;
            }

        }

        private void Codes_SelectLigneActuelle()
        {
        }

        /// <summary>
        /// Called for each cell of every column; delegates to the grid so the row colours,
        /// alternating or selected, are painted consistently.
        /// </summary>
        private void Codes_FormatterCellules(object sender, CalreVo.Controls.VSFormatCellEventArgs e)
        {
            gri_ListeCodes.SetRowBrushes(e);
        }

        /// <summary>
        /// A double-click and Enter (below) act exactly like the OK button.
        /// </summary>
        private void gri_ListeCodes_DoubleClick(object sender, CalreVo.Controls.VSCellPositionEventArgs e)
        {
            btn_OK_Click(sender, new EventArgs());
        }

        /// <summary>
        /// Shows the clicked cell's text as the grid tooltip; DBNull cells are skipped, and the
        /// cast expects the cell to hold a string.
        /// </summary>
        private void gri_ListeCodes_LeftClick(object sender, CalreVo.Controls.VSCellPositionEventArgs e)
        {
            if (!(((DataGrid)gri_ListeCodes)[e.Row, e.Column] is DBNull))
            {
                _ToolTip.SetToolTip(gri_ListeCodes, (string)((DataGrid)gri_ListeCodes)[e.Row, e.Column]);
            }
        }

        private void gri_ListeCodes_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btn_OK_Click(sender, new EventArgs());
            }
        }

        /// <summary>
        /// The filter bar's typed criteria take effect through a full filtering pass.
        /// </summary>
        private void grf_ListeCodes_FilterChanged()
        {
            Codes_Filtrer_Liste();
        }

        /// <summary>
        /// Builds the filter in this order: base filter, filter bar (only when it parses), each
        /// filter control's Filtre, then the checked option's filter, each added term wrapped in
        /// parentheses and joined with AND. It skips work when nothing changed, rebinds a fresh
        /// copy of the table, applies the RowFilter and sort, applies the link filter of the
        /// checked option if it has a relation, then shows the grid or the empty label and selects
        /// a row.
        /// </summary>
        private void Codes_Filtrer_Liste()
        {
            // Starts from the caller's fixed filter; the filter bar term is appended only when the
            // bar reports no syntax error, so a half-typed criterion does not reach RowFilter.
            string strFiltreEnCours = _FiltreGrille;
            bool blnFiltrerLier = false;
            int intFiltrerCode = 0;

            // Si la grille de filtrage n'est pas en erreur>> Impossible d'utiliser please en cas d'erreurn 
            if (!grf_ListeCodes.SyntaxError)
            {
                SqlTools.addAnd(ref strFiltreEnCours, grf_ListeCodes.Filter);
            }

            // Gestion des options (s'il y en a)
            if (_blnGestionFiltreSupplementaire)
            {
                foreach (Control oControleVue in pnl_Options.Controls)
                {
                    if (oControleVue.GetType() == typeof(ctlFiltreCodeLibelle))
                    {
                        if (((ctlFiltreCodeLibelle)oControleVue).Filtre.Trim().Length > 0)
                        {
                            if (strFiltreEnCours.Trim().Length > 0)
                            {
                                strFiltreEnCours += " AND ";
                            }

                            strFiltreEnCours += " (" + ((ctlFiltreCodeLibelle)oControleVue).Filtre + ") ";
                        }
                    }
                    else if (oControleVue.GetType() == typeof(RadioButton))
                    {
                        // A checked option adds its own filter; if it also names a relation, the
                        // link filter below runs with that option's code taken from the button's
                        // Tag.
                        if (((RadioButton)oControleVue).Checked)
                        {
                            if (_tabFiltreOption[(int)oControleVue.Tag].Fitre.Trim().Length > 0)
                            {
                                if (strFiltreEnCours.Trim().Length > 0)
                                {
                                    strFiltreEnCours += " AND ";
                                }

                                strFiltreEnCours += " (" + _tabFiltreOption[(int)oControleVue.Tag].Fitre + ") ";
                            }

                            if (_tabFiltreOption[(int)oControleVue.Tag].RelationLier.Trim().Length > 0)
                            {
                                blnFiltrerLier = true;
                                intFiltrerCode = Conversions.ToInteger(oControleVue.Tag);
                            }
                        }
                    }
                }
            }

            // Evite de rafraichir pour rien
            if (ReferenceEquals(dv_ListeCodes, null) == false)
            {
                // Example: when the filter bar raises FilterChanged but the resulting text, link
                // flag and option code match the last pass, the method returns here and keeps the
                // current rows and selection.
                if ((strFiltreEnCours ?? "") == (_strFiltreEnCours ?? "") && blnFiltrerLier == _blnFiltrerLierEnCours && intFiltrerCode == _intIdFilterLierEnCours)
                {
                    return;
                }
            }

            _strFiltreEnCours = strFiltreEnCours;
            _blnFiltrerLierEnCours = blnFiltrerLier;
            _intIdFilterLierEnCours = intFiltrerCode;

            // Covers a call that arrives before Codes_ChargerListe has bound a view.
            if (dv_ListeCodes is null)
            {
                dv_ListeCodes = new DataView();
                dv_ListeCodes.Table = ds_ListeCodes.Tables[_Nom_DataTable];
                gri_ListeCodes.DataSource = dv_ListeCodes;
            }

            // Each pass rebinds a fresh copy, so rows deleted by an earlier link filter come back
            // before the new filters are applied; selection is cleared first because row indexes
            // change.
            dv_ListeCodes.Table = ds_ListeCodes.Tables[_Nom_DataTable].Copy();
            gri_ListeCodes.UnSelectAllRows();
            dv_ListeCodes.RowFilter = strFiltreEnCours;
            if (_strTri.Trim().Length == 0)
            {
                dv_ListeCodes.Sort = _Nom_Colonne_Code;
            }
            else
            {
                dv_ListeCodes.Sort = _strTri;
            }

            // Vérification du liage avec un autre objet
            if (blnFiltrerLier)
            {
                // FiltreLier is a comma-separated list whose single quotes are stripped, so
                // "'FR','BE'" becomes FR and BE.
                string[] tabValeurFiltre = _tabFiltreOption[intFiltrerCode].FiltreLier.Split(',');
                bool blnASupprimer;
                for (int i = 0, loopTo = tabValeurFiltre.GetUpperBound(0); i <= loopTo; i++)
                {
                    string strValeur = tabValeurFiltre[i];
                    strValeur = strValeur.Replace("'", "");
                    tabValeurFiltre[i] = strValeur;
                }

                // Walks the view from the end because each Delete removes a row from the view and
                // shifts the positions after it.
                for (var iPosGrid = dv_ListeCodes.Count - 1; iPosGrid >= 0; iPosGrid += -1)
                {
                    // The lookup uses the DataSet's own table rather than the copy, because the
                    // relation named RelationLier belongs to the DataSet and the copy is outside
                    // it; Find searches by primary key, so the table needs one on the code column.
                    var oLigneLibelles = ds_ListeCodes.Tables[_Nom_DataTable].Rows.Find(dv_ListeCodes[iPosGrid].Row[_Nom_Colonne_Code]);
                    blnASupprimer = false;
                    if (ReferenceEquals(oLigneLibelles, null) == false)
                    {
                        // A row is kept only when at least one of its child rows has a ColonneLier
                        // value in the list. With the list FR, BE, a code whose children hold DE
                        // and BE stays, while one with only DE, with no child rows or not found is
                        // deleted.
                        var ligneChilds = oLigneLibelles.GetChildRows(_tabFiltreOption[intFiltrerCode].RelationLier);
                        if (ligneChilds.Length > 0)
                        {
                            // Ok, ici , il faut supprimer la ligne uniquement si aucun des libelle codes n'existe dans la valeur du filtre libeciel
                            foreach (DataRow ligneChildCourante in ligneChilds)
                            {
                                foreach (string valTmp in tabValeurFiltre)
                                {
                                    if (valTmp == ligneChildCourante[_tabFiltreOption[intFiltrerCode].ColonneLier].ToString())
                                    {
                                        blnASupprimer = true;
                                        break;
                                    }
                                }

                                if (blnASupprimer)
                                {
                                    break;
                                }
                            }
                        }
                    }

                    if (blnASupprimer == false)
                    {
                        // The delete hits only the copied table behind the view.
                        dv_ListeCodes[iPosGrid].Delete();
                    }
                }
            }

            // Non-empty result: show the grid and select the initial code if one was given, else
            // row 0; empty result: hide the grid and show the "nothing found" label.
            if (dv_ListeCodes.Count > 0)
            {
                gri_ListeCodes.Visible = true;
                if (_strCodeInitial.Trim().Length > 0)
                {
                    Selection_LigneInitial();
                }
                else
                {
                    gri_ListeCodes.Select(0);
                }

                lbl_Vide.Visible = false;
            }
            else
            {
                gri_ListeCodes.Visible = false;
                lbl_Vide.Visible = true;
            }
        }

        /// <summary>
        /// Lets callers holding only the interface force a new filtering pass.
        /// </summary>
        void CalreVo.Controls.IfrmPickerCodeLib.Codes_Filtrer_Liste()
        {
            Codes_Filtrer_Liste();
        }

        /// <summary>
        /// Uses the grid's current row index as a view index and returns one code and label, or
        /// empty arrays when there is no current row; both columns must hold strings for the casts
        /// to succeed.
        /// </summary>
        private void Codes_Valider_Selection_Simple()
        {
            if (gri_ListeCodes.CurrentRowIndex == -1)
            {
                _Code_Choisi = new string[0];
                _Libelle_Choisi = new string[0];
            }
            else
            {
                _Code_Choisi = new string[1];
                _Libelle_Choisi = new string[1];
                DataRow oLigneVue;
                oLigneVue = dv_ListeCodes[gri_ListeCodes.CurrentRowIndex].Row;
                _Code_Choisi[0] = (string)oLigneVue[_Nom_Colonne_Code];
                _Libelle_Choisi[0] = (string)oLigneVue[_Nom_Colonne_Libelle];
            }
        }

        /// <summary>
        /// Sizes the arrays from the grid's selection count, then walks the selection from its
        /// first row index through NextRowIndex until -1, storing each row's code and label in
        /// selection order.
        /// </summary>
        private void Codes_Valider_Selection_Multiple()
        {
            DataRow oLigneVue;
            int i;
            int intNbLignesSelectionnees = gri_ListeCodes.GetSelection_Count();
            int intIndice = -1;
            if (intNbLignesSelectionnees == 0)
            {
                _Code_Choisi = new string[0];
                _Libelle_Choisi = new string[0];
            }
            else
            {
                _Code_Choisi = new string[intNbLignesSelectionnees];
                _Libelle_Choisi = new string[intNbLignesSelectionnees];
                i = gri_ListeCodes.GetSelection_FirstRowIndex();
                while (i > -1)
                {
                    oLigneVue = dv_ListeCodes[i].Row;
                    intIndice += 1;
                    _Code_Choisi[intIndice] = (string)oLigneVue[_Nom_Colonne_Code];
                    _Libelle_Choisi[intIndice] = (string)oLigneVue[_Nom_Colonne_Libelle];
                    i = gri_ListeCodes.GetSelection_NextRowIndex(i);
                }
            }
        }

        /// <summary>
        /// Writes the chosen codes, or labels when SelectionLibelle is set, into the TextBox as a
        /// ";"-separated list, clearing it when nothing is selected. It returns true on every path,
        /// so btn_OK_Click's check always passes.
        /// </summary>
        private bool Codes_Remplir_FilterTextBox()
        {
            // Test si on a ouvert la liste depuis un Textbox. 
            // Si oui, remet les codes dans le textbox
            string[] strToRetrieve;
            int numObject;

            // Nombre de ligne selectionnées
            numObject = gri_ListeCodes.GetSelection_Count();
            if (_TextBox is null)
            {
                return true;
            }

            if (_SelectionLibelle)
            {
                strToRetrieve = _Libelle_Choisi;
            }
            else
            {
                strToRetrieve = _Code_Choisi;
            }

            // Append mode adds each pick with a ";" separator unless the box already holds it as
            // a whole ";"-separated entry. For example, a box of "A;B" with picks B and C
            // becomes "A;B;C". An empty box falls through to the replace branch below.
            if (_Ajouter && !string.IsNullOrEmpty(_TextBox.BoxText))
            {
                // With no selected row, append mode leaves the box as it is.
                if (numObject > 0)
                {
                    // Boucle afin de remplrie la textbox avec les libelle codes
                    string strTest;
                    var loopTo = strToRetrieve.GetUpperBound(0);
                    for (int i = 0; i <= loopTo; i++)
                    {
                        strTest = strToRetrieve[i].Trim();
                        // The first test catches the pick as the first entry, the second as a
                        // later entry. With a box of "A;B", A matches "A;B;" by prefix and B
                        // matches ";B;" inside it, so neither is added again.
                        if (!(_TextBox.BoxText + ";").StartsWith(strTest + ";"))
                        {
                            if (!(_TextBox.BoxText + ";").Contains(";" + strTest + ";"))
                            {
                                {
                                    ref var withBlock = ref _TextBox;
                                    withBlock.BoxText = withBlock.BoxText + ";" + strTest;
                                }
                            }
                        }
                    }
                }
            }
            else if (numObject == 0)
            {
                // Initialise l'objet a 0
                _TextBox.BoxText = "";
            }
            else
            {
                // Replace mode: picks " A" and "B" produce "A;B"; each value is trimmed before
                // joining.
                _TextBox.BoxText = strToRetrieve[0].Trim();
                var loopTo1 = strToRetrieve.GetUpperBound(0);
                for (int i = 1; i <= loopTo1; i++)
                {
                    {
                        ref var withBlock1 = ref _TextBox;
                        withBlock1.BoxText = withBlock1.BoxText + ";" + strToRetrieve[i].Trim();
                    }    // Ajoute la liste selectionnée
                }
            }

            return true;
        }

        /// <summary>
        /// In multi-select mode the picks also go to the TextBox before the form closes with OK;
        /// single-select mode only fills the result arrays.
        /// </summary>
        private void btn_OK_Click(object sender, EventArgs e)
        {
            if (_SelectionMultiplePermise)
            {
                Codes_Valider_Selection_Multiple();
                if (Codes_Remplir_FilterTextBox())
                {
                    this.DialogResult = DialogResult.OK;
                }
            }
            else
            {
                Codes_Valider_Selection_Simple();
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Adds the current selection to the TextBox without closing the form. It turns on append
        /// mode, which stays on for later clicks, OK included.
        /// </summary>
        private void btn_Ajouter_Click(object sender, EventArgs e)
        {
            _Ajouter = true;
            Codes_Valider_Selection_Multiple();
            Codes_Remplir_FilterTextBox();
        }

        /// <summary>
        /// Closes with Abort, the same result as Escape.
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Abort;
            Close();
        }

        /// <summary>
        /// Adds a radio button for an option and records its filter settings under p_intCode, which
        /// is also stored in the button's Tag for lookup during filtering. Docking at the top and
        /// bringing each new control to the front stacks the options in the order they are added.
        /// It always returns true.
        /// </summary>
        public bool Ajoute_Option(int p_intCode, string p_strLabel, bool p_blnEtat, string p_strFiltre = "", string p_strRelationFiltreLier = "", string p_strColonneLier = "", string p_strFiltreLier = "")
        {
            Control oControleVue;
            sOptionFiltre tabOption = new sOptionFiltre();
            oControleVue = new RadioButton();
            oControleVue.Text = p_strLabel;
            oControleVue.Tag = p_intCode;
            oControleVue.Dock = DockStyle.Top;
            tabOption.Fitre = p_strFiltre;
            tabOption.RelationLier = p_strRelationFiltreLier;
            tabOption.ColonneLier = p_strColonneLier;
            tabOption.FiltreLier = p_strFiltreLier;
            _tabFiltreOption.Add(p_intCode, tabOption);
            pnl_Options.Controls.Add(oControleVue);
            oControleVue.Padding = new Padding(4, 0, 0, 0);
            // Only an option added as checked turns on option filtering and becomes
            // Option_Courante.
            if (p_blnEtat)
            {
                _intOptionCourante = p_intCode;
                _blnGestionFiltreSupplementaire = true;
            }

            ((RadioButton)oControleVue).Checked = p_blnEtat;
            oControleVue.Click += new EventHandler(Click_Controle);
            oControleVue.Visible = true;
            oControleVue.BringToFront();
            // The panel is passed by reference through a local; it is the same Panel object before
            // and after.
            Panel pnl_OptionsTmp = pnl_Options;
            Calcul_Hauteur_Panel(ref pnl_OptionsTmp);
            pnl_Options = pnl_OptionsTmp;

            return true;
        }

        /// <summary>
        /// Adds a caption line to the options panel; the filtering loop ignores labels, so it only
        /// affects layout and panel height.
        /// </summary>
        public bool Ajoute_Label(string p_strLabel)
        {
            Control oControleVue;
            oControleVue = new Label();
            oControleVue.Text = p_strLabel;
            oControleVue.Dock = DockStyle.Top;
            ((Label)oControleVue).TextAlign = ContentAlignment.MiddleLeft;
            pnl_Options.Controls.Add(oControleVue);
            oControleVue.Visible = true;
            oControleVue.BringToFront();
            Panel pnl_OptionsTmp = pnl_Options;
            Calcul_Hauteur_Panel(ref pnl_OptionsTmp);
            pnl_Options = pnl_OptionsTmp;

            return true;
        }

        /// <summary>
        /// Adds a code/label filter control to the options panel, sets its default filters and
        /// column headers, and refilters whenever it raises Changement_Filtre. Each call adds one
        /// pair of grid columns, so all filter controls must be added before Formulaire_Configurer
        /// builds the grid.
        /// </summary>
        public bool Ajoute_Filtre_Code_Libelle(int p_intCode, string p_strLabel, string p_strNomChampCodeFiltrage, string p_strNomChampLibFiltrage, string p_strLibelleChampCode, string p_strLibelleChampLibelle, string p_strFiltreCodeDefaut = "", string p_strFiltreLibelleDefaut = "", string p_strFiltreOptionnel = "")
        {
            ctlFiltreCodeLibelle oControleVue;
            oControleVue = new ctlFiltreCodeLibelle(p_intCode, p_strLabel, p_strNomChampCodeFiltrage, p_strNomChampLibFiltrage);
            oControleVue.Dock = DockStyle.Top;
            oControleVue.Code_Filtre = p_strFiltreCodeDefaut;
            oControleVue.Libelle_Filtre = p_strFiltreLibelleDefaut;
            oControleVue.Filtre_Supplementaire = p_strFiltreOptionnel;
            oControleVue.LibelleChampCode = p_strLibelleChampCode;
            oControleVue.LibelleChampLibelle = p_strLibelleChampLibelle;
            pnl_Options.Controls.Add(oControleVue);
            oControleVue.Changement_Filtre += new ctlFiltreCodeLibelle.Changement_FiltreEventHandler(Change_Filtre);
            oControleVue.Visible = true;
            oControleVue.BringToFront();
            Panel pnl_OptionsTmp = pnl_Options;
            Calcul_Hauteur_Panel(ref pnl_OptionsTmp);
            pnl_Options = pnl_OptionsTmp;
            _intNbColonneSupplementaires += 1;
            _blnGestionFiltreSupplementaire = true;
            // Before the first load the view is null and this returns at once.
            Selection_LigneInitial();
            return true;
        }

        /// <summary>
        /// Sets the panel height to the lowest control bottom plus 3; controls ending at 24 and 48
        /// give 51, and an empty panel gets 3.
        /// </summary>
        private void Calcul_Hauteur_Panel(ref Panel p_Panel)
        {
            int i = 0;
            foreach (Control oControleVue in p_Panel.Controls)
            {
                if (i < oControleVue.Bottom)
                {
                    i = oControleVue.Bottom;
                }
            }

            p_Panel.Height = i + 3;
        }

        /// <summary>
        /// Clicking an option radio button triggers a new filtering pass.
        /// </summary>
        private void Click_Controle(object sender, EventArgs e)
        {
            Codes_Filtrer_Liste();
        }

        /// <summary>
        /// The changed control's code is not needed, since the pass reads every control's current
        /// filter.
        /// </summary>
        private void Change_Filtre(int p_intCode)
        {
            Codes_Filtrer_Liste();
        }

        /// <summary>
        /// Selects the first view row whose code's ToString equals Code_Initial; with no view or no
        /// match the selection is left as it is.
        /// </summary>
        private void Selection_LigneInitial()
        {
            if (dv_ListeCodes is null)
            {
                return;
            }

            var loopTo = dv_ListeCodes.Count - 1;
            for (int i = 0; i <= loopTo; i++)
            {
                if (dv_ListeCodes[i].Row[_Nom_Colonne_Code].ToString() == _strCodeInitial)
                {
                    gri_ListeCodes.Select(i);
                    return;
                }
            }
        }

        public string[] Code_Choisi
        {
            get
            {
                return _Code_Choisi;
            }

            set
            {
                _Code_Choisi = value;
            }
        }

        /// <summary>
        /// Must hold a table named Nom_DataTable before Formulaire_Configurer runs.
        /// </summary>
        public DataSet ds_ListeCodes
        {
            get
            {
                return _ds_ListeCodes;
            }

            set
            {
                _ds_ListeCodes = value;
            }
        }

        /// <summary>
        /// Base row filter in DataView RowFilter syntax, ANDed with everything else on each pass.
        /// </summary>
        public string FiltreGrille
        {
            get
            {
                return _FiltreGrille;
            }

            set
            {
                _FiltreGrille = value;
            }
        }

        public string[] Libelle_Choisi
        {
            get
            {
                return _Libelle_Choisi;
            }

            set
            {
                _Libelle_Choisi = value;
            }
        }

        /// <summary>
        /// Passes straight to the form's Location, so the caller can place the borderless form,
        /// which starts in manual position, for example next to its TextBox.
        /// </summary>
        public Point Location
        {
            get
            {
                return base.Location;
            }

            set
            {
                base.Location = value;
            }
        }

        /// <summary>
        /// Height and Width are hidden as private and reached through the interface, which forwards
        /// to the form's own size.
        /// </summary>
        private new int Height
        {
            get
            {
                return base.Height;
            }

            set
            {
                base.Height = value;
            }
        }

        int CalreVo.Controls.IfrmPickerCodeLib.Height
        {
            get
            {
                return this.Height;
            }

            set
            {
                this.Height = value;
            }
        }

        private new int Width
        {
            get
            {
                return base.Width;
            }

            set
            {
                base.Width = value;
            }
        }

        int CalreVo.Controls.IfrmPickerCodeLib.Width
        {
            get
            {
                return this.Width;
            }

            set
            {
                this.Width = value;
            }
        }

        public string Nom_Colonne_Code
        {
            get
            {
                return _Nom_Colonne_Code;
            }

            set
            {
                _Nom_Colonne_Code = value;
            }
        }

        public string Nom_Colonne_Libelle
        {
            get
            {
                return _Nom_Colonne_Libelle;
            }

            set
            {
                _Nom_Colonne_Libelle = value;
            }
        }

        public string Nom_DataTable
        {
            get
            {
                return _Nom_DataTable;
            }

            set
            {
                _Nom_DataTable = value;
            }
        }

        /// <summary>
        /// Hides or shows the whole options panel; its filters still apply during filtering while
        /// it is hidden.
        /// </summary>
        public bool Options_Visible
        {
            get
            {
                return pnl_Options.Visible;
            }

            set
            {
                pnl_Options.Visible = value;
            }
        }

        /// <summary>
        /// Shows the form modally over the given owner, which must be an IWin32Window for the cast
        /// to succeed.
        /// </summary>
        public DialogResult ShowDialog1(object Owner)
        {
            return base.ShowDialog((IWin32Window)Owner);
        }

        DialogResult CalreVo.Controls.IfrmPickerCodeLib.ShowDialog(object Owner)
        {
            return this.ShowDialog1(Owner);
        }

        /// <summary>
        /// The title is the header label's text, not the window caption that Formulaire_Localiser
        /// sets.
        /// </summary>
        public string Titre
        {
            get
            {
                return lbl_Titre.Text;
            }

            set
            {
                lbl_Titre.Text = value;
            }
        }

        /// <summary>
        /// Code to preselect; it is matched after each filtering pass that leaves rows to show.
        /// </summary>
        public string Code_Initial
        {
            get
            {
                return _strCodeInitial;
            }

            set
            {
                _strCodeInitial = value;
            }
        }

        public int Largeur_Colonne_Code
        {
            get
            {
                return _Largeur_Colonne_Code;
            }

            set
            {
                _Largeur_Colonne_Code = value;
            }
        }

        public bool SelectionMultiplePermise
        {
            get
            {
                return _SelectionMultiplePermise;
            }

            set
            {
                _SelectionMultiplePermise = value;
            }
        }

        public string Titre_Colonne_Code
        {
            get
            {
                return _Titre_Colonne_Code;
            }

            set
            {
                _Titre_Colonne_Code = value;
            }
        }

        public string Titre_Colonne_Libelle
        {
            get
            {
                return _Titre_Colonne_Libelle;
            }

            set
            {
                _Titre_Colonne_Libelle = value;
            }
        }

        public bool SelectionLibelle
        {
            get
            {
                return _SelectionLibelle;
            }

            set
            {
                _SelectionLibelle = value;
            }
        }

        /// <summary>
        /// Raised by the "new" button and the "duplicate" button; the duplicate event carries the
        /// current row's code.
        /// </summary>
        public event CalreVo.Controls.IfrmPickerCodeLib.Ajoute_ElementEventHandler Ajoute_Element;

        public event CalreVo.Controls.IfrmPickerCodeLib.Duplique_ElementEventHandler Duplique_Element;

        public bool Autorise_Ajout
        {
            get
            {
                return _blnAjoutAutoriser;
            }

            set
            {
                _blnAjoutAutoriser = value;
            }
        }

        /// <summary>
        /// Returns a single code and label given by the caller as the result, then hides the form
        /// with OK without touching the grid or the TextBox. It always returns true.
        /// </summary>
        public bool Nouvel_Element(string p_strCode, string p_strLabel)
        {
            _Code_Choisi = new string[1];
            _Libelle_Choisi = new string[1];
            _Code_Choisi[0] = p_strCode;
            _Libelle_Choisi[0] = p_strLabel;
            this.DialogResult = DialogResult.OK;
            this.Hide();
            return true;
        }

        /// <summary>
        /// Raised only when a handler is attached; otherwise the click does nothing.
        /// </summary>
        private void btn_Ajouter_Nouveau_Click(object sender, EventArgs e)
        {
            if (ReferenceEquals(Ajoute_Element, null) == false)
            {
                Ajoute_Element(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Needs a current row, and the code column must hold a string; with no current row or no
        /// handler nothing happens.
        /// </summary>
        private void btn_Dupliquer_Selection_Click(object sender, EventArgs e)
        {
            if (gri_ListeCodes.CurrentRowIndex > -1)
            {
                DataRow oLignevue = dv_ListeCodes[gri_ListeCodes.CurrentRowIndex].Row;
                if (ReferenceEquals(Duplique_Element, null) == false)
                {
                    Duplique_Element(this, new CodeEventArg((string)oLignevue[_Nom_Colonne_Code]));
                }
            }
        }

        /// <summary>
        /// Settings for one option: Fitre is a row filter added while the option is checked,
        /// RelationLier names a DataSet relation (non-empty enables the link filter), ColonneLier
        /// is the child column compared, and FiltreLier is the comma-separated list of accepted
        /// values.
        /// </summary>
        private struct sOptionFiltre
        {
            public string Fitre;
            public string RelationLier;
            public string ColonneLier;
            public string FiltreLier;
        }
    }
}
