/*
 * Edits one data source in a modal dialog. Formulaire_Configurer takes the claSource, rereads its
 * data and fills a tree with its schema columns plus a group of calculated columns, and the
 * handlers then change that same source object in place. Calculated columns and the functions run
 * before and after reading are edited through frm_Formule, and the reading functions are also
 * registered in the compiler of the source's environment. Configuration changes go through the
 * form the source itself supplies, and user-chosen destination types are saved and restored around
 * the reread that follows. The handlers read the shared _srcCourante, so Formulaire_Configurer
 * must run before the dialog is shown, and the OK button applies the name only after checking that
 * it is not blank and that another source does not already use it.
 */
using AppConnect.Sources;
using ObvaLio;
using WelvoMex;
using WelvoMex.Classes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace WelvoMex
{
    /// <summary>
    /// Dialog editing one data source. Every change is applied directly to the claSource passed to
    /// Formulaire_Configurer and is recorded as text in Modifications.
    /// </summary>
    public class frm_Source : Form
    {
        /// <summary>
        /// Per-column destination types (source Type and chosen TypeCode), keyed by column Libelle,
        /// kept only while the configuration is being replaced.
        /// </summary>
        Dictionary<string, Tuple<Type, TypeCode>> _dicChangement = new Dictionary<string, Tuple<Type, TypeCode>>();
        /// <summary>
        /// The source being edited. It is set by Formulaire_Configurer, and most methods below
        /// dereference it without a null check, so no handler should run before configuration.
        /// </summary>
        AppConnect.Sources.claSource _srcCourante;

        /// <summary>
        /// Starts as Consultation in the constructor and is replaced by the mode passed to
        /// Formulaire_Configurer.
        /// </summary>
        eTypeSaisie _ModeSaisie;
        /// <summary>
        /// Mirrors the argument of the last f_Formulaire_Supend call. f_Charger_Liste_Colonnes
        /// reads it through FormulaireSuspendu to decide whether it owns the suspend and resume
        /// pair.
        /// </summary>
        bool _blnFormulaireSupendu;
        /// <summary>
        /// Created empty in the constructor and only appended to through f_Ajouter_Modification. It
        /// is not cleared, so the log covers the whole life of the form.
        /// </summary>
        StringBuilder _strModifications;

        /// <summary>
        /// Captured after Formulaire_Localiser has run. That method calls claAppConnect.Instance()
        /// itself, so localisation does not depend on this field; the log messages use it.
        /// </summary>
        AppConnect.claAppConnect _oApplication;

        /// <summary>
        /// Designer container. Dispose releases it only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Button btn_Fermer;
        /// <summary>
        /// Top-level nodes hold the schema columns and then one group node for the calculated
        /// columns. The Tag of each column node is its Colonne, and the Tag of the group node is
        /// left unset.
        /// </summary>
        private CalreVo.Controls.VSTreeView trv_Source;
        private System.Windows.Forms.Label lbl_Colonnes_Source;
        private System.Windows.Forms.Button btn_Ajoute_Colonne_Calculee;
        private System.Windows.Forms.Button btn_Modif_Colonne_Calculee;
        private System.Windows.Forms.Button btn_Suppr_Colonne_Calculee;
        /// <summary>
        /// The right button opens the function editor in mode 1, and the second right button
        /// deletes the function after confirmation. The second button is made visible when a
        /// function is loaded.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Methode_Avant_Donnees;
        /// <summary>
        /// Same as the box above, but for the function run after reading (mode 2).
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Methode_Apres_Donnees;
        private CalreVo.Controls.VSTextBox txt_Libelle;
        /// <summary>
        /// The four role boxes are read-only. Their second right button clears the role on the
        /// source, and the matching arrow button assigns the selected tree column.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Colonne_Arret;
        private CalreVo.Controls.VSTextBox txt_Colonne_AIgnorer;
        /// <summary>
        /// The Cloturer and Annuler boxes and their arrow buttons are created with Visible = false
        /// in InitializeComponent.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Colonne_Cloturer;
        private CalreVo.Controls.VSTextBox txt_Colonne_Annuler;
        private System.Windows.Forms.Button btn_Colonne_Arret;
        private System.Windows.Forms.Button btn_Colonne_AIgnorer;
        private System.Windows.Forms.Button btn_Colonne_Cloturer;
        private System.Windows.Forms.Button btn_Colonne_Annuler;
        /// <summary>
        /// Read-only display of Source_ToString(). Its RightButtonClick opens the same
        /// configuration dialog as the right button of txt_Configuration.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Type_Source;
        private System.Windows.Forms.Button btn_Propriete;
        /// <summary>
        /// The left button opens the source through f_Ouvrir_Source, and the right button
        /// reconfigures it. The left button's visibility follows Enable_ShortCut, and its enabled
        /// state follows Configuration_Valide.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Configuration;
        /// <summary>
        /// The four detail boxes describe the selected column. They are hidden when nothing is
        /// selected or when the group node is selected.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Colonne_Nom;
        private CalreVo.Controls.VSTextBox txt_Colonne_Ordre;
        private CalreVo.Controls.VSTextBox txt_Colonne_TypeSrc;
        private CalreVo.Controls.VSTextBox txt_Colonne_TypeDest;
        private System.Windows.Forms.GroupBox grpOptions;
        /// <summary>
        /// Multi-line, read-only box showing the source's LastError. f_Active_Controles_Methode
        /// hides it when there is no error text.
        /// </summary>
        private CalreVo.Controls.VSTextBox txt_Erreur;

        /// <summary>
        /// Retourne TRUE si le formulaire est supendu.
        /// </summary>
        public bool FormulaireSuspendu
        {
            // A plain flag, not a counter: the first f_Formulaire_Supend(false) clears it, however
            // many suspends came before.
            get { return _blnFormulaireSupendu; }
        }

        /// <summary>
        /// Log of every change made in this dialog, one line per change, in the order they were
        /// made.
        /// </summary>
        public string Modifications
        {
            // Builds a new string on each read. It is empty until the first logged change.
            get { return _strModifications.ToString(); }
        }

        public frm_Source()
        {
            // Must come first, because Formulaire_Localiser writes texts onto the controls created
            // here.
            InitializeComponent();
            _ModeSaisie = eTypeSaisie.Consultation;
            _blnFormulaireSupendu = false;
            _strModifications = new StringBuilder();
            // The localized texts replace the designer captions once, at construction.
            Formulaire_Localiser();

            _oApplication = AppConnect.claAppConnect.Instance();
        }

        /// <summary>
        /// p_src must not be null. f_Charger_Type_Source and f_Active_Controles_Methode use it
        /// without checking. Steps run in order: load the fields, then the type text, then button
        /// states, which depend on the loaded source.
        /// </summary>
        public bool Formulaire_Configurer(eTypeSaisie p_ModeSaisie, AppConnect.Sources.claSource p_src)
        {
            // Both fields are stored before any loading, because every loader below reads
            // _srcCourante.
            _ModeSaisie = p_ModeSaisie;
            _srcCourante = p_src;

            f_Charger_Formulaire();
            f_Charger_Type_Source();
            f_Formulaire_Agencer();
            // The result is true in every case. Failures surface as exceptions or through the
            // source's LastError, not through this value.
            return true;
        }

        /// <summary>
        /// Unhooks the error handler from the source, which may outlive this form.
        /// </summary>
        ~frm_Source()
        {
            if (_srcCourante != null)
                _srcCourante.Error -= _srcCourante_Error;
        }

        /// <summary>
        /// Each change is one line, ended with Environment.NewLine.
        /// </summary>
        void f_Ajouter_Modification(string p_strModification)
        {
            _strModifications.Append(p_strModification);
            _strModifications.Append(Environment.NewLine);
        }

        /// <summary>
        /// Localisation des textes
        /// </summary>
        void Formulaire_Localiser()
        {
            // Each GetText call takes the resource identifier Asy.IdRes, a key and a French
            // default text. The default texts differ slightly from the designer captions.
            this.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0146", "Edition d'une source de données");
            txt_Colonne_AIgnorer.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0245", "Colonne 'A ignorer'");
            txt_Colonne_Annuler.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0246", "Colonne 'Annulé'");
            txt_Colonne_Arret.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0147", "Colonne d'arret");
            txt_Colonne_Cloturer.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0247", "Colonne 'Cloturé'");
            txt_Configuration.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0139", "Configuration");
            txt_Libelle.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0055", "Libellé");
            txt_Type_Source.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0148", "Type de source");
            txt_Methode_Apres_Donnees.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0149", "Fonction après lecture");
            txt_Methode_Avant_Donnees.LabelText = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0150", "Fonction avant lecture");
            btn_Propriete.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0151", "Propriété de la Colonne");
            btn_Ajoute_Colonne_Calculee.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0152", "Ajouter une colonne calculée");
            btn_Suppr_Colonne_Calculee.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0153", "Supprimer la colonne calculée");
            btn_Modif_Colonne_Calculee.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0154", "Modifier la colonne calculée");
            // The single close button is labelled OK. Cancelling is done only with Escape.
            btn_Fermer.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0070", "OK");
            grpOptions.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0434", "Options avancées");
        }

        /// <summary>
        /// Mise en forme des controles
        /// </summary>
        void f_Formulaire_Agencer()
        {
            // Visibility of the configuration shortcut is decided first. The enabled state set
            // below is then applied on top of it.
            f_Active_Controles_Methode();
            if (_srcCourante == null || !_srcCourante.Configuration_Valide())
            {
                txt_Configuration.LbtnEnabled = false;
            }
            else
            {
                txt_Configuration.LbtnEnabled = true;
            }
        }

        /// <summary>
        /// Enregistrement du formulaire.
        /// </summary>
        void f_Formulaire_Enregistrer()
        {
        }

        /// <summary>
        /// Each call subscribes to the source's Error event again. Calling Formulaire_Configurer
        /// twice on the same form would show each error twice.
        /// </summary>
        void f_Charger_Formulaire()
        {
            // Suspends layout and shows the wait cursor. The tree loader below sees the flag and
            // leaves resuming to this method.
            f_Formulaire_Supend(true);

            // With no source, every box keeps its designer content and layout is simply resumed.
            if (_srcCourante != null)
            {
                // The source is reread before the tree is built so SchemaSource reflects its
                // current data.
                _srcCourante.Relire_Donnee(false);
                // The tree, the function boxes and the name are filled in that order from the
                // freshly reread source.
                f_Charger_Liste_Colonnes();
                f_Charger_Methodes();
                txt_Libelle.Text = _srcCourante.Libelle;
                f_Recherche_Item_Cbo(_srcCourante.GetType());
                // Each role column is optional; when null, its box keeps its existing text.
                if (_srcCourante.Colonne_Cloturer != null)
                    txt_Colonne_Cloturer.Text = _srcCourante.Colonne_Cloturer.ToString();
                if (_srcCourante.Colonne_Arret != null)
                    txt_Colonne_Arret.Text = _srcCourante.Colonne_Arret.ToString();
                if (_srcCourante.Colonne_A_Ignorer != null)
                    txt_Colonne_AIgnorer.Text = _srcCourante.Colonne_A_Ignorer.ToString();
                if (_srcCourante.Colonne_Annuler != null)
                    txt_Colonne_Annuler.Text = _srcCourante.Colonne_Annuler.ToString();

                // Configuration_ToString() gives the text of the current configuration.
                // f_Configurer_Source refreshes it after each accepted change.
                txt_Configuration.Text = _srcCourante.Configuration_ToString();

                // Subscribed only after the reread above, so errors raised by that first reread do
                // not open a message box. They reach the user through LastError in txt_Erreur
                // instead.
                _srcCourante.Error += _srcCourante_Error;
            }
            f_Formulaire_Supend(false);
        }

        /// <summary>
        /// Ignores sender and reads LastError from _srcCourante, so it shows whatever error text
        /// the source holds when the event fires.
        /// </summary>
        private void _srcCourante_Error(object sender, EventArgs e)
        {
            MessageBox.Show(_srcCourante.LastError, ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Rebuilds the whole tree, so any previous selection and expanded state are lost. It needs
        /// a non-null _srcCourante with a SchemaSource.
        /// </summary>
        void f_Charger_Liste_Colonnes()
        {
            TreeNode t_tvn = null;
            TreeNode t_tvnCalcul = null;
            bool t_blnUnlockVisual = false;

            // The caller may already have suspended the form (f_Charger_Formulaire,
            // f_Configurer_Source). Layout is resumed here only when this method did the
            // suspending, so it never resumes on behalf of its caller.
            if (!FormulaireSuspendu)
            {
                t_blnUnlockVisual = true;
                f_Formulaire_Supend(true);
            }

            // Clearing first means that repeated loads, such as after a reconfiguration, never
            // duplicate nodes.
            trv_Source.Nodes.Clear();
            foreach (Colonne c in _srcCourante.SchemaSource.Values)
            {
                t_tvn = new TreeNode(c.Libelle);
                trv_Source.Nodes.Add(t_tvn);
                t_tvn.Tag = c;
            }
            // Added after all schema columns, so the group is the last top-level node.
            t_tvnCalcul = new TreeNode(((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0155", "Colonnes Calculées"));
            trv_Source.Nodes.Add(t_tvnCalcul);
            // Entries of type Source in Colonnes_Calculees are skipped, so the group holds only
            // calculated columns. The group node itself has no Tag, and the handlers below rely on
            // that to tell it apart.
            foreach (Colonne c in _srcCourante.Colonnes_Calculees)
            {
                if (c.Colonne_Type != eTypeColonne.Source)
                {
                    t_tvn = new TreeNode(c.Libelle);
                    t_tvnCalcul.Nodes.Add(t_tvn);
                    t_tvn.Tag = c;
                }
            }
            // Only the group is expanded, so every calculated column is visible without a click.
            t_tvnCalcul.ExpandAll();
            if (t_blnUnlockVisual)
            {
                f_Formulaire_Supend(false);
            }
        }

        /// <summary>
        /// Suspend ou non les mises à jour du formulaire
        /// </summary>
        /// <param name="p_blnSuspend"></param>
        void f_Formulaire_Supend(bool p_blnSuspend)
        {
            if (p_blnSuspend)
            {
                // The wait cursor and SuspendLayout always change together, and so do their
                // reverses in the else branch.
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                this.ResumeLayout();
            }

            // Set after the layout call, so FormulaireSuspendu reports the new state only once the
            // change is done.
            _blnFormulaireSupendu = p_blnSuspend;
        }

        /// <summary>
        /// Fills the two function boxes from the source. A missing function leaves its box
        /// unchanged.
        /// </summary>
        void f_Charger_Methodes()
        {
            if (_srcCourante.MethodeAvantLectureDonnees != null)
            {
                txt_Methode_Avant_Donnees.Text = _srcCourante.MethodeAvantLectureDonnees.Libelle;
                // Shows the delete button only when there is a function to delete.
                // f_Supprime_Methode_Lecture hides it again.
                txt_Methode_Avant_Donnees.Rbtn2Visible = true;
            }
            if (_srcCourante.MethodeApresLectureDonnees != null)
            {
                txt_Methode_Apres_Donnees.Text = _srcCourante.MethodeApresLectureDonnees.Libelle;
                txt_Methode_Apres_Donnees.Rbtn2Visible = true;
            }
        }

        void f_Recherche_Item_Cbo(Type p_Type)
        {
        }

        void f_Charger_Type_Source()
        {
            // Only the text is refreshed. The source type itself cannot be changed in this dialog.
            txt_Type_Source.Text = _srcCourante.Source_ToString();
        }

        /// <summary>
        /// Nothing is created if the formula dialog is cancelled. On OK the tree node, the compiled
        /// functions and the formulas are refreshed in that order.
        /// </summary>
        void f_Ajoute_Formule_Programmable()
        {
            TreeNode t_tvn = null;
            AppConnect.Sources.Colonne t_column = null;
            // Created before the user decides. It is disposed on every path out of this method,
            // including the early return below.
            frm_Formule t_frmFormule = new frm_Formule();

            // Column-level method in add mode (true). The dialog is loaded with the source, and
            // its result is read only after OK.
            t_frmFormule.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Methode_Colonne, true);
            t_frmFormule.Formulaire_Charger(_srcCourante);

            if (t_frmFormule.ShowDialog(this) == DialogResult.OK)
            {
                // Calls SuspendLayout directly rather than f_Formulaire_Supend, so
                // FormulaireSuspendu stays false during the add.
                this.SuspendLayout();
                this.Cursor = Cursors.WaitCursor;

                t_tvn = new TreeNode();

                t_column = new AppConnect.Sources.Colonne();

                t_column.Libelle = t_frmFormule.Methode.Libelle;
                t_column.Formule_Code = t_frmFormule.Methode.Code;
                t_column.Colonne_Type = t_frmFormule.Type_Colonne;
                t_column.Data_Type_Code = Type.GetTypeCode(t_frmFormule.Retour_DataType);
                t_column.Data_Type = t_frmFormule.Retour_DataType;

                // The column actually kept is the one returned by the source. A null return leaves
                // the tree, the formulas and the log untouched.
                t_column = _srcCourante.Ajoute_Colonne_Calculee(t_frmFormule.Methode.Libelle, t_frmFormule.Methode.Code,
                    t_frmFormule.Type_Colonne, t_frmFormule.Retour_DataType);
                if (t_column == null)
                {
                    this.ResumeLayout();
                    this.Cursor = Cursors.Default;
                    t_frmFormule.Dispose();
                    return;
                }

                t_tvn.Text = t_frmFormule.Methode.Libelle;
                t_tvn.Tag = t_column;

                // The new node is appended to the existing group, and the rest of the tree is not
                // rebuilt. The lookup relies on the group caption.
                f_Recherche_Groupe_Colonnes_Calculees().Nodes.Add(t_tvn);

                // Recomputes all formulas so the new column gets values immediately.
                f_Modification_Formule();

                this.ResumeLayout();
                this.Cursor = Cursors.Default;

                // The column's Libelle is passed as the extra argument that fills the %1
                // placeholder of the message.
                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0362", "Ajout d'une colonne calculée : %1", t_column.Libelle));
            }
            t_frmFormule.Dispose();
            t_frmFormule = null;
        }

        /// <summary>
        /// Finds the group by its localized caption, which must match the text used in
        /// f_Charger_Liste_Colonnes (resource _#0155). The first top-level node with that text
        /// wins, and the result is null if none matches.
        /// </summary>
        TreeNode f_Recherche_Groupe_Colonnes_Calculees()
        {
            TreeNode t_tvn = null;
            foreach (TreeNode tvn in trv_Source.Nodes)
            {
                if (tvn.Text == ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0155", "Colonnes Calculées"))
                {
                    t_tvn = tvn;
                    break;
                }
            }
            return t_tvn;
        }

        /// <summary>
        /// The order matters. Compiler functions are reloaded first so the formulas see the latest
        /// code, then the data is reread, then the formulas run on that fresh data.
        /// </summary>
        void f_Modification_Formule()
        {
            this.Cursor = Cursors.WaitCursor;

            _srcCourante.getEnvironnement().Recharger_Fonctions_Compilateur();

            _srcCourante.Relire_Donnee(false);
            _srcCourante.Executer_Formules();

            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Only calculated columns can be edited here; source columns and an empty selection are
        /// ignored. The dialog gets the column itself, so the node caption is refreshed from
        /// t_column.Libelle afterwards.
        /// </summary>
        void f_Modifie_Formule_Programmable()
        {
            // Without a selection there is nothing to edit.
            if (trv_Source.SelectedNode == null)
                return;

            AppConnect.Sources.Colonne t_column = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;

            if (t_column.Colonne_Type == eTypeColonne.Source)
                return;

            // The method shown in the editor is built from the column's own label, code and return
            // type, as a column-level method.
            AppConnect.Classes.claMethodeCalcul t_methColonne = new AppConnect.Classes.claMethodeCalcul();
            t_methColonne.Libelle = t_column.Libelle;
            t_methColonne.Code = t_column.Formule_Code;
            t_methColonne.Type = AppConnect.Classes.eTypeMethodeCalcul.Methode_Colonne;
            t_methColonne.Type_Retour = t_column.Data_Type_Code;

            frm_Formule t_frmFormule = new frm_Formule();
            t_frmFormule.Methode = t_methColonne;
            t_frmFormule.Colonne = t_column;
            // false puts the dialog in modify mode, the opposite of the add path in
            // f_Ajoute_Formule_Programmable.
            t_frmFormule.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Methode_Colonne, false);
            t_frmFormule.Type_Colonne = t_column.Colonne_Type;
            t_frmFormule.Formulaire_Charger(_srcCourante);

            if (t_frmFormule.ShowDialog(this) == DialogResult.OK)
            {
                trv_Source.SelectedNode.Text = t_column.Libelle;
                // The return type chosen in the dialog is written to t_methColonne, not to the
                // column, so it is copied back here.
                t_column.Data_Type_Code = t_methColonne.Type_Retour;
                // Refreshes the detail boxes so the destination type reflects the new return type.
                f_Active_Controles_Methode();

                // Recompiles and recomputes every formula with the edited code before the change
                // is logged.
                f_Modification_Formule();

                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0363", "Modification d'une colonne calculée : %1", t_column.Libelle));
            }
            t_frmFormule.Dispose();
            t_frmFormule = null;
        }

        /// <summary>
        /// Source columns cannot be removed. The node is removed from the tree and the column from
        /// Colonnes_Calculees, and the formulas are then rerun without it.
        /// </summary>
        void f_Supprime_Formule_Programmable()
        {
            // Nothing is removed without a selection.
            if (trv_Source.SelectedNode == null)
                return;
            AppConnect.Sources.Colonne t_column = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;

            if (t_column.Colonne_Type == eTypeColonne.Source)
                return;

            // TreeNodeCollection.Remove detaches the node from whichever parent holds it, so a
            // child of the group node is removed even though the root collection is used.
            trv_Source.Nodes.Remove(trv_Source.SelectedNode);
            // Removal is by reference, so the exact Colonne held in the node's Tag is taken out of
            // the list.
            _srcCourante.Colonnes_Calculees.Remove(t_column);

            f_Modification_Formule();

            // t_column is still held here, so its Libelle can be logged after removal.
            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0364", "Suppression d'une colonne calculée : %1", t_column.Libelle));
        }

        /// <summary>
        /// p_shtType 1 edits the function run before reading and 2 the one run after. The dialog
        /// edits a copy (CopyTo), so the source changes only on OK. With any other value nothing is
        /// stored.
        /// </summary>
        void f_Affiche_Methode(short p_shtType)
        {
            AppConnect.Classes.claMethodeCalcul t_methode = null;
            // A new dialog is built on each call and disposed before the recompilation at the end.
            frm_Formule t_frmFormule = new frm_Formule();
            bool blnPlusdeMethode = false;

            switch (p_shtType)
            {
                case 1:
                    // The current function of the source, or null if it has none yet.
                    t_methode = _srcCourante.MethodeAvantLectureDonnees;
                    break;

                case 2:
                    t_methode = _srcCourante.MethodeApresLectureDonnees;
                    break;
            }//end switch

            // Decides add versus modify mode. The flag is passed to the formula dialog and also
            // selects which log message is written.
            if (t_frmFormule.Methode == null)
            {
                t_frmFormule.Methode = new AppConnect.Classes.claMethodeCalcul();
                blnPlusdeMethode = (t_methode == null);
            }
            // Default for a source with no function yet: a source-level method that returns
            // Boolean.
            if (t_methode == null)
            {
                t_methode = new AppConnect.Classes.claMethodeCalcul();
                t_methode.Type = AppConnect.Classes.eTypeMethodeCalcul.Methode_Source;
                t_methode.Type_Retour = TypeCode.Boolean;
            }

            // The dialog works on its own method object, so edits reach the source only through
            // the copy back after OK.
            t_methode.CopyTo(t_frmFormule.Methode);
            // Edited as a source-level method. blnPlusdeMethode tells the dialog whether this is
            // an addition or a modification.
            t_frmFormule.Formulaire_Configurer(AppConnect.Classes.eTypeMethodeCalcul.Methode_Source, blnPlusdeMethode);
            t_frmFormule.Formulaire_Charger(_srcCourante);

            if (t_frmFormule.ShowDialog(this) == DialogResult.OK)
            {
                switch (p_shtType)
                {
                    case 1: // Methode Avant lecture et donnees
                        if (_srcCourante.MethodeAvantLectureDonnees == null)
                            _srcCourante.MethodeAvantLectureDonnees = new AppConnect.Classes.claMethodeCalcul();

                        // Copies the edited label, code and return type back onto the source's own
                        // method object.
                        t_frmFormule.Methode.CopyTo(_srcCourante.MethodeAvantLectureDonnees);

                        // La fonction est consideree comme executable au niveau colonne seulement !
                        _srcCourante.MethodeAvantLectureDonnees.Type = AppConnect.Classes.eTypeMethodeCalcul.Methode_Colonne;

                        // Only the text is refreshed here. Rbtn2Visible is set by
                        // f_Charger_Methodes when the form loads.
                        txt_Methode_Avant_Donnees.Text = _srcCourante.MethodeAvantLectureDonnees.Libelle;

                        // One compiler method per source, named from the source Numero; source 3
                        // gives "Methode_Avant_Lecture_Source_3". A method already registered under
                        // that name is removed first, so the edited code is the one added; the ID
                        // is then looked up by name.
                        string t_strCallMethAvant = "Methode_Avant_Lecture_Source_" + _srcCourante.Numero.ToString();
                        _srcCourante.getEnvironnement().Compilateur.Methodes.Remove(_srcCourante.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(t_strCallMethAvant));
                        if (!_srcCourante.getEnvironnement().Compilateur.Methode_Existe(t_strCallMethAvant))
                        {
                            _srcCourante.getEnvironnement().Compilateur.AjouteMethodeSource(t_strCallMethAvant, _srcCourante.MethodeAvantLectureDonnees.Code);
                        }

                        // The ID is looked up after the add, so it refers to the method registered
                        // with the current code.
                        _srcCourante.MethodeAvantLectureDonnees.ID = _srcCourante.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(t_strCallMethAvant);

                        if (blnPlusdeMethode)
                        {
                            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0365", "Ajout de la méthode avant lecture"));
                        }
                        else
                        {
                            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0339", "Modification de la méthode avant lecture"));
                        }

                        break;

                    case 2: // Methode Apres lecture Donnees
                        if (_srcCourante.MethodeApresLectureDonnees == null)
                            _srcCourante.MethodeApresLectureDonnees = new AppConnect.Classes.claMethodeCalcul();

                        t_frmFormule.Methode.CopyTo(_srcCourante.MethodeApresLectureDonnees);

                        // La fonction est consideree comme executable au niveau colonne seulement !
                        _srcCourante.MethodeApresLectureDonnees.Type = AppConnect.Classes.eTypeMethodeCalcul.Methode_Colonne;

                        // Shows the new label of the after-reading function.
                        txt_Methode_Apres_Donnees.Text = _srcCourante.MethodeApresLectureDonnees.Libelle;

                        // Same naming rule as for the function before reading; source 3 gives
                        // "Methode_Apres_Lecture_Source_3".
                        string t_strCallMethApres = "Methode_Apres_Lecture_Source_" + _srcCourante.Numero.ToString();
                        _srcCourante.getEnvironnement().Compilateur.Methodes.Remove(_srcCourante.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(t_strCallMethApres));
                        if (!_srcCourante.getEnvironnement().Compilateur.Methode_Existe(t_strCallMethApres))
                        {
                            _srcCourante.getEnvironnement().Compilateur.AjouteMethodeSource(t_strCallMethApres, _srcCourante.MethodeApresLectureDonnees.Code);
                        }

                        // As for the function before reading, the ID is read back from the
                        // compiler by name.
                        _srcCourante.MethodeApresLectureDonnees.ID = _srcCourante.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(t_strCallMethApres);

                        if (blnPlusdeMethode)
                        {
                            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0366", "Ajout de la méthode après lecture"));
                        }
                        else
                        {
                            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0340", "Modification de la méthode après lecture"));
                        }

                        break;
                }
            }//	End If
            // Recompilation below runs whether the dialog returned OK or not.
            t_frmFormule.Dispose();

            // Compilation pour supprimer les variables ajoutés à l'environnement compilateur
            ((ObvaLio.claCompilateur)_srcCourante.getEnvironnement().Compilateur).ReCompile();
        }

        /// <summary>
        /// Asks for confirmation first. On Yes the method is cleared and the second right button is
        /// hidden, so the delete button disappears along with the function.
        /// </summary>
        void f_Supprime_Methode_Lecture(bool p_blnAvant)
        {
            // Nothing changes when the user answers No.
            if (MessageBox.Show(this, ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0156", "Etes-vous sur de vouloir supprimer la fonction ?"),
                ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                if (p_blnAvant)
                {
                    // Setting the property to null removes the function from the source. The log
                    // entry is written only after the box is cleared.
                    _srcCourante.MethodeAvantLectureDonnees = null;
                    txt_Methode_Avant_Donnees.Text = String.Empty;
                    txt_Methode_Avant_Donnees.Rbtn2Visible = false;

                    f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0341", "Suppression de la méthode avant lecture"));
                }
                else
                {
                    // Same clearing for the function run after reading.
                    _srcCourante.MethodeApresLectureDonnees = null;
                    txt_Methode_Apres_Donnees.Text = String.Empty;
                    txt_Methode_Apres_Donnees.Rbtn2Visible = false;

                    f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0342", "Suppression de la méthode après lecture"));
                }
            }
        }

        /// <summary>
        /// Cancelling the configuration dialog changes nothing, but button states are refreshed
        /// either way.
        /// </summary>
        void f_Configurer_Source()
        {
            // The configuration form is supplied by the source, so its fields depend on the source
            // type.
            Form_Configuration_Source t_frmConfig = _srcCourante.getFormulaire();
            // The form is set up and switched to the application language before the current
            // configuration is loaded into it.
            t_frmConfig.Configurer();
            t_frmConfig.Change_Language(((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.Language);
            t_frmConfig.Charger(_srcCourante.Configuration);
            if (t_frmConfig.ShowDialog(this) == DialogResult.OK)
            {
                f_Formulaire_Supend(true);
                // The snapshot must be taken before Relire_Donnee(true) rebuilds SchemaSource, and
                // restored only after the tree is rebuilt, or every destination type chosen by the
                // user is lost.
                f_Sauvegarde_Changement_Type();

                // The new configuration must be in place before the reread, which is based on it.
                _srcCourante.Configuration = t_frmConfig.Configuration;

                _srcCourante.Relire_Donnee(true);

                // After a rereading the tree is rebuilt, since columns may have been added,
                // removed or renamed.
                f_Charger_Liste_Colonnes();
                f_Restaure_Changement_Type();

                // The configuration text is refreshed before layout resumes and before the change
                // is logged.
                txt_Configuration.Text = _srcCourante.Configuration_ToString();

                f_Formulaire_Supend(false);

                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0367", "Modification de la configuration de la source"));
            }

            f_Formulaire_Agencer();
        }

        /// <summary>
        /// Snapshot taken before the source is reread with a new configuration. Only columns with a
        /// user-chosen destination type are kept; TypeCode.Empty means "no override, use the source
        /// type". The key is the column's Libelle, so two schema columns with the same Libelle
        /// would make Dictionary.Add throw.
        /// </summary>
        void f_Sauvegarde_Changement_Type()
        {
            // Cleared first, so entries from an earlier reconfiguration never carry over.
            _dicChangement.Clear();
            foreach (Colonne c in _srcCourante.SchemaSource.Values)
            {
                // For example, a column "Montant" read as String with override Decimal is stored
                // as ("Montant", (String, Decimal)). A column with no override is not stored.
                if (c.Data_Type_Code != TypeCode.Empty)
                    _dicChangement.Add(c.Libelle, new Tuple<Type, TypeCode>(c.Data_Type, c.Data_Type_Code));
            }
        }

        /// <summary>
        /// Reapplies the snapshot after the schema has been rebuilt. An override comes back only if
        /// a column with the same Libelle still exists and its source Data_Type is unchanged. For
        /// example, "Date" read as String with override DateTime keeps DateTime if it is still read
        /// as String, but loses the override if the new configuration now reads it as DateTime.
        /// </summary>
        void f_Restaure_Changement_Type()
        {
            foreach (Colonne c in _srcCourante.SchemaSource.Values)
            {
                if (_dicChangement.ContainsKey(c.Libelle))
                {
                    Tuple<Type, TypeCode> _dataType = _dicChangement[c.Libelle];
                    // Type objects for the same runtime type compare equal, so this tests whether
                    // the source still reads the column as the same type.
                    if (_dataType.Item1 == c.Data_Type)
                    {
                        // Only the chosen TypeCode is restored. Data_Type keeps the value from the
                        // new schema.
                        c.Data_Type_Code = _dataType.Item2;
                    }
                }
            }
        }

        /// <summary>
        /// Called only by the left button of the configuration box. The null check returns without
        /// action when no source is set.
        /// </summary>
        void f_Ouvrir_Source()
        {
            if (_srcCourante == null)
                return;
            // Opening is entirely up to the source's Ouvrir implementation.
            _srcCourante.Ouvrir();
        }

        /// <summary>
        /// Fonction permettant de gérer l'affichage des méthodes dans l'interface.
        /// Si vous éditez un element de type méthode dans la liste
        /// des source celle-ci sont immédiatement activée
        /// </summary>
        void f_Active_Controles_Methode()
        {
            // The left (open) button of the configuration box is shown only when the source allows
            // the shortcut. f_Formulaire_Agencer then enables it only for a valid configuration.
            if (_srcCourante.Enable_ShortCut())
            {
                // This box is shown only when Enable_ShortCut returns true; f_Formulaire_Agencer
                // then sets whether it is enabled.
                txt_Configuration.LbtnVisible = true;
            }
            else
            {
                txt_Configuration.LbtnVisible = false;
            }

            // A whitespace-only LastError counts as no error, and the error box is hidden.
            if (!string.IsNullOrWhiteSpace(_srcCourante.LastError))
            {
                txt_Erreur.Visible = true;
                txt_Erreur.Text = _srcCourante.LastError;
            }
            else
                txt_Erreur.Visible = false;

            // With no selection every column action is disabled and every detail box is hidden.
            if (trv_Source.SelectedNode == null)
            {
                btn_Propriete.Enabled = false;

                btn_Modif_Colonne_Calculee.Enabled = false;
                btn_Suppr_Colonne_Calculee.Enabled = false;

                txt_Colonne_Nom.Visible = false;
                txt_Colonne_Ordre.Visible = false;
                txt_Colonne_TypeSrc.Visible = false;
                txt_Colonne_TypeDest.Visible = false;
            }
            else
            {
                // Tag is null for the calculated-columns group node, and every column-specific
                // control is then disabled or hidden.
                AppConnect.Sources.Colonne t_colonne = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
                if (t_colonne == null)
                {
                    // Pour eviter le plantage on desactive les
                    // boutons renvoyant sur une colonne si la colonne est à null.
                    btn_Propriete.Enabled = false;

                    btn_Modif_Colonne_Calculee.Enabled = false;
                    btn_Suppr_Colonne_Calculee.Enabled = false;

                    txt_Colonne_Nom.Visible = false;
                    txt_Colonne_Ordre.Visible = false;
                    txt_Colonne_TypeSrc.Visible = false;
                    txt_Colonne_TypeDest.Visible = false;
                }
                else
                {
                    // All four detail boxes are shown first. The calculated-column branch below
                    // hides the order box again.
                    txt_Colonne_Nom.Visible = true;
                    txt_Colonne_Ordre.Visible = true;
                    txt_Colonne_TypeSrc.Visible = true;
                    txt_Colonne_TypeDest.Visible = true;
                    // Source columns can only have their properties edited. Calculated columns can
                    // be modified or deleted, and they have no order, so the order box is hidden.
                    if (t_colonne.Colonne_Type == eTypeColonne.Source)
                    {
                        btn_Propriete.Enabled = true;
                        btn_Modif_Colonne_Calculee.Enabled = false;
                        btn_Suppr_Colonne_Calculee.Enabled = false;

                        txt_Colonne_Nom.Text = t_colonne.Libelle;
                        // Order is zero-based and displayed one-based. Order 2 shows "3" followed
                        // by the source's own rendering of 3 in parentheses.
                        txt_Colonne_Ordre.Text = (t_colonne.Order + 1) + " ( " + _srcCourante.Converti_OrdreToString(t_colonne.Order + 1) + " ) ";

                        // The source type is reduced to its standard TypeCode before display. When
                        // no destination override exists (Empty), the destination shows that same
                        // standard type.
                        TypeCode t_typeSrc = System.Type.GetTypeCode(t_colonne.Data_Type);

                        // getTypeStandard maps the runtime TypeCode to the standard one used for
                        // display, which is also the default destination.
                        t_typeSrc = claTypeDonnees.getTypeStandard(t_typeSrc);

                        // Each label is a localized prefix followed by the standard label of the
                        // type.
                        txt_Colonne_TypeSrc.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0157", "Type source : ")
                                                    + claTypeDonnees.getLibelleStandard(t_typeSrc);

                        // TypeCode.Empty marks a column whose destination type was never changed.
                        if (t_colonne.Data_Type_Code == TypeCode.Empty)
                        {
                            txt_Colonne_TypeDest.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0158", "Type destination : ")
                                                        + claTypeDonnees.getLibelleStandard(t_typeSrc);

                        }
                        else
                        {
                            // An explicit override is shown by its own standard label, whatever
                            // the source type is.
                            txt_Colonne_TypeDest.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0158", "Type destination : ")
                                                        + claTypeDonnees.getLibelleStandard(t_colonne.Data_Type_Code);
                        }
                    }
                    else
                    {
                        btn_Propriete.Enabled = false;
                        btn_Modif_Colonne_Calculee.Enabled = true;
                        btn_Suppr_Colonne_Calculee.Enabled = true;

                        txt_Colonne_Nom.Text = t_colonne.Libelle;
                        txt_Colonne_Ordre.Visible = false;
                        // A calculated column has no source type, so a fixed caption replaces it.
                        // Its destination comes from Data_Type_Code, which holds the formula's
                        // return type.
                        txt_Colonne_TypeSrc.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0159", "Colonne calculée");
                        txt_Colonne_TypeDest.Text = ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0158", "Type destination : ")
                                                    + claTypeDonnees.getLibelleStandard(t_colonne.Data_Type_Code);
                    }
                }
            }
        }

        /// <summary>
        /// Source columns open the column property dialog. Calculee_Programmable and Calculee_C6C
        /// open the formula editor. Other column types do nothing.
        /// </summary>
        void f_Modifier_Colonne_Type()
        {
            // Double-click and the property button both end here, so the behaviour depends only on
            // the selected column's type.
            frm_Colonne t_form = null;
            AppConnect.Sources.Colonne t_column = null;

            if (trv_Source.SelectedNode == null)
            {
                return;
            }
            t_column = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
            // Returns without action for the group node, whose Tag is unset.
            if (t_column == null)
            {
                return;
            }

            if (t_column.Colonne_Type == eTypeColonne.Source)
            {
                // The property dialog receives both the column and the source. After OK only the
                // detail panel is refreshed, so the column is read again from its Tag.
                t_form = new frm_Colonne(t_column, _srcCourante);
                t_form.Source = _srcCourante;
                if (t_form.ShowDialog(this) == DialogResult.OK)
                {
                    f_Active_Controles_Methode();

                    f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0368", "Modification du type de colonne %1", t_column.Libelle));
                }
                // Disposed whether or not the user confirmed.
                t_form.Dispose();
            }

            // A separate test, not an else. A source column handled above cannot match here,
            // because its Colonne_Type is Source.
            if (t_column.Colonne_Type == eTypeColonne.Calculee_Programmable || t_column.Colonne_Type == eTypeColonne.Calculee_C6C)
            {
                f_Modifie_Formule_Programmable();
            }
        }

        #region Gestion des controles de l'utilisateurs

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // btn_Fermer has CausesValidation = false, so clicking it may skip txt_Libelle's
            // Validated event. The name is therefore read straight from the box here, and the form
            // stays open on error.
            if (string.IsNullOrWhiteSpace(txt_Libelle.Text))
            {
                MessageBox.Show(this, ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0160", "Le nom de la source ne peut pas être vide."), ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0161", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else if (!_srcCourante.getEnvironnement().Liste_Sources.Test_Nom(txt_Libelle.Text, _srcCourante.Numero))
            {
                MessageBox.Show(this, ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0162", "Une autre source porte le même nom"), ((ObvaLio.claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0161", "Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else
            {
                // Libelle is set before the table rename, so the comparison below uses the new
                // name.
                _srcCourante.Libelle = txt_Libelle.Text;
                // The environment DataTable follows the new name only if no other table already
                // uses it. Otherwise the table and NomTableEnvironnement keep the old name, and
                // Libelle and table name then differ.
                if (_srcCourante.Libelle != _srcCourante.NomTableEnvironnement)
                {
                    // Renaming needs the table to exist under its old name. For example, after
                    // renaming "Ventes" to "Ventes2", table "Ventes" becomes "Ventes2" and
                    // NomTableEnvironnement follows it.
                    if (_srcCourante.getEnvironnement().Dataset.Tables.Contains(_srcCourante.NomTableEnvironnement))
                    {
                        DataTable table = _srcCourante.getEnvironnement().Dataset.Tables[_srcCourante.NomTableEnvironnement];
                        if (!_srcCourante.getEnvironnement().Dataset.Tables.Contains(_srcCourante.Libelle))
                        {
                            table.TableName = _srcCourante.Libelle;
                            _srcCourante.NomTableEnvironnement = _srcCourante.Libelle;
                        }
                    }
                }

                // DialogResult is set before Close, so the caller of ShowDialog sees OK.
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void btn_AjouteMapping_Click(object sender, EventArgs e)
        {
        }

        private void btn_RetireMapping_Click(object sender, EventArgs e)
        {
        }

        private void btn_Ajoute_Formule_Click(object sender, EventArgs e)
        {
            // Adds a new calculated column through the formula editor.
            f_Ajoute_Formule_Programmable();
        }

        private void btn_Modif_Colonne_Calculee_Click(object sender, EventArgs e)
        {
            // Edits the calculated column selected in the tree.
            f_Modifie_Formule_Programmable();
        }

        private void btn_Suppr_Colonne_Calculee_Click(object sender, EventArgs e)
        {
            // Deletes the calculated column selected in the tree.
            f_Supprime_Formule_Programmable();
        }

        private void txt_Methode_Avant_Donnees_RightButtonClick(object sender, EventArgs e)
        {
            // Mode 1 edits the function run before reading.
            f_Affiche_Methode(1);
        }

        private void txt_Methode_Apres_Donnees_RightButtonClick(object sender, EventArgs e)
        {
            // Mode 2 edits the function run after reading.
            f_Affiche_Methode(2);
        }

        private void txt_Type_Source_RightButtonClick(object sender, EventArgs e)
        {
            // Same effect as the right button of txt_Configuration.
            f_Configurer_Source();
        }

        private void trv_Source_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Each change of selection refreshes the buttons and the detail boxes for the new
            // node.
            f_Active_Controles_Methode();
        }

        private void btn_Colonne_Arret_Click(object sender, EventArgs e)
        {
            // The `is` check also rejects the group node, whose Tag is null. The same guard is
            // used for the other three role columns.
            if (trv_Source.SelectedNode != null && trv_Source.SelectedNode.Tag != null && trv_Source.SelectedNode.Tag is AppConnect.Sources.Colonne)
            {
                // Stores a reference to the selected Colonne. Any column, source or calculated,
                // can take the role.
                _srcCourante.Colonne_Arret = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
                // Here the box shows Libelle, while the load in f_Charger_Formulaire shows the
                // column's ToString().
                txt_Colonne_Arret.Text = _srcCourante.Colonne_Arret.Libelle;
                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0369", "Définition de la colonne d'arrêt."));
            }
        }

        private void btn_Colonne_AIgnorer_Click(object sender, EventArgs e)
        {
            if (trv_Source.SelectedNode != null && trv_Source.SelectedNode.Tag != null && trv_Source.SelectedNode.Tag is AppConnect.Sources.Colonne)
            {
                // Same assignment for the "A ignorer" role.
                _srcCourante.Colonne_A_Ignorer = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
                txt_Colonne_AIgnorer.Text = _srcCourante.Colonne_A_Ignorer.Libelle;
                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0370", "Définition de la colonne << A ignorer >>."));
            }
        }

        private void btn_Colonne_Cloturer_Click(object sender, EventArgs e)
        {
            if (trv_Source.SelectedNode != null && trv_Source.SelectedNode.Tag != null && trv_Source.SelectedNode.Tag is AppConnect.Sources.Colonne)
            {
                // Same assignment for the "Cloturé" role.
                _srcCourante.Colonne_Cloturer = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
                txt_Colonne_Cloturer.Text = _srcCourante.Colonne_Cloturer.Libelle;
                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0371", "Définition de la colonne << Cloturé >>."));
            }
        }

        private void btn_Colonne_Annuler_Click(object sender, EventArgs e)
        {
            if (trv_Source.SelectedNode != null && trv_Source.SelectedNode.Tag != null && trv_Source.SelectedNode.Tag is AppConnect.Sources.Colonne)
            {
                // Same assignment for the "Annulé" role.
                _srcCourante.Colonne_Annuler = (AppConnect.Sources.Colonne)trv_Source.SelectedNode.Tag;
                txt_Colonne_Annuler.Text = _srcCourante.Colonne_Annuler.Libelle;
                f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0372", "Définition de la colonne << Annulé >>."));
            }
        }

        /// <summary>
        /// Clears the role column; the source then has no stop column.
        /// </summary>
        private void txt_Colonne_Arret_RightButton2Click(object sender, EventArgs e)
        {
            // Clears the role and the box, and logs the removal even if no column was set.
            _srcCourante.Colonne_Arret = null;
            txt_Colonne_Arret.Text = string.Empty;
            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0373", "Suppression de la colonne d'arrêt."));
        }

        private void txt_Colonne_AIgnorer_RightButton2Click(object sender, EventArgs e)
        {
            // Same clearing for the "A ignorer" role.
            _srcCourante.Colonne_A_Ignorer = null;
            txt_Colonne_AIgnorer.Text = string.Empty;
            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0374", "Suppression de la colonne << A ignorer >>."));
        }

        private void txt_Colonne_Cloturer_RightButton2Click(object sender, EventArgs e)
        {
            // Same clearing for the "Cloturé" role.
            _srcCourante.Colonne_Cloturer = null;
            txt_Colonne_Cloturer.Text = string.Empty;
            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0375", "Suppression de la colonne << Cloturé >>."));
        }

        private void txt_Colonne_Annuler_RightButton2Click(object sender, EventArgs e)
        {
            // Same clearing for the "Annulé" role.
            _srcCourante.Colonne_Annuler = null;
            txt_Colonne_Annuler.Text = string.Empty;
            f_Ajouter_Modification(((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0376", "Suppression de la colonne << Annulé >>."));
        }

        private void trv_Source_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            // Uses SelectedNode rather than e.Node, so the action applies to whichever node is
            // selected when the double-click arrives.
            if (trv_Source.SelectedNode != null)
            {
                f_Modifier_Colonne_Type();
            }
        }

        private void btn_Propriete_Click(object sender, EventArgs e)
        {
            // Same entry point as the double-click, through f_Modifier_Colonne_Type.
            if (trv_Source.SelectedNode != null)
            {
                f_Modifier_Colonne_Type();
            }
        }

        private void txt_Configuration_LeftButtonClick(object sender, EventArgs e)
        {
            // Left button of the configuration box: opens the source rather than editing it.
            f_Ouvrir_Source();
        }

        private void txt_Configuration_RightButtonClick(object sender, EventArgs e)
        {
            // Right button of the configuration box: edits the configuration.
            f_Configurer_Source();
        }

        /// <summary>
        /// KeyPreview is true, so Escape is caught here whichever control has focus. Edits in this
        /// dialog are written straight to _srcCourante as they happen, and nothing here rolls them
        /// back on Cancel.
        /// </summary>
        private void frm_Source_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = System.Windows.Forms.DialogResult.Cancel;
                Close();
            }
        }

        #endregion Gestion des controles de l'utilisateurs

        private void txt_Methode_Avant_Donnees_RightButton2Click(object sender, EventArgs e)
        {
            // true selects the function run before reading.
            f_Supprime_Methode_Lecture(true);
        }

        private void txt_Methode_Apres_Donnees_RightButton2Click(object sender, EventArgs e)
        {
            // false selects the function run after reading.
            f_Supprime_Methode_Lecture(false);
        }

        /// <summary>
        /// Runs when the name box loses focus after validation, so the source name can change
        /// before OK is clicked and before the uniqueness check.
        /// </summary>
        private void txt_Libelle_Validated(object sender, EventArgs e)
        {
            // Stores the text as typed, including a blank one. Only btn_Fermer rejects blank or
            // duplicate names.
            _srcCourante.Libelle = txt_Libelle.Text;
        }

        protected override void Dispose(bool disposing)
        {
            // Unsubscribing on dispose means the source's Error event no longer refers to this
            // form afterwards.
            if (disposing && _srcCourante != null)
                _srcCourante.Error -= _srcCourante_Error;
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base Form disposes the controls it owns.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: it creates the controls, sets their positions and anchors, wires every
        /// event handler used above, and turns on KeyPreview so the form's KeyDown sees Escape.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Source));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.trv_Source = new CalreVo.Controls.VSTreeView();
            this.lbl_Colonnes_Source = new System.Windows.Forms.Label();
            this.txt_Libelle = new CalreVo.Controls.VSTextBox();
            this.btn_Propriete = new System.Windows.Forms.Button();
            this.txt_Type_Source = new CalreVo.Controls.VSTextBox();
            this.btn_Colonne_Annuler = new System.Windows.Forms.Button();
            this.btn_Colonne_Cloturer = new System.Windows.Forms.Button();
            this.btn_Colonne_AIgnorer = new System.Windows.Forms.Button();
            this.btn_Colonne_Arret = new System.Windows.Forms.Button();
            this.txt_Colonne_Annuler = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_Cloturer = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_AIgnorer = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_Arret = new CalreVo.Controls.VSTextBox();
            this.txt_Methode_Apres_Donnees = new CalreVo.Controls.VSTextBox();
            this.txt_Methode_Avant_Donnees = new CalreVo.Controls.VSTextBox();
            this.btn_Suppr_Colonne_Calculee = new System.Windows.Forms.Button();
            this.btn_Modif_Colonne_Calculee = new System.Windows.Forms.Button();
            this.btn_Ajoute_Colonne_Calculee = new System.Windows.Forms.Button();
            this.txt_Configuration = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_Nom = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_Ordre = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_TypeSrc = new CalreVo.Controls.VSTextBox();
            this.txt_Colonne_TypeDest = new CalreVo.Controls.VSTextBox();
            this.grpOptions = new System.Windows.Forms.GroupBox();
            this.txt_Erreur = new CalreVo.Controls.VSTextBox();
            this.grpOptions.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.CausesValidation = false;
            this.btn_Fermer.Location = new System.Drawing.Point(617, 591);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 21;
            this.btn_Fermer.Text = "OK";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // trv_Source
            // 
            this.trv_Source.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.trv_Source.Location = new System.Drawing.Point(10, 122);
            this.trv_Source.Name = "trv_Source";
            this.trv_Source.SelectedNodesList = ((System.Collections.Generic.List<System.Windows.Forms.TreeNode>)(resources.GetObject("trv_Source.SelectedNodesList")));
            this.trv_Source.Size = new System.Drawing.Size(169, 490);
            this.trv_Source.TabIndex = 3;
            this.trv_Source.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.trv_Source_AfterSelect);
            this.trv_Source.NodeMouseDoubleClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.trv_Source_NodeMouseDoubleClick);
            // 
            // lbl_Colonnes_Source
            // 
            this.lbl_Colonnes_Source.AutoSize = true;
            this.lbl_Colonnes_Source.Location = new System.Drawing.Point(12, 102);
            this.lbl_Colonnes_Source.Name = "lbl_Colonnes_Source";
            this.lbl_Colonnes_Source.Size = new System.Drawing.Size(112, 13);
            this.lbl_Colonnes_Source.TabIndex = 4;
            this.lbl_Colonnes_Source.Text = "Colonnes de la source";
            // 
            // txt_Libelle
            // 
            this.txt_Libelle.Autoscaling = true;
            this.txt_Libelle.BoxWidth = 330;
            this.txt_Libelle.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Libelle.LabelText = "Libelle";
            this.txt_Libelle.Location = new System.Drawing.Point(15, 12);
            this.txt_Libelle.Name = "txt_Libelle";
            this.txt_Libelle.ShowTooltipOnText = true;
            this.txt_Libelle.Size = new System.Drawing.Size(552, 20);
            this.txt_Libelle.TabIndex = 0;
            this.txt_Libelle.ToolTipLButton = "";
            this.txt_Libelle.ToolTipRButton = "";
            this.txt_Libelle.ToolTipRButton2 = "";
            this.txt_Libelle.Validated += new System.EventHandler(this.txt_Libelle_Validated);
            // 
            // btn_Propriete
            // 
            this.btn_Propriete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Propriete.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Propriete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Propriete.Location = new System.Drawing.Point(185, 171);
            this.btn_Propriete.Name = "btn_Propriete";
            this.btn_Propriete.Size = new System.Drawing.Size(191, 28);
            this.btn_Propriete.TabIndex = 8;
            this.btn_Propriete.Text = "Propriété de la Colonne";
            this.btn_Propriete.UseVisualStyleBackColor = true;
            this.btn_Propriete.Click += new System.EventHandler(this.btn_Propriete_Click);
            // 
            // txt_Type_Source
            // 
            this.txt_Type_Source.Autoscaling = true;
            this.txt_Type_Source.BoxWidth = 330;
            this.txt_Type_Source.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Type_Source.LabelText = "Type de source";
            this.txt_Type_Source.Location = new System.Drawing.Point(15, 38);
            this.txt_Type_Source.Name = "txt_Type_Source";
            this.txt_Type_Source.ReadOnly = true;
            this.txt_Type_Source.ShowTooltipOnText = true;
            this.txt_Type_Source.Size = new System.Drawing.Size(552, 20);
            this.txt_Type_Source.TabIndex = 1;
            this.txt_Type_Source.ToolTipLButton = "";
            this.txt_Type_Source.ToolTipRButton = "";
            this.txt_Type_Source.ToolTipRButton2 = "";
            this.txt_Type_Source.RightButtonClick += new System.EventHandler(this.txt_Type_Source_RightButtonClick);
            // 
            // btn_Colonne_Annuler
            // 
            this.btn_Colonne_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Colonne_Annuler.Image = global::WelvoMex.Properties.Resources.fleche_set3_next16;
            this.btn_Colonne_Annuler.Location = new System.Drawing.Point(185, 389);
            this.btn_Colonne_Annuler.Name = "btn_Colonne_Annuler";
            this.btn_Colonne_Annuler.Size = new System.Drawing.Size(37, 23);
            this.btn_Colonne_Annuler.TabIndex = 18;
            this.btn_Colonne_Annuler.UseVisualStyleBackColor = true;
            this.btn_Colonne_Annuler.Visible = false;
            this.btn_Colonne_Annuler.Click += new System.EventHandler(this.btn_Colonne_Annuler_Click);
            // 
            // btn_Colonne_Cloturer
            // 
            this.btn_Colonne_Cloturer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Colonne_Cloturer.Image = global::WelvoMex.Properties.Resources.fleche_set3_next16;
            this.btn_Colonne_Cloturer.Location = new System.Drawing.Point(185, 360);
            this.btn_Colonne_Cloturer.Name = "btn_Colonne_Cloturer";
            this.btn_Colonne_Cloturer.Size = new System.Drawing.Size(37, 23);
            this.btn_Colonne_Cloturer.TabIndex = 16;
            this.btn_Colonne_Cloturer.UseVisualStyleBackColor = true;
            this.btn_Colonne_Cloturer.Visible = false;
            this.btn_Colonne_Cloturer.Click += new System.EventHandler(this.btn_Colonne_Cloturer_Click);
            // 
            // btn_Colonne_AIgnorer
            // 
            this.btn_Colonne_AIgnorer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Colonne_AIgnorer.Image = global::WelvoMex.Properties.Resources.fleche_set3_next16;
            this.btn_Colonne_AIgnorer.Location = new System.Drawing.Point(185, 334);
            this.btn_Colonne_AIgnorer.Name = "btn_Colonne_AIgnorer";
            this.btn_Colonne_AIgnorer.Size = new System.Drawing.Size(37, 23);
            this.btn_Colonne_AIgnorer.TabIndex = 14;
            this.btn_Colonne_AIgnorer.UseVisualStyleBackColor = true;
            this.btn_Colonne_AIgnorer.Click += new System.EventHandler(this.btn_Colonne_AIgnorer_Click);
            // 
            // btn_Colonne_Arret
            // 
            this.btn_Colonne_Arret.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Colonne_Arret.Image = global::WelvoMex.Properties.Resources.fleche_set3_next16;
            this.btn_Colonne_Arret.Location = new System.Drawing.Point(185, 308);
            this.btn_Colonne_Arret.Name = "btn_Colonne_Arret";
            this.btn_Colonne_Arret.Size = new System.Drawing.Size(37, 23);
            this.btn_Colonne_Arret.TabIndex = 12;
            this.btn_Colonne_Arret.UseVisualStyleBackColor = true;
            this.btn_Colonne_Arret.Click += new System.EventHandler(this.btn_Colonne_Arret_Click);
            // 
            // txt_Colonne_Annuler
            // 
            this.txt_Colonne_Annuler.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_Annuler.Autoscaling = true;
            this.txt_Colonne_Annuler.BoxWidth = 200;
            this.txt_Colonne_Annuler.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_Annuler.LabelText = "Colonne \"Annulé\"";
            this.txt_Colonne_Annuler.Location = new System.Drawing.Point(249, 392);
            this.txt_Colonne_Annuler.Name = "txt_Colonne_Annuler";
            this.txt_Colonne_Annuler.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Annuler.Rbtn2Image")));
            this.txt_Colonne_Annuler.Rbtn2Visible = true;
            this.txt_Colonne_Annuler.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Annuler.RbtnImage")));
            this.txt_Colonne_Annuler.ReadOnly = true;
            this.txt_Colonne_Annuler.ShowTooltipOnText = true;
            this.txt_Colonne_Annuler.Size = new System.Drawing.Size(356, 20);
            this.txt_Colonne_Annuler.TabIndex = 19;
            this.txt_Colonne_Annuler.ToolTipLButton = "";
            this.txt_Colonne_Annuler.ToolTipRButton = "";
            this.txt_Colonne_Annuler.ToolTipRButton2 = "";
            this.txt_Colonne_Annuler.Visible = false;
            this.txt_Colonne_Annuler.RightButton2Click += new System.EventHandler(this.txt_Colonne_Annuler_RightButton2Click);
            // 
            // txt_Colonne_Cloturer
            // 
            this.txt_Colonne_Cloturer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_Cloturer.Autoscaling = true;
            this.txt_Colonne_Cloturer.BoxWidth = 200;
            this.txt_Colonne_Cloturer.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_Cloturer.LabelText = "Colonne \"Cloturé\"";
            this.txt_Colonne_Cloturer.Location = new System.Drawing.Point(249, 363);
            this.txt_Colonne_Cloturer.Name = "txt_Colonne_Cloturer";
            this.txt_Colonne_Cloturer.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Cloturer.Rbtn2Image")));
            this.txt_Colonne_Cloturer.Rbtn2Visible = true;
            this.txt_Colonne_Cloturer.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Cloturer.RbtnImage")));
            this.txt_Colonne_Cloturer.ReadOnly = true;
            this.txt_Colonne_Cloturer.ShowTooltipOnText = true;
            this.txt_Colonne_Cloturer.Size = new System.Drawing.Size(356, 20);
            this.txt_Colonne_Cloturer.TabIndex = 17;
            this.txt_Colonne_Cloturer.ToolTipLButton = "";
            this.txt_Colonne_Cloturer.ToolTipRButton = "";
            this.txt_Colonne_Cloturer.ToolTipRButton2 = "";
            this.txt_Colonne_Cloturer.Visible = false;
            this.txt_Colonne_Cloturer.RightButton2Click += new System.EventHandler(this.txt_Colonne_Cloturer_RightButton2Click);
            // 
            // txt_Colonne_AIgnorer
            // 
            this.txt_Colonne_AIgnorer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_AIgnorer.Autoscaling = true;
            this.txt_Colonne_AIgnorer.BoxWidth = 200;
            this.txt_Colonne_AIgnorer.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_AIgnorer.LabelText = "Colonne \"A ignorer\"";
            this.txt_Colonne_AIgnorer.Location = new System.Drawing.Point(249, 337);
            this.txt_Colonne_AIgnorer.Name = "txt_Colonne_AIgnorer";
            this.txt_Colonne_AIgnorer.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_AIgnorer.Rbtn2Image")));
            this.txt_Colonne_AIgnorer.Rbtn2Visible = true;
            this.txt_Colonne_AIgnorer.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_AIgnorer.RbtnImage")));
            this.txt_Colonne_AIgnorer.ReadOnly = true;
            this.txt_Colonne_AIgnorer.ShowTooltipOnText = true;
            this.txt_Colonne_AIgnorer.Size = new System.Drawing.Size(356, 20);
            this.txt_Colonne_AIgnorer.TabIndex = 15;
            this.txt_Colonne_AIgnorer.ToolTipLButton = "";
            this.txt_Colonne_AIgnorer.ToolTipRButton = "";
            this.txt_Colonne_AIgnorer.ToolTipRButton2 = "";
            this.txt_Colonne_AIgnorer.RightButton2Click += new System.EventHandler(this.txt_Colonne_AIgnorer_RightButton2Click);
            // 
            // txt_Colonne_Arret
            // 
            this.txt_Colonne_Arret.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_Arret.Autoscaling = true;
            this.txt_Colonne_Arret.BoxWidth = 200;
            this.txt_Colonne_Arret.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_Arret.LabelText = "Colonne d'arret";
            this.txt_Colonne_Arret.Location = new System.Drawing.Point(249, 308);
            this.txt_Colonne_Arret.Name = "txt_Colonne_Arret";
            this.txt_Colonne_Arret.Rbtn2Image = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Arret.Rbtn2Image")));
            this.txt_Colonne_Arret.Rbtn2Visible = true;
            this.txt_Colonne_Arret.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Colonne_Arret.RbtnImage")));
            this.txt_Colonne_Arret.ReadOnly = true;
            this.txt_Colonne_Arret.ShowTooltipOnText = true;
            this.txt_Colonne_Arret.Size = new System.Drawing.Size(356, 20);
            this.txt_Colonne_Arret.TabIndex = 13;
            this.txt_Colonne_Arret.ToolTipLButton = "";
            this.txt_Colonne_Arret.ToolTipRButton = "";
            this.txt_Colonne_Arret.ToolTipRButton2 = "";
            this.txt_Colonne_Arret.RightButton2Click += new System.EventHandler(this.txt_Colonne_Arret_RightButton2Click);
            // 
            // txt_Methode_Apres_Donnees
            // 
            this.txt_Methode_Apres_Donnees.Autoscaling = true;
            this.txt_Methode_Apres_Donnees.BoxLeft = 137;
            this.txt_Methode_Apres_Donnees.BoxWidth = 200;
            this.txt_Methode_Apres_Donnees.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Methode_Apres_Donnees.LabelText = "Fonction après lecture";
            this.txt_Methode_Apres_Donnees.Location = new System.Drawing.Point(42, 45);
            this.txt_Methode_Apres_Donnees.Name = "txt_Methode_Apres_Donnees";
            this.txt_Methode_Apres_Donnees.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Methode_Apres_Donnees.RbtnImage")));
            this.txt_Methode_Apres_Donnees.RbtnVisible = true;
            this.txt_Methode_Apres_Donnees.ReadOnly = true;
            this.txt_Methode_Apres_Donnees.ShowTooltipOnText = true;
            this.txt_Methode_Apres_Donnees.Size = new System.Drawing.Size(378, 20);
            this.txt_Methode_Apres_Donnees.TabIndex = 1;
            this.txt_Methode_Apres_Donnees.ToolTipLButton = "";
            this.txt_Methode_Apres_Donnees.ToolTipRButton = "";
            this.txt_Methode_Apres_Donnees.ToolTipRButton2 = "";
            this.txt_Methode_Apres_Donnees.RightButtonClick += new System.EventHandler(this.txt_Methode_Apres_Donnees_RightButtonClick);
            this.txt_Methode_Apres_Donnees.RightButton2Click += new System.EventHandler(this.txt_Methode_Apres_Donnees_RightButton2Click);
            // 
            // txt_Methode_Avant_Donnees
            // 
            this.txt_Methode_Avant_Donnees.Autoscaling = true;
            this.txt_Methode_Avant_Donnees.BoxLeft = 137;
            this.txt_Methode_Avant_Donnees.BoxWidth = 200;
            this.txt_Methode_Avant_Donnees.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Methode_Avant_Donnees.LabelText = "Fonction avant lecture";
            this.txt_Methode_Avant_Donnees.Location = new System.Drawing.Point(42, 19);
            this.txt_Methode_Avant_Donnees.Name = "txt_Methode_Avant_Donnees";
            this.txt_Methode_Avant_Donnees.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Methode_Avant_Donnees.RbtnImage")));
            this.txt_Methode_Avant_Donnees.RbtnVisible = true;
            this.txt_Methode_Avant_Donnees.ReadOnly = true;
            this.txt_Methode_Avant_Donnees.ShowTooltipOnText = true;
            this.txt_Methode_Avant_Donnees.Size = new System.Drawing.Size(378, 20);
            this.txt_Methode_Avant_Donnees.TabIndex = 0;
            this.txt_Methode_Avant_Donnees.ToolTipLButton = "";
            this.txt_Methode_Avant_Donnees.ToolTipRButton = "";
            this.txt_Methode_Avant_Donnees.ToolTipRButton2 = "";
            this.txt_Methode_Avant_Donnees.RightButtonClick += new System.EventHandler(this.txt_Methode_Avant_Donnees_RightButtonClick);
            this.txt_Methode_Avant_Donnees.RightButton2Click += new System.EventHandler(this.txt_Methode_Avant_Donnees_RightButton2Click);
            // 
            // btn_Suppr_Colonne_Calculee
            // 
            this.btn_Suppr_Colonne_Calculee.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Suppr_Colonne_Calculee.Image = global::WelvoMex.Properties.Resources.data_supprimer16;
            this.btn_Suppr_Colonne_Calculee.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Suppr_Colonne_Calculee.Location = new System.Drawing.Point(185, 273);
            this.btn_Suppr_Colonne_Calculee.Name = "btn_Suppr_Colonne_Calculee";
            this.btn_Suppr_Colonne_Calculee.Size = new System.Drawing.Size(191, 28);
            this.btn_Suppr_Colonne_Calculee.TabIndex = 11;
            this.btn_Suppr_Colonne_Calculee.Text = "Supprimer colonne calculée";
            this.btn_Suppr_Colonne_Calculee.UseVisualStyleBackColor = true;
            this.btn_Suppr_Colonne_Calculee.Click += new System.EventHandler(this.btn_Suppr_Colonne_Calculee_Click);
            // 
            // btn_Modif_Colonne_Calculee
            // 
            this.btn_Modif_Colonne_Calculee.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Modif_Colonne_Calculee.Image = global::WelvoMex.Properties.Resources.data_modifier16;
            this.btn_Modif_Colonne_Calculee.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Modif_Colonne_Calculee.Location = new System.Drawing.Point(185, 239);
            this.btn_Modif_Colonne_Calculee.Name = "btn_Modif_Colonne_Calculee";
            this.btn_Modif_Colonne_Calculee.Size = new System.Drawing.Size(191, 28);
            this.btn_Modif_Colonne_Calculee.TabIndex = 10;
            this.btn_Modif_Colonne_Calculee.Text = "Modifier colonne calculée";
            this.btn_Modif_Colonne_Calculee.UseVisualStyleBackColor = true;
            this.btn_Modif_Colonne_Calculee.Click += new System.EventHandler(this.btn_Modif_Colonne_Calculee_Click);
            // 
            // btn_Ajoute_Colonne_Calculee
            // 
            this.btn_Ajoute_Colonne_Calculee.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ajoute_Colonne_Calculee.Image = global::WelvoMex.Properties.Resources.data_creer16;
            this.btn_Ajoute_Colonne_Calculee.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btn_Ajoute_Colonne_Calculee.Location = new System.Drawing.Point(184, 205);
            this.btn_Ajoute_Colonne_Calculee.Name = "btn_Ajoute_Colonne_Calculee";
            this.btn_Ajoute_Colonne_Calculee.Size = new System.Drawing.Size(192, 28);
            this.btn_Ajoute_Colonne_Calculee.TabIndex = 9;
            this.btn_Ajoute_Colonne_Calculee.Text = "Ajouter colonne calculée";
            this.btn_Ajoute_Colonne_Calculee.UseVisualStyleBackColor = true;
            this.btn_Ajoute_Colonne_Calculee.Click += new System.EventHandler(this.btn_Ajoute_Formule_Click);
            // 
            // txt_Configuration
            // 
            this.txt_Configuration.Autoscaling = true;
            this.txt_Configuration.BoxWidth = 330;
            this.txt_Configuration.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Configuration.LabelText = "Configuration";
            this.txt_Configuration.LbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Configuration.LbtnImage")));
            this.txt_Configuration.LbtnVisible = true;
            this.txt_Configuration.Location = new System.Drawing.Point(15, 64);
            this.txt_Configuration.Name = "txt_Configuration";
            this.txt_Configuration.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_Configuration.RbtnImage")));
            this.txt_Configuration.RbtnVisible = true;
            this.txt_Configuration.ReadOnly = true;
            this.txt_Configuration.ShowTooltipOnText = true;
            this.txt_Configuration.Size = new System.Drawing.Size(571, 20);
            this.txt_Configuration.TabIndex = 2;
            this.txt_Configuration.ToolTipLButton = "";
            this.txt_Configuration.ToolTipRButton = "";
            this.txt_Configuration.ToolTipRButton2 = "";
            this.txt_Configuration.LeftButtonClick += new System.EventHandler(this.txt_Configuration_LeftButtonClick);
            this.txt_Configuration.RightButtonClick += new System.EventHandler(this.txt_Configuration_RightButtonClick);
            // 
            // txt_Colonne_Nom
            // 
            this.txt_Colonne_Nom.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_Nom.Autoscaling = true;
            this.txt_Colonne_Nom.BoxWidth = 200;
            this.txt_Colonne_Nom.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_Nom.Location = new System.Drawing.Point(184, 122);
            this.txt_Colonne_Nom.Name = "txt_Colonne_Nom";
            this.txt_Colonne_Nom.ReadOnly = true;
            this.txt_Colonne_Nom.ShowTooltipOnText = true;
            this.txt_Colonne_Nom.Size = new System.Drawing.Size(201, 20);
            this.txt_Colonne_Nom.TabIndex = 4;
            this.txt_Colonne_Nom.ToolTipLButton = "";
            this.txt_Colonne_Nom.ToolTipRButton = "";
            this.txt_Colonne_Nom.ToolTipRButton2 = "";
            // 
            // txt_Colonne_Ordre
            // 
            this.txt_Colonne_Ordre.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_Ordre.Autoscaling = true;
            this.txt_Colonne_Ordre.BoxWidth = 200;
            this.txt_Colonne_Ordre.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_Ordre.Location = new System.Drawing.Point(404, 122);
            this.txt_Colonne_Ordre.Name = "txt_Colonne_Ordre";
            this.txt_Colonne_Ordre.ReadOnly = true;
            this.txt_Colonne_Ordre.ShowTooltipOnText = true;
            this.txt_Colonne_Ordre.Size = new System.Drawing.Size(201, 20);
            this.txt_Colonne_Ordre.TabIndex = 5;
            this.txt_Colonne_Ordre.ToolTipLButton = "";
            this.txt_Colonne_Ordre.ToolTipRButton = "";
            this.txt_Colonne_Ordre.ToolTipRButton2 = "";
            // 
            // txt_Colonne_TypeSrc
            // 
            this.txt_Colonne_TypeSrc.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_TypeSrc.Autoscaling = true;
            this.txt_Colonne_TypeSrc.BoxWidth = 200;
            this.txt_Colonne_TypeSrc.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_TypeSrc.Location = new System.Drawing.Point(185, 148);
            this.txt_Colonne_TypeSrc.Name = "txt_Colonne_TypeSrc";
            this.txt_Colonne_TypeSrc.ReadOnly = true;
            this.txt_Colonne_TypeSrc.ShowTooltipOnText = true;
            this.txt_Colonne_TypeSrc.Size = new System.Drawing.Size(201, 20);
            this.txt_Colonne_TypeSrc.TabIndex = 6;
            this.txt_Colonne_TypeSrc.ToolTipLButton = "";
            this.txt_Colonne_TypeSrc.ToolTipRButton = "";
            this.txt_Colonne_TypeSrc.ToolTipRButton2 = "";
            // 
            // txt_Colonne_TypeDest
            // 
            this.txt_Colonne_TypeDest.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Colonne_TypeDest.Autoscaling = true;
            this.txt_Colonne_TypeDest.BoxWidth = 200;
            this.txt_Colonne_TypeDest.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Colonne_TypeDest.Location = new System.Drawing.Point(404, 148);
            this.txt_Colonne_TypeDest.Name = "txt_Colonne_TypeDest";
            this.txt_Colonne_TypeDest.ReadOnly = true;
            this.txt_Colonne_TypeDest.ShowTooltipOnText = true;
            this.txt_Colonne_TypeDest.Size = new System.Drawing.Size(201, 20);
            this.txt_Colonne_TypeDest.TabIndex = 7;
            this.txt_Colonne_TypeDest.ToolTipLButton = "";
            this.txt_Colonne_TypeDest.ToolTipRButton = "";
            this.txt_Colonne_TypeDest.ToolTipRButton2 = "";
            // 
            // grpOptions
            // 
            this.grpOptions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.grpOptions.Controls.Add(this.txt_Methode_Apres_Donnees);
            this.grpOptions.Controls.Add(this.txt_Methode_Avant_Donnees);
            this.grpOptions.Location = new System.Drawing.Point(185, 425);
            this.grpOptions.Name = "grpOptions";
            this.grpOptions.Size = new System.Drawing.Size(432, 78);
            this.grpOptions.TabIndex = 31;
            this.grpOptions.TabStop = false;
            this.grpOptions.Text = "Options avancées";
            // 
            // txt_Erreur
            // 
            this.txt_Erreur.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txt_Erreur.Autoscaling = true;
            this.txt_Erreur.BoxWidth = 500;
            this.txt_Erreur.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Erreur.Location = new System.Drawing.Point(185, 518);
            this.txt_Erreur.Multiline = true;
            this.txt_Erreur.Name = "txt_Erreur";
            this.txt_Erreur.ReadOnly = true;
            this.txt_Erreur.Scrollbars = System.Windows.Forms.ScrollBars.Both;
            this.txt_Erreur.ShowTooltipOnText = true;
            this.txt_Erreur.Size = new System.Drawing.Size(501, 67);
            this.txt_Erreur.TabIndex = 20;
            this.txt_Erreur.ToolTipLButton = "";
            this.txt_Erreur.ToolTipRButton = "";
            this.txt_Erreur.ToolTipRButton2 = "";
            // 
            // frm_Source
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(704, 626);
            this.Controls.Add(this.txt_Erreur);
            this.Controls.Add(this.grpOptions);
            this.Controls.Add(this.txt_Colonne_TypeDest);
            this.Controls.Add(this.txt_Colonne_TypeSrc);
            this.Controls.Add(this.txt_Colonne_Ordre);
            this.Controls.Add(this.txt_Colonne_Nom);
            this.Controls.Add(this.txt_Configuration);
            this.Controls.Add(this.btn_Propriete);
            this.Controls.Add(this.txt_Type_Source);
            this.Controls.Add(this.btn_Colonne_Annuler);
            this.Controls.Add(this.btn_Colonne_Cloturer);
            this.Controls.Add(this.btn_Colonne_AIgnorer);
            this.Controls.Add(this.btn_Colonne_Arret);
            this.Controls.Add(this.txt_Colonne_Annuler);
            this.Controls.Add(this.txt_Colonne_Cloturer);
            this.Controls.Add(this.txt_Colonne_AIgnorer);
            this.Controls.Add(this.txt_Colonne_Arret);
            this.Controls.Add(this.txt_Libelle);
            this.Controls.Add(this.btn_Suppr_Colonne_Calculee);
            this.Controls.Add(this.btn_Modif_Colonne_Calculee);
            this.Controls.Add(this.btn_Ajoute_Colonne_Calculee);
            this.Controls.Add(this.lbl_Colonnes_Source);
            this.Controls.Add(this.trv_Source);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MinimumSize = new System.Drawing.Size(720, 664);
            this.Name = "frm_Source";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edition d'une source de donnée";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frm_Source_KeyDown);
            this.grpOptions.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
