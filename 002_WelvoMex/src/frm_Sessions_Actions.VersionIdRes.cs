/*
 * Lists the modifications recorded in one session in a read-only grid. Formulaire_Configurer must
 * be called after construction: it stores the session ID, localizes the texts, builds the grid
 * columns and loads the data. Loading combines fixed filters (this session, Contient_Modification
 * true) with any text typed in the filter bar, queries Session_Management, and shows the actions
 * newest first. The context menu entry and a double-click both open a modal detail dialog for the
 * current row. Fermer hides the form rather than closing it.
 */
using AppConnect;
using ObvaLio;
using WelvoMex;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace WelvoMex
{
    public partial class frm_Sessions_Actions : Form
    {
        /// <summary>
        /// Session whose actions are listed; used both in the label text and in the query filter.
        /// </summary>
        private long _lngIDSession;
        /// <summary>
        /// Application singleton, source of the localization Bag and of Session_Management.
        /// </summary>
        private claAppConnect _oApplication;

        public frm_Sessions_Actions()
        {
            InitializeComponent();
            this._oApplication = claAppConnect.Instance();
        }
        /// <summary>
        /// The order matters: localization reads _lngIDSession, and loading reads the grid columns
        /// by index, so the ID is stored first and the columns are built before loading.
        /// </summary>
        public bool Formulaire_Configurer(long p_lngIDSession)
        {
            _lngIDSession = p_lngIDSession;
            this.f_Formulaire_Localiser();
            this.f_Initialiser_Grille();
            this.f_Charger_Grille();
            return true;
        }

        private void f_Formulaire_Agencer()
        {
        }

        private void f_Formulaire_Localiser()
        {
            this.Text = ((claBag)this._oApplication.Bag).Local.GetText(Asy.IdRes, "_#0358", "Liste des modifications");
            // The string array supplies the value substituted for %1, here the session ID.
            this.lbl_Lib_Sessions.Text = ((claBag)this._oApplication.Bag).Local.GetText(Asy.IdRes, "_#0359", "Liste des modifications effectuées dans la session %1", new string[] { this._lngIDSession.ToString() });
            this.btn_Fermer.Text = ((claBag)this._oApplication.Bag).Local.GetText(Asy.IdRes, "_#0187", "Fermer");
        }

        private void f_Initialiser_Grille()
        {

            // Date_Action is shown as hours and minutes only; the quotes around the colon keep it
            // literal rather than the culture's time separator. The filter cell is hidden for this
            // column.
            CalreVo.Controls.VSDataGridViewColumn calreVoColumn = this.dtg_Actions.AddColumn((((claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0451", "Heure")), "Date_Action", CalreVo.Controls.eTextBoxColumnType.DATETIME, 100, true, null);
            calreVoColumn.Autosize = true;
            calreVoColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            calreVoColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            calreVoColumn.FilterVisible = false;
            calreVoColumn.Format = "HH':'mm";
            calreVoColumn = this.dtg_Actions.AddColumn((((claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0064", "Environnement")), "Libelle_Complet_Environnement", CalreVo.Controls.eTextBoxColumnType.STRING, 100, true, null);
            calreVoColumn.Autosize = true;
            calreVoColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            calreVoColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            calreVoColumn = this.dtg_Actions.AddColumn((((claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes, "_#0360", "Modification")), "Libelle_Complet_Modification", CalreVo.Controls.eTextBoxColumnType.STRING, 100, true, null);
            calreVoColumn.Autosize = true;
            calreVoColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            calreVoColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            dgf_Actions.DataGridView = this.dtg_Actions;
        }

        private void f_Charger_Grille()
        {
            string strFilter = string.Empty;
            List<AppConnect.Generique.Filter> lstFilterAvecFiltreColonne = new List<AppConnect.Generique.Filter>();
            AppConnect.Generique.Filter oFilter = null;

            oFilter = new AppConnect.Generique.Filter();
            oFilter.PropertyName = "Session_Environnement.ID_Session";
            oFilter.Operation = AppConnect.Generique.Op.Eq;
            oFilter.Value = this._lngIDSession;
            lstFilterAvecFiltreColonne.Add(oFilter);

            oFilter = new AppConnect.Generique.Filter();
            oFilter.PropertyName = "Contient_Modification";
            oFilter.Operation = AppConnect.Generique.Op.Eq;
            oFilter.Value = true;
            lstFilterAvecFiltreColonne.Add(oFilter);

            lstFilterAvecFiltreColonne.Add(oFilter);

            // Entry i of the filter bar is turned into filters on column i's DataPropertyName
            // using that column's type; for example, text typed over the second column filters
            // Libelle_Complet_Environnement. Blank entries add nothing.
            for (int i = 0; i < dgf_Actions.Filters.Count; i++)
            {
                strFilter = dgf_Actions.Filters[i];
                if (!string.IsNullOrWhiteSpace(strFilter))
                {
                    oFilter = new AppConnect.Generique.Filter();
                    lstFilterAvecFiltreColonne.AddRange(AppConnect.Generique.Filter.getFilters(dtg_Actions.Columns.Columns[i].DataPropertyName, strFilter, ((CalreVo.Controls.VSDataGridViewColumn)dtg_Actions.Columns.Columns[i]).ColumnType));
                }
            }


            // Sorting on ID_Action descending puts the most recent actions first; ToList gives the
            // grid a materialized list.
            dtg_Actions.DataSource = this._oApplication.Session_Management.getListeActions(lstFilterAvecFiltreColonne).OrderByDescending(t => t.ID_Action).ToList();

        }
        #region Action IHM

        #region Grille

        private void dtg_Actions_ContextMenuShow(object sender, CalreVo.Controls.VSDataGridViewContextMenuEventArg e)
        {
            // Clearing first leaves the detail entry as the only menu item.
            e.ContextMenu.Items.Clear();
            e.ContextMenu.Items.Add(((claBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(Asy.IdRes,"_#0361","Visualiser les détails"), null, new EventHandler(this.ClickDetailModifications));
        }

        private void ClickDetailModifications(object sender, EventArgs e)
        {
            this.f_Affiche_Detail();
        }

        private void f_Affiche_Detail()
        {
            // Does nothing when there is no current row or it is not bound to an item.
            if (this.dtg_Actions.CurrentRow != null && this.dtg_Actions.CurrentRow.DataBoundItem != null)
            {
                frm_Detail_Modification frmDetail = new frm_Detail_Modification();
                // The bound item is passed to the dialog as a WelvoMex.Entity.Action.
                frmDetail.Formulaire_Configurer((WelvoMex.Entity.Action)this.dtg_Actions.CurrentRow.DataBoundItem);
                frmDetail.ShowDialog(this);
                // A form shown with ShowDialog is not disposed when it closes, so it is released
                // here explicitly.
                frmDetail.Dispose();
            }
        }

        #endregion




        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            // Hiding keeps this instance and its loaded grid alive instead of disposing it as
            // Close would.
            this.Hide();
        }

        private void dtg_Actions_DoubleClick(object sender, CalreVo.Controls.VSCellPositionEventArgs e)
        {
            // Same detail view as the context menu entry, based on the current row.
            this.f_Affiche_Detail();
        }


        #endregion
    }
}
