/*
 * Shows the recorded work sessions in a read-only grid with a filter bar, opens the actions or
 * processing details of a chosen session, and purges sessions up to a date picked in a dialog.
 * After the form is built with the application object, Formulaire_Configurer must run before it is
 * shown: it adds the columns, loads the unfiltered list from Session_Management and sorts it by
 * ID_Session descending. Every later reload, whether from a filter change or a purge, replaces the
 * grid's data with a fresh list. For that reason f_Trier_Par stores the last column and direction
 * in two fields, and the filter handler reapplies them. The context menu, double-click and menu
 * handlers all find the session they act on from the grid's current row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using WelvoMex;
using WelvoMex.Entity;
using AppConnect;
using AppConnect.Generique;
using CalreVo.Controls;
using System.ComponentModel;
using WelvoMex;

namespace WelvoMex {
    public partial class frm_Sessions : Form {
        /// <summary>
        /// Supplies Session_Management and the Bag used by the purge. It stays null when only the
        /// parameterless constructor runs, and every method that loads or purges sessions
        /// dereferences it.
        /// </summary>
        private claAppConnect _oApplication;

        /// <summary>
        /// Data property name of the last sort requested, put back after each filter reload. It is
        /// empty until the first sort.
        /// </summary>
        private string _strLastTri;
        /// <summary>
        /// Direction that goes with _strLastTri.
        /// </summary>
        private ListSortDirection _oLastOrder;

        public frm_Sessions() {

            InitializeComponent();

            // Localisation reads claAppConnect.Instance() rather than _oApplication, so it works
            // here before the chained constructor has assigned that field.
            Formulaire_Localiser();

            _strLastTri = string.Empty;
            _oLastOrder = ListSortDirection.Ascending;
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so the controls exist and are localised
        /// before _oApplication is set.
        /// </summary>
        public frm_Sessions(claAppConnect p_Application) : this() {
            _oApplication = p_Application;
        }

        /// <summary>
        /// Needs _oApplication, because the grid setup loads sessions through it. Each call runs
        /// AddColumn for all eight columns again.
        /// </summary>
        public void Formulaire_Configurer() {
            f_InitialiseGrille();
            Formulaire_Localiser();

        }

        /// <summary>
        /// Each text is looked up in the localisation table by key, with the given string as
        /// fallback. The button label here replaces the text set in the designer.
        /// </summary>
        public void Formulaire_Localiser() {
            Text = ((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0122", "Liste des sessions de travail");
            lbl_Lib_Sessions.Text = ((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0123", "Liste des sessions");

            btn_Ok.Text = ((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0070", "OK");
        }

        public void Formulaire_Valider() {

        }

        /// <summary>
        /// Adds eight columns, each bound to a Session property by name, then loads and sorts the
        /// data. The order matters: f_Trier_Par looks up the column by DataPropertyName and returns
        /// early if it is absent, so the sort has to come after the columns exist.
        /// </summary>
        private void f_InitialiseGrille() {
            // Colonnes de la grille

            dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0355", "ID Session"), "ID_Session", eTextBoxColumnType.eChar, 100);
            dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0125", "Début"), "Debut", eTextBoxColumnType.eDateTime, 100);
            dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0126", "Fin"), "Fin", eTextBoxColumnType.eDateTime, 100);
            // Machine, Login and Libelle_Type share the remaining width in Fill mode, while the ID
            // and date columns keep width 100.
            VSDataGridViewColumn oColumn = dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0127", "Machine"), "Machine", eTextBoxColumnType.eString, 100);
            oColumn.Autosize = true;
            oColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            oColumn = dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0128", "Login"), "Login", eTextBoxColumnType.eString, 100);
            oColumn.Autosize = true;
            oColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            oColumn = dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0129", "Type"), "Libelle_Type", eTextBoxColumnType.eString, 100);
            oColumn.Autosize = true;
            oColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            // The two flag columns are not sortable, and f_Trier_Par has no case for their
            // properties.
            oColumn = dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0397", "Modif. Config."), "Contient_Actions", eTextBoxColumnType.eBoolean, 80);
            oColumn.SortMode = DataGridViewColumnSortMode.NotSortable;
            oColumn = dtg_Sessions.AddColumn(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0322", "Traitements"), "Contient_Traitements", eTextBoxColumnType.eBoolean, 80);
            oColumn.SortMode = DataGridViewColumnSortMode.NotSortable;

            // Jeu de données
            dtg_Sessions.DataSource = _oApplication.Session_Management.getListeSessions(new List<Filter>());

            dgf_Session.DataGridView = dtg_Sessions;
            // Shows the highest IDs first and also stores ID_Session descending as the last sort,
            // so the first filter change keeps this order.
            f_Trier_Par("ID_Session", ListSortDirection.Descending);
        }

        private void btn_Ok_Click(object sender, EventArgs e) {
            Close();
        }
        /// <summary>
        /// f_Change_Filtre replaces the data with a newly fetched list, so the stored sort is
        /// applied again. The blank check covers a filter change that happens before any sort has
        /// been recorded.
        /// </summary>
        private void dgf_Session_FilterChanged(object sender, EventArgs e) {
            f_Change_Filtre();

            if (!string.IsNullOrWhiteSpace(_strLastTri)) {
                f_Trier_Par(_strLastTri, _oLastOrder);
            }
        }

        /// <summary>
        /// Turns the filter bar's current entries into Filter objects and reloads the grid from
        /// Session_Management with them, discarding any in-memory ordering.
        /// </summary>
        private void f_Change_Filtre() {
            var oListFilters = new List<Filter>();
            oListFilters.AddRange(Filter.getFilterGrid((dgf_Session as VSDataGridViewFilterBar)));

            dtg_Sessions.DataSource = _oApplication.Session_Management.getListeSessions(oListFilters);
        }

        private void dgf_Session_FilterChanging(object sender, CancelEventArgs e) {
        }

        /// <summary>
        /// Several codes share one CLR type. eChar, eITDecimal and eLong map to Int64, eDecimal and
        /// eShort map to decimal, and any code not listed falls back to String, the same as eString
        /// and eText.
        /// </summary>
        private Type f_ToType(eTextBoxColumnType code) {
            switch (code) {
                case eTextBoxColumnType.eBoolean:
                    return typeof(Boolean);
                case eTextBoxColumnType.eChar:
                case eTextBoxColumnType.eITDecimal:
                case eTextBoxColumnType.eLong:
                    return typeof(Int64);
                case eTextBoxColumnType.eDecimal:
                case eTextBoxColumnType.eShort:
                    return typeof(decimal);
                case eTextBoxColumnType.eDate:
                case eTextBoxColumnType.eDateTime:
                    return typeof(DateTime);
                case eTextBoxColumnType.eString:
                case eTextBoxColumnType.eText:
                    return typeof(String);
                case eTextBoxColumnType.eTime:
                    return typeof(TimeSpan);
                default:
                    return typeof(String);
            }
        }

        /// <summary>
        /// Rebuilds the menu on every opening. It first clears the existing items, then fetches the
        /// session again from Session_Management using the current row's id, which is -1 when no
        /// row is current. If that lookup returns null, the menu stays empty. Otherwise each item
        /// is disabled when the fetched session has no actions or no processings.
        /// </summary>
        private void dtg_Sessions_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e) {
            e.ContextMenu.Items.Clear();
            Session o_Session = _oApplication.Session_Management.getSession(f_getIdSession());

            if (o_Session != null) {

                var oitemModifications = e.ContextMenu.Items.Add(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0357", "Visualiser les modifications"), null, ClickMenuModifications);
                var oitemTraitements = e.ContextMenu.Items.Add(((ObvaLio.claBag)claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0186", "Visualiser les traitements"), null, ClickMenuTraitements);

                if (!o_Session.Contient_Actions) {
                    oitemModifications.Enabled = false;
                }

                if (!o_Session.Contient_Traitements) {
                    oitemTraitements.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Opens the same frm_Sessions_Actions dialog as the modifications item. The id is read
        /// when the item is clicked, so it follows whichever row is current at that moment.
        /// </summary>
        private void ClickMenuEnvironnement(object sender, EventArgs e) {
            f_Affiche_SessionEnvironnement(f_getIdSession());
        }

        /// <summary>
        /// Reads the id at click time, not when the menu opened.
        /// </summary>
        private void ClickMenuModifications(object sender, EventArgs e) {
            f_Affiche_Modifications(f_getIdSession());
        }
        private void ClickMenuTraitements(object sender, EventArgs e) {
            f_Affiche_Traitements(f_getIdSession());
        }
        
        /// <summary>
        /// Returns the bound session's ID_Session, or -1 when there is no current row or the row
        /// has no bound item. The cast throws if the bound item is not a Session.
        /// </summary>
        private long f_getIdSession() {
            long I_id = -1;
            Session oSession = null;

            if (dtg_Sessions.CurrentRow == null) return -1;

            oSession = (Session)dtg_Sessions.CurrentRow.DataBoundItem;

            if (oSession == null) return -1;

            I_id = oSession.ID_Session;

            return I_id;
        }

        /// <summary>
        /// Same lookup as f_getIdSession, but it returns the bound object itself, or null.
        /// </summary>
        private Session f_getSession() {
            Session oSession = null;

            if (dtg_Sessions.CurrentRow == null) return null;

            oSession = (Session)dtg_Sessions.CurrentRow.DataBoundItem;

            return oSession;
        }

        /// <summary>
        /// The wait cursor covers only the dialog's configuration and is reset before ShowDialog. A
        /// form shown with ShowDialog is not disposed when it closes, which is why Dispose follows
        /// the call.
        /// </summary>
        private void f_Affiche_SessionEnvironnement(long p_lngidSession) {
            frm_Sessions_Actions oFormulaire;
            Cursor = Cursors.WaitCursor;

            oFormulaire = new frm_Sessions_Actions();
            oFormulaire.Formulaire_Configurer(p_lngidSession);

            Cursor = Cursors.Default;
            oFormulaire.ShowDialog(this);
            oFormulaire.Dispose();
        }
        /// <summary>
        /// Same steps and same dialog as f_Affiche_SessionEnvironnement.
        /// </summary>
        private void f_Affiche_Modifications(long p_lngidSession) {
            frm_Sessions_Actions oFormulaire;
            Cursor = Cursors.WaitCursor;

            oFormulaire = new frm_Sessions_Actions();
            oFormulaire.Formulaire_Configurer(p_lngidSession);

            Cursor = Cursors.Default;
            oFormulaire.ShowDialog(this);
            oFormulaire.Dispose();
        }

        /// <summary>
        /// Same pattern with the processing viewer, which receives -1 and the session id.
        /// </summary>
        private void f_Affiche_Traitements(long p_lngidSession) {
            frm_Visualiser_Traitements oFormulaire;
            Cursor = Cursors.WaitCursor;

            oFormulaire = new frm_Visualiser_Traitements();
            oFormulaire.Formulaire_Configurer(-1, p_lngidSession);

            Cursor = Cursors.Default;
            oFormulaire.ShowDialog(this);
            oFormulaire.Dispose();
        }

        private void dtg_Sessions_CellContentClick(object sender, DataGridViewCellEventArgs e) {

        }

        /// <summary>
        /// Going through f_Trier_Par records the column, so a later filter change reapplies this
        /// sort.
        /// </summary>
        private void dtg_Sessions_SortColumn(VSDataGridViewColumn pColumn, ListSortDirection p_Sort) {
            f_Trier_Par(pColumn.DataPropertyName, p_Sort);
        }

        /// <summary>
        /// Saves the column and direction, reorders the grid's current list in memory with LINQ,
        /// and sets the header glyph. The state is saved before the column check, so a name with no
        /// column is remembered but changes nothing. OrderBy is stable, so ties keep their previous
        /// order. Example: ("Login", Descending) finds the Login column, builds a new list in
        /// descending Login order and sets that column's glyph to Descending.
        /// </summary>
        private void f_Trier_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false) {
            _strLastTri = p_strNomColonne;
            _oLastOrder = p_Sort;

            var oColumn = dtg_Sessions.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);

            // A name that matches no column's DataPropertyName leaves both the data and the glyphs
            // untouched.
            if (oColumn == null) return;

            // The cast assumes DataSource currently holds a List<Session>, and each branch assigns
            // a new sorted list through Datasource. A column name with no case here keeps its row
            // order and only gets the glyph.
            switch (p_strNomColonne) {
                case "Date_Debut":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Date_Debut).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Date_Debut).ToList();
                            break;
                    }
                    break;
                case "Date_Fin":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Date_Fin).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Date_Fin).ToList();
                            break;
                    }
                    break;
                case "Debut":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Debut).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Debut).ToList();
                            break;
                    }
                    break;
                case "Fin":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Fin).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Fin).ToList();
                            break;
                    }
                    break;
                case "Libelle_Type":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Libelle_Type).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Libelle_Type).ToList();
                            break;
                    }
                    break;
                case "Login":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Login).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Login).ToList();
                            break;
                    }
                    break;
                case "Machine":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.Machine).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.Machine).ToList();
                            break;
                    }
                    break;
                case "ID_Session":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.ID_Session).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.ID_Session).ToList();
                            break;
                    }
                    break;
                case "NbEnvironnements":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.NbEnvironnements).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.NbEnvironnements).ToList();
                            break;
                    }
                    break;
                case "NbActions":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.NbActions).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.NbActions).ToList();
                            break;
                    }
                    break;
                case "NbTraitements":
                    switch (p_Sort) {
                        case ListSortDirection.Ascending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderBy(x => x.NbTraitements).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Sessions.Datasource = ((List<Session>)dtg_Sessions.DataSource).OrderByDescending(x => x.NbTraitements).ToList();
                            break;
                    }
                    break;
            }

            // Any direction other than Ascending shows the descending glyph. Only this column's
            // header is updated.
            oColumn.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Processings take priority: a session with both flags opens the processing viewer, one
        /// with only actions opens frm_Sessions_Actions, and one with neither does nothing. Unlike
        /// the context menu, the flags come from the row's own object, not from a new lookup.
        /// </summary>
        private void dtg_Sessions_DoubleClick(object sender, VSCellPositionEventArgs e) {
            Session oSession = f_getSession();

            if (oSession != null) {
                if (oSession.Contient_Traitements) {
                    f_Affiche_Traitements(oSession.ID_Session);
                }
                else if (oSession.Contient_Actions) {
                    f_Affiche_SessionEnvironnement(oSession.ID_Session);
                }
            }

        }

        private void btn_Epurer_Sessions_Click(object sender, EventArgs e) {
            f_Epurer_Sessions();
        }

        /// <summary>
        /// Needs two confirmations. The purge dialog must return OK, and it supplies Date_Limite.
        /// Then the Yes/No warning must get Yes. The dialog is disposed at the end on every path,
        /// after Date_Limite has been read.
        /// </summary>
        private void f_Epurer_Sessions() {
            string strTitre;
            string strMessage;

            frm_Epuration_Session oFormulaire = new frm_Epuration_Session();
            oFormulaire.Formulaire_configurer();

            if(oFormulaire.ShowDialog(this) == DialogResult.OK) {
                strTitre = ((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0084", "Attention");
                strMessage = ((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0486", "Vous allez épurer la base des sessions, confirmez-vous cette demande ?");
                if(MessageBox.Show(this, strMessage, strTitre, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes) {

                    // The wait cursor and the progress display stay up for the duration of the
                    // deletion call.
                    Cursor = Cursors.WaitCursor;

                    ((ObvaLio.claBag)_oApplication.Bag).Progression.ModifierProgression1(0, ((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0487", "Epuration des sessions en cours ..."));
                    ((ObvaLio.claBag)_oApplication.Bag).Progression.Start();
                    // Supprimer_Session reports failure by returning false, in which case the grid
                    // keeps its current data.
                    if(!_oApplication.Session_Management.Supprimer_Session(oFormulaire.Date_Limite)) {
                        ((ObvaLio.claBag)_oApplication.Bag).Progression.Stop();
                        // Progress is stopped before the error box is shown. Stop is called again
                        // after the branch for both outcomes.
                        strTitre = ((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0161", "Erreur");
                        strMessage = ((ObvaLio.claBag)_oApplication.Bag).Local.GetText(Asy.IdRes, "_#0488", "Une erreur à été rencontré lors de la suppression des sessions. La suppression n'a pas eu lieu.");
                        MessageBox.Show(this, strMessage, strTitre, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else {
                        // Jeu de données
                        dtg_Sessions.DataSource = _oApplication.Session_Management.getListeSessions(new List<Filter>());

                        dgf_Session.DataGridView = dtg_Sessions;
                        f_Trier_Par("ID_Session", ListSortDirection.Descending);
                    }
                    ((ObvaLio.claBag)_oApplication.Bag).Progression.Stop();

                    Cursor = Cursors.Default;
                }
            }
            oFormulaire.Dispose();
        }

    }
}
