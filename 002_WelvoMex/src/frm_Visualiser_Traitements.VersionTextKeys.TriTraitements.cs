/*
 * Reorders the rows of the treatments grid by one Traitement property in a chosen direction, then
 * marks the sorted column's header. The method stores the requested property and direction in two
 * form fields and looks up the grid column bound to that property. It then reads the list bound to
 * the grid, builds a new ordered copy with LINQ and binds that copy back. Each sort starts from
 * the order the previous one left, so rows with equal keys keep the order an earlier sort gave
 * them. A property name with no matching column stops the method before any rows or headers
 * change.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using WelvoMex.Entity;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        /// <summary>
        /// propertyName is the property a grid column is bound to, not its header text. The case
        /// labels use nameof on Traitement properties, so the name must match one of them exactly,
        /// casing included, for the rows to be reordered.
        /// </summary>
        private void SortByColumn(string propertyName, ListSortDirection direction, bool silent = false)
        {
            // Both fields are written before the column lookup. They therefore hold the last
            // requested sort even when no column matches and the method returns at the check
            // below.
            seventhGridSortColumn = propertyName;
            seventhGridSortDirection = direction;
            // Columns is cast to a typed sequence so LINQ can search it. When several columns
            // share the same DataPropertyName, only the first in collection order is used and
            // receives the glyph.
            var column = ((IEnumerable<VSDataGridViewColumn>)TraitementsGrid.Columns).FirstOrDefault(m => m.DataPropertyName == propertyName);
            // An unknown or unbound name ends the method here, before the cursor changes and
            // before the bound list is read.
            if (column == null) return;

            // The wait cursor covers the copy-and-rebind work below. It is switched back at the
            // end of the method.
            Cursor = Cursors.WaitCursor;
            // Every case follows one pattern: read DataSource through the base DataGridView, order
            // it by the property the case names, turn the result into a new list with ToList, and
            // assign it to the grid's Datasource. DataSource must hold a List<Traitement>, or the
            // cast throws. A name that passes the column lookup but matches no case leaves the
            // rows as they are, yet the header glyph is still set below.
            switch (propertyName)
            {
                case nameof (Traitement.Id):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // ToList builds a new list object, so the grid is rebound to a
                            // different instance rather than the old list being reordered in
                            // place. The next sort reads this new list back through DataSource.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Id).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Id).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.DateDebut):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.DateDebut).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.DateDebut).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.ConnectionApplicationId):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.ConnectionApplicationId).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.ConnectionApplicationId).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.FluxId):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // OrderBy is a stable sort, so tied rows keep their current grid
                            // order. For example, rows in grid order Id 5, 2, 9 with FluxId 7, 4,
                            // 7, sorted ascending here, become Id 2, 5, 9, because the two FluxId
                            // 7 rows keep the order 5 before 9 they already had.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.FluxId).ToList();
                            break;

                        case ListSortDirection.Descending:
                            // Descending is not the reverse of ascending when keys tie, because
                            // OrderByDescending is stable too. From Id 5, 2, 9 with FluxId 7, 4, 7
                            // it gives Id 5, 9, 2, and the tied rows stay in their prior order of
                            // 5 then 9.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.FluxId).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.FluxAppairageId):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.FluxAppairageId).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.FluxAppairageId).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.FluxOperationId):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.FluxOperationId).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.FluxOperationId).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.DateFin):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.DateFin).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.DateFin).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.Duree):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // Like every case, keys are compared with the default comparer of the
                            // property's type, so this ordering is whatever that comparer defines
                            // for Duree values. No secondary key is supplied, so the prior grid
                            // order alone decides ties.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Duree).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Duree).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.NombreTaches):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.NombreTaches).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.NombreTaches).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.NombreEntites):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.NombreEntites).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.NombreEntites).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.NombreDref):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.NombreDref).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.NombreDref).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.Login):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // If Login is a string, the default comparer compares with the current
                            // culture rather than ordinally. It also ranks null below any text, so
                            // rows without a value come first when ascending and last when
                            // descending.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Login).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Login).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.Machine):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Machine).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Machine).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.Fichier):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Fichier).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Fichier).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.EnErreur):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // If EnErreur is a bool, the default comparer puts false before true.
                            // An ascending sort then lists rows with false first, and a descending
                            // sort lists rows with true first.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.EnErreur).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.EnErreur).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.Integre):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.Integre).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.Integre).ToList();
                            break;
                    }

                    break;

                case nameof (Traitement.DateIntegration):
                    switch (direction)
                    {
                        case ListSortDirection.Ascending:
                            // Where DateIntegration is a nullable value, the default comparer
                            // ranks a missing value below every present one. Such rows come first
                            // when ascending and last when descending, and among themselves they
                            // keep their prior order.
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderBy(l => l.DateIntegration).ToList();
                            break;

                        case ListSortDirection.Descending:
                            TraitementsGrid.Datasource = ((List<Traitement>)((DataGridView)TraitementsGrid).DataSource).OrderByDescending(l => l.DateIntegration).ToList();
                            break;
                    }

                    break;
            }

            // The glyph comes from the requested direction and is set on the column found earlier,
            // after the rebind. It is set whether or not a case above reordered the rows. Only
            // Ascending maps to the ascending arrow, and any other value shows the descending one.
            column.GetHeaderCell.SortGlyphDirection = direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;

            // Sets the standard cursor rather than whatever cursor the form showed before the sort
            // began.
            Cursor = Cursors.Default;
        }
    }
}
