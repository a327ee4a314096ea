/*
 * Reorders the link, calendar and entity grids of this form by a chosen column and direction. Each
 * sort method first records the requested column and direction in form fields shared with the rest
 * of the class. It then finds the grid column whose DataPropertyName equals the header and, only
 * if one exists, replaces the grid's list with a new list ordered by the property tied to that
 * header. Header strings are fetched at run time through ResourceStringDecoder.LookupString, so
 * which property a header selects depends on those looked-up values. A wait cursor covers the
 * reorder, and the header cell's sort glyph is set last.
 */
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
        /// <summary>
        /// Sorts LiensGrid, whose DataSource must hold a List&lt;Lien&gt;; the cast fails at run
        /// time for any other list type.
        /// </summary>
        private void SortLiens(string header, ListSortDirection order, bool reorder = false)
        {
            // These fields are written before the column lookup, so a header with no matching
            // column is still remembered as the current sort.
            fifthGridSortColumn = header;
            fifthGridSortDirection = order;

            // FirstOrDefault yields null when no column binds to this header; the early return
            // then leaves the rows, the glyph and the cursor unchanged.
            VSDataGridViewColumn column = LiensGrid.Columns.FirstOrDefault(x => x.DataPropertyName == header);
            if (column == null) return;

            this.Cursor = Cursors.WaitCursor;

            // A header must both name a bound column and equal one of the looked-up strings to
            // reorder rows; a column matching none of the branches only gets its glyph updated.
            if (header == ResourceStringDecoder.LookupString(16433))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // OrderBy is a stable sort, so Liens with equal Name values keep their
                        // previous relative order, and ToList hands the grid a new list instead of
                        // changing the old one in place.
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderBy(l => l.Name).ToList();
                        break;
                    case ListSortDirection.Descending:
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderByDescending(l => l.Name).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16438))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Same pattern keyed on Action: ascending or descending, with ties left in
                        // their earlier order.
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderBy(l => l.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderByDescending(l => l.Action).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16384))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on UnderLimit, using that property type's default comparer.
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderBy(l => l.UnderLimit).ToList();
                        break;
                    case ListSortDirection.Descending:
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderByDescending(l => l.UnderLimit).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16401))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on ActualCycle; this is the last recognised header for this grid.
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderBy(l => l.ActualCycle).ToList();
                        break;
                    case ListSortDirection.Descending:
                        LiensGrid.Datasource = ((List<Lien>)LiensGrid.DataSource).OrderByDescending(l => l.ActualCycle).ToList();
                        break;
                }
            }

            // Any order other than Ascending shows the Descending glyph, so the arrow always takes
            // one of the two directions.
            column.GetHeaderCell.SortGlyphDirection = order != ListSortDirection.Ascending ? SortOrder.Descending : SortOrder.Ascending;

            // The cursor is reset only on the path that reached the wait cursor, since the early
            // return above never changed it.
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Does the same for CalendriersGrid, whose DataSource must be a List&lt;Calendrier&gt;; it
        /// has five sortable headers instead of four.
        /// </summary>
        private void SortCalendriers(string header, ListSortDirection order, bool reorder = false)
        {
            // Kept in this method's own name and direction fields, separate from those used by the
            // other two grids.
            calendrierSortName = header;
            calendrierSortDirection = order;

            // Looks up the column by DataPropertyName, as for the link grid; a null result means
            // nothing else happens.
            VSDataGridViewColumn column = CalendriersGrid.Columns.FirstOrDefault(x => x.DataPropertyName == header);
            if (column == null) return;

            this.Cursor = Cursors.WaitCursor;

            if (header == ResourceStringDecoder.LookupString(16490))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Name ordering; for example, ascending puts a calendar named A before one
                        // named B, and equal names stay in their earlier order.
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderBy(l => l.Name).ToList();
                        break;
                    case ListSortDirection.Descending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderByDescending(l => l.Name).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16483))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on Notes, compared with that property type's default comparer.
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderBy(l => l.Notes).ToList();
                        break;
                    case ListSortDirection.Descending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderByDescending(l => l.Notes).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16508))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // DateMax and DateMin are sorted as separate keys, so choosing one ignores
                        // the other entirely.
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderBy(l => l.DateMax).ToList();
                        break;
                    case ListSortDirection.Descending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderByDescending(l => l.DateMax).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16461))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderBy(l => l.DateMin).ToList();
                        break;
                    case ListSortDirection.Descending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderByDescending(l => l.DateMin).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16453))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on ActualCycle, as for the link grid.
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderBy(l => l.ActualCycle).ToList();
                        break;
                    case ListSortDirection.Descending:
                        CalendriersGrid.Datasource = ((List<Calendrier>)CalendriersGrid.DataSource).OrderByDescending(l => l.ActualCycle).ToList();
                        break;
                }
            }

            // The glyph is set on the column found above, whether or not a branch reordered the
            // rows.
            column.GetHeaderCell.SortGlyphDirection = order != ListSortDirection.Ascending ? SortOrder.Descending : SortOrder.Ascending;

            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Sorts EntitesGrid, whose DataSource must be a List&lt;Entite&gt;, by one of four
        /// recognised headers.
        /// </summary>
        private void SortEntites(string header, ListSortDirection order, bool reorder = false)
        {
            // Stored in the entity-specific sort fields before the lookup, as in the other two
            // methods.
            entiteSortName = header;
            entiteSortDirection = order;

            VSDataGridViewColumn column = EntitesGrid.Columns.FirstOrDefault(x => x.DataPropertyName == header);
            if (column == null) return;

            this.Cursor = Cursors.WaitCursor;

            if (header == ResourceStringDecoder.LookupString(16472))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Name ordering, rebuilt into a new list with equal names kept in their
                        // previous order.
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderBy(l => l.Name).ToList();
                        break;
                    case ListSortDirection.Descending:
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderByDescending(l => l.Name).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16465))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on Code, compared with that property type's default comparer.
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderBy(l => l.Code).ToList();
                        break;
                    case ListSortDirection.Descending:
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderByDescending(l => l.Code).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16810))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Ordering by ParentID groups entities that share a parent next to each
                        // other in the list.
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderBy(l => l.ParentID).ToList();
                        break;
                    case ListSortDirection.Descending:
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderByDescending(l => l.ParentID).ToList();
                        break;
                }
            }
            else if (header == ResourceStringDecoder.LookupString(16807))
            {
                switch (order)
                {
                    case ListSortDirection.Ascending:
                        // Keyed on ID, the last of the four recognised headers for this grid.
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderBy(l => l.ID).ToList();
                        break;
                    case ListSortDirection.Descending:
                        EntitesGrid.Datasource = ((List<Entite>)EntitesGrid.DataSource).OrderByDescending(l => l.ID).ToList();
                        break;
                }
            }

            // Same glyph rule as the other grids: anything but Ascending shows the Descending
            // arrow.
            column.GetHeaderCell.SortGlyphDirection = order != ListSortDirection.Ascending ? SortOrder.Descending : SortOrder.Ascending;
            this.Cursor = Cursors.Default;
        }

    }
}
