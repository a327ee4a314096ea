/*
 * Provides a base dialog for configuration screens: a fixed, centred window with OK and Annuler
 * buttons in a panel docked at the bottom, and virtual save, abandon and localisation hooks for
 * derived forms. Every close goes through OnClosing. Escape, Annuler or the window's close box
 * abandon the input. OK asks Formulaire_Saisie_Enregistrer to save, and the window stays open if
 * that returns false. The DialogResult the caller sees comes from _SaisieEnregistree, which
 * Formulaire_Configurer clears.
 */
namespace ObvaLio
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;
    using Microsoft.VisualBasic.CompilerServices;
    using CalreVo.Kernel;

    [DesignerGenerated()]
    public class frmConfigRoot : Form
    {

        // Form remplace Dispose pour nettoyer la liste des composants.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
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
            btn_Annuler = new Button();
            btn_Annuler.Click += new EventHandler(btn_Annuler_Click);
            btn_OK = new Button();
            btn_OK.Click += new EventHandler(btn_OK_Click);
            pan_Bas = new Panel();
            pan_Bas.SuspendLayout();
            SuspendLayout();
            // 
            // btn_Annuler
            // 
            btn_Annuler.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btn_Annuler.DialogResult = DialogResult.Cancel;
            btn_Annuler.FlatStyle = FlatStyle.System;
            btn_Annuler.Location = new Point(389, 7);
            btn_Annuler.Name = "btn_Annuler";
            btn_Annuler.Size = new Size(75, 23);
            btn_Annuler.TabIndex = 6;
            btn_Annuler.Text = "Annuler";
            // 
            // btn_OK
            // 
            btn_OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btn_OK.BackColor = SystemColors.Control;
            btn_OK.Cursor = Cursors.Hand;
            btn_OK.FlatStyle = FlatStyle.System;
            btn_OK.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            btn_OK.ForeColor = SystemColors.ControlText;
            btn_OK.ImageAlign = ContentAlignment.MiddleRight;
            btn_OK.Location = new Point(306, 7);
            btn_OK.Name = "btn_OK";
            btn_OK.Size = new Size(75, 23);
            btn_OK.TabIndex = 5;
            btn_OK.Text = "OK";
            btn_OK.UseVisualStyleBackColor = false;
            // 
            // pan_Bas
            // 
            pan_Bas.Controls.Add(btn_OK);
            pan_Bas.Controls.Add(btn_Annuler);
            pan_Bas.Dock = DockStyle.Bottom;
            pan_Bas.Location = new Point(0, 262);
            pan_Bas.Name = "pan_Bas";
            pan_Bas.Size = new Size(474, 36);
            pan_Bas.TabIndex = 7;
            // 
            // frmConfigRoot
            // 
            AutoScaleDimensions = new SizeF(6.0f, 13.0f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(474, 298);
            Controls.Add(pan_Bas);
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmConfigRoot";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            pan_Bas.ResumeLayout(false);
            ResumeLayout(false);
        }

        internal Button btn_Annuler;
        internal Button btn_OK;
        internal Panel pan_Bas;

        /// <summary>
        /// Shared context for derived forms; only the two-argument constructor fills these, taking
        /// _oLocal from the bag's Local property.
        /// </summary>
        protected claBag _oBag;
        protected ClaLocalisation _oLocal;
        protected AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>
        /// _Btn_OK_clic is set only by the OK button and picks the branch OnClosing takes;
        /// _SaisieEnregistree picks OK or Cancel as the final dialog result.
        /// </summary>
        protected bool _FormulaireCharge = false;
        protected bool _SaisieEnregistree = false;
        protected eModeSaisie _ModeSaisie;
        protected bool _Btn_OK_clic = false;
        protected bool _Btn_Escape_clic = false;

        /// <summary>
        /// Leaves _oBag, _oLocal and _oPlanning null, so Formulaire_Localiser cannot run on a form
        /// built with this constructor.
        /// </summary>
        protected frmConfigRoot() : base()
        {
            InitializeComponent();
        }

        protected frmConfigRoot(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning) : base()
        {
            InitializeComponent();
            _oBag = p_oBag;
            _oLocal = p_oBag.Local;
            _oPlanning = p_oPlanning;
            _ModeSaisie = eModeSaisie.Inactive;
        }

        #region Gestion du formulaire

        /// <summary>
        /// KeyPreview is on, so Escape reaches this handler whichever control has focus;
        /// base.OnKeyDown is not called, so KeyDown subscribers on the form are not raised.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            // Fermeture du formulaire avec la touche Escape
            if (e.KeyCode == Keys.Escape)
            {
                _Btn_Escape_clic = true;
                Close();
            }
        }

        /// <summary>
        /// A close with _Btn_OK_clic unset (Escape, Annuler, close box) abandons the input;
        /// otherwise the save runs, and a false return cancels the close and clears the flag so the
        /// next attempt is treated as a non-OK close.
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            // Si la fermeture ne vient pas du bouton OK (Fermeture par Escape ou par croix fermer)
            if (!_Btn_OK_clic)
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
                DialogResult = _SaisieEnregistree ? DialogResult.OK : DialogResult.Cancel;
                // Accepter la fermeture du formulaire
            }
            // Sinon, on annule la fermeture
            else
            {
                _Btn_OK_clic = false;
                e.Cancel = true;
            }
        }

        #endregion

        #region Méthodes de configuration du formulaire

        /// <summary>
        /// Records the mode and clears _SaisieEnregistree so a reused instance starts out returning
        /// Cancel; the base version always returns true.
        /// </summary>
        public virtual bool Formulaire_Configurer(eModeSaisie p_Mode)
        {
            _ModeSaisie = p_Mode;
            _SaisieEnregistree = false;
            return true;
        }

        #endregion

        #region Enregistrement / Abandon

        protected virtual void Formulaire_Saisie_Abandonner()
        {
            return;
        }

        /// <summary>
        /// The base always returns false, so without an override OK never closes the form:
        /// OnClosing cancels the close each time.
        /// </summary>
        protected virtual bool Formulaire_Saisie_Enregistrer(bool p_Confirmer)
        {
            return false;
        }

        #endregion

        #region Localisation

        /// <summary>
        /// Replaces the designer captions with localised text, using the given default when no
        /// translation is found.
        /// </summary>
        protected virtual void Formulaire_Localiser()
        {
            // Boutons
            btn_OK.Text = _oLocal.GetText(Asy.Id_Res, "_#0566", "OK");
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
        /// _Btn_OK_clic stays false here, so OnClosing takes the abandon branch.
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            _Btn_Escape_clic = true;
            // On trigger le close qui appelle le OnClosing
            Close();
        }

        #endregion
    }
}
