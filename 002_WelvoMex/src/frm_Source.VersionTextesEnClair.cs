/*
 * Edits one claSource in a dialog: shows its label, configuration and columns, and lets the user
 * add, edit or delete calculated columns, set the before-read and after-read calculation methods,
 * and pick the stop, ignore, close and cancel columns. Formulaire_Configurer must be called after
 * construction and before showing the dialog; it loads the source, fills the controls and checks
 * the configuration. Handlers change m_Source in place, so edits reach the source at once. Formula
 * changes run through Recalculer_Formules, which reloads the compiler functions, rereads the data
 * and runs the formulas. OK validates the label against the other sources and renames the matching
 * table in the environment DataSet.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
// ------------------
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using WelvoMex.Properties;
using WelvoMex.Classes;

namespace WelvoMex
{
    public partial class frm_Source : Form
    {
        #region Variables privées
        /// <summary>
        /// The source being edited, set by Formulaire_Configurer; every handler reads and changes
        /// this instance directly.
        /// </summary>
        private claSource m_Source;
        /// <summary>
        /// Entry mode given to Formulaire_Configurer; it starts as Consultation until then.
        /// </summary>
        private eTypeSaisie m_ModeSaisie;
        /// <summary>
        /// True between Suspendre_Formulaire(true) and Suspendre_Formulaire(false), so nested
        /// loaders can tell whether an outer caller has already suspended layout.
        /// </summary>
        private bool m_Suspendu = false;
        #endregion

        #region Propriétés publiques
        /// <summary>
        /// Lets Charger_Colonnes see whether the form is already suspended, so it neither suspends
        /// twice nor resumes layout early for its caller.
        /// </summary>
        public bool FormulaireSuspendu { get { return this.m_Suspendu; } }
        #endregion

        #region Méthodes publiques
        public frm_Source()
        {
            InitializeComponent();
            // Consultation is the default until Formulaire_Configurer passes the real mode.
            this.m_ModeSaisie = eTypeSaisie.Consultation;
            this.m_Suspendu = false;
        }

        /// <summary>
        /// Order matters: Charger_Source guards against a null source, but Afficher_Source reads
        /// m_Source without a check. Verifier_Configuration comes last so the error box shows any
        /// LastError left by the data read. Returns true in every case.
        /// </summary>
        public bool Formulaire_Configurer(eTypeSaisie p_ModeSaisie, claSource p_src)
        {
            this.m_ModeSaisie = p_ModeSaisie;
            this.m_Source = p_src;
            this.Charger_Source();
            this.Afficher_Source();
            this.Verifier_Configuration();
            return true;
        }
        #endregion

        #region Destructeur

        ~frm_Source()
        {
            // Removes the Error subscription that Charger_Source added.
            if (this.m_Source != null) { this.m_Source.Error -= Source_Error; }
        }

        #endregion

        #region Méthodes privées
        /// <summary>
        /// Refreshes the column panel, then enables the Configuration left button, which opens the
        /// source through Ouvrir_Source, only when a source exists and Configuration_Valide returns
        /// true.
        /// </summary>
        private void Verifier_Configuration()
        {
            this.Rafraichir_Colonne();
            claSource src = this.m_Source;
            if (
            src == null
            ||
            !src.Configuration_Valide()
            )
            {
                this.vstxt_Configuration.LbtnEnabled = false;
                return;
            }
            this.vstxt_Configuration.LbtnEnabled = true;
        }

        /// <summary>
        /// Loads the whole source into the controls with layout suspended and a wait cursor. Calls
        /// made in between, such as Charger_Colonnes, see FormulaireSuspendu and leave the resume
        /// to this method.
        /// </summary>
        private void Charger_Source()
        {
            this.Suspendre_Formulaire(true);
            if (this.m_Source != null)
            {
                // Data is reread before the columns are listed, so SchemaSource holds the current
                // columns.
                this.m_Source.Relire_Donnee(false);
                this.Charger_Colonnes();
                this.Charger_Methodes();
                this.vstxt_Libelle.Text = this.m_Source.Libelle;
                this.Charger_Proprietes(this.m_Source.GetType());
                // Each of the four special columns is shown only when set, so the box stays empty
                // otherwise. These boxes show ToString(), while the pick buttons below write
                // Libelle.
                if (this.m_Source.Colonne_Cloturer != null) this.vstxt_ColonneCloturer.Text = this.m_Source.Colonne_Cloturer.ToString();
                if (this.m_Source.Colonne_Arret != null) this.vstxt_ColonneArret.Text = this.m_Source.Colonne_Arret.ToString();
                if (this.m_Source.Colonne_A_Ignorer != null) this.vstxt_ColonneIgnorer.Text = this.m_Source.Colonne_A_Ignorer.ToString();
                if (this.m_Source.Colonne_Annuler != null) this.vstxt_ColonneAnnuler.Text = this.m_Source.Colonne_Annuler.ToString();
                this.vstxt_Configuration.Text = this.m_Source.Configuration_ToString();
                // Subscribed last, after the loading calls, so Source_Error shows later errors
                // from the source in a message box.
                this.m_Source.Error += this.Source_Error;
            }
            this.Suspendre_Formulaire(false);
        }

        /// <summary>
        /// Raised by the source; shows the text it left in LastError.
        /// </summary>
        private void Source_Error(object sender, EventArgs e)
        {
            MessageBox.Show(this.m_Source.LastError);
        }

        /// <summary>
        /// Rebuilds the tree: one top-level node per schema column, then a "Colonnes calculees"
        /// root that holds the calculated columns. Each node carries its Colonne in Tag, and the
        /// root's Tag stays null, which Rafraichir_Colonne and the pick buttons treat as "no
        /// column".
        /// </summary>
        private void Charger_Colonnes()
        {
            TreeNode parent = null;
            bool bSuspendu = false;
            // Suspends only when no caller has already done so, and resumes only in that case, so
            // a call from Charger_Source leaves the outer suspension in place.
            if (!this.FormulaireSuspendu)
            {
                bSuspendu = true;
                this.Suspendre_Formulaire(true);
            }
            this.tvw_Colonnes.Nodes.Clear();
            foreach (Colonne cln in this.m_Source.SchemaSource.Values)
            {
                parent = new TreeNode(cln.Libelle);
                this.tvw_Colonnes.Nodes.Add(parent);
                parent.Tag = cln;
            }
            // Noeud_Colonnes_Calculees finds this node by the same text, so both strings must stay
            // equal.
            TreeNode tn_Calc = new TreeNode("Colonnes calculees");
            this.tvw_Colonnes.Nodes.Add(tn_Calc);
            foreach (Colonne cln in this.m_Source.Colonnes_Calculees)
            {
                // Calculated columns whose type is Source are not listed under the calculated
                // root.
                if (cln.Colonne_Type != eTypeColonne.Source)
                {
                    parent = new TreeNode(cln.Libelle);
                    tn_Calc.Nodes.Add(parent);
                    parent.Tag = cln;
                }
            }
            tn_Calc.ExpandAll();
            if (bSuspendu)
            {
                this.Suspendre_Formulaire(false);
            }
        }

        /// <summary>
        /// Pairs the wait cursor with SuspendLayout and the default cursor with ResumeLayout, and
        /// records the state in m_Suspendu. Every true call needs a later false call, or layout
        /// stays suspended.
        /// </summary>
        private void Suspendre_Formulaire(bool p_Suspendre)
        {
            if (p_Suspendre)
            {
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                this.ResumeLayout();
            }
            this.m_Suspendu = p_Suspendre;
        }

        /// <summary>
        /// Fills the before and after method boxes only for methods that exist, and shows their
        /// delete button (right button 2). Supprimer_Methode hides that button again.
        /// </summary>
        private void Charger_Methodes()
        {
            if (this.m_Source.MethodeAvantLectureDonnees != null)
            {
                this.vstxt_MethodeAvant.Text = this.m_Source.MethodeAvantLectureDonnees.Libelle;
                this.vstxt_MethodeAvant.Rbtn2Visible = true;
            }
            if (this.m_Source.MethodeApresLectureDonnees != null)
            {
                this.vstxt_MethodeApres.Text = this.m_Source.MethodeApresLectureDonnees.Libelle;
                this.vstxt_MethodeApres.Rbtn2Visible = true;
            }
        }

        private void Charger_Proprietes(Type p_typ)
        {
        }

        private void Afficher_Source()
        {
            this.vstxt_Source.Text = this.m_Source.Source_ToString();
        }

        /// <summary>
        /// Opens frm_Formule as a new formula (flag true) on the current source. On OK, the column
        /// is created through Ajoute_Colonne_Calculee, and the returned Colonne is the one stored
        /// in the node Tag. The node goes under the calculated root and formulas are recalculated.
        /// The dialog is disposed on OK and on cancel.
        /// </summary>
        private void Ajouter_Colonne_Calculee()
        {
            TreeNode tn = null;
            frm_Formule fm_formule = new frm_Formule();
            fm_formule.Formulaire_Configurer(eTypeMethodeCalcul.Autre, true);
            fm_formule.Formulaire_Charger(this.m_Source);
            if (fm_formule.ShowDialog(this) == DialogResult.OK)
            {
                this.SuspendLayout();
                this.Cursor = Cursors.WaitCursor;
                tn = new TreeNode();
                Colonne cln = new Colonne();
                cln.Libelle = fm_formule.Methode.Libelle;
                cln.Formule_Code = fm_formule.Methode.Code;
                cln.Colonne_Type = fm_formule.Type_Colonne;
                cln.Data_Type_Code = Type.GetTypeCode(fm_formule.Retour_DataType);
                cln.Data_Type = fm_formule.Retour_DataType;
                // This returned Colonne, not the local cln built above, is what the tree and later
                // edits work with.
                Colonne c = this.m_Source.Ajoute_Colonne_Calculee(fm_formule.Methode.Libelle, fm_formule.Methode.Code, fm_formule.Type_Colonne, fm_formule.Retour_DataType);
                tn.Text = fm_formule.Methode.Libelle;
                tn.Tag = c;
                // Appends to the "Colonnes calculees" root found by its text.
                this.Noeud_Colonnes_Calculees().Nodes.Add(tn);
                this.Recalculer_Formules();
                this.ResumeLayout();
                this.Cursor = Cursors.Default;
            }
            fm_formule.Dispose();
            fm_formule = null;
        }

        /// <summary>
        /// Scans only top-level nodes and returns the first whose text is "Colonnes calculees", or
        /// null if none exists. Source columns are added before that root, so a source column with
        /// exactly that label would be returned instead.
        /// </summary>
        private TreeNode Noeud_Colonnes_Calculees()
        {
            TreeNode tn_Calc = null;
            foreach (TreeNode tn in this.tvw_Colonnes.Nodes)
            {
                if (tn.Text == "Colonnes calculees")
                {
                    tn_Calc = tn;
                    break;
                }
            }
            return tn_Calc;
        }

        /// <summary>
        /// Reloads the environment's compiler functions, rereads the source data and runs the
        /// formulas, in that order, so new or edited formula code is compiled before values are
        /// computed.
        /// </summary>
        private void Recalculer_Formules()
        {
            frm_Source frmSource = this;
            frmSource.Cursor = Cursors.WaitCursor;
            AppConnect.Classes.claEnvironnement env = this.m_Source.getEnvironnement();
            // Rechargement des fonctions de compilation
            env.Recharger_Fonctions_Compilateur();
            this.m_Source.Relire_Donnee(false);
            this.m_Source.Executer_Formules();
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Edits the calculated column of the selected node. Nodes with no Tag and source columns
        /// are ignored. A claMethodeCalcul is built from the column's label, code and return type,
        /// and frm_Formule gets both that method and the column.
        /// </summary>
        private void Modifier_Colonne_Calculee()
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    bool bWorkOnSource = (cln.Colonne_Type == eTypeColonne.Source);
                    if (!bWorkOnSource)
                    {
                        claMethodeCalcul mth = new claMethodeCalcul();
                        mth.Libelle = cln.Libelle;
                        mth.Code = cln.Formule_Code;
                        mth.Type = eTypeMethodeCalcul.Autre;
                        mth.Type_Retour = cln.Data_Type_Code;
                        frm_Formule frm = new frm_Formule();
                        frm.Methode = mth;
                        frm.Colonne = cln;
                        frm.Formulaire_Configurer(eTypeMethodeCalcul.Autre, false);
                        frm.Type_Colonne = cln.Colonne_Type;
                        frm.Formulaire_Charger(this.m_Source);
                        if (frm.ShowDialog(this) == DialogResult.OK)
                        {
                            // After OK, the node text and return type are read back from the
                            // column and method objects handed to the dialog, then the panel is
                            // refreshed and formulas rerun.
                            this.tvw_Colonnes.SelectedNode.Text = cln.Libelle;
                            cln.Data_Type_Code = mth.Type_Retour;
                            this.Rafraichir_Colonne();
                            this.Recalculer_Formules();
                        }
                        frm.Dispose();
                        frm = null;
                        mth = null;
                    }
                }
            }
        }

        /// <summary>
        /// Deletes only calculated columns: the selected node goes from the tree and its Colonne
        /// from Colonnes_Calculees. Formulas are then recalculated so the remaining values no
        /// longer use it.
        /// </summary>
        private void Supprimer_Colonne_Calculee()
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    bool isSource = (cln.Colonne_Type == eTypeColonne.Source);
                    if (!isSource)
                    {
                        this.tvw_Colonnes.Nodes.Remove(this.tvw_Colonnes.SelectedNode);
                        this.m_Source.Colonnes_Calculees.Remove(cln);
                        this.Recalculer_Formules();
                    }
                }
            }
        }

        /// <summary>
        /// p_LoadGridValue 1 edits the before-read method and 2 the after-read method. With any
        /// other value, mth stays null, a default method is edited, and on OK neither case stores
        /// it; only ReCompile runs.
        /// </summary>
        private void Modifier_Methode(short p_LoadGridValue)
        {
            claMethodeCalcul mth = null;
            frm_Formule frm = new frm_Formule();
            switch (p_LoadGridValue)
            {
                case 1:
                    mth = this.m_Source.MethodeAvantLectureDonnees;
                    break;
                case 2:
                    mth = this.m_Source.MethodeApresLectureDonnees;
                    break;
            }
            bool bFormuleNouvelle = false;
            if (frm.Methode == null)
            {
                frm.Methode = new claMethodeCalcul();
                bFormuleNouvelle = true;
            }
            // With no method yet, the dialog starts from a new Autre method that returns Boolean.
            if (mth == null)
            {
                mth = new claMethodeCalcul();
                mth.Type = eTypeMethodeCalcul.Autre;

                mth.Type_Retour = TypeCode.Boolean;
            }
            // The method is copied into the dialog's own instance, so cancelling leaves the
            // source's method unchanged.
            mth.CopyTo(frm.Methode);
            frm.Formulaire_Configurer(eTypeMethodeCalcul.Autre, bFormuleNouvelle);
            frm.Formulaire_Charger(this.m_Source);
            if (frm.ShowDialog(this) == DialogResult.OK)
            {
                switch (p_LoadGridValue)
                {
                    case 1:
                        // The method is created if missing, filled from the dialog and forced to
                        // type Autre.
                        if (this.m_Source.MethodeAvantLectureDonnees == null) this.m_Source.MethodeAvantLectureDonnees = new claMethodeCalcul();
                        frm.Methode.CopyTo(this.m_Source.MethodeAvantLectureDonnees);
                        this.m_Source.MethodeAvantLectureDonnees.Type = eTypeMethodeCalcul.Autre;

                        this.vstxt_MethodeAvant.Text = this.m_Source.MethodeAvantLectureDonnees.Libelle;
                        // The compiler name is BuildLibelleDotNetSource() followed by the source
                        // number, so it is tied to this source.
                        string Libelle = BuildLibelleDotNetSource() + m_Source.Numero.ToString();
                        // A method already registered under that name is removed first, so the
                        // edited Code is the one added and compiled.
                        this.m_Source.getEnvironnement().Compilateur.Methodes.Remove(this.m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(Libelle));
                        // Ajout que si n'existe pas sinon erreur
                        if (!this.m_Source.getEnvironnement().Compilateur.Methode_Existe(Libelle))
                        {
                            // Registers the method code under that name in the environment
                            // compiler.
                            this.m_Source.getEnvironnement().Compilateur.AjouteMethodeSource(Libelle, this.m_Source.MethodeAvantLectureDonnees.Code);
                        }
                        // Détermination de l'ID de la méthode compilée
                        this.m_Source.MethodeAvantLectureDonnees.ID = this.m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(Libelle);
                        break;
                    case 2:
                        // Same steps as case 1, applied to the after-read method.
                        if (this.m_Source.MethodeApresLectureDonnees == null) this.m_Source.MethodeApresLectureDonnees = new claMethodeCalcul();
                        frm.Methode.CopyTo(this.m_Source.MethodeApresLectureDonnees);
                        this.m_Source.MethodeApresLectureDonnees.Type = eTypeMethodeCalcul.Autre;

                        this.vstxt_MethodeApres.Text = this.m_Source.MethodeApresLectureDonnees.Libelle;
                        string Libelle2 = BuildLibelleDotNetSource() + m_Source.Numero.ToString();
                        // Any method already registered under Libelle2 is removed first, so the
                        // edited code is the one added.
                        this.m_Source.getEnvironnement().Compilateur.Methodes.Remove(this.m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(Libelle2));
                        // Ajout que si n'existe pas sinon erreur
                        if (!this.m_Source.getEnvironnement().Compilateur.Methode_Existe(Libelle2))
                        {
                            // Registers the after-read code in the compiler under Libelle2.
                            this.m_Source.getEnvironnement().Compilateur.AjouteMethodeSource(Libelle2, this.m_Source.MethodeApresLectureDonnees.Code);
                        }
                        // Détermination de l'ID de la méthode compilée
                        this.m_Source.MethodeApresLectureDonnees.ID = this.m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(Libelle2);
                        break;
                }
                ((claCompilateur)this.m_Source.getEnvironnement().Compilateur).ReCompile();
            }
            // The dialog is disposed whether or not the user confirmed.
            frm.Dispose();
            frm = null;
        }

        /// <summary>
        /// After a Yes confirmation, clears the before-read method (p_bAvantLoad true) or the
        /// after-read method, empties its box and hides its delete button. The compiler's
        /// registered methods are not touched here.
        /// </summary>
        private void Supprimer_Methode(bool p_bAvantLoad)
        {
            bool bBool = (MessageBox.Show(this, "Supprimer la méthode de calcul?", "WelvoMex", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes);
            if (bBool)
            {

                if (p_bAvantLoad)
                {
                    this.m_Source.MethodeAvantLectureDonnees = null;
                    this.vstxt_MethodeAvant.Text = string.Empty;
                    this.vstxt_MethodeAvant.Rbtn2Visible = false;
                }
                else
                {
                    this.m_Source.MethodeApresLectureDonnees = null;
                    this.vstxt_MethodeApres.Text = string.Empty;
                    this.vstxt_MethodeApres.Rbtn2Visible = false;
                }
            }
        }

        /// <summary>
        /// Opens the configuration form supplied by the source, preloaded with its current
        /// Configuration. On OK, the new configuration is stored, the data is reread with flag
        /// true, the tree is rebuilt and the summary text updated. Verifier_Configuration runs in
        /// every case to refresh the open button.
        /// </summary>
        private void Configurer_Source()
        {
            AppConnect.Sources.Form_Configuration_Source fmcfgsrc = this.m_Source.getFormulaire();
            fmcfgsrc.Configurer();
            fmcfgsrc.Charger(this.m_Source.Configuration);
            if (fmcfgsrc.ShowDialog(this) == DialogResult.OK)
            {
                this.Suspendre_Formulaire(true);
                this.m_Source.Configuration = fmcfgsrc.Configuration;
                this.m_Source.Relire_Donnee(true);
                this.Charger_Colonnes();
                this.vstxt_Configuration.Text = this.m_Source.Configuration_ToString();
                this.Suspendre_Formulaire(false);
            }
            this.Verifier_Configuration();
        }

        private void Ouvrir_Source()
        {
            // Does nothing without a source; otherwise delegates to the source's own Ouvrir.
            if (this.m_Source == null) return;
            this.m_Source.Ouvrir();
        }

        /// <summary>
        /// Syncs the side panel with the selected node. The error box shows only while LastError is
        /// non-blank. With no selection, or a node without a Colonne (the calculated root), all
        /// edit buttons are disabled and the detail boxes hidden.
        /// </summary>
        private void Rafraichir_Colonne()
        {
            if (!string.IsNullOrWhiteSpace(this.m_Source.LastError))
            {
                this.vstxt_Erreur.Visible = true;
                this.vstxt_Erreur.Text = this.m_Source.LastError;
            }
            else
            {
                this.vstxt_Erreur.Visible = false;
            }
            if (this.tvw_Colonnes.SelectedNode == null)
            {
                this.btn_ModifierColonneSource.Enabled = false;
                this.btn_ModifierColonne.Enabled = false;
                this.btn_SupprimerColonne.Enabled = false;
                this.vstxt_ColonneLibelle.Visible = false;
                this.vstxt_ColonneOrdre.Visible = false;
                this.vstxt_TypeSource.Visible = false;
                this.vstxt_TypeRetour.Visible = false;

            }
            else
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln == null)
                {
                    this.btn_ModifierColonneSource.Enabled = false;
                    this.btn_ModifierColonne.Enabled = false;
                    this.btn_SupprimerColonne.Enabled = false;
                    this.vstxt_ColonneLibelle.Visible = false;
                    this.vstxt_ColonneOrdre.Visible = false;
                    this.vstxt_TypeSource.Visible = false;
                    this.vstxt_TypeRetour.Visible = false;
                }
                else
                {
                    this.vstxt_ColonneLibelle.Visible = true;
                    this.vstxt_ColonneOrdre.Visible = true;
                    this.vstxt_TypeSource.Visible = true;
                    this.vstxt_TypeRetour.Visible = true;

                    // Source columns can only have their settings edited
                    // (btn_ModifierColonneSource); formula edit and delete are for calculated
                    // columns.
                    if (cln.Colonne_Type == eTypeColonne.Source)
                    {
                        this.btn_ModifierColonneSource.Enabled = true;
                        this.btn_ModifierColonne.Enabled = false;
                        this.btn_SupprimerColonne.Enabled = false;
                        this.vstxt_ColonneLibelle.Text = cln.Libelle;
                        // Order is zero-based and shown one-based: Order 0 shows "1 > " followed
                        // by Converti_OrdreToString(1) and " >".
                        this.vstxt_ColonneOrdre.Text = (cln.Order + 1).ToString() + " > " + this.m_Source.Converti_OrdreToString(cln.Order + 1) + " >";
                        TypeCode typ = Type.GetTypeCode(cln.Data_Type);
                        // Détection des types en source
                        typ = claTypeDonnees.getTypeStandard(typ);
                        this.vstxt_TypeSource.Text = "Type source : " + claTypeDonnees.getLibelleStandard(typ);
                        // With no return type set (TypeCode.Empty), the return type line repeats
                        // the source type, so both lines show the same label.
                        if (cln.Data_Type_Code == TypeCode.Empty)
                        {
                            this.vstxt_TypeRetour.Text = "Type retour : " + claTypeDonnees.getLibelleStandard(typ);
                        }
                        else
                        {
                            this.vstxt_TypeRetour.Text = "Type retour : " + claTypeDonnees.getLibelleStandard(cln.Data_Type_Code);
                        }
                    }
                    else
                    {
                        // Calculated columns have no source type or position, so the order box is
                        // hidden again and the source type line left blank.
                        this.btn_ModifierColonneSource.Enabled = false;
                        this.btn_ModifierColonne.Enabled = true;
                        this.btn_SupprimerColonne.Enabled = true;
                        this.vstxt_ColonneLibelle.Text = cln.Libelle;
                        this.vstxt_ColonneOrdre.Visible = false;
                        this.vstxt_TypeSource.Text = "Type source : ";
                        this.vstxt_TypeRetour.Text = "Type retour : " + claTypeDonnees.getLibelleStandard(cln.Data_Type_Code);
                    }
                }
            }
        }

        /// <summary>
        /// Routes an edit by column type: Source columns open frm_Colonne, Calcule and
        /// Transposition columns go to Modifier_Colonne_Calculee, and other types or tagless nodes
        /// do nothing.
        /// </summary>
        private void Modifier_Colonne()
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    bool bWorkOnSource = (cln.Colonne_Type == eTypeColonne.Source);
                    bool bWorkOnOther = ((cln.Colonne_Type == eTypeColonne.Calcule) || (cln.Colonne_Type == eTypeColonne.Transposition));
                    if (bWorkOnSource)
                    {
                        frm_Colonne frm = new frm_Colonne(cln, this.m_Source);
                        frm.Source = this.m_Source;
                        if (frm.ShowDialog(this) == DialogResult.OK)
                        {
                            // The panel is refreshed only on OK, since frm_Colonne works on the
                            // same Colonne instance.
                            this.Rafraichir_Colonne();
                        }
                        frm.Dispose();
                        frm = null;
                    }

                    if (bWorkOnOther)
                    {
                        this.Modifier_Colonne_Calculee();
                    }
                }
            }
        }

        #endregion

        #region Evenements
        /// <summary>
        /// Rejects a blank label, and a label that Test_Nom reports as used by another source (this
        /// source's Numero is passed along). Otherwise the label is saved, the environment table is
        /// renamed to match, and the dialog closes with OK. btn_OK has CausesValidation false, so
        /// the text is read here, not through vstxt_Libelle_Validated.
        /// </summary>
        private void btn_OK_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrWhiteSpace(this.vstxt_Libelle.Text))
            {
                MessageBox.Show(this, "Aucun nom spécifié pour la source.", "Erreur Source", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else
            {
                if (this.m_Source.getEnvironnement().Liste_Sources.Test_Nom(this.vstxt_Libelle.Text, this.m_Source.Numero))
                {
                    MessageBox.Show(this, "Libelle de source déjà utilisé.", "Erreur Source", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    this.m_Source.Libelle = vstxt_Libelle.Text;
                    // ***** XML Dataset
                    if (m_Source.Libelle != m_Source.NomTableEnvironnement)
                    {
                        // The table is renamed only when the old table exists and no table already
                        // has the new name. Otherwise NomTableEnvironnement keeps the old name.
                        // For example, renaming from "A" to "B" with table "A" present and no "B"
                        // renames table "A" to "B".
                        if (m_Source.getEnvironnement().Dataset.Tables.Contains(m_Source.NomTableEnvironnement))
                        {
                            DataTable Table = m_Source.getEnvironnement().Dataset.Tables[m_Source.NomTableEnvironnement];

                            if (!m_Source.getEnvironnement().Dataset.Tables.Contains(m_Source.Libelle))
                            {
                                Table.TableName = m_Source.Libelle;
                                m_Source.NomTableEnvironnement = m_Source.Libelle;
                            }
                        }
                    }
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
            }
        }

        /// <summary>
        /// Button handlers below delegate to the private methods above.
        /// </summary>
        private void btn_AjouterColonne_Click(object sender, EventArgs e)
        {
            this.Ajouter_Colonne_Calculee();
        }

        private void btn_ModifierColonne_Click(object sender, EventArgs e)
        {
            this.Modifier_Colonne_Calculee();
        }

        private void btn_SupprimerColonne_Click(object sender, EventArgs e)
        {
            this.Supprimer_Colonne_Calculee();
        }

        /// <summary>
        /// Right button opens the method editor; 1 selects the before-read method.
        /// </summary>
        private void vstxt_MethodeAvant_RightButtonClick(object sender, EventArgs e)
        {
            this.Modifier_Methode(1);
        }

        /// <summary>
        /// 2 selects the after-read method in Modifier_Methode.
        /// </summary>
        private void vstxt_MethodeApres_RightButtonClick(object sender, EventArgs e)
        {
            this.Modifier_Methode(2);
        }

        private void vstxt_Source_RightButtonClick(object sender, EventArgs e)
        {
            this.Configurer_Source();
        }

        /// <summary>
        /// Every selection change refreshes buttons and details.
        /// </summary>
        private void tvw_Colonnes_AfterSelect(object sender, TreeViewEventArgs e)
        {
            this.Rafraichir_Colonne();
        }

        /// <summary>
        /// The four pick buttons below store the selected node's Colonne as the stop, ignore, close
        /// or cancel column and show its Libelle; a node without a Colonne changes nothing. The
        /// close and cancel buttons and boxes are hidden by the designer.
        /// </summary>
        private void btn_ColonneArret_Click(object sender, EventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    this.m_Source.Colonne_Arret = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                    this.vstxt_ColonneArret.Text = this.m_Source.Colonne_Arret.Libelle;
                }
            }
        }

        private void btn_ColonneIgnorer_Click(object sender, EventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    this.m_Source.Colonne_A_Ignorer = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                    this.vstxt_ColonneIgnorer.Text = this.m_Source.Colonne_A_Ignorer.Libelle;
                }
            }
        }

        private void btn_ColonneCloturer_Click(object sender, EventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    this.m_Source.Colonne_Cloturer = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                    this.vstxt_ColonneCloturer.Text = this.m_Source.Colonne_Cloturer.Libelle;
                }
            }
        }

        private void btn_ColonneAnnuler_Click(object sender, EventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                Colonne cln = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                if (cln != null)
                {
                    this.m_Source.Colonne_Annuler = (Colonne)this.tvw_Colonnes.SelectedNode.Tag;
                    this.vstxt_ColonneAnnuler.Text = this.m_Source.Colonne_Annuler.Libelle;
                }
            }
        }

        /// <summary>
        /// The second right button on each special-column box clears that column on the source and
        /// empties the box.
        /// </summary>
        private void vstxt_ColonneArret_RightButton2Click(object sender, EventArgs e)
        {
            this.m_Source.Colonne_Arret = null;
            this.vstxt_ColonneArret.Text = string.Empty;
        }

        private void vstxt_ColonneIgnorer_RightButton2Click(object sender, EventArgs e)
        {
            this.m_Source.Colonne_A_Ignorer = null;
            this.vstxt_ColonneIgnorer.Text = string.Empty;
        }

        private void vstxt_ColonneCloturer_RightButton2Click(object sender, EventArgs e)
        {
            this.m_Source.Colonne_Cloturer = null;
            this.vstxt_ColonneCloturer.Text = string.Empty;
        }

        private void vstxt_ColonneAnnuler_RightButton2Click(object sender, EventArgs e)
        {
            this.m_Source.Colonne_Annuler = null;
            this.vstxt_ColonneAnnuler.Text = string.Empty;
        }

        /// <summary>
        /// Double-click and the source-column button share Modifier_Colonne, which picks the editor
        /// by column type.
        /// </summary>
        private void tvw_Colonnes_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                this.Modifier_Colonne();
            }
        }

        private void btn_ModifierColonneSource_Click(object sender, EventArgs e)
        {
            if (this.tvw_Colonnes.SelectedNode != null)
            {
                this.Modifier_Colonne();
            }
        }

        /// <summary>
        /// The left button opens the source; Verifier_Configuration enables it only for a valid
        /// configuration.
        /// </summary>
        private void vstxt_Configuration_LeftButtonClick(object sender, EventArgs e)
        {
            this.Ouvrir_Source();
        }

        private void vstxt_Configuration_RightButtonClick(object sender, EventArgs e)
        {
            this.Configurer_Source();
        }

        /// <summary>
        /// KeyPreview is set on the form, so Escape closes the dialog with Cancel even while a
        /// child control has focus. Changes already written to m_Source are not undone.
        /// </summary>
        private void frm_Source_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                this.Close();
            }
        }

        private void vstxt_MethodeAvant_RightButton2Click(object sender, EventArgs e)
        {
            this.Supprimer_Methode(true);
        }

        private void vstxt_MethodeApres_RightButton2Click(object sender, EventArgs e)
        {
            this.Supprimer_Methode(false);
        }

        /// <summary>
        /// Writes the label to the source as soon as the box is validated, before OK and without
        /// the duplicate check in btn_OK_Click.
        /// </summary>
        private void vstxt_Libelle_Validated(object sender, EventArgs e)
        {
            this.m_Source.Libelle = this.vstxt_Libelle.Text;
        }
        #endregion
    }
}
