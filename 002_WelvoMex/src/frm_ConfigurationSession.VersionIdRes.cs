/*
 * Dialog for setting up the session-history database through the shared claAppConnect singleton:
 * it creates it by choosing a server, changes that server, or deletes the database. The
 * constructor localizes every text and then shows or hides the buttons according to whether
 * Serveur_SQL is set. The create and modify buttons both open frm_SelectionServeur through
 * f_Affiche_Selection_Serveur. That method writes a journal entry and stores the new server only
 * when the choice differs from the current one. Delete asks for confirmation and calls
 * Session_Management.Supprimer_Base. On success it clears Serveur_SQL and reloads session
 * management. Each action ends by recomputing which buttons are visible.
 */
using AppConnect;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public class frm_ConfigurationSession : Form
    {
        private Label lbl_Titre;
        private Button btn_Valider;
        private Button btn_CreationBase;
        private Button btn_SupprimerBase;
        private Button btn_ModifierBase;
        private IContainer components = null;

        /// <summary>
        /// InitializeComponent has to run first, because both f_Formulaire_Localiser and
        /// f_Formulaire_Configurer use controls that only exist once it has built them.
        /// </summary>
        public frm_ConfigurationSession()
        {
            InitializeComponent();
            f_Formulaire_Localiser();

            f_Formulaire_Configurer();
        }

        /// <summary>
        /// Button visibility depends only on Serveur_SQL. When it is null, empty or whitespace,
        /// only the create button shows. Otherwise modify and delete show. Create and modify sit at
        /// the same position and size, so this method must keep exactly one of the two visible.
        /// </summary>
        private void f_Formulaire_Configurer()
        {
            claAppConnect _AppConnect = claAppConnect.Instance();

            if(string.IsNullOrWhiteSpace(_AppConnect.Serveur_SQL))
            {
                btn_ModifierBase.Visible = false;
                btn_CreationBase.Visible = true;
                btn_SupprimerBase.Visible = false;
            }
            else
            {
                btn_ModifierBase.Visible = true;
                btn_CreationBase.Visible = false;
                btn_SupprimerBase.Visible = true;
            }
        }

        /// <summary>
        /// Each text is looked up by a resource key, and the French string is passed as the
        /// fallback. These calls replace the placeholder texts set in InitializeComponent, such as
        /// "xxx" and "label1".
        /// </summary>
        private void f_Formulaire_Localiser()
        {
            btn_ModifierBase.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0453", "Modifier le serveur de stockage");
            btn_CreationBase.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0454", "Créer la base de traçabilité");
            btn_SupprimerBase.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0455", "Supprimer la base de traçabilité");
            lbl_Titre.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0456", "WelvoMex vous permet d'activer la création d'une base de données historique assurant la traçabilité des traitements de vos environnements.%/Pour cela vous devez sélectionner un serveur de stockage.");
            this.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0457", "Traçabilité des traitements");
            btn_Valider.Text = claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0187", "Fermer");
        }

        /// <summary>
        /// The boolean from f_Affiche_Selection_Serveur is ignored, so the buttons are recomputed
        /// whether the dialog was confirmed or cancelled.
        /// </summary>
        private void btn_ModifierBase_Click(object sender, System.EventArgs e)
        {
            f_Affiche_Selection_Serveur();
            f_Formulaire_Configurer();
        }

        /// <summary>
        /// Returns false only when the selection dialog is cancelled. Confirming with the same
        /// server returns true without logging or storing anything.
        /// </summary>
        private bool f_Affiche_Selection_Serveur()
        {
            WelvoMex.frm_SelectionServeur _frm_Selection = new frm_SelectionServeur();
            _frm_Selection.Formulaire_Configurer(claAppConnect.Instance());
            _frm_Selection.StartPosition = FormStartPosition.CenterScreen;

            if (_frm_Selection.ShowDialog(this) == DialogResult.Cancel)
                return false;

            // This is an ordinal string comparison, so a server name that differs only in letter
            // case counts as a change.
            if (AppConnect.claAppConnect.Instance().Serveur_SQL != _frm_Selection.ServeurSQL)
            {
                Application.UseWaitCursor = true;
                this.Cursor = Cursors.WaitCursor;

                //Ajouter le journal des traitements
                if (string.IsNullOrWhiteSpace(AppConnect.claAppConnect.Instance().Serveur_SQL))
                    claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0458", "Création de la base de données des historiques de sessions sur < %1 >.", _frm_Selection.ServeurSQL), false);
                else
                    claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0459", "Modification du serveur de base de données des historiques de sessions sur < %1 >", _frm_Selection.ServeurSQL), false);

                //Configurer la connexion du serveur
                AppConnect.claAppConnect.Instance().Serveur_SQL = _frm_Selection.ServeurSQL;

                this.Cursor = Cursors.Default;
                Application.UseWaitCursor = false;
            }

            return true;
        }


        /// <summary>
        /// Follows the same path as the modify button. The only difference is that this button is
        /// the one visible when no server is configured.
        /// </summary>
        private void btn_CreationBase_Click(object sender, System.EventArgs e)
        {
            f_Affiche_Selection_Serveur();
            f_Formulaire_Configurer();
        }

        /// <summary>
        /// Answering No returns before anything changes, including the button refresh. When
        /// Supprimer_Base returns false, the stored server stays as it is and only an error box and
        /// a journal entry are produced. On success, Serveur_SQL is emptied before
        /// Recharge_Session_Management is called, so afterwards the form shows only the create
        /// button.
        /// </summary>
        private void btn_SupprimerBase_Click(object sender, System.EventArgs e)
        {
            if(MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0460", "Etes-vous sûr de vouloir supprimer la base de données."), claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0461", "Confirmation"), MessageBoxButtons.YesNo, MessageBoxIcon.Question ) == DialogResult.No)
            {
                return;
            }


            if(!AppConnect.claAppConnect.Instance().Session_Management.Supprimer_Base())
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0462", "Une erreur a eu lieu lors de la suppression de la base.%/Veuillez consulter le journal d'application."), claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0463", "Echec de tentative de suppression de la base de données des historiques de sessions."), false);
            }
            else
            {
                AppConnect.claAppConnect.Instance().Serveur_SQL = string.Empty;
                AppConnect.claAppConnect.Instance().Recharge_Session_Management();
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0464", "La suppression de la base a été réalisée avec succès."), claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0444", "Succès"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                claAppConnect.Instance().AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(WelvoMex.Asy.IdRes, "_#0465", "Suppression de la base de données des historiques de sessions."), false);
            }

            f_Formulaire_Configurer();
        }

        private void btn_Valider_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The placeholder texts here are overwritten by f_Formulaire_Localiser.
        /// The create and modify buttons deliberately overlap at (151, 98).
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_ConfigurationSession));
            this.lbl_Titre = new Label();
            this.btn_Valider = new Button();
            this.btn_CreationBase = new Button();
            this.btn_SupprimerBase = new Button();
            this.btn_ModifierBase = new Button();
            this.SuspendLayout();
            //
            // lbl_Titre
            //
            this.lbl_Titre.Location = new Point(14, 11);
            this.lbl_Titre.Name = "lbl_Titre";
            this.lbl_Titre.Size = new Size(530, 63);
            this.lbl_Titre.TabIndex = 0;
            this.lbl_Titre.Text = "label1";
            //
            // btn_Valider
            //
            this.btn_Valider.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btn_Valider.Location = new Point(469, 184);
            this.btn_Valider.Name = "btn_Valider";
            this.btn_Valider.Size = new Size(75, 23);
            this.btn_Valider.TabIndex = 1;
            this.btn_Valider.Text = "Fermer";
            this.btn_Valider.UseVisualStyleBackColor = true;
            this.btn_Valider.Click += new EventHandler(this.btn_Valider_Click);
            //
            // btn_CreationBase
            //
            this.btn_CreationBase.Location = new Point(151, 98);
            this.btn_CreationBase.Name = "btn_CreationBase";
            this.btn_CreationBase.Size = new Size(255, 23);
            this.btn_CreationBase.TabIndex = 2;
            this.btn_CreationBase.Text = "xxx";
            this.btn_CreationBase.UseVisualStyleBackColor = true;
            this.btn_CreationBase.Click += new EventHandler(this.btn_CreationBase_Click);
            //
            // btn_SupprimerBase
            //
            this.btn_SupprimerBase.Location = new Point(152, 139);
            this.btn_SupprimerBase.Name = "btn_SupprimerBase";
            this.btn_SupprimerBase.Size = new Size(255, 23);
            this.btn_SupprimerBase.TabIndex = 3;
            this.btn_SupprimerBase.Text = "Supprimer";
            this.btn_SupprimerBase.UseVisualStyleBackColor = true;
            this.btn_SupprimerBase.Click += new EventHandler(this.btn_SupprimerBase_Click);
            //
            // btn_ModifierBase
            //
            this.btn_ModifierBase.Location = new Point(151, 98);
            this.btn_ModifierBase.Name = "btn_ModifierBase";
            this.btn_ModifierBase.Size = new Size(255, 23);
            this.btn_ModifierBase.TabIndex = 4;
            this.btn_ModifierBase.Text = "xxx";
            this.btn_ModifierBase.UseVisualStyleBackColor = true;
            this.btn_ModifierBase.Click += new EventHandler(this.btn_ModifierBase_Click);
            //
            // frm_ConfigurationSession
            //
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(556, 219);
            this.Controls.Add(this.btn_ModifierBase);
            this.Controls.Add(this.btn_SupprimerBase);
            this.Controls.Add(this.btn_CreationBase);
            this.Controls.Add(this.btn_Valider);
            this.Controls.Add(this.lbl_Titre);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_ConfigurationSession";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "frm_ConfigurationSession";
            this.ResumeLayout(false);
        }
    }
}
