/*
 * Lists the requests returned by the session manager in a read-only grid, with a filter bar above
 * it. The constructor localises the captions and defines the columns, but no rows appear until
 * Formulaire_Configurer loads them. After that, each filter change reloads the list from
 * getListeDemandes with the bar's current filters, sorted by descending ID_Demande. A right-click
 * menu offers to delete the current request only while its EstTraiter is false, and a deletion
 * reloads the grid with the same filters.
 */
using AppConnect;
using AppConnect.Generique;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;
using WelvoMex.Entity;
namespace WelvoMex
{
    public class frm_Visualiser_Demandes : Form
    {
        private System.Windows.Forms.Button btn_Fermer;
        /// <summary>
        /// A read-only grid bound to Demande objects; the context-menu and delete handlers cast
        /// each row's DataBoundItem to Demande.
        /// </summary>
        private VSDataGridView dgt_Demandes;
        /// <summary>
        /// Attached to the grid in f_Initialise_Grille; its FilterChanged event triggers the
        /// reloads.
        /// </summary>
        private VSDataGridViewFilterBar dgf_Demandes;
        private System.ComponentModel.IContainer components = null;

        public frm_Visualiser_Demandes()
        {
            InitializeComponent();
            this.Formulaire_Localiser();

            this.f_Initialise_Grille();
        }
        /// <summary>
        /// Call after construction to fill the grid. It passes an empty filter list and always
        /// returns true.
        /// </summary>
        public bool Formulaire_Configurer()
        {
            f_Affiche_Demandes(new List<Filter>());
            return true;
        }

        private void Formulaire_Localiser()
        {
            this.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0163", "Visualiser les demandes spéciales");
            btn_Fermer.Text = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0070", "OK");
        }
        private void f_Initialise_Grille()
        {
            VSDataGridViewColumn columnLieu;

            // Data property names must match the Demande properties the grid binds to. The ID
            // column stays bound but hidden, at the minimum width (5) a column takes: Mono refuses less.
            VSDataGridViewColumn columnId = this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0124", "ID Demande"), "ID_Demande", eTextBoxColumnType.String, 5);
            columnId.Visible = false;
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0124", "ID Session"), "ID_Session", eTextBoxColumnType.String, 70);

            // The environment column is the only one set to Fill, so it takes the width the
            // fixed-width columns leave over.
            columnLieu = this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0064", "Environnement"), "Libelle_Complet_Environnement", eTextBoxColumnType.String, 150);
            columnLieu.Autosize = true;
            columnLieu.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0164", "Date Demande"), "Date_Demande", eTextBoxColumnType.DateTime, 100);
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0129", "Type"), "Libelle_Demande", eTextBoxColumnType.String, 100);
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0398", "Portée"), "Libelle_Etendue", eTextBoxColumnType.String, 100);
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0166", "Code"), "Code", eTextBoxColumnType.String, 100);
            // EstTraiter is bound as a Boolean column, and the same flag decides whether the
            // delete entry is offered.
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0399", "Traité"), "EstTraiter", eTextBoxColumnType.Boolean, 80);
            this.dgt_Demandes.AddColumn(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0168", "Date Traitement"), "Date_Traitement", eTextBoxColumnType.DateTime, 100);

            // filtrer la grille
            dgf_Demandes.DataGridView = dgt_Demandes;
        }
        /// <summary>
        /// Rebuilds the DataSource on each call. The manager returns the requests that match the
        /// filters, which are sorted by ID_Demande descending and turned into a list with ToList;
        /// for IDs 3, 7 and 5 the rows show 7, 5, 3.
        /// </summary>
        private void f_Affiche_Demandes(List<Filter> p_lstFiltres)
        {

            // action
            dgt_Demandes.DataSource = (from l in claAppConnect.Instance().Session_Management.getListeDemandes(p_lstFiltres) orderby l.ID_Demande descending select l).ToList();
        }
        private void dgf_Demandes_FilterChanged(object sender, EventArgs e)
        {
            // Filter.getFilterGrid turns the bar's current state into a filter list, so the
            // filtering happens in getListeDemandes rather than on rows already loaded.
            f_Affiche_Demandes(Filter.getFilterGrid(dgf_Demandes));
        }

        private void btn_Fermer_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void dgt_Demandes_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // The menu starts empty every time; with no current row, or with a request already
            // processed, it stays empty.
            e.ContextMenu.Items.Clear();
            if (dgt_Demandes.CurrentRow != null)
            {
                // The cast relies on the rows being the Demande objects bound by
                // f_Affiche_Demandes.
                if (!((Demande)dgt_Demandes.CurrentRow.DataBoundItem).EstTraiter)
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "_#0490", "Supprimer cette demande"), null, new EventHandler(this.f_Supprimer_Demande));
            }
           
        }
        void f_Supprimer_Demande(object sender, EventArgs e)
        {
            // Acts on the row that is current when the entry is clicked; the EstTraiter check is
            // made only when the menu is built.
            if (dgt_Demandes.CurrentRow != null)
            {
                claAppConnect.Instance().Session_Management.Supprime_Demande((Demande)dgt_Demandes.CurrentRow.DataBoundItem);
                // Reloads with the bar's current filters, so the deleted request leaves the view
                // and the filtering stays the same.
                f_Affiche_Demandes(Filter.getFilterGrid(dgf_Demandes));
            }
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
        /// Designer setup: the grid is ReadOnly, uses EditProgrammatically and blocks adding and
        /// deleting rows, so the context menu is the only way to remove a request here. The filter
        /// bar's Filters are loaded from the form's resources.
        /// </summary>
        private void InitializeComponent()
        {
            VSDataGridViewRow vsDataGridViewRow1 = new VSDataGridViewRow();
            VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Demandes));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.dgt_Demandes = new VSDataGridView();
            this.dgf_Demandes = new VSDataGridViewFilterBar();
            ((System.ComponentModel.ISupportInitialize)(this.dgt_Demandes)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btn_Fermer.Location = new System.Drawing.Point(713, 345);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 1;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // dgt_Demandes
            // 
            this.dgt_Demandes.ActivateColumnSelectionOnClick = false;
            this.dgt_Demandes.ActivateEnhancedCopyMode = false;
            this.dgt_Demandes.ActiveDropBefore = false;
            this.dgt_Demandes.AllowGridManageCopyPasteCut = false;
            this.dgt_Demandes.AllowGridManageHeaderRightClick = true;
            this.dgt_Demandes.AllowUserToAddRows = false;
            this.dgt_Demandes.AllowUserToChangeEditionMode = false;
            this.dgt_Demandes.AllowUserToDeleteRows = false;
            this.dgt_Demandes.AllowUserToResizeRows = false;
            this.dgt_Demandes.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.dgt_Demandes.AutomaticSelectionOnRightClick = false;
            this.dgt_Demandes.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgt_Demandes.BreakSumPrinted = false;
            this.dgt_Demandes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dgt_Demandes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgt_Demandes.DataGridViewSumBar = null;
            this.dgt_Demandes.Datasource = null;
            this.dgt_Demandes.DisplayCopyOriginCell = false;
            this.dgt_Demandes.DropAfterLineColor = System.Drawing.Color.FromArgb(255, 0, 0);
            this.dgt_Demandes.DropBeforeLineColor = System.Drawing.Color.FromArgb(0, 255, 0);
            this.dgt_Demandes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgt_Demandes.Export_Sum_Values = false;
            this.dgt_Demandes.FilterBar = null;
            this.dgt_Demandes.FirstDisplayedScrollingRowIndex = -1;
            this.dgt_Demandes.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dgt_Demandes.FrozenSeparationLineWidth = 2;
            this.dgt_Demandes.Location = new System.Drawing.Point(12, 51);
            this.dgt_Demandes.Name = "dgt_Demandes";
            this.dgt_Demandes.PermanentFilter = "";
            this.dgt_Demandes.PrintRowHeaders = true;
            this.dgt_Demandes.ReadOnly = true;
            this.dgt_Demandes.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dgt_Demandes.RowTemplate = vsDataGridViewRow1;
            this.dgt_Demandes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgt_Demandes.SeuilBasculeBeforeAfter = 50;
            this.dgt_Demandes.ShowFrozenSeparationLine = true;
            this.dgt_Demandes.Size = new System.Drawing.Size(776, 288);
            this.dgt_Demandes.SortString = "";
            this.dgt_Demandes.TabIndex = 0;
            this.dgt_Demandes.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dgt_Demandes.ContextMenuShow += new VSDataGridView.ContextMenuShowEventHandler(this.dgt_Demandes_ContextMenuShow);
            // 
            // dgf_Demandes
            // 
            this.dgf_Demandes.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.dgf_Demandes.BtnBackColor = System.Drawing.Color.Gold;
            this.dgf_Demandes.BtnVisible = true;
            this.dgf_Demandes.DataGridView = null;
            this.dgf_Demandes.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("dgf_Demandes.Filters")));
            this.dgf_Demandes.Gestion_Entity = true;
            this.dgf_Demandes.KeySensitive = false;
            this.dgf_Demandes.Location = new System.Drawing.Point(12, 26);
            this.dgf_Demandes.Name = "dgf_Demandes";
            this.dgf_Demandes.Size = new System.Drawing.Size(776, 24);
            this.dgf_Demandes.TabIndex = 3;
            this.dgf_Demandes.FilterChanged += new System.EventHandler(this.dgf_Demandes_FilterChanged);
            // 
            // frm_Visualiser_Demandes
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 380);
            this.Controls.Add(this.dgf_Demandes);
            this.Controls.Add(this.dgt_Demandes);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Visualiser_Demandes";
            this.Text = "Visualiser les demandes spéciales";
            ((System.ComponentModel.ISupportInitialize)(this.dgt_Demandes)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
