/*
 * Builds a small fixed-size dialog from which the user exports their environments to technical
 * support. The constructor lays out the controls, gets the shared claAppConnect instance and
 * replaces the captions with texts from Bag.Local. The export click creates a claSupport, sets
 * this dialog as the progression's Formulaire_Principal, runs Exporte and then passes the
 * claSupport's Dossier_Sauvegarde to Process.Start. The import handler follows the same pattern
 * with Restaure on a file the user picks, though its button is created hidden.
 */
using WelvoMex.Modules;
using System;
using System.Drawing;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Support;
using AppConnect.Generique;
using System.Diagnostics;
using AppConnect.Modules;
using CalreVo.Kernel;
using CalreVo.Controls;

namespace WelvoMex
{
    public class frm_Support : System.Windows.Forms.Form
    {

        // Variables propres au formulaire
        claAppConnect _oApplication;

        #region "Sous procédures du formulaire"

        // Nouvelle instance du formulaire
        public frm_Support()
        {
            InitializeComponent();

            // Taken after InitializeComponent and before localisation because
            // f_Formulaire_Localiser reads Bag through this field; swapping the two lines would
            // dereference a null field.
            _oApplication = claAppConnect.Instance();

            // Initialise les éléments du formulaire
            this.f_Formulaire_Localiser();

        }

        // Localiser le formulaire
        void f_Formulaire_Localiser()
        {

            // Récupérer les libellés dans les ressources
            lbl_Titre.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0489", "Envoyer vos environnements au support technique");
            btn_Export.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0468", "Exporter vos environnements");
            // The import and close buttons get texts here even though InitializeComponent creates
            // them hidden.
            btn_Importe.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0469", "Importer un fichier de support");
            btn_Valider.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0187", "Fermer");

            // The window caption comes from the same source and overwrites the designer's caption.
            this.Text = _oApplication.Bag.Local.GetText(Asy.IdRes, "_#0470", "Support");

        }
        #endregion

        #region "Boutons"

        // bouton exporter
        private void btn_Export_Click(object sender, EventArgs e)
        {
            // Layout is suspended and the wait cursor shown while the export runs synchronously in
            // this click handler; both are reset at the end of the handler.
            this.SuspendLayout();
            this.Cursor = Cursors.WaitCursor;

            var oSupport = new claSupport(_oApplication);

            // Set before Exporte so the progression object refers to this dialog for the whole
            // export.
            _oApplication.Bag.Progression.Formulaire_Principal = this;

            // exporter
            oSupport.Exporte(true, true);

            MapiMessage mail = new MapiMessage();

#pragma warning disable CS0618 // Le type ou le membre est obsolète
            mail.subject = "DPC support Data";
#pragma warning restore CS0618 // Le type ou le membre est obsolète

            // Read only after Exporte returns; the resulting folder path is handed to
            // Process.Start.
            Process.Start(oSupport.Dossier_Sauvegarde);

            this.ResumeLayout(true);
            this.Cursor = Cursors.Default;

        }

        // bouton importer
        private void btn_Importe_Click(object sender, EventArgs e)
        {
            var openFileDialog = new OpenFileDialog();
            var oSupport = new claSupport(_oApplication);

            // The file picker opens on the user's desktop.
            openFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);

            // Restaure and opening the folder only run when the user confirms a file.
            if (openFileDialog.ShowDialog(this) == DialogResult.OK)
            {

                this.SuspendLayout();
                this.Cursor = Cursors.WaitCursor;

                // importer
                oSupport.Restaure(openFileDialog.FileName);

                Process.Start(oSupport.Dossier_Sauvegarde);

            }

            // Reached both after a confirmed import and after the dialog is cancelled.
            this.ResumeLayout(true);
            this.Cursor = Cursors.Default;


        }

        #endregion

        #region "Concepteur"

        private System.Windows.Forms.Button btn_Export;
        private System.Windows.Forms.Button btn_Importe;
        private System.Windows.Forms.Button btn_Valider;
        private System.Windows.Forms.Label lbl_Titre;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// components is disposed only on an explicit Dispose, when disposing is true; the base
        /// class then releases the form itself.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout for a fixed dialog with no maximise or minimise box; the import and
        /// close buttons start hidden, so this code leaves only the title and the export button
        /// visible.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Support));
            this.btn_Export = new System.Windows.Forms.Button();
            this.btn_Importe = new System.Windows.Forms.Button();
            this.btn_Valider = new System.Windows.Forms.Button();
            this.lbl_Titre = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_Export
            // 
            this.btn_Export.Location = new System.Drawing.Point(142, 38);
            this.btn_Export.Name = "btn_Export";
            this.btn_Export.Size = new System.Drawing.Size(241, 23);
            this.btn_Export.TabIndex = 24;
            this.btn_Export.Text = "Exporte";
            this.btn_Export.UseVisualStyleBackColor = true;
            this.btn_Export.Click += new System.EventHandler(this.btn_Export_Click);
            // 
            // btn_Importe
            // 
            this.btn_Importe.Location = new System.Drawing.Point(142, 67);
            this.btn_Importe.Name = "btn_Importe";
            this.btn_Importe.Size = new System.Drawing.Size(241, 23);
            this.btn_Importe.TabIndex = 23;
            this.btn_Importe.Text = "Importe";
            this.btn_Importe.UseVisualStyleBackColor = true;
            this.btn_Importe.Visible = false;
            this.btn_Importe.Click += new System.EventHandler(this.btn_Importe_Click);
            // 
            // btn_Valider
            // 
            this.btn_Valider.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Valider.Location = new System.Drawing.Point(423, 103);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new System.Drawing.Size(87, 23);
            this.btn_Valider.TabIndex = 25;
            this.btn_Valider.Text = "Fermer";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Visible = false;
            // 
            // lbl_Titre
            // 
            this.lbl_Titre.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lbl_Titre.Location = new System.Drawing.Point(12, 9);
            this.lbl_Titre.Name = "lbl_Titre";
            this.lbl_Titre.Size = new System.Drawing.Size(498, 13);
            this.lbl_Titre.TabIndex = 26;
            this.lbl_Titre.Text = "Envoyer les environnements au support technique";
            this.lbl_Titre.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // frm_Support
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(522, 138);
            this.Controls.Add(this.lbl_Titre);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.btn_Export);
            this.Controls.Add(this.btn_Importe);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_Support";
            this.Text = "Support";
            this.ResumeLayout(false);
        }

        #endregion

    }
}
