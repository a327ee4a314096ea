/*
 * Sorts the rows of three grids on this form (tasks, DREF and IP records) by the column whose
 * header was chosen, in the chosen direction, and shows that direction on the column header. Each
 * grid has its own method of the same shape. It records the requested column and direction in form
 * fields, finds the grid column by its bound property name, casts the grid's current data source
 * to a typed list, and builds a newly ordered list with LINQ that is handed back to the grid. A
 * wait cursor is shown while sorting and reset at the end.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using WelvoMex.Entity;
using CalreVo.Controls;


namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        #region Taches

        /// <summary>
        /// Sorts the task grid by one of five known property names; p_blnAdd is not read here.
        /// </summary>
        private void f_Trier_Taches_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // The column and direction are saved before the column lookup, so a name with no
            // matching grid column is still stored even though nothing is sorted.
            _strLastColumnSort = p_strNomColonne;
            _lastOrderSort = p_Sort;

            // Columns are matched on DataPropertyName, not on header text, so p_strNomColonne must
            // equal the bound property name exactly, including case.
            var col = dtg_Taches.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            // Leaving here skips both the cursor change and the header glyph, so the grid stays as
            // it was.
            if (col == null) return;

            // Set only after the column is known to exist. Every path that gets past this point
            // reaches the reset at the end of the method.
            Cursor = Cursors.WaitCursor;

            // Each case uses its own key selector because the properties have different types; a
            // string name cannot be passed straight to OrderBy.
            switch (p_strNomColonne)
            {
                case "Action":

                    // Only Ascending and Descending reorder the data. Any other enum value falls
                    // to the empty default and leaves the rows as they are.
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            // The current data source is cast to List<Tache>. If it holds another
                            // type the cast throws; if it is null, OrderBy throws
                            // ArgumentNullException. ToList builds a new list, so the grid
                            // receives a fresh, already ordered collection.
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderBy(x => x.Action)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                           .OrderByDescending(x => x.Action)
                           .ToList();
                            break;
                        // Reached only for values outside the two defined directions.
                        default:
                            break;
                    }

                    break;
                // Same pattern as Action, keyed on COD_Tache.
                case "COD_Tache":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderBy(x => x.COD_Tache)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderByDescending(x => x.COD_Tache)
                            .ToList();
                            break;
                        default:
                            break;
                    }
                    break;

                // Same pattern, keyed on Code_OF.
                case "Code_OF":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderBy(x => x.Code_OF)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderByDescending(x => x.Code_OF)
                            .ToList();
                            break;
                        default:
                            break;
                    }

                    break;
                case "Ressource":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderBy(x => x.Ressource)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderByDescending(x => x.Ressource)
                            .ToList();
                            break;
                        default:
                            break;
                    }

                    break;

                // Example: quantities 5, 2, 9 become 2, 5, 9 ascending and 9, 5, 2 descending.
                // OrderBy is stable, so rows with equal quantities keep their previous relative
                // order.
                case "Quantite":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderBy(x => x.Quantite)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Taches.Datasource = ((List<Tache>)dtg_Taches.DataSource)
                            .OrderByDescending(x => x.Quantite)
                            .ToList();

                            break;
                        default:
                            break;
                    }

                    break;

                // An unlisted column name sorts nothing but still goes on to set the header glyph
                // below.
                default:

                    break;
            }

            // Any value other than Ascending shows a descending glyph, including the unsorted
            // default case.
            col.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            // Restores the normal cursor once sorting is done.
            Cursor = Cursors.Default;
        }
        #endregion

        #region DREF

        /// <summary>
        /// DREF counterpart of the task sort, handling three column names; p_blnAdd is not read.
        /// </summary>
        private void f_Trier_Dref_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // Stored in DREF-specific fields, separate from the task grid's sort state, so each
            // grid keeps its own last sort.
            _strLastColumnDREfSort = p_strNomColonne;
            _lastOrderDrefSort = p_Sort;

            // The lookup uses the DREF grid's DataPropertyName values.
            var col = dtg_Dref.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (col == null) return;

            // Shown only after a matching column has been found.
            Cursor = Cursors.WaitCursor;

            switch (p_strNomColonne)
            {
                // Action sort, with the data source cast to List<DREF>.
                case "Action":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                            .OrderBy(x => x.Action)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                           .OrderByDescending(x => x.Action)
                           .ToList();
                            break;
                        default:
                            break;
                    }

                    break;
                // Sorts by the COD_DREF property.
                case "COD_DREF":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                            .OrderBy(x => x.COD_DREF)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                            .OrderByDescending(x => x.COD_DREF)
                            .ToList();
                            break;
                        default:
                            break;
                    }
                    break;

                // The accepted column name is "Num_DREF", but the key selector uses the property
                // NUM_DREF; the string must match the grid column's DataPropertyName, not the C#
                // property name.
                case "Num_DREF":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                            .OrderBy(x => x.NUM_DREF)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Dref.Datasource = ((List<DREF>)dtg_Dref.DataSource)
                            .OrderByDescending(x => x.NUM_DREF)
                            .ToList();
                            break;
                        default:
                            break;
                    }

                    break;

                // Unrecognised names leave the order unchanged, but the glyph is still updated.
                default:

                    break;
            }

            // Same glyph rule as the task grid: anything other than Ascending shows descending.
            col.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            // Restores the normal cursor.
            Cursor = Cursors.Default;
        }
        #endregion

        #region IP

        /// <summary>
        /// IP counterpart, handling Action, ID_ERP and Num_IP; p_blnAdd is not read.
        /// </summary>
        private void f_Trier_IP_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // Kept apart from the task and DREF sort fields.
            _strLastColumnIPSort = p_strNomColonne;
            _lastOrderIPSort = p_Sort;

            // No matching IP column means an early return with no cursor or glyph change.
            var col = dtg_IP.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            if (col == null) return;

            // Shown only once the column lookup has succeeded.
            Cursor = Cursors.WaitCursor;

            switch (p_strNomColonne)
            {
                // Action sort, with the data source cast to List<IP>.
                case "Action":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                            .OrderBy(x => x.Action)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                           .OrderByDescending(x => x.Action)
                           .ToList();
                            break;
                        default:
                            break;
                    }

                    break;
                // Sorts by the ID_ERP property.
                case "ID_ERP":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                            .OrderBy(x => x.ID_ERP)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                            .OrderByDescending(x => x.ID_ERP)
                            .ToList();
                            break;
                        default:
                            break;
                    }
                    break;

                // Here the column name and the property, Num_IP, are spelled the same way.
                case "Num_IP":

                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                            .OrderBy(x => x.Num_IP)
                            .ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_IP.Datasource = ((List<IP>)dtg_IP.DataSource)
                            .OrderByDescending(x => x.Num_IP)
                            .ToList();
                            break;
                        default:
                            break;
                    }

                    break;

                // Same fall-through behaviour as the other grids.
                default:

                    break;
            }

            // Glyph set from the requested direction, whether or not a case matched.
            col.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            // Restores the normal cursor.
            Cursor = Cursors.Default;
        }

        #endregion
    }
}
