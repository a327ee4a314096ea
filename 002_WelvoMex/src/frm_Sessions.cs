/*
 * Shows a window listing sessions in a grid, with a filter bar, sortable columns, a context menu
 * and a purge action. After construction, Formulaire_Configurer builds the columns, loads the
 * sessions through the application's Session_Management service and applies a descending initial
 * sort. Each filter change reloads the list from the service using the bar's criteria, then
 * reapplies the last sort, whose column and direction are kept in two fields shared by the filter
 * and sort code. Double-click and the context menu open a treatments view or an actions view for
 * the selected session. The delete button purges sessions up to a chosen date, then reloads the
 * grid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;
using AppConnect.Generique;
using ObvaLio;
using WelvoMex.Entity;

namespace WelvoMex
{
    /// <summary>
    /// filtre sur les planifications et vue dans la structure des actions
    /// </summary>
    public class frm_Sessions : Form
    {
        /// <summary>
        /// Application context supplying Session_Management and Bag; only the second constructor
        /// sets it, and the grid setup and purge code dereference it, so they need that
        /// constructor.
        /// </summary>
        private AppConnect.claAppConnect _Application;

        /// <summary>
        /// Data property name of the column last passed to Trier_Les_Sessions; it records the sort
        /// column, and Filtre_FilterChanged reapplies the sort only when this is not empty or
        /// whitespace.
        /// </summary>
        private string _Nom_Colonne_Filtre;
        /// <summary>
        /// Direction of that last sort, reused together with the column name after each filter
        /// change.
        /// </summary>
        private ListSortDirection _Ordre_De_Sort;

        private VSDataGridView datagridview;
        private Label Label_Filtre;
        private VSDataGridViewFilterBar Filtre;
        private Button buQuit;
        private BindingSource bindingsource_sessions;
        private Button buDelete;
        private IContainer components = null;

        /// <summary>
        /// Builds the controls and sets the localised texts through the application singleton, so
        /// this works before any application reference is stored; the sort state starts as an empty
        /// column name, ascending.
        /// </summary>
        public frm_Sessions()
        {
            this.InitializeComponent();
            this.Formulaire_Localiser();

            this._Nom_Colonne_Filtre = string.Empty;
            this._Ordre_De_Sort = ListSortDirection.Ascending;
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so the controls exist before the
        /// application reference used by the grid and purge code is stored.
        /// </summary>
        public frm_Sessions(AppConnect.claAppConnect p_Application)
            : this()
        {
            this._Application = p_Application;
        }

        /// <summary>
        /// Must run after construction with an application reference, because the grid setup
        /// queries its session service; texts are localised again after the columns are added.
        /// </summary>
        public void Formulaire_Configurer()
        {
            this.Configurer_Datagridview();
            this.Formulaire_Localiser();
        }

        public void Formulaire_Localiser()
        {
            // Each text comes from the singleton's local text catalog, looked up by the resource
            // category and two keys.
            this.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4331), ResourceStringDecoder.LookupString(4386));
            this.Label_Filtre.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4352), ResourceStringDecoder.LookupString(4377));
            this.buQuit.Text = AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4458), ResourceStringDecoder.LookupString(4451));
        }

        public void Formulaire_Valider()
        {
        }

        /// <summary>
        /// Configure les colonnes du gridview
        /// </summary>
        private void Configurer_Datagridview()
        {
            // Adds the columns in display order; each AddColumn call gets a localised header, the
            // bound property name, a column type, a width, and two more arguments passed as true
            // and null.
            this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4452), ResourceStringDecoder.LookupString(4477)), ResourceStringDecoder.LookupString(4470), eTextBoxColumnType.Integer, 100, true, null);
            this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4419), ResourceStringDecoder.LookupString(4440)), ResourceStringDecoder.LookupString(4433), eTextBoxColumnType.Date, 100, true, null);
            this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4736), ResourceStringDecoder.LookupString(4761)), ResourceStringDecoder.LookupString(4761), eTextBoxColumnType.Date, 100, true, null);
            VSDataGridViewColumn column = this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4765), ResourceStringDecoder.LookupString(4754)), ResourceStringDecoder.LookupString(4754), eTextBoxColumnType.String, 100, true, null);
            // With Fill mode, the string columns share whatever width the fixed-size columns leave
            // over.
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            column = this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4858), ResourceStringDecoder.LookupString(4851)), ResourceStringDecoder.LookupString(4851), eTextBoxColumnType.String, 100, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            column = this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4803), ResourceStringDecoder.LookupString(4968)), ResourceStringDecoder.LookupString(4975), eTextBoxColumnType.String, 100, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

            column = this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4986), ResourceStringDecoder.LookupString(4936)), ResourceStringDecoder.LookupString(5173), eTextBoxColumnType.Integer, 80, true, null);
            // The last two integer columns cannot be sorted by clicking their headers.
            column.SortMode = DataGridViewColumnSortMode.NotSortable;

            column = this.datagridview.AddColumn(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(5142), ResourceStringDecoder.LookupString(5567)), ResourceStringDecoder.LookupString(5529), eTextBoxColumnType.Integer, 80, true, null);
            column.SortMode = DataGridViewColumnSortMode.NotSortable;

            // An empty filter list asks the service for sessions without any criteria from the
            // bar.
            this.datagridview.DataSource = this._Application.Session_Management.getListeSessions(new List<Filter>());
            // Linking the bar to this grid makes its filter events drive Filtre_FilterChanged;
            // Action_Suppression detaches and reattaches it the same way.
            this.Filtre.DataGridView = this.datagridview;
           // The initial sort is descending on the first column's property; it also records that
           // column in the sort state, so later filter changes keep the same order.
           this.Trier_Les_Sessions(ResourceStringDecoder.LookupString(4470), ListSortDirection.Descending);
        }

        private void buQuit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void Filtre_FilterChanged(object sender, EventArgs e)
        {
            // Reloading replaces the grid's list with the order returned by the service, so the
            // remembered sort has to be applied again afterwards.
            this.Filtrer_Les_Sessions();

            if (!string.IsNullOrWhiteSpace(this._Nom_Colonne_Filtre))
            {
                this.Trier_Les_Sessions(this._Nom_Colonne_Filtre, this._Ordre_De_Sort);
            }
        }

        /// <summary>
        /// Utilise les filtres du formulaire pour afficher les sessions
        /// </summary>
        private void Filtrer_Les_Sessions()
        {
            // Collects the criteria currently set in the filter bar, then asks the service for
            // matching sessions and replaces the grid's data with them.
            List<Filter> filtres = new List<Filter>();
            filtres.AddRange(Filter.getFilterGrid(this.Filtre));
            // on affiche le résultat selon le filtre
           
            this.datagridview.DataSource = this._Application.Session_Management.getListeSessions(filtres);
        }

        private void Filtre_FilterChanging(object sender, CancelEventArgs e)
        {
        }

        /// <summary>
        /// Construit le menu contextuel selon la session sélectionnée
        /// </summary>
        private void datagridview_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // The items are cleared on every opening, so the menu is rebuilt for the current
            // selection; if the service returns no session, the menu stays empty.
            e.ContextMenu.Items.Clear();
            Session session = this._Application.Session_Management.getSession(this.getIdSession());
            if (session != null)
            {
                ToolStripItem item_actions = e.ContextMenu.Items.Add(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(5737), ResourceStringDecoder.LookupString(5755)), null, new EventHandler(this.Menu_Consulter_Actions_Click));
                ToolStripItem item_traitements = e.ContextMenu.Items.Add(AppConnect.claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(5702), ResourceStringDecoder.LookupString(5727)), null, new EventHandler(this.Menu_Consulter_Traitements_Click));

                // Both entries are always added and only disabled, so the menu keeps the same two
                // items, greyed out when the session has no actions or no treatments.
                if (!session.Contient_Actions)
                {
                    item_actions.Enabled = false;
                }
                if (!session.Contient_Traitements)
                {
                    item_traitements.Enabled = false;
                }
            }
        }

        private void Menu_Consulter_Actions_Click(object sender, EventArgs e)
        {
            // Uses the row that is current when the menu item is clicked.
            this.Action_Consulter_Actions(this.getIdSession());
        }

        private void Menu_Consulter_Traitements_Click(object sender, EventArgs e)
        {
            this.Action_Détails(this.getIdSession());
        }

        /// <summary>
        /// Retourne l'identifiant de la session sélectionnée, -1 si aucune
        /// </summary>
        private long getIdSession()
        {
            // Returns -1 when there is no current row or the row has no bound item, so callers
            // pass -1 on to the service instead of failing here.
            if (this.datagridview.CurrentRow == null)
                return -1;

            // The direct cast relies on the grid rows being bound to Session objects.
            Session session = (Session)this.datagridview.CurrentRow.DataBoundItem;
            if (session == null)
                return -1;

            return session.ID_Session;
        }

        /// <summary>
        /// Retourne la session sélectionnée
        /// </summary>
        private Session getRow()
        {
            // Same lookup as getIdSession, but returns the bound Session itself, or null when no
            // row is current.
            if (this.datagridview.CurrentRow == null)
                return null;

            return (Session)this.datagridview.CurrentRow.DataBoundItem;
        }

        private void Action_Consulter_Liste_Actions_De_Session(long id_session)
        {
            // The wait cursor covers only the child form's configuration. It is restored before
            // ShowDialog, so the modal window opens with a normal cursor. Dispose follows because
            // a form shown with ShowDialog is only hidden, not disposed, when it closes.
            this.Cursor = Cursors.WaitCursor;
            WelvoMex.frm_Sessions_Actions frm_actions = new WelvoMex.frm_Sessions_Actions();
            frm_actions.Formulaire_Configurer(id_session);
            this.Cursor = Cursors.Default;
            frm_actions.ShowDialog(this);
            frm_actions.Dispose();
        }

        private void Action_Consulter_Actions(long id_session)
        {
            // Same sequence as Action_Consulter_Liste_Actions_De_Session; this one is reached from
            // the context menu.
            this.Cursor = Cursors.WaitCursor;
            WelvoMex.frm_Sessions_Actions frm_actions = new WelvoMex.frm_Sessions_Actions();
            frm_actions.Formulaire_Configurer(id_session);
            this.Cursor = Cursors.Default;
            frm_actions.ShowDialog(this);
            frm_actions.Dispose();
        }

        private void Action_Détails(long id_session)
        {
            this.Cursor = Cursors.WaitCursor;
            frm_Visualiser_Traitements frm_traitements = new frm_Visualiser_Traitements();
            // The treatments form receives -1 as its first argument and the session identifier as
            // its second.
            frm_traitements.Formulaire_Configurer(-1, id_session);
            this.Cursor = Cursors.Default;
            frm_traitements.ShowDialog(this);
            frm_traitements.Dispose();
        }
        
        /// <summary>
        /// Trie les sessions affichées selon le nom de la colonne
        /// </summary>
        private void Trier_Les_Sessions(string nom_colonne, ListSortDirection direction, bool gardeFiltre = false)
        {
            // The state is stored before the column lookup, so a name with no matching column is
            // still remembered and passed again after each filter change.
            this._Nom_Colonne_Filtre = nom_colonne;
            this._Ordre_De_Sort = direction;

            VSDataGridViewColumn colonne;
            // Looks for the column bound to this property name; when none exists, the method
            // returns and leaves the grid data and header glyph untouched.
            colonne = this.datagridview.Columns.FirstOrDefault(p => p.DataPropertyName == nom_colonne);

            if (colonne == null)
                return;

            // Each branch compares the name with one looked-up key and sorts on the matching
            // Session property; the grid's current data must be a List<Session> for the cast to
            // succeed.
            if (nom_colonne == ResourceStringDecoder.LookupString(6070))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // OrderBy builds a new list and leaves the bound one unchanged; it is
                            // stable, so sessions with equal values keep their relative order.
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Date_Debut)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Date_Debut)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(5966))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Date_Fin)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Date_Fin)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(5977))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Debut)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Debut)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(5983))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Fin)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Fin)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(5971))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Libelle_Type)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Libelle_Type)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2222))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Login)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Login)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2212))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.Machine)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.Machine)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2236))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // For example, sessions with ID_Session 3, 1, 2 come out as 1, 2, 3
                            // ascending and 3, 2, 1 descending.
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.ID_Session)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.ID_Session)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2185))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.NbEnvironnements)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.NbEnvironnements)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2200))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.NbActions)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.NbActions)).ToList();
                            break;
                    }
            }
            else if (nom_colonne == ResourceStringDecoder.LookupString(2122))
            {
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderBy(p => p.NbTraitements)).ToList();
                            break;
                        case ListSortDirection.Descending:
                            this.datagridview.Datasource = (((List<Session>)this.datagridview.DataSource).OrderByDescending(p => p.NbTraitements)).ToList();
                            break;
                    }
            }
            // The header arrow follows the requested direction: Ascending shows the ascending
            // glyph, and Descending the descending one.
            colonne.GetHeaderCell.SortGlyphDirection = direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Appelle le bon formulaire selon le type de ligne double cliqué
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void datagridview_DoubleClick(object sender, VSCellPositionEventArgs e)
        {
            // Treatments take priority: a session with both opens the treatments view, one with
            // only actions opens the actions list, and one with neither does nothing.
            Session session = this.getRow();
            if (session != null)
            {
                if (session.Contient_Traitements)
                {
                    this.Action_Détails(session.ID_Session);
                }
                else if (session.Contient_Actions)
                {
                    this.Action_Consulter_Liste_Actions_De_Session(session.ID_Session);
                }
                else { }
            }
        }

        private void buDelete_Click(object sender, System.EventArgs e)
        {
            this.Action_Suppression();
        }

        /// <summary>
        /// Suppression des sessions plus anciennes qu'une date limite
        /// </summary>
        private void Action_Suppression()
        {
            // The purge dialog supplies Date_Limite; nothing is deleted unless the dialog returns
            // OK and the warning question is answered Yes.
            frm_Epuration_Session frm_epuration = new frm_Epuration_Session();
            frm_epuration.Formulaire_configurer();

            if (frm_epuration.ShowDialog(this) == DialogResult.OK)
            {                
                string titre = this._Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2873), ResourceStringDecoder.LookupString(2871));
                string message = this._Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2817), ResourceStringDecoder.LookupString(2847));

                if(MessageBox.Show(this,message, titre, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    /* Désactivation du filtre le temps de la suppression */
                    this.Filtre.DataGridView = null;
                    // The wait cursor and the progress display bracket the deletion; the progress
                    // display is only driven outside batch mode.
                    this.Cursor = Cursors.WaitCursor;
                    // Progress is set to 0 with a localised caption before Start is called.
                    if (!claGlobalInfo.ModeBatch) this._Application.Bag.Progression.ModifierProgression1(0, this._Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2903), ResourceStringDecoder.LookupString(3244)));
                    if (!claGlobalInfo.ModeBatch) this._Application.Bag.Progression.Start();

                   // Supprimer_Session receives the chosen limit date; a false result takes the
                   // error branch.
                   if(! this._Application.Session_Management.Supprimer_Session(frm_epuration.Date_Limite))
                    {
                        // On failure the progress display stops and an error box appears, then the
                        // unfiltered list is reloaded and the filter bar is reattached, with no
                        // sort applied.
                        if (!claGlobalInfo.ModeBatch) this._Application.Bag.Progression.Stop();

                        titre = this._Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(3323), ResourceStringDecoder.LookupString(3294));
                        message = this._Application.Bag.Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(3126), ResourceStringDecoder.LookupString(3094));
                        MessageBox.Show(this, message, titre, MessageBoxButtons.OK, MessageBoxIcon.Error);

                        this.datagridview.DataSource = this._Application.Session_Management.getListeSessions(new List<Filter>());
                        this.Filtre.DataGridView = this.datagridview;
                    }
                    else
                    {
                        // On success the list is also reloaded without criteria, so any filter set
                        // before the purge no longer limits the data; it is then sorted descending
                        // on a looked-up column.
                        this.datagridview.DataSource = this._Application.Session_Management.getListeSessions(new List<Filter>());
                        this.Filtre.DataGridView = this.datagridview;
                        this.Trier_Les_Sessions(ResourceStringDecoder.LookupString(3466), ListSortDirection.Descending);
                    }

                    // The progress stop and cursor reset run after either branch.
                    if (!claGlobalInfo.ModeBatch) this._Application.Bag.Progression.Stop();
                    this.Cursor = Cursors.Default;
                }


            }
            
            // The purge dialog is disposed whether it was confirmed or cancelled.
            frm_epuration.Dispose();
        }

        /// <summary>
        /// Releases designer components such as the binding source, then lets the base form finish
        /// its own cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the filter bar is bound to the grid and raises FilterChanging and
        /// FilterChanged, and the grid is read-only with full-row selection and raises DoubleClick
        /// and ContextMenuShow. The two buttons call the close and purge handlers. The form, label
        /// and quit texts set here are later replaced by Formulaire_Localiser.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Sessions));
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.Label_Filtre = new System.Windows.Forms.Label();
            this.buQuit = new System.Windows.Forms.Button();
            this.Filtre = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.datagridview = new CalreVo.Controls.VSDataGridView();
            this.bindingsource_sessions = new System.Windows.Forms.BindingSource(this.components);
            this.buDelete = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.datagridview)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingsource_sessions)).BeginInit();
            this.SuspendLayout();
            // 
            // Label_Filtre
            // 
            this.Label_Filtre.AutoSize = true;
            this.Label_Filtre.Location = new System.Drawing.Point(12, 9);
            this.Label_Filtre.Name = ResourceStringDecoder.LookupString(3350);
            this.Label_Filtre.Size = new System.Drawing.Size(92, 13);
            this.Label_Filtre.TabIndex = 2;
            this.Label_Filtre.Text = ResourceStringDecoder.LookupString(3454);
            // 
            // buQuit
            // 
            this.buQuit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buQuit.Location = new System.Drawing.Point(852, 394);
            this.buQuit.Name = ResourceStringDecoder.LookupString(3395);
            this.buQuit.Size = new System.Drawing.Size(75, 23);
            this.buQuit.TabIndex = 2;
            this.buQuit.Text = ResourceStringDecoder.LookupString(3409);
            this.buQuit.UseVisualStyleBackColor = true;
            this.buQuit.Click += new System.EventHandler(this.buQuit_Click);
            // 
            // Filtre
            // 
            this.Filtre.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.Filtre.BtnBackColor = System.Drawing.Color.Gold;
            this.Filtre.BtnVisible = true;
            this.Filtre.DataGridView = this.datagridview;
            this.Filtre.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject(ResourceStringDecoder.LookupString(3759))));
            this.Filtre.Gestion_Entity = true;
            this.Filtre.KeySensitive = false;
            this.Filtre.Location = new System.Drawing.Point(12, 29);
            this.Filtre.Name = ResourceStringDecoder.LookupString(3763);
            this.Filtre.Size = new System.Drawing.Size(915, 23);
            this.Filtre.TabIndex = 0;
            this.Filtre.FilterChanging += new System.ComponentModel.CancelEventHandler(this.Filtre_FilterChanging);
            this.Filtre.FilterChanged += new System.EventHandler(this.Filtre_FilterChanged);
            // 
            // datagridview
            // 
            this.datagridview.ActivateColumnSelectionOnClick = false;
            this.datagridview.ActivateEnhancedCopyMode = false;
            this.datagridview.ActiveDropBefore = false;
            this.datagridview.AllowGridManageCopyPasteCut = false;
            this.datagridview.AllowGridManageHeaderRightClick = true;
            this.datagridview.AllowUserToAddRows = false;
            this.datagridview.AllowUserToChangeEditionMode = false;
            this.datagridview.AllowUserToDeleteRows = false;
            this.datagridview.AllowUserToResizeRows = false;
            this.datagridview.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.datagridview.AutomaticSelectionOnRightClick = false;
            this.datagridview.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.datagridview.BreakSumPrinted = false;
            this.datagridview.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.datagridview.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.datagridview.DataGridViewSumBar = null;
            this.datagridview.Datasource = null;
            this.datagridview.DisplayCopyOriginCell = false;
            this.datagridview.DropAfterLineColor = System.Drawing.Color.FromArgb(255, 0, 0);
            this.datagridview.DropBeforeLineColor = System.Drawing.Color.FromArgb(0, 255, 0);
            this.datagridview.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.datagridview.Export_Sum_Values = false;
            this.datagridview.FilterBar = null;
            this.datagridview.FirstDisplayedScrollingRowIndex = -1;
            this.datagridview.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.datagridview.FrozenSeparationLineWidth = 2;
            this.datagridview.Location = new System.Drawing.Point(12, 52);
            this.datagridview.Name = ResourceStringDecoder.LookupString(3727);
            this.datagridview.PermanentFilter = "";
            this.datagridview.PrintRowHeaders = true;
            this.datagridview.ReadOnly = true;
            this.datagridview.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.datagridview.RowTemplate = vsDataGridViewRow1;
            this.datagridview.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.datagridview.SeuilBasculeBeforeAfter = 50;
            this.datagridview.ShowFrozenSeparationLine = true;
            this.datagridview.Size = new System.Drawing.Size(915, 327);
            this.datagridview.SortString = "";
            this.datagridview.TabIndex = 1;
            this.datagridview.TitleFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(3738), 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.datagridview.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.datagridview_DoubleClick);
            this.datagridview.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.datagridview_ContextMenuShow);
            // 
            // buDelete
            // 
            this.buDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.buDelete.Location = new System.Drawing.Point(12, 394);
            this.buDelete.Name = ResourceStringDecoder.LookupString(3809);
            this.buDelete.Size = new System.Drawing.Size(228, 23);
            this.buDelete.TabIndex = 3;
            this.buDelete.Text = ResourceStringDecoder.LookupString(3786);
            this.buDelete.UseVisualStyleBackColor = true;
            this.buDelete.Click += new System.EventHandler(this.buDelete_Click);
            // 
            // frm_Sessions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(938, 429);
            this.Controls.Add(this.buDelete);
            this.Controls.Add(this.buQuit);
            this.Controls.Add(this.Filtre);
            this.Controls.Add(this.Label_Filtre);
            this.Controls.Add(this.datagridview);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(3631))));
            this.Name = ResourceStringDecoder.LookupString(3640);
            this.Text = ResourceStringDecoder.LookupString(3639);
            ((System.ComponentModel.ISupportInitialize)(this.datagridview)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingsource_sessions)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
