/*
 * Reorders the treatments grid on the visualisation form by one column at a time. The caller
 * passes a column's data property name and a direction. The method first stores both values in
 * form fields and then looks up the grid column that binds that name. It orders the list of
 * Traitement objects read from the grid's DataSource with LINQ and assigns the new list through
 * Datasource. Last, it sets the header's sort glyph. A wait cursor is shown while the list is
 * rebuilt.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using WelvoMex.Entity;
using WelvoMex.Properties;
using CalreVo.Controls;
namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        #region Private Func
        /// <summary>
        ///     Trie les colonnes demandé dans la DTG globale
        /// </summary>
        /// <param name="p_strNomColonne">Nom de la colonne</param>
        /// <param name="p_Sort">Ordonancement</param>
        /// <param name="p_blnAdd">Ajoute a un deja existant oui/non</param>
        private void f_Trier_Traitements_Par(string p_strNomColonne, ListSortDirection p_Sort, bool p_blnAdd = false)
        {
            // Both values are stored before the column lookup, so they hold the last requested
            // sort even when the name matches no grid column and the method returns without
            // sorting.
            _strLastTraitColumnSort = p_strNomColonne;//Mémoire du dernier tri utilisé
            _lastOrderTraitSort = p_Sort;
            // The lookup compares DataPropertyName, not header text or column Name, so
            // p_strNomColonne must be the bound property name; FirstOrDefault returns the first
            // match if several columns bind the same property, and null if none does.
            VSDataGridViewColumn column = dtg_Traitements.Columns.FirstOrDefault(x => x.DataPropertyName == p_strNomColonne);
            // An unknown name stops here, before the cursor is changed, so this path needs no
            // cursor reset and leaves the rows and glyphs as they were.
            if (column == null) return;
            // The busy cursor is set before the list is copied and ordered, and it is put back to
            // the default at the end of the method.
            Cursor = Cursors.WaitCursor;
            // Case labels use exact, case-sensitive string equality on the same name used for the
            // column lookup. A name that matches a grid column but none of these labels falls
            // through without reordering, yet its header glyph is still set below.
            switch (p_strNomColonne)
            {
                case "ID":
                    // Only the two ListSortDirection values have branches; any other value passed
                    // in leaves the bound list untouched.
                    switch (p_Sort)
                    {
                        // Each branch casts the current DataSource to List<Traitement>, orders it,
                        // and materialises a new list with ToList. Example: IDs 3, 1, 2 become 1,
                        // 2, 3 ascending and 3, 2, 1 descending.
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.ID_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.ID_Traitement).ToList();
                            break;
                    }
                    break;
                // OrderBy and OrderByDescending are stable, so rows that share the same start date
                // keep the relative order they had in the list that was read.
                case "Date_Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Date_Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Date_Debut_Traitement).ToList();
                            break;
                    }
                    break;
                // Ordered with the default comparer of the ID_Environnement property type, with no
                // custom comparer passed.
                case "ID_Environnement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.ID_Environnement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.ID_Environnement).ToList();
                            break;
                    }
                    break;
                case "ID_Configuration":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.ID_Configuration).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.ID_Configuration).ToList();
                            break;
                    }
                    break;
                // The full environment label column is ordered by ID_Environnement, not by the
                // label text. For example, labels B and A with IDs 1 and 2 come out B then A when
                // ascending.
                case "Libelle_Complet_Environnement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.ID_Environnement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.ID_Environnement).ToList();
                            break;
                    }
                    break;
                // The same holds for configurations: the label column follows ID_Configuration
                // order, so the displayed labels need not appear alphabetically.
                case "Libelle_Complet_Configuration":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.ID_Configuration).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.ID_Configuration).ToList();
                            break;
                    }
                    break;
                // Debut_Traitement is a different property from Date_Debut_Traitement and has its
                // own case; each label must equal the DataPropertyName of its own column for its
                // branch to run.
                case "Debut_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Debut_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Debut_Traitement).ToList();
                            break;
                    }
                    break;
                // Ascending puts the treatment with the smallest Temps_Traitement value first, and
                // descending puts it last.
                case "Temps_Traitement":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Temps_Traitement).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Temps_Traitement).ToList();
                            break;
                    }
                    break;
                // Ascending puts the smallest NbTaches value first; for example, values 5, 0, 2
                // become 0, 2, 5, and descending gives 5, 2, 0.
                case "NbTaches":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.NbTaches).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.NbTaches).ToList();
                            break;
                    }
                    break;
                // NbEntites follows the same pattern as NbTaches, ordering by its own value only,
                // with no secondary key.
                case "NbEntites":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.NbEntites).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.NbEntites).ToList();
                            break;
                    }
                    break;
                // The case label is spelled NbDref while the property read is NbDRef; the label
                // has to equal the column's DataPropertyName for this branch to be taken.
                case "NbDref":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.NbDRef).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.NbDRef).ToList();
                            break;
                    }
                    break;
                // Login and Machine are each ordered with the default comparer of their property
                // type; no custom comparer is passed.
                case "Login":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Login).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Login).ToList();
                            break;
                    }
                    break;
                case "Machine":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Machine).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Machine).ToList();
                            break;
                    }
                    break;
                // Rows whose Traitement_Fichier values compare equal stay in their prior relative
                // order, in both directions.
                case "Traitement_Fichier":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Traitement_Fichier).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Traitement_Fichier).ToList();
                            break;
                    }
                    break;
                // OrderByDescending reverses only the key comparison and stays stable, so rows
                // with equal EnErreur values keep the relative order they had before.
                case "EnErreur":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.EnErreur).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.EnErreur).ToList();
                            break;
                    }
                    break;
                // EstIntegrer follows the same pattern as EnErreur, with one key and no
                // tie-breaker.
                case "EstIntegrer":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.EstIntegrer).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.EstIntegrer).ToList();
                            break;
                    }
                    break;
                // A new sortable column needs its own case here whose label matches the column's
                // DataPropertyName and whose lambda reads the intended property; without one, the
                // column only gets a glyph.
                case "Date_Integration":
                    switch (p_Sort)
                    {
                        case ListSortDirection.Ascending:
                            //Trie || Ordonnancement ascended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderBy(x => x.Date_Integration).ToList();
                            break;
                        case ListSortDirection.Descending:
                            //Trie || Ordonnancement descended
                            dtg_Traitements.Datasource = ((List<Traitement>)dtg_Traitements.DataSource).OrderByDescending(x => x.Date_Integration).ToList();
                            break;
                    }
                    break;
            }
            // Runs for every column found above, whether or not a case reordered the rows.
            // Ascending maps to SortOrder.Ascending and every other direction maps to
            // SortOrder.Descending.
            column.GetHeaderCell.SortGlyphDirection = p_Sort == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            // Restores the normal cursor once the list has been rebuilt and the glyph set; the
            // early return above never changed the cursor, so both paths end with the default
            // cursor.
            Cursor = Cursors.Default;
        }
        #endregion
    }
}
