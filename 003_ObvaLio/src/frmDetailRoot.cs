/*
 * Provides a base detail dialog for creating, editing or viewing one record, with Suivant, OK and
 * Annuler buttons in a bottom panel and virtual hooks that derived forms fill in. A caller picks
 * one of the Formulaire_Configurer variants to set the entry mode and the record key: none, a
 * claStrDonnee with its code, a numeric id, or a label table with an id. The chosen mode also
 * decides which buttons show. Suivant saves and reinitialises the entry while keeping the dialog
 * open. Every close runs through OnClosing, which abandons on Escape or Annuler, otherwise saves,
 * and refuses to close if the save fails. On first show the buttons are right-aligned according to
 * which ones are visible.
 */
using CalreVo.Kernel;
using ObvaLio.AppLayer;
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;


namespace ObvaLio
{
    [DesignerGenerated()]
    public class frmDetailRoot : Form
    {

        // Form remplace Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // Designer components are disposed only on an explicit dispose; the finally block lets
            // the base form release its resources even if that throws.
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Requis par le Concepteur Windows Form
        private IContainer components;
        // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        // Ne la modifiez pas en utilisant l'éditeur de code.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            _btn_Annuler = new Button();
            _btn_Annuler.Click += new EventHandler(btn_Annuler_Click);
            _btn_OK = new Button();
            _btn_OK.Click += new EventHandler(btn_OK_Click);
            _pan_Bas = new Panel();
            _btn_Suivant = new Button();
            _btn_Suivant.Click += new EventHandler(btn_Suivant_Click);
            _pan_Bas.Visible = true;
            _pan_Bas.SuspendLayout();
            SuspendLayout();
            // 
            // _btn_Annuler
            // 
            _btn_Annuler.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _btn_Annuler.DialogResult = DialogResult.Cancel;
            _btn_Annuler.FlatStyle = FlatStyle.System;
            _btn_Annuler.Location = new Point(273, 7);
            _btn_Annuler.Name = "_btn_Annuler";
            _btn_Annuler.Size = new Size(75, 23);
            _btn_Annuler.TabIndex = 1003;
            _btn_Annuler.Text = "Annuler";
            _btn_Annuler.Visible = true;
            // 
            // _btn_OK
            // 
            _btn_OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _btn_OK.BackColor = SystemColors.Control;
            _btn_OK.Cursor = Cursors.Hand;
            _btn_OK.FlatStyle = FlatStyle.System;
            _btn_OK.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            _btn_OK.ForeColor = SystemColors.ControlText;
            _btn_OK.ImageAlign = ContentAlignment.MiddleRight;
            _btn_OK.Location = new Point(138, 7);
            _btn_OK.Name = "_btn_OK";
            _btn_OK.Size = new Size(127, 23);
            _btn_OK.TabIndex = 1002;
            _btn_OK.Text = "OK";
            _btn_OK.UseVisualStyleBackColor = false;
            // 
            // _pan_Bas
            // 
            _pan_Bas.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            _pan_Bas.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            _pan_Bas.Controls.Add(_btn_Suivant);
            _pan_Bas.Controls.Add(_btn_OK);
            _pan_Bas.Controls.Add(_btn_Annuler);
            _pan_Bas.ImeMode = ImeMode.On;
            _pan_Bas.Location = new Point(0, 51);
            _pan_Bas.Name = "_pan_Bas";
            _pan_Bas.Size = new Size(358, 36);
            _pan_Bas.TabIndex = 1000;
            // 
            // _btn_Suivant
            // 
            _btn_Suivant.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _btn_Suivant.BackColor = SystemColors.Control;
            _btn_Suivant.Cursor = Cursors.Hand;
            _btn_Suivant.FlatStyle = FlatStyle.System;
            _btn_Suivant.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, Conversions.ToByte("0"));
            _btn_Suivant.ForeColor = SystemColors.ControlText;
            _btn_Suivant.Location = new Point(5, 7);
            _btn_Suivant.Name = "_btn_Suivant";
            _btn_Suivant.Size = new Size(127, 23);
            _btn_Suivant.TabIndex = 1001;
            _btn_Suivant.Text = "OK";
            _btn_Suivant.UseVisualStyleBackColor = false;
            // 
            // frmDetailRoot
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(358, 87);
            Controls.Add(_pan_Bas);
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmDetailRoot";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            _pan_Bas.ResumeLayout(false);
            ResumeLayout(false);
        }

        private Button _btn_Annuler;
        /// <summary>
        /// Assigning a button detaches btn_Annuler_Click from the old one and attaches it to the
        /// new one, under a lock on the form instance (MethodImplOptions.Synchronized).
        /// </summary>
        public Button btn_Annuler
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btn_Annuler;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btn_Annuler is not null)
                {
                    _btn_Annuler.Click -= new EventHandler(btn_Annuler_Click);
                }

                _btn_Annuler = value;
                if (_btn_Annuler is not null)
                {
                    _btn_Annuler.Click += new EventHandler(btn_Annuler_Click);
                }
            }
        }
        private Button _btn_OK;
        /// <summary>
        /// Same rewiring as btn_Annuler, for btn_OK_Click.
        /// </summary>
        public Button btn_OK
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btn_OK;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btn_OK is not null)
                {
                    _btn_OK.Click -= new EventHandler(btn_OK_Click);
                }

                _btn_OK = value;
                if (_btn_OK is not null)
                {
                    _btn_OK.Click += new EventHandler(btn_OK_Click);
                }
            }
        }
        private Button _btn_Suivant;
        /// <summary>
        /// Same rewiring as btn_Annuler, for btn_Suivant_Click.
        /// </summary>
        public Button btn_Suivant
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _btn_Suivant;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btn_Suivant is not null)
                {
                    _btn_Suivant.Click -= new EventHandler(btn_Suivant_Click);
                }

                _btn_Suivant = value;
                if (_btn_Suivant is not null)
                {
                    _btn_Suivant.Click += new EventHandler(btn_Suivant_Click);
                }
            }
        }
        private Panel _pan_Bas;
        /// <summary>
        /// Unlike the button properties, setting the panel rewires nothing.
        /// </summary>
        public Panel pan_Bas
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _pan_Bas;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _pan_Bas = value;
            }
        }

        protected claBag _oBag;
        protected ClaLocalisation _oLocal;
        protected AppLayer.ClaAppPlanning _oPlanning;
        /// <summary>
        /// Record key fields; each Formulaire_Configurer variant sets the ones it uses and resets
        /// the others (_IdModif to -1, _TableLibelles to UniteOeuvre, the rest to null).
        /// </summary>
        protected claStrDonnee _oStrDonnee;
        protected frmListeRoot _frmListeParent;
        protected string _CodeDonnee;
        protected int _IdModif;
        protected eTableLibelles _TableLibelles;

        protected bool _FormulaireCharge = false;
        protected bool _SaisieEnregistree = false;
        protected eModeSaisie _ModeSaisie;
        /// <summary>
        /// These flags tell OnClosing which button started the close; when neither is set, as with
        /// the close box, the save runs with confirmation requested.
        /// </summary>
        protected bool _Btn_OK_clic = false;
        protected bool _Btn_Escape_clic = false;
        /// <summary>
        /// Gap in pixels between neighbouring bottom buttons, used by f_positionne_boutons.
        /// </summary>
        private readonly double _dbEcartBouton = 8d;

        /// <summary>
        /// Leaves the context fields null; like the other constructor, it renames the controls
        /// without the leading underscore and docks the panel to the bottom, which overrides its
        /// designer Location and Anchor.
        /// </summary>
        protected frmDetailRoot() : base()
        {
            InitializeComponent();
            // Assigning each field to its own property removes the Click handler
            // InitializeComponent added and adds it back, so each button ends with exactly one
            // subscription.
            btn_Annuler = _btn_Annuler;
            btn_OK = _btn_OK;
            pan_Bas = _pan_Bas;
            btn_Suivant = _btn_Suivant;
            _btn_Annuler.Name = "btn_Annuler";
            _btn_OK.Name = "btn_OK";
            _pan_Bas.Name = "pan_Bas";
            _btn_Suivant.Name = "btn_Suivant";
            pan_Bas.Dock = DockStyle.Bottom;
            pan_Bas.Visible = true;
        }

        /// <summary>
        /// Stores the shared context and the parent list form and starts in Inactive mode until a
        /// Formulaire_Configurer call sets the real mode.
        /// </summary>
        protected frmDetailRoot(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning, frmListeRoot p_frmListeParent) : base()
        {
            InitializeComponent();
            _oBag = p_oBag;
            _oLocal = p_oBag.Local;
            _oPlanning = p_oPlanning;
            _frmListeParent = p_frmListeParent;
            _ModeSaisie = eModeSaisie.Inactive;
            btn_Annuler = _btn_Annuler;
            btn_OK = _btn_OK;
            pan_Bas = _pan_Bas;
            btn_Suivant = _btn_Suivant;
            _btn_Annuler.Name = "btn_Annuler";
            _btn_OK.Name = "btn_OK";
            _pan_Bas.Name = "pan_Bas";
            _btn_Suivant.Name = "btn_Suivant";
            pan_Bas.Visible = true;
            pan_Bas.Dock = DockStyle.Bottom;
        }

        #region Méthodes de Gestion Interne Formulaire

        /// <summary>
        /// Makes the focused control commit and validate its pending input, which a derived form
        /// can call before reading values to save.
        /// </summary>
        protected void f_ValidateActiveControl()
        {
            System.Type oCtrlType = default;
            // Force la validation du dernier contrôle modifié

            if (ActiveControl is not null)
            {
                oCtrlType = ActiveControl.GetType();

                // The first four checks match the exact runtime type, the rest match the direct
                // base type, so a class two levels below VSComboBox or UserControl falls through
                // every branch and only the focus move below applies.
                if (oCtrlType == typeof(CalreVo.Controls.VSTextBox))
                    ((ContainerControl)(CalreVo.Controls.VSTextBox)ActiveControl).Validate();
                else if (oCtrlType == typeof(ctlSaisieZoneParametrable))
                    ((ctlSaisieZoneParametrable)ActiveControl).ValidateChildren();
                else if (oCtrlType == typeof(CalreVo.Controls.VSDateTimeBox))
                    ((ContainerControl)(CalreVo.Controls.VSDateTimeBox)ActiveControl).Validate();
                else if (oCtrlType == typeof(CalreVo.Controls.VSCheckBox))
                    ((ContainerControl)(CalreVo.Controls.VSCheckBox)ActiveControl).Validate();
                else if (oCtrlType.BaseType == typeof(CalreVo.Controls.VSComboBox))
                    ((ContainerControl)(CalreVo.Controls.VSComboBox)ActiveControl).Validate();
                else if (oCtrlType.BaseType == typeof(CalreVo.Controls.VsCodeLibellePicker))
                    ((ContainerControl)(CalreVo.Controls.VsCodeLibellePicker)ActiveControl).Validate();
                else if (oCtrlType.BaseType == typeof(CalreVo.Controls.VSUniteTextBox))
                    ((ContainerControl)(CalreVo.Controls.VSUniteTextBox)ActiveControl).Validate();
                else if (oCtrlType.BaseType == typeof(System.Windows.Forms.UserControl))
                    ((System.Windows.Forms.UserControl)ActiveControl).Validate();
                // Puis on selectionne le control suivant pour obliger le ctrl courant
                // desactiver 
                ActiveControl.SelectNextControl(ActiveControl, true, false, false, false);
                // After moving focus forward from the active control without wrapping, focus is
                // reselected through the form, so the edited control loses focus even when no
                // branch above matched.
                Select(true, true);
            }
        }

        #endregion

        #region Méthodes de configuration du formulaire

        /// <summary>
        /// Setup with no record key: clears every key and flag. The button rule shared by all four
        /// variants is that Suivant shows only in Creation and OK hides only in Consultation, so
        /// Consultation leaves only Annuler, which Formulaire_Localiser relabels.
        /// </summary>
        public virtual bool Formulaire_Configurer(eModeSaisie p_Mode)
        {
            _ModeSaisie = p_Mode;
            _oStrDonnee = null;
            _CodeDonnee = null;
            _TableLibelles = eTableLibelles.UniteOeuvre;
            _IdModif = -1;
            _Btn_OK_clic = false;
            _Btn_Escape_clic = false;
            _SaisieEnregistree = false;

            // Affichage des boutons en mode création
            btn_Suivant.Visible = _ModeSaisie == eModeSaisie.Creation;

            // Affichage du bouton Ok sauf si en consultation
            btn_OK.Visible = _ModeSaisie != eModeSaisie.Consultation;

            return true;
        }

        /// <summary>
        /// Setup around a claStrDonnee record and its code; _IdModif stays -1.
        /// </summary>
        public virtual bool Formulaire_Configurer_Donnee(eModeSaisie p_Mode, claStrDonnee p_Donnee, string p_CodeDonnee)
        {
            _ModeSaisie = p_Mode;
            _oStrDonnee = p_Donnee;
            _CodeDonnee = p_CodeDonnee;
            _TableLibelles = eTableLibelles.UniteOeuvre;
            _IdModif = -1;
            _Btn_OK_clic = false;
            _Btn_Escape_clic = false;
            _SaisieEnregistree = false;
            // Affichage des boutons en mode création
            btn_Suivant.Visible = _ModeSaisie == eModeSaisie.Creation;

            // Affichage du bouton Ok sauf si en consultation
            btn_OK.Visible = _ModeSaisie != eModeSaisie.Consultation;


            return true;
        }

        /// <summary>
        /// Setup by numeric identifier stored in _IdModif; the data and code are cleared.
        /// </summary>
        public virtual bool Formulaire_Configurer_Identifiant(eModeSaisie p_Mode, int p_Identifiant)
        {
            _ModeSaisie = p_Mode;
            _oStrDonnee = null;
            _CodeDonnee = null;
            _TableLibelles = eTableLibelles.UniteOeuvre;
            _IdModif = p_Identifiant;
            _Btn_OK_clic = false;
            _Btn_Escape_clic = false;
            _SaisieEnregistree = false;

            // Affichage des boutons en mode création
            btn_Suivant.Visible = _ModeSaisie == eModeSaisie.Creation;

            // Affichage du bouton Ok sauf si en consultation
            btn_OK.Visible = _ModeSaisie != eModeSaisie.Consultation;

            return true;
        }

        /// <summary>
        /// Setup for a label entry: the chosen table replaces the UniteOeuvre default and p_Id goes
        /// into _IdModif.
        /// </summary>
        public virtual bool Formulaire_Configurer_Libelle(eModeSaisie p_Mode, eTableLibelles p_TableLibelles, int p_Id)
        {
            _ModeSaisie = p_Mode;
            _oStrDonnee = null;
            _CodeDonnee = null;
            _TableLibelles = p_TableLibelles;
            _IdModif = p_Id;
            _Btn_OK_clic = false;
            _Btn_Escape_clic = false;
            _SaisieEnregistree = false;

            // Affichage des boutons en mode création
            btn_Suivant.Visible = _ModeSaisie == eModeSaisie.Creation;

            // Affichage du bouton Ok sauf si en consultation
            btn_OK.Visible = _ModeSaisie != eModeSaisie.Consultation;

            return true;
        }


        protected virtual void Formulaire_Agencer()
        {
            return;
        }

        #endregion

        #region Enregistrement / Abandon

        /// <summary>
        /// The base versions of these hooks do nothing; derived forms override the ones they need.
        /// </summary>
        protected virtual void Formulaire_Saisie_Initialiser()
        {
            return;
        }

        protected virtual void Formulaire_Saisie_Dupliquer(object p_Code)
        {
            return;
        }

        protected virtual void Formulaire_Saisie_Charger(object p_Code)
        {
            return;
        }

        /// <summary>
        /// The base save always returns false, so without an override OK and the close box never
        /// close the form and Suivant never reinitialises.
        /// </summary>
        protected virtual bool Formulaire_Saisie_Enregistrer(bool p_Confirmer)
        {
            return false;
        }

        protected virtual void Formulaire_Saisie_Abandonner()
        {
            return;
        }

        #endregion

        #region Localisation

        /// <summary>
        /// Reads _ModeSaisie, so it must run after a Formulaire_Configurer call, and uses _oLocal,
        /// which only the main constructor sets.
        /// </summary>
        protected virtual void Formulaire_Localiser()
        {
            btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0535", "Enregistrer et Fermer");
            btn_Suivant.Text = _oLocal.GetText(Asy.Id_Res, "_#0536", "Enregistrer et Suivant");

            // En mode Consultation, le bouton annuler sert juste à fermer
            if (_ModeSaisie == eModeSaisie.Consultation)
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#0537", "Fermer");
            else
                btn_Annuler.Text = _oLocal.GetText(Asy.Id_Res, "_#1109", "Annuler");
        }

        #endregion

        #region Evénements générés par les boutons du formulaire

        private void btn_OK_Click(object sender, EventArgs e)
        {
            _Btn_OK_clic = true;
            Close();
        }

        /// <summary>
        /// Saves without confirmation and keeps the dialog open; only a successful save resets the
        /// entry for the next record. If that save set _SaisieEnregistree, a later Annuler still
        /// returns DialogResult.OK.
        /// </summary>
        private void btn_Suivant_Click(object sender, EventArgs e)
        {
            // Enregistrement puis initialisation si l'enregistrement est réussi
            if (Formulaire_Saisie_Enregistrer(false))
            {
                Formulaire_Saisie_Initialiser();
            }
        }

        /// <summary>
        /// Sets the escape flag so OnClosing abandons rather than saves; whatever the button's own
        /// DialogResult, OnClosing sets the final result from _SaisieEnregistree.
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            _Btn_Escape_clic = true;
            // On trigger le close qui appelle le OnClosing
            Close();
        }

        #endregion

        /// <summary>
        /// Buttons are placed once the form is on screen, so the Visible values reflect the mode
        /// configured before showing; the layout is not redone if the mode changes later.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            f_positionne_boutons();
            base.OnShown(e);
        }

        /// <summary>
        /// base.OnKeyDown runs first so KeyDown subscribers still see the key; KeyPreview lets
        /// Escape arrive here from any focused control.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            // Fermeture du formulaire avec la touche Escape
            if (e.KeyCode == Keys.Escape)
            {
                _Btn_Escape_clic = true;
                Close();
            }
        }

        /// <summary>
        /// There are three cases. With the escape flag set, the input is abandoned and the form
        /// closes. After OK, the save runs with p_Confirmer false. With no flag, as with the close
        /// box, the save runs with p_Confirmer true. A failed save cancels the close and clears
        /// only _Btn_OK_clic.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            // Si la fermeture vient de la touche Escape ou du bouton Annuler
            if (_Btn_Escape_clic)
            {
                // On annule toute action
                Formulaire_Saisie_Abandonner();
                // Et on retourne le résultat de la saisie
                DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                return;
            }

            // Sinon, si l'enregistrement réussit => On accepte la fermeture
            if (Formulaire_Saisie_Enregistrer(!_Btn_OK_clic))
            {
                // The result comes from _SaisieEnregistree, not from the save's return value.
                DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                // Accepter la fermeture du formulaire
            }
            // Sinon, on annule la fermeture
            else
            {
                // With the OK flag cleared, a later close by the close box saves with confirmation
                // requested.
                _Btn_OK_clic = false;
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Right-aligns the buttons from the form's outer Width with a 26 px margin; Annuler always
        /// takes the rightmost slot, and each hidden button frees its width plus the gap. For
        /// example, with Width 400, Annuler is at 400-26-75 = 299, OK at 400-26-83-127 = 164 and
        /// Suivant at 400-26-83-135-127 = 29, each double sum being truncated by the int cast.
        /// </summary>
        private void f_positionne_boutons()
        {
            _btn_Annuler.Left = this.Width - 26 - btn_Annuler.Width;
            _btn_OK.Left = (int)(this.Width - 26 - (btn_Annuler.Visible ? btn_Annuler.Width + _dbEcartBouton : 0d) - btn_OK.Width);
            _btn_Suivant.Left = (int)(this.Width - 26 - (btn_Annuler.Visible ? btn_Annuler.Width + _dbEcartBouton : 0d) - (btn_OK.Visible ? btn_OK.Width + _dbEcartBouton : 0d) - btn_Suivant.Width);
        }
    }
}
