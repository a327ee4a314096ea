using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using CalreVo.Controls;
using System.Linq.Expressions;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        private void f_Trier_Lien_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            _strLastColumnLienSort = p_strNomColonne;
            _lastOrderLienSort = p_Sort;
            VSDataGridViewColumn l_Columns_Tri = dtg_Liens.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);

            if (l_Columns_Tri == null) return;

            Cursor = Cursors.WaitCursor;

            switch (p_strNomColonne)
            {
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "ID_Source":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderBy(x => x.ID_Source).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderByDescending(x => x.ID_Source).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "ID_Destination":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderBy(x => x.ID_Destination).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderByDescending(x => x.ID_Destination).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Duree_Lien":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderBy(x => x.Duree_Lien).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Liens.Datasource = ((List<Entity.Lien>)dtg_Liens.DataSource)
                                            .OrderByDescending(x => x.Duree_Lien).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }

            l_Columns_Tri.GetHeaderCell.SortGlyphDirection = (p_Sort == ListSortDirection.Ascending) ? SortOrder.Ascending : SortOrder.Descending;
            Cursor = Cursors.Default;
        }

        private void f_Trier_Entite_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            _strLastColumnEntiteSort = p_strNomColonne;
            _lastOrderEntiteSort = p_Sort;
            VSDataGridViewColumn l_Columns_Tri = dtg_Entites.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);

            if (l_Columns_Tri == null) return;

            Cursor= Cursors.WaitCursor;

            switch (p_strNomColonne)
            {
                case "Action":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderBy(x => x.Action).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderByDescending(x => x.Action).ToList();
                            break;
                        default:
                            break;
                    }
                    break;

                case "COD_Entite":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderBy(x => x.COD_Entite).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderByDescending(x => x.COD_Entite).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Num_Entite":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderBy(x => x.Num_Entite).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderByDescending(x => x.Num_Entite).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                case "Libelle_Complet":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderBy(x => x.Libelle_Complet).ToList();
                            break;
                        case ListSortDirection.Descending:
                            dtg_Entites.Datasource = ((List<Entity.Entite>)dtg_Entites.DataSource)
                                            .OrderByDescending(x => x.Libelle_Complet).ToList();
                            break;
                        default:
                            break;
                    }
                    break;
                default:
                    break;
            }

            l_Columns_Tri.GetHeaderCell.SortGlyphDirection = (p_Sort == ListSortDirection.Ascending) ? SortOrder.Ascending : SortOrder.Descending;
            Cursor = Cursors.Default;
        }
    }
}
