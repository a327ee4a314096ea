/*
 * Event handlers and helpers for the treatment-viewer form that reload, sort and open dialogs for
 * the treatment selected in TraitementsGrid. Most reload handlers pass SelectedTraitementId and
 * false to one grid's Load method. The reset handlers first clear the shared filterText field, so
 * the load that follows sees an empty filter. The sort adapters forward a column's
 * DataPropertyName to per-grid sort methods, and the two dialog helpers read the current treatment
 * row.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;
using ObvaLio;
using WelvoMex.Entity;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        /// <summary>
        /// Clears filterText before reloading the calendars, so this reload runs with an empty
        /// filter.
        /// </summary>
        private void OnResetFilterAndLoadAll(object sender, EventArgs e)
        {
            this.filterText = string.Empty;
            this.LoadCalendriers(this.SelectedTraitementId, false);
        }

        private void OnResetFilterAndLoad(object sender, EventArgs e)
        {
            this.filterText = string.Empty;
            this.LoadTaches(this.SelectedTraitementId, false);
        }

        /// <summary>
        /// Unlike the reset handlers, these reloads leave filterText untouched, so the reload uses
        /// whatever value it currently holds.
        /// </summary>
        private void OnFilterChangedA(object sender, EventArgs e)
        {
            this.LoadTaches(this.SelectedTraitementId, false);
        }

        private void OnFilterChangedB(object sender, EventArgs e)
        {
            this.LoadIps(this.SelectedTraitementId, false);
        }

        private void OnFilterChangedC(object sender, EventArgs e)
        {
            this.LoadEntites(this.SelectedTraitementId, false);
        }

        private void OnFilterChangedD(object sender, EventArgs e)
        {
            this.LoadDrefs(this.SelectedTraitementId, false);
        }

        private void OnFilterChangedE(object sender, EventArgs e)
        {
            this.LoadLiens(this.SelectedTraitementId, false);
        }

        private void OnFilterChangedF(object sender, EventArgs e)
        {
            this.LoadCalendriers(this.SelectedTraitementId, false);
        }

        /// <summary>
        /// Only "Domaine_Nom" and "Detail_Nom" reorder the rows; the result is a new list assigned
        /// to Datasource. Any other name that matches a column still gets the wait cursor and a
        /// header glyph but no reordering.
        /// </summary>
        private void SortModificationsByColumn(string Nom_Colonne, ListSortDirection Ordre, bool by = false)
        {
            VSDataGridViewColumn Colonne = (
                from VSDataGridViewColumn X in this.ModificationsGrid.Columns
                where X.DataPropertyName == Nom_Colonne
                select X
            ).FirstOrDefault<VSDataGridViewColumn>();
            // No column has this DataPropertyName, so the method returns before the cursor or any
            // glyph changes.
            if (Colonne == null)
                return;
            // The wait cursor stays during the LINQ sort and is set back to Default after the
            // glyph is updated.
            this.Cursor = Cursors.WaitCursor;
            string s_col = Nom_Colonne;
            if (!(s_col == "Domaine_Nom"))
            {
                if (s_col == "Detail_Nom")
                {
                    // Ascending and descending use different selectors: "Detail_Nom" ascending
                    // sorts on GetModificationValue, while descending sorts on
                    // GetModificationValueSecondary. LINQ orderby is stable, so rows with equal
                    // keys keep their current relative order.
                    if (Ordre == ListSortDirection.Ascending)
                        this.ModificationsGrid.Datasource = (
                            from X in (List<ModificationItem>)this.ModificationsGrid.DataSource
                            orderby ColumnSelectors.Instance.GetModificationValue(X)
                            select X
                        ).ToList();
                    if (Ordre == ListSortDirection.Descending)
                        this.ModificationsGrid.Datasource = (
                            from X in (List<ModificationItem>)this.ModificationsGrid.DataSource
                            orderby ColumnSelectors.Instance.GetModificationValueSecondary(X) descending
                            select X
                        ).ToList();
                }
            }
            else
            {
                // Same pattern for "Domaine_Nom": ascending uses GetModificationComplement,
                // descending uses GetModificationComplementSecondary.
                if (Ordre == ListSortDirection.Ascending)
                    this.ModificationsGrid.Datasource = (
                        from X in (List<ModificationItem>)this.ModificationsGrid.DataSource
                        orderby ColumnSelectors.Instance.GetModificationComplement(X)
                        select X
                    ).ToList();
                if (Ordre == ListSortDirection.Descending)
                    this.ModificationsGrid.Datasource = (
                        from X in (List<ModificationItem>)this.ModificationsGrid.DataSource
                        orderby ColumnSelectors.Instance.GetModificationComplementSecondary(X) descending
                        select X
                    ).ToList();
            }
            // Any direction other than Ascending shows the Descending glyph.
            Colonne.GetHeaderCell.SortGlyphDirection = Ordre == ListSortDirection.Ascending
                ? SortOrder.Ascending
                : SortOrder.Descending;
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Needs a current row in TraitementsGrid whose bound item is a Traitement. Its
        /// Traitement_Erreur text goes to the error dialog along with the localized text for key
        /// "mnu_Visualiser_Erreur" in module TextKeys.ModuleId.
        /// </summary>
        private void ShowErrorDetails()
        {
            frm_Visualiser_Erreur Frm = new frm_Visualiser_Erreur();
            global::WelvoMex.Entity.Traitement Traitement = null;
            Traitement = (global::WelvoMex.Entity.Traitement)
                ((DataGridView)this.TraitementsGrid).CurrentRow.DataBoundItem;
            Frm.Formulaire_Configurer(
                Traitement.Traitement_Erreur,
                ((ApplicationBag)this.AppConnection.Bag).Local.GetText(TextKeys.ModuleId, "mnu_Visualiser_Erreur", "Erreur", new string[0])
            );
            // The dialog is modal and owned by this form. It is disposed explicitly because a form
            // shown with ShowDialog is not disposed when it closes.
            Frm.ShowDialog(this);
            Frm.Dispose();
        }

        /// <summary>
        /// Opens the history dialog for the current treatment row, passing the connection, the
        /// row's environment id, false and the row's treatment id.
        /// </summary>
        private void ShowHistory()
        {
            frm_Visualiser_Historiques Frm = new frm_Visualiser_Historiques();
            global::WelvoMex.Entity.Traitement Traitement = null;
            Traitement = (global::WelvoMex.Entity.Traitement)
                ((DataGridView)this.TraitementsGrid).CurrentRow.DataBoundItem;
            Frm.Formulaire_Configurer(
                this.AppConnection,
                Traitement.ID_Environnement,
                false,
                Traitement.ID_Traitement
            );
            Frm.ShowDialog(this);
            Frm.Dispose();
        }

        /// <summary>
        /// These adapters take a column and a direction and pass the column's DataPropertyName with
        /// false to one grid-specific sort method.
        /// </summary>
        private void SortByNameColumn(
            VSDataGridViewColumn pNoeud,
            ListSortDirection pOrdre
        )
        {
            this.SortIpGrid(
                ((DataGridViewColumn)pNoeud).DataPropertyName,
                pOrdre,
                false
            );
        }

        private void SortByStatusColumn(
            VSDataGridViewColumn pNoeud,
            ListSortDirection pOrdre
        )
        {
            this.SortEntites(
                ((DataGridViewColumn)pNoeud).DataPropertyName,
                pOrdre,
                false
            );
        }

        private void SortByDateColumn(
            VSDataGridViewColumn pNoeud,
            ListSortDirection pOrdre
        )
        {
            this.SortDrefGrid(
                ((DataGridViewColumn)pNoeud).DataPropertyName,
                pOrdre,
                false
            );
        }

        private void SortByTypeColumn(
            VSDataGridViewColumn pNoeud,
            ListSortDirection pOrdre
        )
        {
            this.SortLiens(
                ((DataGridViewColumn)pNoeud).DataPropertyName,
                pOrdre,
                false
            );
        }

        private void SortByUserColumn(
            VSDataGridViewColumn pNoeud,
            ListSortDirection pOrdre
        )
        {
            this.SortCalendriers(
                ((DataGridViewColumn)pNoeud).DataPropertyName,
                pOrdre,
                false
            );
        }

        private void OnErrorDetailsClicked(object sender, EventArgs e)
        {
            this.ShowErrorDetails();
        }

        private void OnHistoryClicked(object sender, EventArgs e)
        {
            this.ShowHistory();
        }

        /// <summary>
        /// Keeps the two radio buttons aligned with the inner splitter. For example, a
        /// SplitterDistance of 300 puts modeRadioButton at 326 and ShowAllChangesRadio at 552.
        /// </summary>
        private void OnMainSplitterMoved(object sender, SplitterEventArgs e)
        {
            this.modeRadioButton.Left = this.innerSplitContainer.SplitterDistance + 26;
            this.ShowAllChangesRadio.Left = this.modeRadioButton.Left + 226;
        }

        /// <summary>
        /// Disposes the components container only when called with disposing true, then lets the
        /// base Form release its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
