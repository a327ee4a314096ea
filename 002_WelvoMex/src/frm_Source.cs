/*
 * Lets the user view and edit one data source object: its name, its column tree, the columns it
 * uses for control outcomes, its before-read and after-read processing methods, and its
 * configuration. A caller builds the form and then calls Formulaire_Configurer with a source,
 * which rereads the data, fills the screen and sets which buttons are enabled. Each edit writes
 * straight into the source, refreshes the tree or the text boxes, and appends a localized line to
 * a change log that the caller reads through Modifications. Calculated-column changes recompile
 * the environment's functions, reread the data and run the formulas again. OK checks the name and
 * renames the source's DataTable in the environment dataset when the name has changed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using ObvaLio;
using AppConnect;
using AppConnect.Sources;
using AppConnect.Classes;
using WelvoMex;
using WelvoMex.Classes;
using System.Data;
using CalreVo.Controls;
using Colonne = AppConnect.Sources.Colonne;

namespace WelvoMex
{
    /// <summary>
    /// Modal editing form for one claSource. Every method except the constructor and the
    /// translation step reads m_Source without a null check, so Formulaire_Configurer must be
    /// called before the form is shown.
    /// </summary>
    public class frm_Source : Form
    {
        #region Constructeurs
        public frm_Source()
        {
            // The designer-created controls must exist before Formulaire_Traduire sets their
            // labels, so this call has to come first.
            InitializeComponent();

            Mode_Saisie = eTypeSaisie.Consultation;
            Traitement_Display = false;
            m_Modif = new StringBuilder();

            Formulaire_Traduire();

            // Connect is only used by Log and the logging calls. Formulaire_Traduire runs before
            // this assignment and fetches claAppConnect.Instance() itself, so it does not depend
            // on Connect.
            Connect = claAppConnect.Instance();
        }

        /// <summary>
        /// Detaches M_Source_Error from the source when the object is finalized, which also covers
        /// the case where Dispose was never called.
        /// </summary>
        ~frm_Source()
        {
            if (m_Source != null)
            {
                m_Source.Error -= M_Source_Error;
            }
        }
        #endregion

        #region Variables globales
        /// <summary>
        /// Keyed by column Libelle, it holds each schema column's Data_Type and Data_Type_Code
        /// while the source configuration is replaced. It is filled by Savoir_Columns_Existantes
        /// and read by Restaurer_Columns_Existantes.
        /// </summary>
        private Dictionary<string, Tuple<Type, TypeCode>> m_Oldtypes = new Dictionary<string, Tuple<Type, TypeCode>>();
        private claAppConnect Connect;
        #endregion

        #region Variables Propriétés
        private claSource m_Source;
        private eTypeSaisie Mode_Saisie;
        private bool Traitement_Display;
        /// <summary>
        /// True while Formulaire_DesactiverTraitement(true) is in effect, meaning the layout is
        /// suspended and the wait cursor is shown. Formulaire_VersEcran reads it so that it does
        /// not resume a layout an outer caller suspended.
        /// </summary>
        public bool FormulaireSuspendu
        {
            get { return Traitement_Display; }
        }

        /// <summary>
        /// Change log that collects one localized line per user action through Log. The caller
        /// reads it as a single string through Modifications.
        /// </summary>
        private StringBuilder m_Modif;
        public string Modifications
        {
            get
            {
                return m_Modif.ToString();
            }
        }
        #endregion

        #region Private Members
        private IContainer components = null;

        private Button btn_Ok;
        private VSTreeView vsTreeView1;
        private Label lbl_Colonnes;
        private Button btn_ajouter;
        private Button btn_modifier;
        private Button btn_supprimer;
        private VSTextBox vtb_meth_Avant;
        private VSTextBox vtb_meth_Apres;
        private VSTextBox vtb_nomEnvironnement;
        private VSTextBox vtb_ColIgnorerError;
        private VSTextBox vtb_ColRetourValide;
        private VSTextBox vtb_ColJetErreur;
        private VSTextBox vtb_ColRetourAnnule;
        private Button btn_Arret;
        private Button btn_Valide;
        private Button btn_Erreur;
        private Button btn_Annuler;
        private VSTextBox vtb_Source;
        private Button btn_colonne;
        private VSTextBox vtb_configSource;
        private VSTextBox vtb_nomColonne;
        private VSTextBox vtb_ordre;
        private VSTextBox vtb_DataType;
        private VSTextBox vtb_nomtype;
        private GroupBox vgb_Colonnes;
        private VSTextBox vtb_LigneEnCours;
        #endregion

        #region Public Methodes
        /// <summary>
        /// Entry point for the caller. It stores the mode and the source, then loads the screen,
        /// shows the source description and sets the button states, in that order, because
        /// Formulaire_Configurer reads tree and error state that Formulaire_Charger sets up. It
        /// returns true in every case.
        /// </summary>
        public bool Formulaire_Configurer(eTypeSaisie p_ModeSaisie, claSource p_src)
        {
            Mode_Saisie = p_ModeSaisie;
            m_Source = p_src;
            Formulaire_Charger();
            Formulaire_VersSource();
            Formulaire_Configurer();
            return true;
        }
        #endregion

        #region Private Methodes
        /// <summary>
        /// Appends one entry and a newline, so Modifications lists one action per line in the order
        /// they happened.
        /// </summary>
        private void Log(string _Action)
        {
            m_Modif.Append(_Action);
            m_Modif.Append(Environment.NewLine);

        }
        /// <summary>
        /// Replaces the designer texts of the title, labels, buttons and group box with localized
        /// texts. Each text comes from the local text store under the resource category, looked up
        /// by a pair of keys.
        /// </summary>
        private void Formulaire_Traduire()
        {
            this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(3663), ResourceStringDecoder.LookupString(3868));

            vtb_ColRetourValide.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(434), ResourceStringDecoder.LookupString(395));
            vtb_ColRetourAnnule.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(415), ResourceStringDecoder.LookupString(404));
            vtb_ColIgnorerError.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(486), ResourceStringDecoder.LookupString(511));
            vtb_ColJetErreur.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(463), ResourceStringDecoder.LookupString(471));
            vtb_configSource.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(282), ResourceStringDecoder.LookupString(275));
            vtb_nomEnvironnement.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(381), ResourceStringDecoder.LookupString(370));
            vtb_Source.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(348), ResourceStringDecoder.LookupString(341));
            vtb_meth_Apres.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(674), ResourceStringDecoder.LookupString(699));
            vtb_meth_Avant.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(643), ResourceStringDecoder.LookupString(664));

            btn_colonne.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(737), ResourceStringDecoder.LookupString(742));
            btn_ajouter.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1021), ResourceStringDecoder.LookupString(1010));
            btn_supprimer.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(976), ResourceStringDecoder.LookupString(809));
            btn_modifier.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(822), ResourceStringDecoder.LookupString(772));
            btn_Ok.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(866), ResourceStringDecoder.LookupString(891));

            vgb_Colonnes.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(892), ResourceStringDecoder.LookupString(885));
        }
        /// <summary>
        /// Refreshes the button and field states through Formulaire_Verifier, then enables the
        /// configuration box's left button only when a source is set and reports a valid
        /// configuration.
        /// </summary>
        private void Formulaire_Configurer()
        {
            Formulaire_Verifier();

            if (m_Source == null || !m_Source.Configuration_Valide())
            {
                vtb_configSource.LbtnEnabled = false;
            }
            else 
            {
                vtb_configSource.LbtnEnabled = true;
            }
        }
        /// <summary>
        /// Fills the whole screen from m_Source. The layout stays suspended between the two
        /// Formulaire_DesactiverTraitement calls, so Formulaire_VersEcran sees FormulaireSuspendu
        /// as true and leaves the resume to this method.
        /// </summary>
        private void Formulaire_Charger()
        {
            Formulaire_DesactiverTraitement(true);
            if (m_Source != null)
            {
                // The data is reread before the tree is built, so the tree reflects the current
                // SchemaSource and calculated columns.
                m_Source.Relire_Donnee(false);

                Formulaire_VersEcran();
                Formulaire_Charger_Methodes();

                vtb_nomEnvironnement.Text = m_Source.Libelle;

                Formulaire_CocherSource(m_Source.GetType());

                // Each control-outcome column is shown in the text box paired with it:
                // Colonne_Cloturer in vtb_ColJetErreur, Colonne_Arret in vtb_ColIgnorerError,
                // Colonne_A_Ignorer in vtb_ColRetourValide and Colonne_Annuler in
                // vtb_ColRetourAnnule. The same pairs are used by the Editer_* handlers and the
                // remove handlers.
                if (m_Source.Colonne_Cloturer != null) vtb_ColJetErreur.Text = m_Source.Colonne_Cloturer.ToString();
                if (m_Source.Colonne_Arret != null) vtb_ColIgnorerError.Text = m_Source.Colonne_Arret.ToString();
                if (m_Source.Colonne_A_Ignorer != null) vtb_ColRetourValide.Text = m_Source.Colonne_A_Ignorer.ToString();
                if (m_Source.Colonne_Annuler != null) vtb_ColRetourAnnule.Text = m_Source.Colonne_Annuler.ToString();
             
                vtb_configSource.Text = m_Source.Configuration_ToString();

                // M_Source_Error is attached on each load and removed when the form is disposed.
                m_Source.Error += M_Source_Error;
            }
            Formulaire_DesactiverTraitement(false);

        }
        /// <summary>
        /// Raised by the source. It shows the source's LastError in an error message box with a
        /// localized caption.
        /// </summary>
        private void M_Source_Error(object sender, EventArgs e)
        {
            MessageBox.Show(m_Source.LastError, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(839), ResourceStringDecoder.LookupString(860)), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        /// <summary>
        /// Rebuilds the tree: one root node per SchemaSource column, then one root for calculated
        /// columns with the non-Standard entries of Colonnes_Calculees beneath it. Each column
        /// node's Tag holds its Colonne, which the edit handlers cast back.
        /// </summary>
        private void Formulaire_VersEcran()
        {
            TreeNode _nd = null;
            TreeNode _Calculees = null;
            bool _restart = false;

            // Suspends the layout only when no caller has already done it, and records that in
            // _restart. Called from Formulaire_Charger, the flag is already set, so this method
            // neither suspends nor resumes, and the outer resume happens once.
            if (!FormulaireSuspendu)
            {
                _restart = true;
                Formulaire_DesactiverTraitement(true);
            }

            vsTreeView1.Nodes.Clear();

            foreach (Colonne _data in m_Source.SchemaSource.Values)
            {
                _nd = new TreeNode(_data.Libelle);
                vsTreeView1.Nodes.Add(_nd);
                _nd.Tag = _data;
            }
            // This grouping node has no Tag. When it is selected, Formulaire_Verifier disables the
            // column buttons and the Editer_* handlers skip it.
            _Calculees = new TreeNode(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(854), ResourceStringDecoder.LookupString(1210)));
            vsTreeView1.Nodes.Add(_Calculees);
            foreach (Colonne _met in m_Source.Colonnes_Calculees)
            {
                // Only entries of a type other than Standard are listed under the calculated node.
                if (_met.Colonne_Type != eTypeColonne.Standard)
                {
                    _nd = new TreeNode(_met.Libelle);
                    _Calculees.Nodes.Add(_nd);
                    _nd.Tag = _met;
                }
            }
            _Calculees.ExpandAll();
            if (_restart)
            {
                Formulaire_DesactiverTraitement(false);
            }
        }

        /// <summary>
        /// true shows the wait cursor and suspends the layout; false restores the default cursor
        /// and resumes it. Calls must be paired, and the flag is stored in Traitement_Display so
        /// that FormulaireSuspendu reports the current state.
        /// </summary>
        private void Formulaire_DesactiverTraitement(bool _a)
        {
            bool _traitementdisplay = _a;
            if (_traitementdisplay)
            {
                this.Cursor = Cursors.WaitCursor;
                SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                ResumeLayout();
            }

            Traitement_Display = _a;
        }
        /// <summary>
        /// Shows the label of each processing method the source already has, and shows that box's
        /// second right button (wired to the remove handler) only when a method exists.
        /// </summary>
        private void Formulaire_Charger_Methodes()
        {
            if (m_Source.MethodeAvantLectureDonnees != null)
            {
                vtb_meth_Avant.Text = m_Source.MethodeAvantLectureDonnees.Libelle;
                vtb_meth_Avant.Rbtn2Visible = true;
            }
            if (m_Source.MethodeApresLectureDonnees != null)
            {
                vtb_meth_Apres.Text = m_Source.MethodeApresLectureDonnees.Libelle;
                vtb_meth_Apres.Rbtn2Visible = true;
            }
        }
        private void Formulaire_CocherSource(Type _Type)
        {
        }
        /// <summary>
        /// Shows the source's own description in the read-only source box.
        /// </summary>
        private void Formulaire_VersSource()
        {
            vtb_Source.Text = m_Source.Source_ToString();
        }
        /// <summary>
        /// Opens the formula dialog for a new row function. On OK it builds a Colonne from the
        /// dialog's method, type and return type, adds it to the source, puts a node under the
        /// calculated-columns root, recalculates and logs the new column. Cancel changes nothing.
        /// </summary>
        private void Formulaire_Ajouter_Methode()
        {
            TreeNode _nd = null;
            Colonne _obj = null;
            frm_Formule _Fmethode = new frm_Formule();
            _Fmethode.Formulaire_Configurer(eTypeMethodeCalcul.Row_Function, true);
            _Fmethode.Formulaire_Charger(m_Source);
            if (_Fmethode.ShowDialog(this) == DialogResult.OK)
            {
                this.SuspendLayout();
                this.Cursor = Cursors.WaitCursor;

                _nd = new TreeNode();
                _obj = new Colonne();

                _obj.Libelle = _Fmethode.Methode.Libelle;
                _obj.Formule_Code = _Fmethode.Methode.Code;
                _obj.Colonne_Type = _Fmethode.Type_Colonne;
                // Data_Type_Code is derived from the returned System.Type, so for example
                // typeof(decimal) gives TypeCode.Decimal.
                _obj.Data_Type_Code = Type.GetTypeCode(_Fmethode.Retour_DataType);
                _obj.Data_Type = _Fmethode.Retour_DataType;

                // The tree node carries the column returned by this call, or the local _obj when
                // it returns null. The node is added and logged whatever the result.
                Colonne _ajout = m_Source.Ajoute_Colonne_Calculee(_Fmethode.Methode.Libelle,
                       _Fmethode.Methode.Code,
                       _Fmethode.Type_Colonne,
                       _Fmethode.Retour_DataType);
                if (_ajout != null)
                {
                    _obj = _ajout;
                }
                _nd.Text = _Fmethode.Methode.Libelle;
                _nd.Tag = _obj;

                // Finds the calculated-columns root by its localized text, not by a stored
                // reference.
                TreeNode _anode = Arbre_Noeud_Calcule();
                _anode.Nodes.Add(_nd);

                Formulaire_Recalculer();

                this.ResumeLayout();
                this.Cursor = Cursors.Default;

                Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1177), ResourceStringDecoder.LookupString(1175), _obj.Libelle));

            }
            // The dialog is disposed whatever the result.
            _Fmethode.Dispose();
            _Fmethode = null;
        }
        /// <summary>
        /// Scans the root nodes and returns the first one whose text equals a localized text; it
        /// returns null when no root matches.
        /// </summary>
        private TreeNode Arbre_Noeud_Calcule()
        {
            TreeNode _nd = null;
            foreach (TreeNode _anode in vsTreeView1.Nodes)
            {
                if (_anode.Text == claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1224), ResourceStringDecoder.LookupString(1222)))
                {
                    _nd = _anode;
                    break;
                }
            }
            return _nd;
        }
        /// <summary>
        /// Reloads the compiler functions first, then rereads the data, then runs the formulas, so
        /// the formulas run against freshly compiled functions and current data.
        /// </summary>
        private void Formulaire_Recalculer()
        {
            this.Cursor = Cursors.WaitCursor;
            m_Source.getEnvironnement().Recharger_Fonctions_Compilateur();
            m_Source.Relire_Donnee(false);
            m_Source.Executer_Formules();
            this.Cursor = Cursors.Default;
        }
        /// <summary>
        /// Edits the selected calculated column. Nothing happens when no node is selected or the
        /// column is Standard. A claMethodeCalcul is built from the column, and that method and the
        /// column itself are handed to the formula dialog.
        /// </summary>
        private void Formulaire_Modifier_Methode()
        {
            Colonne _obj = null;
            claMethodeCalcul _met = null;
            if (vsTreeView1.SelectedNode == null) return;

            _obj = (Colonne)vsTreeView1.SelectedNode.Tag;

            // Standard columns come from the source schema and are edited through frm_Colonne
            // instead.
            if (_obj.Colonne_Type == eTypeColonne.Standard) return;

            _met = new claMethodeCalcul();
            _met.Libelle = _obj.Libelle;
            _met.Code = _obj.Formule_Code;
            _met.Type = eTypeMethodeCalcul.Row_Function;
            _met.Type_Retour = _obj.Data_Type_Code;


            frm_Formule _fmethode = new frm_Formule();
            _fmethode.Methode = _met;
            _fmethode.Colonne = _obj;
            _fmethode.Formulaire_Configurer(eTypeMethodeCalcul.Row_Function, false);
            _fmethode.Type_Colonne = _obj.Colonne_Type;
            _fmethode.Formulaire_Charger(m_Source);

            if (_fmethode.ShowDialog(this) == DialogResult.OK)
            {
                // The node text is set again from the column's Libelle, which the dialog may have
                // changed through the Colonne reference it was given.
                vsTreeView1.SelectedNode.Text = _obj.Libelle;

                // The return type is read back from the same _met instance that was handed to the
                // dialog.
                _obj.Data_Type_Code = _met.Type_Retour;

                Formulaire_Verifier();
                Formulaire_Recalculer();
                Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1501), ResourceStringDecoder.LookupString(1323), _obj.Libelle));

            }

            _fmethode.Dispose();
            _fmethode = null;
        }
        /// <summary>
        /// Removes the selected calculated column from the tree and from Colonnes_Calculees, then
        /// recalculates and logs the removal. Standard columns and an empty selection are ignored.
        /// </summary>
        private void Formulaire_Supprimer_Methode()
        {
            Colonne _obj = null;


            if (vsTreeView1.SelectedNode == null) return;

            _obj = (Colonne)vsTreeView1.SelectedNode.Tag;

            if (_obj.Colonne_Type == eTypeColonne.Standard) return;

            // The node is removed before the column, and _obj is kept so its Libelle can still be
            // logged.
            vsTreeView1.Nodes.Remove(vsTreeView1.SelectedNode);

            m_Source.Colonnes_Calculees.Remove(_obj);

            Formulaire_Recalculer();

            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1285), ResourceStringDecoder.LookupString(1306), _obj.Libelle));
        }
        /// <summary>
        /// Edits the before-read method when _a is 1 and the after-read method when _a is 2. The
        /// current method, or a new Boolean Source_Traitement method, is copied into the dialog. On
        /// OK it is copied back into the source, registered with the compiler under a per-source
        /// name, and logged as new or modified.
        /// </summary>
        private void Formulaire_Configurer_Methode(short _a)
        {

            claMethodeCalcul _met = null;
            frm_Formule _fmethode = new frm_Formule();
            bool Nouvelle = false;

            switch (_a)
            {
                case 1:
                    _met = m_Source.MethodeAvantLectureDonnees;
                    break;
                case 2:
                    _met = m_Source.MethodeApresLectureDonnees;
                    break;
            }

            // Nouvelle is true only when the source has no method of that kind yet. It picks
            // the "new" or "modified" log entry and the dialog mode.
            if (_fmethode.Methode == null)
            {
                _fmethode.Methode = new claMethodeCalcul();
                Nouvelle = (_met == null);
            }
            // For a value of _a other than 1 or 2, or when the method is not set, a fresh
            // source method (Source_Traitement) returning Boolean is edited.
            if (_met == null)
            {
                _met = new claMethodeCalcul();
                _met.Type = eTypeMethodeCalcul.Source_Traitement;
                _met.Type_Retour = TypeCode.Boolean;
            }
            // CopyTo fills the dialog's own instance, so the source's method is changed only on
            // OK, through the reverse copy.
            _met.CopyTo(_fmethode.Methode);

            _fmethode.Formulaire_Configurer(eTypeMethodeCalcul.Source_Traitement, Nouvelle);
            _fmethode.Formulaire_Charger(m_Source);

            if (_fmethode.ShowDialog(this) == DialogResult.OK)
            {
                switch (_a)
                {
                    case 1:
                        // The source method is created on first use, and its type is forced to
                        // Source_Traitement after the copy.
                        if (m_Source.MethodeAvantLectureDonnees == null) m_Source.MethodeAvantLectureDonnees = new claMethodeCalcul();
                        _fmethode.Methode.CopyTo(m_Source.MethodeAvantLectureDonnees);
                        m_Source.MethodeAvantLectureDonnees.Type = eTypeMethodeCalcul.Source_Traitement;
                        vtb_meth_Avant.Text = m_Source.MethodeAvantLectureDonnees.Libelle;
                        // The compiler method name is a fixed prefix followed by the source's
                        // Numero, so each source has its own name. A method already registered
                        // under that name is removed first, so the edited code is the one added;
                        // its ID is then looked up by name.
                        string _nommethode = string.Concat(ResourceStringDecoder.LookupString(1540), m_Source.Numero.ToString());
                        m_Source.getEnvironnement().Compilateur.Methodes.Remove(m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(_nommethode));
                        if (!m_Source.getEnvironnement().Compilateur.Methode_Existe(_nommethode))
                        {
                            m_Source.getEnvironnement().Compilateur.AjouteMethodeSource(_nommethode, m_Source.MethodeAvantLectureDonnees.Code);
                        }
                        m_Source.MethodeAvantLectureDonnees.ID = m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(_nommethode);
                        if (Nouvelle)
                        {
                            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1612), ResourceStringDecoder.LookupString(1838)));
                        }
                        else
                        {
                            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1813), ResourceStringDecoder.LookupString(1864)));
                        }

                        break;
                    case 2:
                        if (m_Source.MethodeApresLectureDonnees == null) m_Source.MethodeApresLectureDonnees = new claMethodeCalcul();
                        _fmethode.Methode.CopyTo(m_Source.MethodeApresLectureDonnees);
                        m_Source.MethodeApresLectureDonnees.Type = eTypeMethodeCalcul.Source_Traitement;
                        vtb_meth_Apres.Text = m_Source.MethodeApresLectureDonnees.Libelle;
                       
                        // Same per-source naming scheme as the before-read method, with a
                        // different prefix, so the two methods of one source do not share a name.
                        string _nommethodeA = string.Concat(ResourceStringDecoder.LookupString(14514), m_Source.Numero.ToString());

                        m_Source.getEnvironnement().Compilateur.Methodes.Remove(m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(_nommethodeA));
                        if (!m_Source.getEnvironnement().Compilateur.Methode_Existe(_nommethodeA))
                        {
                            m_Source.getEnvironnement().Compilateur.AjouteMethodeSource(_nommethodeA, m_Source.MethodeApresLectureDonnees.Code);
                        }
                        m_Source.MethodeApresLectureDonnees.ID = m_Source.getEnvironnement().Compilateur.get_MethodeID_ByLibelle(_nommethodeA);

                        if (Nouvelle)
                        {
                            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14561), ResourceStringDecoder.LookupString(14552)));
                        }
                        else
                        {
                            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14627), ResourceStringDecoder.LookupString(14648)));
                        }
                        break;
                }

            }
            // The compiler is recompiled whether the dialog was confirmed or cancelled.
            _fmethode.Dispose();
            ((claCompilateur)m_Source.getEnvironnement().Compilateur).ReCompile();
        }
        /// <summary>
        /// Asks for a Yes/No confirmation, then clears the before-read method when _a is true and
        /// the after-read method when it is false. The text box and its remove button are reset to
        /// match, and the removal is logged. Answering No changes nothing.
        /// </summary>
        private void Formulaire_Supprimer_Methode(bool _a)
        {
            if (MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15035), ResourceStringDecoder.LookupString(15024)),
                claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15096), ResourceStringDecoder.LookupString(15055)), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                switch (_a)
                {
                    case true:
                        m_Source.MethodeAvantLectureDonnees = null;
                        vtb_meth_Avant.Text = string.Empty;
                        vtb_meth_Avant.Rbtn2Visible = false;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15065), ResourceStringDecoder.LookupString(15070)));
                        break;
                    default:
                        m_Source.MethodeApresLectureDonnees = null;
                        vtb_meth_Apres.Text = string.Empty;
                        vtb_meth_Apres.Rbtn2Visible = false;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14862), ResourceStringDecoder.LookupString(14869)));
                        break;
                }

            }
        }
        /// <summary>
        /// Opens the source's own configuration form, preset with the current language and
        /// configuration. On OK the configuration is replaced and the data reread with true, the
        /// tree rebuilt, type choices carried over and the description refreshed. The button states
        /// are refreshed whether or not the dialog was confirmed.
        /// </summary>
        private void Formulaire_Configurer_Source()
        {
            Form_Configuration_Source _frm = m_Source.getFormulaire();
            _frm.Configurer();
            _frm.Change_Language(claAppConnect.Instance().Bag.Local.Language);
            _frm.Charger(m_Source.Configuration);

            if (_frm.ShowDialog(this) == DialogResult.OK)
            {
                Formulaire_DesactiverTraitement(true);

                // The type choices are saved before the configuration changes and restored only
                // after the reread and the tree rebuild, because the reread can produce new
                // Colonne objects for the schema.
                Savoir_Columns_Existantes();
                m_Source.Configuration = _frm.Configuration;
                m_Source.Relire_Donnee(true);
                Formulaire_VersEcran();
                Restaurer_Columns_Existantes();
                vtb_configSource.Text = m_Source.Configuration_ToString();
                Formulaire_DesactiverTraitement(false);

                Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15575), ResourceStringDecoder.LookupString(15411)));
            }
            Formulaire_Configurer();
        }
        /// <summary>
        /// Saves the Data_Type and Data_Type_Code of every schema column whose code is not
        /// TypeCode.Empty, keyed by Libelle, after clearing the previous snapshot.
        /// </summary>
        private void Savoir_Columns_Existantes()
        {
            m_Oldtypes.Clear();
            foreach (Colonne _col in m_Source.SchemaSource.Values)
            {
                if (_col.Data_Type_Code != TypeCode.Empty) m_Oldtypes.Add(_col.Libelle, new Tuple<Type, TypeCode>(_col.Data_Type, _col.Data_Type_Code));
            }

        }
        /// <summary>
        /// Gives back a saved code only to a column that has the same Libelle and the same
        /// Data_Type after the reload. For example, a column saved as Decimal with code Double gets
        /// Double back if its Data_Type is still Decimal. If the column is now String, it keeps the
        /// code the reload gave it.
        /// </summary>
        private void Restaurer_Columns_Existantes()
        {
            foreach (Colonne _col in m_Source.SchemaSource.Values)
            {
                if (m_Oldtypes.ContainsKey(_col.Libelle))
                {
                    Tuple<Type, TypeCode> test = m_Oldtypes[_col.Libelle];
                    if (test.Item1 == _col.Data_Type)
                    {
                        _col.Data_Type_Code = test.Item2;
                    }
                }
            }
        }
        /// <summary>
        /// Asks the source to open itself. It is wired to the configuration box's left button and
        /// does nothing without a source.
        /// </summary>
        private void Formulaire_OuvrirArbo()
        {
            if (m_Source == null) return;
            m_Source.Ouvrir();
        }
        /// <summary>
        /// Sets all selection-dependent state. The configuration box's left button is shown when
        /// the source allows the shortcut, and the last source error is shown in vtb_LigneEnCours
        /// when it is not blank. The column buttons and detail boxes follow the selected node: none
        /// for no selection or the untagged root, the column button for Standard columns, and
        /// modify and delete for calculated columns.
        /// </summary>
        private void Formulaire_Verifier()
        {
            Colonne _obj;

            // Visibility is set here, while Formulaire_Configurer sets whether the same button is
            // enabled.
            if (m_Source.Enable_ShortCut())
            {
                vtb_configSource.LbtnVisible = true;
            }
            else
            {
                vtb_configSource.LbtnVisible = false;
            }
            if (!string.IsNullOrWhiteSpace(m_Source.LastError))
            {
                vtb_LigneEnCours.Visible = true;
                vtb_LigneEnCours.Text = m_Source.LastError;
            }
            else vtb_LigneEnCours.Visible = false;


            if (vsTreeView1.SelectedNode == null)
            {
                btn_colonne.Enabled = false;
                btn_modifier.Enabled = false;
                btn_supprimer.Enabled = false;
                vtb_nomColonne.Visible = false;
                vtb_ordre.Visible = false;
                vtb_DataType.Visible = false;
                vtb_nomtype.Visible = false;
            }
            else
            {
                // A null Tag means the calculated-columns root, which is handled like no
                // selection.
                _obj = (Colonne)vsTreeView1.SelectedNode.Tag;
                if (_obj == null)
                {
                    btn_colonne.Enabled = false;
                    btn_modifier.Enabled = false;
                    btn_supprimer.Enabled = false;
                    vtb_nomColonne.Visible = false;
                    vtb_ordre.Visible = false;
                    vtb_DataType.Visible = false;
                    vtb_nomtype.Visible = false;
                }
                else
                {
                    vtb_nomColonne.Visible = true;
                    vtb_ordre.Visible = true;
                    vtb_DataType.Visible = true;
                    vtb_nomtype.Visible = true;
                    if (_obj.Colonne_Type == eTypeColonne.Standard)
                    {
                        btn_colonne.Enabled = true;
                        btn_modifier.Enabled = false;
                        btn_supprimer.Enabled = false;
                        vtb_nomColonne.Text = _obj.Libelle;
                        // Order is zero-based and shown one-based: Order 0 displays 1, then the
                        // source's conversion of 1 between two localized separators.
                        vtb_ordre.Text = (_obj.Order + 1).ToString() + ResourceStringDecoder.LookupString(15457) + m_Source.Converti_OrdreToString(_obj.Order + 1) + ResourceStringDecoder.LookupString(15482);
                        // The System.Type is mapped to its TypeCode and then to the standard type
                        // used for the label.
                        TypeCode _t =Type.GetTypeCode(_obj.Data_Type);
                        _t = claTypeDonnees.getTypeStandard(_t);
                        vtb_DataType.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15486), ResourceStringDecoder.LookupString(15479)) + claTypeDonnees.getLibelleStandard(_t);
                        // TypeCode.Empty means no code has been chosen, so the name box falls back
                        // to the standard type derived from Data_Type. Otherwise it shows the
                        // chosen code.
                        if (_obj.Data_Type_Code == TypeCode.Empty)
                        {
                            vtb_nomtype.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15428), ResourceStringDecoder.LookupString(15453)) + claTypeDonnees.getLibelleStandard(_t);
                        }
                        else
                        {
                            vtb_nomtype.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15428), ResourceStringDecoder.LookupString(15453)) + claTypeDonnees.getLibelleStandard(_obj.Data_Type_Code);
                        }

                    }
                    else
                    {
                        // Calculated columns have no order, so the order box is hidden, and the
                        // type label uses Data_Type_Code directly.
                        btn_colonne.Enabled = false;
                        btn_modifier.Enabled = true;
                        btn_supprimer.Enabled = true;
                        vtb_nomColonne.Text = _obj.Libelle;
                        vtb_ordre.Visible = false;
                        vtb_DataType.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15782), ResourceStringDecoder.LookupString(15745));
                        vtb_nomtype.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15428), ResourceStringDecoder.LookupString(15453)) + claTypeDonnees.getLibelleStandard(_obj.Data_Type_Code);
                    }
                }
            }
        }
        /// <summary>
        /// Routes an edit of the selected column by type: Standard columns open frm_Colonne and are
        /// logged on OK, while Colonne_Calculee and Fonction columns go to
        /// Formulaire_Modifier_Methode. Nothing happens when there is no selection or no tagged
        /// column.
        /// </summary>
        private void Formulaire_Modifier_Colonne()
        {
            frm_Colonne _fcolonne = null;
            Colonne _obj = null;
            if (vsTreeView1.SelectedNode == null) return;

            _obj = (Colonne)vsTreeView1.SelectedNode.Tag;
            if (_obj == null) return;

            if (_obj.Colonne_Type == eTypeColonne.Standard)
            {
                _fcolonne = new frm_Colonne(_obj, m_Source);
                _fcolonne.Source = m_Source;
                if (_fcolonne.ShowDialog(this) == DialogResult.OK)
                {
                    Formulaire_Verifier();
                    Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15640), ResourceStringDecoder.LookupString(15638), _obj.Libelle));
                }
                _fcolonne.Dispose();
            }
            // This is a separate check, not an else. It reads the type after the Standard branch
            // has run.
            if (_obj.Colonne_Type == eTypeColonne.Colonne_Calculee || _obj.Colonne_Type == eTypeColonne.Fonction)
            {
                Formulaire_Modifier_Methode();
            }
        }

        #endregion

        #region EVENT HANDLER

        /// <summary>
        /// Accepts the form only when the name is not blank and Test_Nom, given the source's
        /// Numero, accepts it. Each failure shows its own localized error and keeps the form open.
        /// On success the name is stored, and the DataTable is renamed when needed.
        /// </summary>
        private void btn_Ok_Click(object sender, System.EventArgs e)
        {
            // btn_Ok has CausesValidation false, so the name box's Validated handler may not have
            // run. The name is written to Libelle again below.
            if (string.IsNullOrWhiteSpace(vtb_nomEnvironnement.Text))
            {
                MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16058), ResourceStringDecoder.LookupString(16008)),
                    claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16125), ResourceStringDecoder.LookupString(16114)), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            else
            {
                if (!m_Source.getEnvironnement().Liste_Sources.Test_Nom(vtb_nomEnvironnement.Text, m_Source.Numero))
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16075), ResourceStringDecoder.LookupString(16064)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16125), ResourceStringDecoder.LookupString(16114)), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    m_Source.Libelle = vtb_nomEnvironnement.Text;
                    // Renames the environment table only when it exists under the old name and the
                    // new name is not already used. For example, if the table is named Ventes and
                    // the new name is Achats while no Achats table exists, the table and
                    // NomTableEnvironnement both become Achats. If Achats already exists, both
                    // keep the name Ventes.
                    if (m_Source.Libelle != m_Source.NomTableEnvironnement)
                    {
                        if (m_Source.getEnvironnement().Dataset.Tables.Contains(m_Source.NomTableEnvironnement))
                        {
                            DataTable _table = m_Source.getEnvironnement().Dataset.Tables[m_Source.NomTableEnvironnement];
                            if (!m_Source.getEnvironnement().Dataset.Tables.Contains(m_Source.Libelle))
                            {
                                _table.TableName = m_Source.Libelle;
                                m_Source.NomTableEnvironnement = m_Source.Libelle;
                            }
                        }
                    }
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
            }
            return;
        }
        /// <summary>
        /// Wired to vtb_meth_Avant's right button and opens the before-read method (1).
        /// </summary>
        private void btn_AvantEdit_Click(object sender, EventArgs e)
        {
            Formulaire_Configurer_Methode(1);
        }
        /// <summary>
        /// Wired to vtb_meth_Apres's right button and opens the after-read method (2).
        /// </summary>
        private void btn_ApresEdit_Click(object sender, EventArgs e)
        {
            Formulaire_Configurer_Methode(2);
        }
        /// <summary>
        /// Wired to btn_ajouter.
        /// </summary>
        private void ToolStripMenuItem3_Click(object sender, EventArgs e)
        {
            Formulaire_Ajouter_Methode();
        }
        /// <summary>
        /// Wired to btn_modifier.
        /// </summary>
        private void ToolStripMenuItem4_Click(object sender, EventArgs e)
        {
            Formulaire_Modifier_Methode();
        }
        /// <summary>
        /// Wired to btn_supprimer and calls the parameterless overload, which removes a calculated
        /// column rather than a processing method.
        /// </summary>
        private void ToolStripMenuItem5_Click(object sender, EventArgs e)
        {
            Formulaire_Supprimer_Methode();
        }
        /// <summary>
        /// Opens the configuration dialog from the source box's right button.
        /// </summary>
        private void vtb_Source_RightButtonClick(object sender, EventArgs e)
        {
            Formulaire_Configurer_Source();
        }
        /// <summary>
        /// Each new selection refreshes the buttons and the detail boxes.
        /// </summary>
        private void vsTreeView1_AfterSelect(Object sender, System.Windows.Forms.TreeViewEventArgs e)
        {
            Formulaire_Verifier();
        }
        /// <summary>
        /// Wired to btn_Arret. The selected column becomes Colonne_Arret and is shown in
        /// vtb_ColIgnorerError. Nodes without a Colonne tag, such as the calculated root, are
        /// ignored.
        /// </summary>
        private void Editer_Arret_Click(object sender, EventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                if (vsTreeView1.SelectedNode.Tag != null)
                {
                    if (vsTreeView1.SelectedNode.Tag is Colonne)
                    {
                        m_Source.Colonne_Arret = (Colonne)vsTreeView1.SelectedNode.Tag;
                        vtb_ColIgnorerError.Text = m_Source.Colonne_Arret.Libelle;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15908), ResourceStringDecoder.LookupString(15872)));
                    }
                }
            }
        }
        /// <summary>
        /// Wired to btn_Valide. The selected column becomes Colonne_A_Ignorer and is shown in
        /// vtb_ColRetourValide, under the same tag checks.
        /// </summary>
        private void Editer_OK_Click(object sender, EventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                if (vsTreeView1.SelectedNode.Tag != null)
                {
                    if (vsTreeView1.SelectedNode.Tag is Colonne)
                    {
                        m_Source.Colonne_A_Ignorer = (Colonne)vsTreeView1.SelectedNode.Tag;
                        vtb_ColRetourValide.Text = m_Source.Colonne_A_Ignorer.Libelle;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15984), ResourceStringDecoder.LookupString(15950)));
                    }
                }
            }
        }
        /// <summary>
        /// Wired to btn_Erreur, which the designer hides. The selected column becomes
        /// Colonne_Cloturer and is shown in vtb_ColJetErreur.
        /// </summary>
        private void Editer_KO_Click(object sender, EventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                if (vsTreeView1.SelectedNode.Tag != null)
                {
                    if (vsTreeView1.SelectedNode.Tag is Colonne)
                    {
                        m_Source.Colonne_Cloturer = (Colonne)vsTreeView1.SelectedNode.Tag;
                        vtb_ColJetErreur.Text = m_Source.Colonne_Cloturer.Libelle;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16263), ResourceStringDecoder.LookupString(16284)));
                    }
                }
            }
        }
        /// <summary>
        /// Wired to btn_Annuler, which the designer hides. The selected column becomes
        /// Colonne_Annuler and is shown in vtb_ColRetourAnnule.
        /// </summary>
        private void Editer_Annuler_Click(object sender, EventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                if (vsTreeView1.SelectedNode.Tag != null)
                {
                    if (vsTreeView1.SelectedNode.Tag is Colonne)
                    {
                        m_Source.Colonne_Annuler = (Colonne)vsTreeView1.SelectedNode.Tag;
                        vtb_ColRetourAnnule.Text = m_Source.Colonne_Annuler.Libelle;
                        Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12475), ResourceStringDecoder.LookupString(12425)));
                    }
                }
            }
        }
        /// <summary>
        /// Wired to the second right button of vtb_ColIgnorerError. It clears Colonne_Arret and its
        /// box, and logs the change.
        /// </summary>
        private void btn_colArretSupprimer_Click(object sender, EventArgs e)
        {
            m_Source.Colonne_Arret = null;
            vtb_ColIgnorerError.Text = string.Empty;
            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12512), ResourceStringDecoder.LookupString(12834)));
        }
        /// <summary>
        /// Wired to the second right button of vtb_ColRetourValide. It clears Colonne_A_Ignorer.
        /// </summary>
        private void btn_colValideSupprimer_Click(object sender, EventArgs e)
        {
            m_Source.Colonne_A_Ignorer = null;
            vtb_ColRetourValide.Text = string.Empty;
            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12806), ResourceStringDecoder.LookupString(12820)));
        }
        /// <summary>
        /// Wired to the second right button of vtb_ColJetErreur. It clears Colonne_Cloturer.
        /// </summary>
        private void btn_colErreurSupprimer_Click(object sender, EventArgs e)
        {
            m_Source.Colonne_Cloturer = null;
            vtb_ColJetErreur.Text = string.Empty;
            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12865), ResourceStringDecoder.LookupString(12895)));
        }
        /// <summary>
        /// A double-click and the column button both lead to Formulaire_Modifier_Colonne, which
        /// picks the editor from the column type.
        /// </summary>
        private void vsTreeView1_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                Formulaire_Modifier_Colonne();
            }
        }
        private void btn_colonne_Click(object sender, EventArgs e)
        {
            if (vsTreeView1.SelectedNode != null)
            {
                Formulaire_Modifier_Colonne();
            }
        }

        private void btn_OuvrirArboSource_Click(object sender, EventArgs e)
        {
            Formulaire_OuvrirArbo();
        }

        private void btn_ConfigurerSource_Click(object sender, EventArgs e)
        {
            Formulaire_Configurer_Source();
        }
        /// <summary>
        /// Reaches the form because KeyPreview is set, so Escape closes with Cancel from any
        /// focused control.
        /// </summary>
        private void frm_Source_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                this.DialogResult = DialogResult.Cancel;
                Close();
            }
        }
        #endregion

        /// <summary>
        /// Besides the designer components, it detaches M_Source_Error, because the source can
        /// outlive this form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            if (disposing && m_Source != null)
            {
                m_Source.Error -= M_Source_Error;
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Wired to the second right button of vtb_ColRetourAnnule. It clears Colonne_Annuler.
        /// </summary>
        private void btn_ColSupprimer_Click(object sender, EventArgs e)
        {
            m_Source.Colonne_Annuler = null;
            vtb_ColRetourAnnule.Text = string.Empty;
            Log(Connect.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(13193), ResourceStringDecoder.LookupString(13198)));

        }

        /// <summary>
        /// Remove buttons of the two method boxes: true targets the before-read method, false the
        /// after-read one.
        /// </summary>
        private void btn_AvantSupprimer_Click(object sender, EventArgs e)
        {
            Formulaire_Supprimer_Methode(true);
        }

        private void btn_ApresSupprimer_Click(object sender, EventArgs e)
        {
            Formulaire_Supprimer_Methode(false);

        }

        /// <summary>
        /// Copies the typed name into the source as soon as the box validates, before OK is
        /// pressed.
        /// </summary>
        private void vtb_nomEnvironnement_Validated(object sender, EventArgs e)
        {
            m_Source.Libelle = vtb_nomEnvironnement.Text;
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Creates and places the controls and wires their events. btn_Ok does not trigger
        /// validation. KeyPreview is on for the Escape handler. The configuration box's left and
        /// right buttons open the source and its configuration dialog. Two of the outcome buttons
        /// and their boxes start hidden.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Source));
            this.btn_Ok = new Button();
            this.vsTreeView1 = new VSTreeView();
            this.lbl_Colonnes = new Label();
            this.vtb_nomEnvironnement = new VSTextBox();
            this.btn_colonne = new Button();
            this.vtb_Source = new VSTextBox();
            this.btn_Annuler = new Button();
            this.btn_Erreur = new Button();
            this.btn_Valide = new Button();
            this.btn_Arret = new Button();
            this.vtb_ColRetourAnnule = new VSTextBox();
            this.vtb_ColJetErreur = new VSTextBox();
            this.vtb_ColRetourValide = new VSTextBox();
            this.vtb_ColIgnorerError = new VSTextBox();
            this.vtb_meth_Apres = new VSTextBox();
            this.vtb_meth_Avant = new VSTextBox();
            this.btn_supprimer = new Button();
            this.btn_modifier = new Button();
            this.btn_ajouter = new Button();
            this.vtb_configSource = new VSTextBox();
            this.vtb_nomColonne = new VSTextBox();
            this.vtb_ordre = new VSTextBox();
            this.vtb_DataType = new VSTextBox();
            this.vtb_nomtype = new VSTextBox();
            this.vgb_Colonnes = new GroupBox();
            this.vtb_LigneEnCours = new VSTextBox();
            this.vgb_Colonnes.SuspendLayout();
            this.SuspendLayout();
            // 
            // btn_Ok
            // 
            this.btn_Ok.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btn_Ok.CausesValidation = false;
            this.btn_Ok.Location = new Point(617, 591);
            this.btn_Ok.Name = ResourceStringDecoder.LookupString(13097);
            this.btn_Ok.Size = new Size(75, 23);
            this.btn_Ok.TabIndex = 21;
            this.btn_Ok.Text = ResourceStringDecoder.LookupString(13115);
            this.btn_Ok.UseVisualStyleBackColor = true;
            this.btn_Ok.Click += new EventHandler(this.btn_Ok_Click);
            // 
            // vsTreeView1
            // 
            this.vsTreeView1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.vsTreeView1.Location = new Point(10, 122);
            this.vsTreeView1.Name = ResourceStringDecoder.LookupString(13116);
            this.vsTreeView1.SelectedNodesList = (List<TreeNode>)resources.GetObject(ResourceStringDecoder.LookupString(13065));
            this.vsTreeView1.Size = new Size(169, 490);
            this.vsTreeView1.TabIndex = 3;
            this.vsTreeView1.AfterSelect += new TreeViewEventHandler(this.vsTreeView1_AfterSelect);
            this.vsTreeView1.NodeMouseDoubleClick += new TreeNodeMouseClickEventHandler(this.vsTreeView1_NodeMouseDoubleClick);
            // 
            // lbl_Colonnes
            // 
            this.lbl_Colonnes.AutoSize = true;
            this.lbl_Colonnes.Location = new Point(12, 102);
            this.lbl_Colonnes.Name = ResourceStringDecoder.LookupString(13076);
            this.lbl_Colonnes.Size = new Size(112, 13);
            this.lbl_Colonnes.TabIndex = 4;
            this.lbl_Colonnes.Text = ResourceStringDecoder.LookupString(13176);
            // 
            // vtb_nomEnvironnement
            // 
            this.vtb_nomEnvironnement.Autoscaling = true;
            this.vtb_nomEnvironnement.BoxWidth = 330;
            this.vtb_nomEnvironnement.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_nomEnvironnement.LabelText = ResourceStringDecoder.LookupString(13450);
            this.vtb_nomEnvironnement.Location = new Point(15, 12);
            this.vtb_nomEnvironnement.Name = ResourceStringDecoder.LookupString(13831);
            this.vtb_nomEnvironnement.ShowTooltipOnText = true;
            this.vtb_nomEnvironnement.Size = new Size(552, 20);
            this.vtb_nomEnvironnement.TabIndex = 0;
            this.vtb_nomEnvironnement.ToolTipLButton = "";
            this.vtb_nomEnvironnement.ToolTipRButton = "";
            this.vtb_nomEnvironnement.ToolTipRButton2 = "";
            this.vtb_nomEnvironnement.Validated += new EventHandler(this.vtb_nomEnvironnement_Validated);
            // 
            // btn_colonne
            // 
            this.btn_colonne.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_colonne.Image = Properties.Resources.data_creer16;
            this.btn_colonne.ImageAlign = ContentAlignment.MiddleLeft;
            this.btn_colonne.Location = new Point(185, 171);
            this.btn_colonne.Name = ResourceStringDecoder.LookupString(13843);
            this.btn_colonne.Size = new Size(191, 28);
            this.btn_colonne.TabIndex = 8;
            this.btn_colonne.Text = ResourceStringDecoder.LookupString(13926);
            this.btn_colonne.UseVisualStyleBackColor = true;
            this.btn_colonne.Click += new EventHandler(this.btn_colonne_Click);
            // 
            // vtb_Source
            // 
            this.vtb_Source.Autoscaling = true;
            this.vtb_Source.BoxWidth = 330;
            this.vtb_Source.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_Source.LabelText = ResourceStringDecoder.LookupString(13888);
            this.vtb_Source.Location = new Point(15, 38);
            this.vtb_Source.Name = ResourceStringDecoder.LookupString(10348);
            this.vtb_Source.ReadOnly = true;
            this.vtb_Source.ShowTooltipOnText = true;
            this.vtb_Source.Size = new Size(552, 20);
            this.vtb_Source.TabIndex = 1;
            this.vtb_Source.ToolTipLButton = "";
            this.vtb_Source.ToolTipRButton = "";
            this.vtb_Source.ToolTipRButton2 = "";
            this.vtb_Source.RightButtonClick += new EventHandler(this.vtb_Source_RightButtonClick);
            // 
            // btn_Annuler
            // 
            this.btn_Annuler.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_Annuler.Image = Properties.Resources.fleche_set3_next16;
            this.btn_Annuler.Location = new Point(185, 389);
            this.btn_Annuler.Name = ResourceStringDecoder.LookupString(10364);
            this.btn_Annuler.Size = new Size(37, 23);
            this.btn_Annuler.TabIndex = 18;
            this.btn_Annuler.UseVisualStyleBackColor = true;
            this.btn_Annuler.Visible = false;
            this.btn_Annuler.Click += new EventHandler(this.Editer_Annuler_Click);
            // 
            // btn_Erreur
            // 
            this.btn_Erreur.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_Erreur.Image = Properties.Resources.fleche_set3_next16;
            this.btn_Erreur.Location = new Point(185, 360);
            this.btn_Erreur.Name = ResourceStringDecoder.LookupString(10304);
            this.btn_Erreur.Size = new Size(37, 23);
            this.btn_Erreur.TabIndex = 16;
            this.btn_Erreur.UseVisualStyleBackColor = true;
            this.btn_Erreur.Visible = false;
            this.btn_Erreur.Click += new EventHandler(this.Editer_KO_Click);
            // 
            // btn_Valide
            // 
            this.btn_Valide.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_Valide.Image = Properties.Resources.fleche_set3_next16;
            this.btn_Valide.Location = new Point(185, 334);
            this.btn_Valide.Name = ResourceStringDecoder.LookupString(10327);
            this.btn_Valide.Size = new Size(37, 23);
            this.btn_Valide.TabIndex = 14;
            this.btn_Valide.UseVisualStyleBackColor = true;
            this.btn_Valide.Click += new EventHandler(this.Editer_OK_Click);
            // 
            // btn_Arret
            // 
            this.btn_Arret.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_Arret.Image = Properties.Resources.fleche_set3_next16;
            this.btn_Arret.Location = new Point(185, 308);
            this.btn_Arret.Name = ResourceStringDecoder.LookupString(10678);
            this.btn_Arret.Size = new Size(37, 23);
            this.btn_Arret.TabIndex = 12;
            this.btn_Arret.UseVisualStyleBackColor = true;
            this.btn_Arret.Click += new EventHandler(this.Editer_Arret_Click);
            // 
            // vtb_ColRetourAnnule
            // 
            this.vtb_ColRetourAnnule.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_ColRetourAnnule.Autoscaling = true;
            this.vtb_ColRetourAnnule.BoxWidth = 200;
            this.vtb_ColRetourAnnule.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_ColRetourAnnule.LabelText = ResourceStringDecoder.LookupString(10648);
            this.vtb_ColRetourAnnule.Location = new Point(249, 392);
            this.vtb_ColRetourAnnule.Name = ResourceStringDecoder.LookupString(10730);
            this.vtb_ColRetourAnnule.Rbtn2Image = (Image)resources.GetObject(ResourceStringDecoder.LookupString(10750));
            this.vtb_ColRetourAnnule.Rbtn2Visible = true;
            this.vtb_ColRetourAnnule.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(10540));
            this.vtb_ColRetourAnnule.ReadOnly = true;
            this.vtb_ColRetourAnnule.ShowTooltipOnText = true;
            this.vtb_ColRetourAnnule.Size = new Size(356, 20);
            this.vtb_ColRetourAnnule.TabIndex = 19;
            this.vtb_ColRetourAnnule.ToolTipLButton = "";
            this.vtb_ColRetourAnnule.ToolTipRButton = "";
            this.vtb_ColRetourAnnule.ToolTipRButton2 = "";
            this.vtb_ColRetourAnnule.Visible = false;
            this.vtb_ColRetourAnnule.RightButton2Click += new EventHandler(this.btn_ColSupprimer_Click);
            // 
            // vtb_ColJetErreur
            // 
            this.vtb_ColJetErreur.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_ColJetErreur.Autoscaling = true;
            this.vtb_ColJetErreur.BoxWidth = 200;
            this.vtb_ColJetErreur.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_ColJetErreur.LabelText = ResourceStringDecoder.LookupString(10499);
            this.vtb_ColJetErreur.Location = new Point(249, 363);
            this.vtb_ColJetErreur.Name = ResourceStringDecoder.LookupString(10623);
            this.vtb_ColJetErreur.Rbtn2Image = (Image)resources.GetObject(ResourceStringDecoder.LookupString(10587));
            this.vtb_ColJetErreur.Rbtn2Visible = true;
            this.vtb_ColJetErreur.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(10939));
            this.vtb_ColJetErreur.ReadOnly = true;
            this.vtb_ColJetErreur.ShowTooltipOnText = true;
            this.vtb_ColJetErreur.Size = new Size(356, 20);
            this.vtb_ColJetErreur.TabIndex = 17;
            this.vtb_ColJetErreur.ToolTipLButton = "";
            this.vtb_ColJetErreur.ToolTipRButton = "";
            this.vtb_ColJetErreur.ToolTipRButton2 = "";
            this.vtb_ColJetErreur.Visible = false;
            this.vtb_ColJetErreur.RightButton2Click += new EventHandler(this.btn_colErreurSupprimer_Click);
            // 
            // vtb_ColRetourValide
            // 
            this.vtb_ColRetourValide.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_ColRetourValide.Autoscaling = true;
            this.vtb_ColRetourValide.BoxWidth = 200;
            this.vtb_ColRetourValide.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_ColRetourValide.LabelText = ResourceStringDecoder.LookupString(10986);
            this.vtb_ColRetourValide.Location = new Point(249, 337);
            this.vtb_ColRetourValide.Name = ResourceStringDecoder.LookupString(11190);
            this.vtb_ColRetourValide.Rbtn2Image = (Image)resources.GetObject(ResourceStringDecoder.LookupString(11247));
            this.vtb_ColRetourValide.Rbtn2Visible = true;
            this.vtb_ColRetourValide.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(11060));
            this.vtb_ColRetourValide.ReadOnly = true;
            this.vtb_ColRetourValide.ShowTooltipOnText = true;
            this.vtb_ColRetourValide.Size = new Size(356, 20);
            this.vtb_ColRetourValide.TabIndex = 15;
            this.vtb_ColRetourValide.ToolTipLButton = "";
            this.vtb_ColRetourValide.ToolTipRButton = "";
            this.vtb_ColRetourValide.ToolTipRButton2 = "";
            this.vtb_ColRetourValide.RightButton2Click += new EventHandler(this.btn_colValideSupprimer_Click);
            // 
            // vtb_ColIgnorerError
            // 
            this.vtb_ColIgnorerError.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_ColIgnorerError.Autoscaling = true;
            this.vtb_ColIgnorerError.BoxWidth = 200;
            this.vtb_ColIgnorerError.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_ColIgnorerError.LabelText = ResourceStringDecoder.LookupString(11029);
            this.vtb_ColIgnorerError.Location = new Point(249, 308);
            this.vtb_ColIgnorerError.Name = ResourceStringDecoder.LookupString(11339);
            this.vtb_ColIgnorerError.Rbtn2Image = (Image)resources.GetObject(ResourceStringDecoder.LookupString(11700));
            this.vtb_ColIgnorerError.Rbtn2Visible = true;
            this.vtb_ColIgnorerError.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(11723));
            this.vtb_ColIgnorerError.ReadOnly = true;
            this.vtb_ColIgnorerError.ShowTooltipOnText = true;
            this.vtb_ColIgnorerError.Size = new Size(356, 20);
            this.vtb_ColIgnorerError.TabIndex = 13;
            this.vtb_ColIgnorerError.ToolTipLButton = "";
            this.vtb_ColIgnorerError.ToolTipRButton = "";
            this.vtb_ColIgnorerError.ToolTipRButton2 = "";
            this.vtb_ColIgnorerError.RightButton2Click += new EventHandler(this.btn_colArretSupprimer_Click);
            // 
            // vtb_meth_Apres
            // 
            this.vtb_meth_Apres.Autoscaling = true;
            this.vtb_meth_Apres.BoxLeft = 137;
            this.vtb_meth_Apres.BoxWidth = 200;
            this.vtb_meth_Apres.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_meth_Apres.LabelText = ResourceStringDecoder.LookupString(11564);
            this.vtb_meth_Apres.Location = new Point(42, 45);
            this.vtb_meth_Apres.Name = ResourceStringDecoder.LookupString(12071);
            this.vtb_meth_Apres.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(12033));
            this.vtb_meth_Apres.RbtnVisible = true;
            this.vtb_meth_Apres.ReadOnly = true;
            this.vtb_meth_Apres.ShowTooltipOnText = true;
            this.vtb_meth_Apres.Size = new Size(378, 20);
            this.vtb_meth_Apres.TabIndex = 1;
            this.vtb_meth_Apres.ToolTipLButton = "";
            this.vtb_meth_Apres.ToolTipRButton = "";
            this.vtb_meth_Apres.ToolTipRButton2 = "";
            this.vtb_meth_Apres.RightButtonClick += new EventHandler(this.btn_ApresEdit_Click);
            this.vtb_meth_Apres.RightButton2Click += new EventHandler(this.btn_ApresSupprimer_Click);
            // 
            // vtb_meth_Avant
            // 
            this.vtb_meth_Avant.Autoscaling = true;
            this.vtb_meth_Avant.BoxLeft = 137;
            this.vtb_meth_Avant.BoxWidth = 200;
            this.vtb_meth_Avant.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_meth_Avant.LabelText = ResourceStringDecoder.LookupString(8574);
            this.vtb_meth_Avant.Location = new Point(42, 19);
            this.vtb_meth_Avant.Name = ResourceStringDecoder.LookupString(8540);
            this.vtb_meth_Avant.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(9573));
            this.vtb_meth_Avant.RbtnVisible = true;
            this.vtb_meth_Avant.ReadOnly = true;
            this.vtb_meth_Avant.ShowTooltipOnText = true;
            this.vtb_meth_Avant.Size = new Size(378, 20);
            this.vtb_meth_Avant.TabIndex = 0;
            this.vtb_meth_Avant.ToolTipLButton = "";
            this.vtb_meth_Avant.ToolTipRButton = "";
            this.vtb_meth_Avant.ToolTipRButton2 = "";
            this.vtb_meth_Avant.RightButtonClick += new EventHandler(this.btn_AvantEdit_Click);
            this.vtb_meth_Avant.RightButton2Click += new EventHandler(this.btn_AvantSupprimer_Click);
            // 
            // btn_supprimer
            // 
            this.btn_supprimer.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_supprimer.Image = Properties.Resources.data_supprimer16;
            this.btn_supprimer.ImageAlign = ContentAlignment.MiddleLeft;
            this.btn_supprimer.Location = new Point(185, 273);
            this.btn_supprimer.Name = ResourceStringDecoder.LookupString(22695);
            this.btn_supprimer.Size = new Size(191, 28);
            this.btn_supprimer.TabIndex = 11;
            this.btn_supprimer.Text = ResourceStringDecoder.LookupString(22681);
            this.btn_supprimer.UseVisualStyleBackColor = true;
            this.btn_supprimer.Click += new EventHandler(this.ToolStripMenuItem5_Click);
            // 
            // btn_modifier
            // 
            this.btn_modifier.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_modifier.Image = Properties.Resources.data_modifier16;
            this.btn_modifier.ImageAlign = ContentAlignment.MiddleLeft;
            this.btn_modifier.Location = new Point(185, 239);
            this.btn_modifier.Name = ResourceStringDecoder.LookupString(22778);
            this.btn_modifier.Size = new Size(191, 28);
            this.btn_modifier.TabIndex = 10;
            this.btn_modifier.Text = ResourceStringDecoder.LookupString(22748);
            this.btn_modifier.UseVisualStyleBackColor = true;
            this.btn_modifier.Click += new EventHandler(this.ToolStripMenuItem4_Click);
            // 
            // btn_ajouter
            // 
            this.btn_ajouter.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.btn_ajouter.Image = Properties.Resources.data_creer16;
            this.btn_ajouter.ImageAlign = ContentAlignment.MiddleLeft;
            this.btn_ajouter.Location = new Point(184, 205);
            this.btn_ajouter.Name = ResourceStringDecoder.LookupString(22795);
            this.btn_ajouter.Size = new Size(192, 28);
            this.btn_ajouter.TabIndex = 9;
            this.btn_ajouter.Text = ResourceStringDecoder.LookupString(22892);
            this.btn_ajouter.UseVisualStyleBackColor = true;
            this.btn_ajouter.Click += new EventHandler(this.ToolStripMenuItem3_Click);
            // 
            // vtb_configSource
            // 
            this.vtb_configSource.Autoscaling = true;
            this.vtb_configSource.BoxWidth = 330;
            this.vtb_configSource.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_configSource.LabelText = ResourceStringDecoder.LookupString(22877);
            this.vtb_configSource.LbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(23172));
            this.vtb_configSource.LbtnVisible = true;
            this.vtb_configSource.Location = new Point(15, 64);
            this.vtb_configSource.Name = ResourceStringDecoder.LookupString(23264);
            this.vtb_configSource.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(23779));
            this.vtb_configSource.RbtnVisible = true;
            this.vtb_configSource.ReadOnly = true;
            this.vtb_configSource.ShowTooltipOnText = true;
            this.vtb_configSource.Size = new Size(571, 20);
            this.vtb_configSource.TabIndex = 2;
            this.vtb_configSource.ToolTipLButton = "";
            this.vtb_configSource.ToolTipRButton = "";
            this.vtb_configSource.ToolTipRButton2 = "";
            this.vtb_configSource.LeftButtonClick += new EventHandler(this.btn_OuvrirArboSource_Click);
            this.vtb_configSource.RightButtonClick += new EventHandler(this.btn_ConfigurerSource_Click);
            // 
            // vtb_nomColonne
            // 
            this.vtb_nomColonne.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_nomColonne.Autoscaling = true;
            this.vtb_nomColonne.BoxWidth = 200;
            this.vtb_nomColonne.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_nomColonne.Location = new Point(184, 122);
            this.vtb_nomColonne.Name = ResourceStringDecoder.LookupString(23759);
            this.vtb_nomColonne.ReadOnly = true;
            this.vtb_nomColonne.ShowTooltipOnText = true;
            this.vtb_nomColonne.Size = new Size(201, 20);
            this.vtb_nomColonne.TabIndex = 4;
            this.vtb_nomColonne.ToolTipLButton = "";
            this.vtb_nomColonne.ToolTipRButton = "";
            this.vtb_nomColonne.ToolTipRButton2 = "";
            // 
            // vtb_ordre
            // 
            this.vtb_ordre.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_ordre.Autoscaling = true;
            this.vtb_ordre.BoxWidth = 200;
            this.vtb_ordre.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_ordre.Location = new Point(404, 122);
            this.vtb_ordre.Name = ResourceStringDecoder.LookupString(23775);
            this.vtb_ordre.ReadOnly = true;
            this.vtb_ordre.ShowTooltipOnText = true;
            this.vtb_ordre.Size = new Size(201, 20);
            this.vtb_ordre.TabIndex = 5;
            this.vtb_ordre.ToolTipLButton = "";
            this.vtb_ordre.ToolTipRButton = "";
            this.vtb_ordre.ToolTipRButton2 = "";
            // 
            // vtb_DataType
            // 
            this.vtb_DataType.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_DataType.Autoscaling = true;
            this.vtb_DataType.BoxWidth = 200;
            this.vtb_DataType.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_DataType.Location = new Point(185, 148);
            this.vtb_DataType.Name = ResourceStringDecoder.LookupString(23585);
            this.vtb_DataType.ReadOnly = true;
            this.vtb_DataType.ShowTooltipOnText = true;
            this.vtb_DataType.Size = new Size(201, 20);
            this.vtb_DataType.TabIndex = 6;
            this.vtb_DataType.ToolTipLButton = "";
            this.vtb_DataType.ToolTipRButton = "";
            this.vtb_DataType.ToolTipRButton2 = "";
            // 
            // vtb_nomtype
            // 
            this.vtb_nomtype.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_nomtype.Autoscaling = true;
            this.vtb_nomtype.BoxWidth = 200;
            this.vtb_nomtype.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_nomtype.Location = new Point(404, 148);
            this.vtb_nomtype.Name = ResourceStringDecoder.LookupString(23605);
            this.vtb_nomtype.ReadOnly = true;
            this.vtb_nomtype.ShowTooltipOnText = true;
            this.vtb_nomtype.Size = new Size(201, 20);
            this.vtb_nomtype.TabIndex = 7;
            this.vtb_nomtype.ToolTipLButton = "";
            this.vtb_nomtype.ToolTipRButton = "";
            this.vtb_nomtype.ToolTipRButton2 = "";
            // 
            // vgb_Colonnes
            // 
            this.vgb_Colonnes.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vgb_Colonnes.Controls.Add(this.vtb_meth_Apres);
            this.vgb_Colonnes.Controls.Add(this.vtb_meth_Avant);
            this.vgb_Colonnes.Location = new Point(185, 425);
            this.vgb_Colonnes.Name = ResourceStringDecoder.LookupString(23576);
            this.vgb_Colonnes.Size = new Size(432, 78);
            this.vgb_Colonnes.TabIndex = 31;
            this.vgb_Colonnes.TabStop = false;
            this.vgb_Colonnes.Text = ResourceStringDecoder.LookupString(23573);
            // 
            // vtb_LigneEnCours
            // 
            this.vtb_LigneEnCours.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.vtb_LigneEnCours.Autoscaling = true;
            this.vtb_LigneEnCours.BoxWidth = 500;
            this.vtb_LigneEnCours.LabelFont = new Font(ResourceStringDecoder.LookupString(13486), 8.25f);
            this.vtb_LigneEnCours.Location = new Point(185, 518);
            this.vtb_LigneEnCours.Multiline = true;
            this.vtb_LigneEnCours.Name = ResourceStringDecoder.LookupString(23655);
            this.vtb_LigneEnCours.ReadOnly = true;
            this.vtb_LigneEnCours.Scrollbars = ScrollBars.Both;
            this.vtb_LigneEnCours.ShowTooltipOnText = true;
            this.vtb_LigneEnCours.Size = new Size(501, 67);
            this.vtb_LigneEnCours.TabIndex = 20;
            this.vtb_LigneEnCours.ToolTipLButton = "";
            this.vtb_LigneEnCours.ToolTipRButton = "";
            this.vtb_LigneEnCours.ToolTipRButton2 = "";
            // 
            // frm_Source
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(704, 626);
            this.Controls.Add(this.vtb_LigneEnCours);
            this.Controls.Add(this.vgb_Colonnes);
            this.Controls.Add(this.vtb_nomtype);
            this.Controls.Add(this.vtb_DataType);
            this.Controls.Add(this.vtb_ordre);
            this.Controls.Add(this.vtb_nomColonne);
            this.Controls.Add(this.vtb_configSource);
            this.Controls.Add(this.btn_colonne);
            this.Controls.Add(this.vtb_Source);
            this.Controls.Add(this.btn_Annuler);
            this.Controls.Add(this.btn_Erreur);
            this.Controls.Add(this.btn_Valide);
            this.Controls.Add(this.btn_Arret);
            this.Controls.Add(this.vtb_ColRetourAnnule);
            this.Controls.Add(this.vtb_ColJetErreur);
            this.Controls.Add(this.vtb_ColRetourValide);
            this.Controls.Add(this.vtb_ColIgnorerError);
            this.Controls.Add(this.vtb_nomEnvironnement);
            this.Controls.Add(this.btn_supprimer);
            this.Controls.Add(this.btn_modifier);
            this.Controls.Add(this.btn_ajouter);
            this.Controls.Add(this.lbl_Colonnes);
            this.Controls.Add(this.vsTreeView1);
            this.Controls.Add(this.btn_Ok);
            this.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(23664));
            this.KeyPreview = true;
            this.MinimumSize = new Size(720, 664);
            this.Name = ResourceStringDecoder.LookupString(23629);
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = ResourceStringDecoder.LookupString(23622);
            this.KeyDown += new KeyEventHandler(this.frm_Source_KeyDown);
            this.vgb_Colonnes.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
