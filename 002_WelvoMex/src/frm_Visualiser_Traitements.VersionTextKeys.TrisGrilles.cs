/*
 * Sorts the rows of the tasks, IP and DREF grids on this form by a chosen column and direction.
 * Each Sort…Grid method first records the column and direction in form fields. It then finds the
 * grid column whose DataPropertyName matches, builds a reordered copy of the grid's bound list
 * with LINQ, rebinds the grid to it and sets the header's sort glyph. The three column handlers at
 * the top take a grid column and pass its DataPropertyName on; only the tasks handler routes to a
 * method in this file.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;




namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        /// <summary>
        /// Passes the clicked column's bound property name to SortTacheGrid, where it is matched
        /// against the task column constants; the column's header text plays no part.
        /// </summary>
        private void SortTacheColumn(CalreVo.Controls.VSDataGridViewColumn e, ListSortDirection sortDirection)
        {
            SortTacheGrid(e.DataPropertyName, sortDirection);
        }

        /// <summary>
        /// Forwards only the column's bound property name and direction, with false as the third
        /// argument.
        /// </summary>
        private void SortSecondaryGridColumn(CalreVo.Controls.VSDataGridViewColumn e, ListSortDirection sortDirection)
        {
            SortByColumn(e.DataPropertyName, sortDirection, false);
        }

        /// <summary>
        /// Same forwarding as the secondary handler, for the modifications sort.
        /// </summary>
        private void SortTertiaryGridColumn(CalreVo.Controls.VSDataGridViewColumn e, ListSortDirection sortDirection)
        {
            SortModificationsByColumn(e.DataPropertyName, sortDirection, false);
        }




        /// <summary>
        /// Reorders TachesGrid by the property named nomColonne. The column and direction are
        /// stored before the column lookup, so they stay recorded even when no column matches and
        /// the method returns without sorting.
        /// </summary>
        private void SortTacheGrid(string nomColonne, ListSortDirection sortDirection, bool ajoute = false)
        {
            filterText = nomColonne;
            firstGridSortDirection = sortDirection;
            // Columns are matched on DataPropertyName; if two columns bind the same property, the
            // first one found gets the glyph.
            CalreVo.Controls.VSDataGridViewColumn item = TachesGrid.Columns.FirstOrDefault(tritem => tritem.DataPropertyName == nomColonne);

            if (item == null)
                return;
            
            // The wait cursor is set only once a matching column exists, so the early return above
            // never changes the cursor.
            this.Cursor = Cursors.WaitCursor;

            // Each case casts the current DataSource to List<Tache>, so the grid must already be
            // bound to such a list. OrderBy and OrderByDescending are stable, so rows with equal
            // keys keep their previous order. For example, sorting by HeureDebutSousTache and then
            // by LibelleSousTache ascending leaves tasks that share a label ordered by start time.
            // A column with no case here keeps its rows as they are.
            switch (nomColonne)
            {
                case colonneVFrmVisuTraitementsTaches_LibelleSousTache:
                    if (sortDirection == ListSortDirection.Ascending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderBy(x => x.LibelleSousTache).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderByDescending(x => x.LibelleSousTache).ToList();
                    break;

                // Keys are compared with the default comparer of the property's type, so the order
                // follows that type's ordering rather than the text shown in the cell.
                case colonneVFrmVisuTraitementsTaches_TempsExecutionTache:
                    if (sortDirection == ListSortDirection.Ascending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderBy(x => x.TempsExecutionTache).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderByDescending(x => x.TempsExecutionTache).ToList();
                    break;

                case colonneVFrmVisuTraitementsTaches_HeureDebutSousTache:
                    if (sortDirection == ListSortDirection.Ascending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderBy(x => x.HeureDebutSousTache).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderByDescending(x => x.HeureDebutSousTache).ToList();
                    break;

                case colonneVFrmVisuTraitementsTaches_HeureFinSousTache:
                    if (sortDirection == ListSortDirection.Ascending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderBy(x => x.HeureFinSousTache).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderByDescending(x => x.HeureFinSousTache).ToList();
                    break;

                case colonneVFrmVisuTraitementsTaches_DureeExecutionTache:
                    if (sortDirection == ListSortDirection.Ascending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderBy(x => x.DureeExecutionTache).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        TachesGrid.Datasource = ((List<global::WelvoMex.Entity.Tache>)TachesGrid.DataSource).OrderByDescending(x => x.DureeExecutionTache).ToList();
                    break;
            }



            // Any direction other than Ascending shows the descending glyph. The glyph is set even
            // when no case matched and the rows kept their order.
            item.GetHeaderCell.SortGlyphDirection = sortDirection == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;        
            // The cursor is restored only on this path; the early return never set it.
            this.Cursor = Cursors.Default;

        }

        /// <summary>
        /// Same steps as SortTacheGrid for IpsGrid. It records the column in ipSortField and
        /// ipSortDirection and requires the DataSource to be a List&lt;IP&gt;.
        /// </summary>
        private void SortIpGrid(string nomColonne, ListSortDirection sortDirection, bool ajoute = false)
        {
            ipSortField = nomColonne;
            ipSortDirection = sortDirection;
            CalreVo.Controls.VSDataGridViewColumn item = IpsGrid.Columns.FirstOrDefault(tritem => tritem.DataPropertyName == nomColonne);

            if (item == null)
                return;

            this.Cursor = Cursors.WaitCursor;

            switch (nomColonne)
            {
                // The code-action column is ordered by the LibCodeAction property, so rows sort by
                // that value rather than by a property named after the column.
                case colonneVFrmVisuTraitementsIP_CodeAction:
                    if (sortDirection == ListSortDirection.Ascending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderBy(x => x.LibCodeAction).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderByDescending(x => x.LibCodeAction).ToList();
                    break;

                case colonneVFrmVisuTraitementsIP_code_case:
                    if (sortDirection == ListSortDirection.Ascending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderBy(x => x.code_case).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderByDescending(x => x.code_case).ToList();
                    break;

                case colonneVFrmVisuTraitementsIP_StatutIP:
                    if (sortDirection == ListSortDirection.Ascending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderBy(x => x.StatutIP).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        IpsGrid.Datasource = ((List<global::WelvoMex.Entity.IP>)IpsGrid.DataSource).OrderByDescending(x => x.StatutIP).ToList();
                    break;
            }


            // Same glyph rule as the tasks grid: only Ascending gives the ascending arrow.
            item.GetHeaderCell.SortGlyphDirection = sortDirection == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            this.Cursor = Cursors.Default;

        }

        

        /// <summary>
        /// Same steps for DrefsGrid. It stores the column and direction in drefSortField and
        /// drefSortDirection and requires the DataSource to be a List&lt;DREF&gt;.
        /// </summary>
        private void SortDrefGrid(string nomColonne, ListSortDirection sortDirection, bool ajoute = false)
        {
            drefSortField = nomColonne;
            drefSortDirection = sortDirection;
            CalreVo.Controls.VSDataGridViewColumn item = DrefsGrid.Columns.FirstOrDefault(tritem => tritem.DataPropertyName == nomColonne);

            if (item == null)
                return;

            this.Cursor = Cursors.WaitCursor;

            switch (nomColonne)
            {
                // Each case builds a new sorted list with ToList and assigns it, so the grid is
                // rebound to a fresh list rather than sorted in place. Any other reference to the
                // previous list keeps the old order.
                case colonneVFrmVisuTraitements_DrNonEffectuees_DrAMIEX:
                    if (sortDirection == ListSortDirection.Ascending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderBy(x => x.DRAMIEX).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderByDescending(x => x.DRAMIEX).ToList();
                    break;

                case colonneVFrmVisuTraitements_DrNonEffectuees_ValeurColonneAMIEX:
                    if (sortDirection == ListSortDirection.Ascending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderBy(x => x.ValeurColonneAMIEX).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderByDescending(x => x.ValeurColonneAMIEX).ToList();
                    break;

                case colonneVFrmVisuTraitements_DrNonEffectuees_InstanceAMIEX:
                    if (sortDirection == ListSortDirection.Ascending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderBy(x => x.InstanceAMIEX).ToList();
                    else if (sortDirection == ListSortDirection.Descending)
                        DrefsGrid.Datasource = ((List<global::WelvoMex.Entity.DREF>)DrefsGrid.DataSource).OrderByDescending(x => x.InstanceAMIEX).ToList();
                    break;
            }

            // Marks the sorted column's header with the direction just applied, then restores the
            // normal cursor.
            item.GetHeaderCell.SortGlyphDirection = sortDirection == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            this.Cursor = Cursors.Default;
        }


    }
}
