/*
 * Partial form code that lists traitements in the main grid and, for the selected traitement,
 * fills the detail tabs (taches, IPs, DREFs, entités, liens, calendriers) and a modifications
 * grid. LoadTraitements builds a Filter list from the search box, the id fields, the check boxes
 * and the filter bar, binds the result and calls RefreshDetails. RefreshDetails reads the current
 * traitement, resets the detail filter bars and calls ConfigureTabs to show the tabs for its
 * Type_Configuration. It then loads each visible tab with recomputed paging and loads
 * modifications for the current row of the selected tab's grid. Each detail loader always filters
 * on Session_ID, fetches one 500-row page and keeps its page index and count in per-tab fields
 * that UpdatePagingControls reads. The context-menu handlers pick the grid by the selected tab's
 * name and use the shared FilterColumnIndex to filter on or copy a cell.
 */
using AppConnect;
using AppConnect.Classes;
using AppConnect.Generique;

using ObvaLio;

using WelvoMex.Entity;

using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        //******************************************************************* 
        /// <summary>
        /// Menu contextuel pour Filter
        /// </summary>
        private void ApplyRowFilter(object sender, EventArgs e)
        {
            // Permet de savoir quel onglet est sélectionné
            string oTabName = this.MainTabControl.SelectedTab.Name;
            // The tab name chooses which grid, filter bar and loader to use. A tab name not listed
            // here, for example one whose page was removed by ConfigureTabs, does nothing.
            switch (oTabName)
            {
                case "tp_Taches":
                    // The value of the current row's cell in column FilterColumnIndex becomes the
                    // filter bar text for that same column. For example, with FilterColumnIndex 2
                    // and a cell value of "ABC", column 2 of TachesFilterBar gets "ABC".
                    // Filter.getFilterGrid then turns that text into a filter on the next load.
                    TachesFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(TachesGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    // The reload passes false, so TachePageIndex and TachePageCount keep their
                    // values. Only the rows of the current page are fetched again with the new
                    // filter.
                    LoadTaches(SelectedTraitementId, false);
                    break;
                case "tp_IPs":
                    IpsFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(IpsGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    LoadIps(SelectedTraitementId, false);
                    break;
                case "tp_DREFs":
                    DrefsFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(DrefsGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    LoadDrefs(SelectedTraitementId, false);
                    break;
                case "tp_Entites":
                    EntitesFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(EntitesGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    LoadEntites(SelectedTraitementId, false);
                    break;
                case "tp_Liens":
                    LiensFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(LiensGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    LoadLiens(SelectedTraitementId, false);
                    break;
                case "tp_LCalendriers":
                    CalendriersFilterBar.SetFilterText(FilterColumnIndex, Convert.ToString(CalendriersGrid.CurrentRow.Cells[FilterColumnIndex].Value));
                    LoadCalendriers(SelectedTraitementId, false);
                    break;
                default:
                    break;
            }

        }

        //******************************************************************* 
        private void CopySelectedCellToClipboard(object sender, EventArgs e)
        {
            // The same tab-to-grid mapping as ApplyRowFilter is used here, and FilterColumnIndex
            // again chooses the column. The copied cell is therefore the one the filter action
            // would have used.
            string str_tabName = MainTabControl.SelectedTab.Name;
            switch (str_tabName)
            {
                case "tp_Taches":
                    CopyCellValue(TachesGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                case "tp_IPs":
                    CopyCellValue(IpsGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                case "tp_DREFs":
                    CopyCellValue(DrefsGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                case "tp_Entites":
                    CopyCellValue(EntitesGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                case "tp_Liens":
                    CopyCellValue(LiensGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                case "tp_LCalendriers":
                    CopyCellValue(CalendriersGrid.CurrentRow.Cells[FilterColumnIndex].Value);
                    break;
                default:
                    break;
            }

        }

        /// <summary>
        /// Converts a cell value to text and puts it on the clipboard as plain text. A null value
        /// gives null through the null-conditional operator.
        /// </summary>
        private void CopyCellValue(object value)
        {
            string text = value?.ToString();
            // Clipboard.SetText rejects null or empty text, so null or empty values are skipped
            // and the clipboard keeps what it held before.
            if (!string.IsNullOrEmpty(text))
            {
                Clipboard.SetText(text);
            }
        }

        //*******************************************************************
        /// <summary>
        /// Récupère la liste des traitements correspondants aux filtres appliqués.
        /// </summary>

        private void LoadTraitements()
        {
            // Rebuilds the traitement list from scratch on every call. All filters are combined
            // into one list and sent in a single getListeTraitements query, and the detail tabs
            // are then refreshed for the new current row.
            List<Traitement> all = null;
            List<Filter> filters = new List<Filter>();
            this.Cursor = Cursors.WaitCursor;
            Filter filter = new Filter();
            Filter filter2 = new Filter();
            Filter filter3 = new Filter();
            // Layout of the form and the traitements grid is suspended while the data source
            // changes. It is resumed near the end, after RefreshDetails has also run.
            this.SuspendLayout();
            TraitementsGrid.SuspendLayout();
            // A Like filter on Libelle is added only when the search text has something other than
            // whitespace.
            if (!string.IsNullOrWhiteSpace(SearchTextBox.Value.ToString()))
            {
                filter.Operation = Op.Like;
                filter.PropertyName = "Libelle";
                filter.Value = SearchTextBox.Value;
                // This second assignment replaces the raw value set just above. Each underscore is
                // wrapped as "[_]" so that a LIKE pattern treats it as a literal character rather
                // than as the single-character wildcard. For example, "AB_1" becomes "AB[_]1".
                filter.Value = SearchTextBox.Value.ToString().Replace("_", "[_]");
                filters.Add(filter);
            }
            // A value of zero or less means no id filter is applied. The same rule holds for
            // FilterEnvironmentId below.
            if (FilterTraitementId > 0)
            {
                filter2.Operation = Op.Equal;
                filter2.PropertyName = "ID_Traitement";
                filter2.Value = FilterTraitementId;
                filters.Add(filter2);
            }
            if (FilterEnvironmentId > 0)
            {
                filter3.Operation = Op.Equal;
                // The property path reaches through Session_Environnement, so the filter applies
                // to the related session object's ID_Session, not to a column of the traitement
                // itself.
                filter3.PropertyName = "Session_Environnement.ID_Session";
                filter3.Value = FilterEnvironmentId;
                filters.Add(filter3);
            }

            // When this box is checked, two NotEqual filters are added: Site_Owner must not equal
            // true, and Site_Active must not equal an empty string.
            if (ExcludeClosedCheckBox.Checked)
            {
                Filter filter4 = new Filter();
                filter4.Operation = Op.NotEqual;
                filter4.PropertyName = "Site_Owner";
                filter4.Value = true;
                filters.Add(filter4);
                Filter filter5 = new Filter();
                filter5.Operation = Op.NotEqual;
                filter5.PropertyName = "Site_Active";
                filter5.Value = string.Empty;
                filters.Add(filter5);
            }
            // When this box is checked, only rows whose Upd_Design equals true are kept.
            if (ActiveOnlyCheckBox.Checked)
            {
                Filter filter6 = new Filter();
                filter6.Operation = Op.Equal;
                filter6.PropertyName = "Upd_Design";
                filter6.Value = true;
                filters.Add(filter6);
            }
            // Column filters typed into the traitements filter bar are added last and combined
            // with the filters built above.
            filters.AddRange(Filter.getFilterGrid(TraitementsFilterBar));
            all = AppConnection.Session_Management.getListeTraitements(filters);

            // Rows are shown newest first by Date_Derniere_Execution. The sorted copy is bound to
            // the grid, so the grid's current row comes from this new ordering.
            this.TraitementsGrid.DataSource = all.OrderByDescending(x => x.Date_Derniere_Execution).ToList();
            // Refreshes the detail tabs for whichever traitement row the grid now treats as
            // current. An empty result leads RefreshDetails to clear the detail grids.
            RefreshDetails();

            this.TraitementsGrid.ResumeLayout(true);
            this.ResumeLayout();
            Cursor = Cursors.Default;

        }
        //*******************************************************************
        /// <summary>
        /// Récupère la liste des taches correspondants aux filtres appliqués.
        /// </summary>
        /// <param name="p_idSession">Identifiant de la session</param>
        /// <param name="p_Recompute_Pagination">Vrai si on doit recalculer les pages maximums (le nombre de pages total est affiché sur le bouton contrôle)</param>
        private void LoadTaches(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of taches for the given session. The search-box filter and
            // the TachesFilterBar filters are added, and the valid and invalid counts of that page
            // are shown in PageInfoLabel.
            List<Tache> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            int num = 0;
            int num2 = 0;
            // The Session_ID filter is always first, so results stay limited to the selected
            // traitement's session whatever else is added.
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            Filter filter2 = new Filter();
            if (!string.IsNullOrWhiteSpace(SearchTextBox.Value.ToString()))
            {
                filter2.Operation = Op.Like;
                filter2.PropertyName = "Libelle";
                filter2.Value = SearchTextBox.Value;
                // As in LoadTraitements, underscores are bracketed so they match literally in the
                // Like pattern.
                filter2.Value = SearchTextBox.Value.ToString().Replace("_", "[_]");
                list2.Add(filter2);
            }
            list2.AddRange(Filter.getFilterGrid(TachesFilterBar));
            // When recomputing, paging goes back to page 1 and the page count is rebuilt from the
            // total count for the full filter list.
            if (p_Recompute_Pagination)
            {
                TachePageIndex = 1;
                // The count is divided by 500 using integer division, and 1 is added. For example,
                // 1234 taches gives 1234 / 500 = 2, plus 1, so 3 pages.
                TachePageCount = (int)(AppConnection.Session_Management.getNbTaches(list2) / 500) + 1;
            }
            // The offset skips the earlier pages. For example, page 3 gives (3 - 1) * 500 = 1000,
            // so rows 1000 to 1499 are requested.
            list = AppConnection.Session_Management.getListeTaches(list2, (TachePageIndex - 1) * 500, 500);
            // These counts cover only the page just fetched, not every matching tache. A Validite
            // of null is counted in neither total.
            num = list.Count((x) => x.Validite == true);
            num2 = list.Count((x) => x.Validite == false);
            // The two counts are passed as arguments to the localized "Resultats" text in
            // TextKeys.ResourceCategory.
            PageInfoLabel.Text = ((ApplicationBag)AppConnection.Bag).Local.GetText(TextKeys.ResourceCategory, "Resultats", "Résultats", num.ToString(), num2.ToString());
            // The grid's sort is cleared before binding, so the new page shows in the order the
            // query returned it.
            TachesGrid.ClearSort();
            this.TachesGrid.DataSource = list;


        }

        //*******************************************************************
        /// <summary>
        /// Récupère la liste des IPs correspondants aux filtres appliqués.
        /// </summary>
        /// <param name="p_idSession">Identifiant de la session</param>
        /// <param name="p_Recompute_Pagination">Vrai si on doit recalculer les pages maximums (le nombre de pages total est affiché sur le bouton contrôle)</param>
        private void LoadIps(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of IPs for the session. The search box filters on Libelle,
            // and the IpsFilterBar filters are added too.
            List<IP> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            Filter filter2 = new Filter();
            if (!string.IsNullOrWhiteSpace(SearchTextBox.Value.ToString()))
            {
                filter2.Operation = Op.Like;
                filter2.PropertyName = "Libelle";
                filter2.Value = SearchTextBox.Value;
                list2.Add(filter2);
            }
            list2.AddRange(Filter.getFilterGrid(IpsFilterBar));
            // Same paging rule as LoadTaches: page 1, and a count of the total divided by 500 plus
            // one, both kept in IpPageIndex and IpPageCount.
            if (p_Recompute_Pagination)
            {
                IpPageIndex = 1;
                IpPageCount = (int)(AppConnection.Session_Management.getNbIPs(list2) / 500) + 1;
            }
            list = AppConnection.Session_Management.getListeIps(list2, (IpPageIndex - 1) * 500, 500);
            IpsGrid.ClearSort();
            this.IpsGrid.DataSource = list;
        }

        //*******************************************************************
        private void LoadDrefs(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of DREFs for the session, filtered by the session and
            // DrefsFilterBar. The search box is not used here.
            List<DREF> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            list2.AddRange(Filter.getFilterGrid(DrefsFilterBar));
            if (p_Recompute_Pagination)
            {
                DrefPageIndex = 1;
                // The page count is computed from a list that holds only the session filter.
                DrefPageCount = (int)(AppConnection.Session_Management.getNbDREFs(new List<Filter>() { filter }) / 500) + 1;
            }
            list = AppConnection.Session_Management.getListeDREFs(list2, (DrefPageIndex - 1) * 500, 500);
            DrefsGrid.ClearSort();
            this.DrefsGrid.DataSource = list;
        }

        //******************************************************************** 
        private void LoadEntites(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of entités for the session with the EntitesFilterBar filters.
            // Paging is kept in EntitePageIndex and EntitePageCount.
            List<Entite> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            list2.AddRange(Filter.getFilterGrid(EntitesFilterBar));
            if (p_Recompute_Pagination)
            {
                EntitePageIndex = 1;
                EntitePageCount = (int)(AppConnection.Session_Management.getNbEntites(new List<Filter>() { filter }) / 500L) + 1;
            }
            list = AppConnection.Session_Management.getListeEntites(list2, (EntitePageIndex - 1) * 500, 500);
            EntitesGrid.ClearSort();
            this.EntitesGrid.DataSource = list;
        }

        //******************************************************************** 
        private void LoadLiens(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of liens for the session with the LiensFilterBar filters.
            // Paging is kept in LienPageIndex and LienPageCount.
            List<Lien> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            list2.AddRange(Filter.getFilterGrid(LiensFilterBar));
            if (p_Recompute_Pagination)
            {
                LienPageIndex = 1;
                LienPageCount = (int)(AppConnection.Session_Management.getNbLiens(new List<Filter>() { filter }) / 500) + 1;
            }
            list = AppConnection.Session_Management.getListeLiens(list2, (LienPageIndex - 1) * 500, 500);
            LiensGrid.ClearSort();
            this.LiensGrid.DataSource = list;
        }
        //********************************************************************
        private void LoadCalendriers(long p_idSession, bool p_Recompute_Pagination = false)
        {
            // Loads one 500-row page of calendriers for the session with the CalendriersFilterBar
            // filters. RefreshDetails calls it only for UNIV configurations.
            List<Calendrier> list = null;
            Filter filter = new Filter();
            List<Filter> list2 = new List<Filter>();
            filter.Operation = Op.Equal;
            filter.PropertyName = "Session_ID";
            filter.Value = p_idSession;
            list2.Add(filter);
            
            list2.AddRange(Filter.getFilterGrid(CalendriersFilterBar));

            if (p_Recompute_Pagination)
            {
                CalendrierPageIndex = 1;
                CalendrierPageCount = (Int32)(AppConnection.Session_Management.getNbCalendriers(new List<Filter>() { filter }) / 500)+1;
            }
            list = AppConnection.Session_Management.getListeLCalendriers(list2, (CalendrierPageIndex -1) * 500, 500);
            CalendriersGrid.ClearSort();
            this.CalendriersGrid.DataSource = list;
        }

        /// <summary>
        /// Consylte les modifications en fonction des filtres (les options sont lues ds les checkboxes)
        /// </summary>
        /// <param name="e"></param>
        private void LoadModifications(object e)
        {
            // The first switch builds the modification rows with the analyser that matches the
            // item's type. The second switch fills in Complement labels from the environment's
            // PlanningLier for taches, entités and IPs.
            List<ModificationItem> list;
            claEnvironnement claEnvironnement;
            // The item is remembered in SelectedItem even when its type is not handled and the
            // list ends up null.
            SelectedItem = e;

            switch (e)
            {
                case Tache tache:
                    {
                        ModificationTache elementAnalyser = new ModificationTache(tache.Modifications);
                        // ShowAllChangesRadio.Checked is passed to getListe. The same flag goes to
                        // every analyser below, so the radio choice applies to all item types.
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                case Entite entité:
                    {
                        ModificationEntite elementAnalyser = new ModificationEntite(entité.Modifications);
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                case IP iP:
                    {
                        ModificationIP elementAnalyser = new ModificationIP(iP.Modifications);
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                case DREF dREF: 
                    {
                        ModificationDREF elementAnalyser = new ModificationDREF(dREF.Modifications);
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                case Lien lien:
                    {
                        ModificationLien elementAnalyser = new ModificationLien(lien.Modifications);
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                case Calendrier calendrier:
                    {
                        ModificationCAL elementAnalyser = new ModificationCAL(calendrier.Modifications);
                        list = elementAnalyser.getListe(ShowAllChangesRadio.Checked);
                    }
                    break;

                default:
                    {
                        // For an unhandled type the list stays null, and the modifications grid is
                        // bound to null.
                        list = null;
                    }
                    break;

            }

            // Avec les modificiations, on doit aller chercher les infos d'exploitation en recherchant l'ID_Num pour aller chercher les infos dans PlanningLié
            switch (e)
            {
                // For a tache, the environment is looked up by the traitement's ID_Environnement
                // cast to Int16. Each row name prefix then chooses where its label comes from.
                case Tache tache:
                    claEnvironnement = AppConnection.Environnements[(Int16)tache.Traitement.Session_Environnement.ID_Environnement];
                    if (claEnvironnement != null)
                    {
                        foreach (var item in list)
                        {
                            // For a name such as "Entite_12", the text after the first underscore,
                            // "12", is parsed and used as the key in ColEntites. If it is found,
                            // that entité's Libelle becomes the Complement.
                            if (item.Nom.StartsWith("Entite_"))
                            {
                                int pos = item.Nom.IndexOf("_");
                                Int32 num = Int32.Parse(item.Nom.Substring(pos + 1));
                                sctEntite sctEntite = null;
                                // Aller chercher les informations dans le sct si on les a
                                if (claEnvironnement.PlanningLier.ColEntites.TryGetValue((Int16)num, out sctEntite))
                                {
                                    item.Complement = sctEntite.Libelle;
                                }
                            }
                            else if (item.Nom.StartsWith("Information_Process_"))
                            {
                                // The number after the last underscore indexes
                                // Configuration_Taches.Items. For example, "Information_Process_5"
                                // gives Items[5].
                                int pos = item.Nom.LastIndexOf("_");
                                Int32 num = Int32.Parse(item.Nom.Substring(pos + 1));
                                if (claEnvironnement.PlanningLier.Configuration_Taches.Items[num] != null)
                                {
                                    item.Complement = claEnvironnement.PlanningLier.Configuration_Taches.Items[num].Libelle;
                                }
                            }
                            else if (item.Nom.StartsWith("Marqueur_"))
                            {
                                int numMarqueur = 0;
                                string nType = string.Empty;
                                sctMarqueur sctMarqueur = null;
                                // The pattern splits a name into a marker number and a type. For
                                // example, "Marqueur_4-Date_Execution_Minimum" gives marker 4 and
                                // type "Date_Execution_Minimum". A name that does not match is
                                // left without a Complement.
                                Regex regex = new Regex("Marqueur_(\\d+)-(.*)");
                                Match match = regex.Match(item.Nom);
                                if (match.Success)
                                {
                                    numMarqueur = Int32.Parse(match.Groups[1].Value);
                                    nType = match.Groups[2].Value;

                                    if (claEnvironnement.PlanningLier.ColMarqueurs.TryGetValue((Int16)numMarqueur, out sctMarqueur))
                                    {
                                        // For a type such as "Information_Process_2", the number
                                        // after the last underscore indexes the marker's Items.
                                        // The Complement then joins the marker Libelle and the
                                        // item Libelle.
                                        if (nType.StartsWith("Information_Process_"))
                                        {
                                            int pos = nType.LastIndexOf("_");
                                            Int32 num = Int32.Parse(nType.Substring(pos + 1));
                                            if (sctMarqueur.Items[num] != null)
                                            {
                                                item.Complement = "Marqueur : " + sctMarqueur.Libelle + " // Etat : " + sctMarqueur.Items[num].Libelle;
                                            }
                                        }
                                        else
                                        {
                                            // Each of the three date types gets a localized prefix
                                            // from TextKeys.ResourceCategory, followed by the
                                            // marker Libelle. Any other type leaves Complement
                                            // unchanged.
                                            switch (nType)
                                            {
                                                case "Date_Execution_Minimum":
                                                    item.Complement = ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Début Min ->", "Sch. Min ->", Array.Empty<string>()) + sctMarqueur.Libelle;
                                                    break;
                                                case "Date_Execution_Souhaitee":
                                                    item.Complement = ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Date Souhaitée ->", "Sch. Preferé ->", Array.Empty<string>()) + sctMarqueur.Libelle;
                                                    break;
                                                case "Date_Execution_Maximum":
                                                    item.Complement = ((ApplicationBag)claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, "Fin Max ->", "Sch. Max ->", Array.Empty<string>()) + sctMarqueur.Libelle;
                                                    break;
                                            }

                                        }
                                    }
                                }

                            }

                        }

                    }
                    break;

                // For an entité, Information_Process_ numbers index the Items of the entité's own
                // entry in ColEntites, found through Num_Entite.
                case Entite entité:
                    var claEnvironnement3 = AppConnection.Environnements[(Int16)entité.Traitement.Session_Environnement.ID_Environnement];
                    if (claEnvironnement3 != null)
                    {
                        foreach (var item in list)
                        {
                            if (item.Nom.StartsWith("Information_Process_"))
                            {
                                int pos = item.Nom.LastIndexOf("_");
                                Int32 num = Int32.Parse(item.Nom.Substring(pos + 1));
                                if (claEnvironnement3.PlanningLier.ColEntites[(Int16)entité.Num_Entite].Items[num] != null)
                                {
                                    item.Complement = claEnvironnement3.PlanningLier.ColEntites[(Int16)entité.Num_Entite].Items[num].Libelle;
                                }
                            }
                            else if (item.Nom.StartsWith("Entite_X"))
                            {
                                // For names starting with "Entite_X", the number after the last
                                // underscore is checked with ContainsKey and checked for null
                                // before its Libelle is used.
                                var position = item.Nom.LastIndexOf("_");
                                int nInf = Int32.Parse(item.Nom.Substring(position + 1));
                                if (claEnvironnement3.PlanningLier.ColEntites.ContainsKey((Int16)nInf))
                                {
                                    if (claEnvironnement3.PlanningLier.ColEntites[(Int16)nInf] != null)
                                    {
                                        item.Complement = claEnvironnement3.PlanningLier.ColEntites[(Int16)nInf].Libelle;
                                    }
                                }

                            }

                        }

                    }
                        break;
                case IP iP:
                    // For an IP, Information_Process_ numbers index the Items of the
                    // ColInformation_Process entry keyed by the IP's Num_IP.
                    var claEnvironnement2 = AppConnection.Environnements[(Int16)iP.Traitement.Session_Environnement.ID_Environnement];
                    if (claEnvironnement2 != null)
                    {
                        foreach (var item in list)
                        {
                            if (item.Nom.StartsWith("Information_Process_"))
                            {
                                int pos = item.Nom.LastIndexOf("_");
                                Int32 num = Int32.Parse(item.Nom.Substring(pos + 1));
                                if (claEnvironnement2.PlanningLier.ColInformation_Process[(Int16)iP.Num_IP].Items[num] != null)
                                {
                                    item.Complement = claEnvironnement2.PlanningLier.ColInformation_Process[(Int16)iP.Num_IP].Items[num].Libelle;
                                }
                            }

                        }
                        
                    } 
                    break;
                // DREFs and liens get no Complement. Calendriers fall into the default case, so
                // their rows are shown without labels too.
                case DREF dREF:
                    break;
                case Lien lien:
                    break;
                default:
                    {
                    }
                    break;
            }


            // The sort is cleared before binding so the modification rows show in the order the
            // analyser returned them.
            ModificationsGrid.ClearSort();
            this.ModificationsGrid.DataSource = list;
        }

        /// <summary>
        /// Loads every detail tab for the traitement in the current row of TraitementsGrid. With no
        /// bound current row, it clears the detail grids instead.
        /// </summary>
        private void RefreshDetails()
        {
            this.Cursor = Cursors.WaitCursor;
            // The check covers both the case with no current row and a current row with no bound
            // item, such as after an empty result.
            bool flag = TraitementsGrid.CurrentRow == null || TraitementsGrid.CurrentRow.DataBoundItem == null;
            if (flag)
            {
                // Only the six detail grids are cleared on this path. ModificationsGrid keeps
                // whatever it last showed.
                ClearGrids();
                this.Cursor = Cursors.Default;
                return;
            }
            else
            {
                // All detail grids are suspended so their layouts are not recalculated after each
                // data source change. Each one is resumed at the end.
                this.SuspendLayout();
                ModificationsGrid.SuspendLayout();
                EntitesGrid.SuspendLayout();
                IpsGrid.SuspendLayout();
                DrefsGrid.SuspendLayout();
                LiensGrid.SuspendLayout();
                TachesGrid.SuspendLayout();
                CalendriersGrid.SuspendLayout();
                // The id, environment and configuration type read here are kept in fields.
                // ApplyRowFilter and the loaders use SelectedTraitementId when they run later.
                this.SelectedTraitementId = ((Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem).ID_Traitement;
                CurrentEnvironmentId = (Int16)((Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem).Session_Environnement.ID_Environnement;
                this.ConfigurationType = ((Traitement)this.TraitementsGrid.CurrentRow.DataBoundItem).Type_Configuration;
                // Filter bars are emptied before loading, so column filters set for the previous
                // traitement do not carry over to the new one.
                LiensFilterBar.Clear();
                EntitesFilterBar.Clear();
                TachesFilterBar.Clear();
                IpsFilterBar.Clear();
                DrefsFilterBar.Clear();
                CalendriersFilterBar.Clear();
                // ConfigureTabs must run before the grids are read, because it sets SelectedTab.
                // Both the grid chosen for modifications and UpdatePagingControls depend on it.
                ConfigureTabs(this.ConfigurationType);
                // UNIV configurations show only calendriers. Every other configuration loads the
                // five other tabs, each with paging reset to page 1.
                if (this.ConfigurationType != eTypeConfiguration.UNIV)
                {
                    LoadTaches(this.SelectedTraitementId, true);
                    LoadIps(this.SelectedTraitementId, true);
                    LoadDrefs(this.SelectedTraitementId, true);
                    LoadEntites(this.SelectedTraitementId, true);
                    LoadLiens(this.SelectedTraitementId, true);
                }
                else
                {
                    LoadCalendriers(this.SelectedTraitementId, true);
                }

                ModificationsGrid.DataSource = null;
                // This assumes the grid is the first control of the selected tab page, since the
                // cast to VSDataGridView relies on it.
                VSDataGridView currentGrid = (VSDataGridView)MainTabControl.SelectedTab.Controls[0];
                if (currentGrid.CurrentRow == null || currentGrid.CurrentRow.DataBoundItem == null)
                {
                    ClearModificationsGrid();
                }
                else
                {
                    LoadModifications(currentGrid.CurrentRow.DataBoundItem);
                }
                // The paging controls are updated after loading, so the page count of the newly
                // selected tab is shown.
                UpdatePagingControls();
                ModificationsGrid.ResumeLayout(true);
                DrefsGrid.ResumeLayout(true);
                EntitesGrid.ResumeLayout(true);
                IpsGrid.ResumeLayout(true);
                LiensGrid.ResumeLayout(true);
                TachesGrid.ResumeLayout(true);
                CalendriersGrid.ResumeLayout(true);

                this.ResumeLayout();
                this.Cursor = Cursors.Default;

                return;
            }
        }

        /// <summary>
        /// Cette fonction permet de configurer les tabulations en fonction du type de traitement
        /// Initialisation des onglets par défaut
        /// </summary>
        /// <param name="typeConfiguration"></param>
        private void ConfigureTabs(eTypeConfiguration typeConfiguration)
        {
            //On mémorise tous les onglets afin de gérer leur ajout et leur suppression
            if (TabPagesByName.Count == 0) 
            {
                // Every tab page is cached by name on the first call, while all of them are still
                // in the control. Pages removed later drop out of TabPages and can only be added
                // back from this dictionary.
                for (int i = 0; i < MainTabControl.TabPages.Count; i++)
                {
                    TabPagesByName.Add(MainTabControl.TabPages[i].Name, MainTabControl.TabPages[i]);
                }
            }


            // A non-UNIV configuration adds back any of the five main tabs that are missing.
            // Tabs.Add appends pages, so a page added back goes at the end of the strip.
            if (typeConfiguration != eTypeConfiguration.UNIV)
            {
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_Taches"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_Taches"]);
                }
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_IPs"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_IPs"]);
                }
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_DREFs"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_DREFs"]);
                }
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_Entites"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_Entites"]);
                }
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_Liens"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_Liens"]);
                }
                // The calendriers tab is removed, so only the five main tabs remain for this
                // configuration type.
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_LCalendriers"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_LCalendriers"]);
                }

                // The taches tab is selected, which makes its grid the one RefreshDetails uses for
                // modifications.
                MainTabControl.SelectedTab = TabPagesByName["tp_Taches"];
            }
            else
            {
                // A UNIV configuration removes the five main tabs and keeps or adds the
                // calendriers tab as the only tab.
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_Taches"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_Taches"]);
                }
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_IPs"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_IPs"]);
                }
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_DREFs"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_DREFs"]);
                }
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_Entites"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_Entites"]);
                }
                if (MainTabControl.TabPages.Contains(TabPagesByName["tp_Liens"]))
                {
                    MainTabControl.TabPages.Remove(TabPagesByName["tp_Liens"]);
                }
                if (!MainTabControl.TabPages.Contains(TabPagesByName["tp_LCalendriers"]))
                {
                    MainTabControl.TabPages.Add(TabPagesByName["tp_LCalendriers"]);
                }
                // Selecting the calendriers tab makes CalendriersGrid the grid RefreshDetails
                // reads for modifications.
                MainTabControl.SelectedTab = TabPagesByName["tp_LCalendriers"];
            }
        }

        //Update fields
        private void UpdatePagingControls()
        {
            // The page count shown depends on the selected tab, and each tab keeps its own count
            // field.
            switch (this.MainTabControl.SelectedTab.Name)
            {
                case "tp_Taches": PageCountTextBox.Value = TachePageCount; break;
                case "tp_IPs": PageCountTextBox.Value = IpPageCount; break;
                case "tp_DREFs": PageCountTextBox.Value = DrefPageCount; break;
                case "tp_Entites": PageCountTextBox.Value = EntitePageCount; break;
                case "tp_Liens": PageCountTextBox.Value = LienPageCount; break;
                case "tp_LCalendriers": PageCountTextBox.Value = CalendrierPageCount; break;
                // An unknown tab returns before the buttons, so their enabled state stays as it
                // was.
                default: return;
            }

            // These buttons compare the page number box with the page count box. For example, page
            // 1 of 3 disables Previous and First and enables Next and Last, and page 3 of 3 does
            // the reverse.
            PreviousPageButton.Enabled = (Int32)PageNumberTextBox.Value > 1;
            FirstPageButton.Enabled = PreviousPageButton.Enabled;
            NextPageButton.Enabled = (Int32)PageNumberTextBox.Value < (Int32)PageCountTextBox.Value;
            LastPageButton.Enabled = NextPageButton.Enabled;
        }

        //==========================================================================
        //
        private void ClearGrids()
        {
            // Unbinds the six detail grids. The modifications grid is cleared only by
            // ClearModificationsGrid.
            TachesGrid.Datasource = null;
            IpsGrid.Datasource = null;
            EntitesGrid.Datasource= null;
            DrefsGrid.Datasource= null;
            CalendriersGrid.Datasource= null;
            LiensGrid.Datasource= null;
        }

        //==========================================================================
        //
        private void ClearModificationsGrid()
        {
            // Unbinds the modifications grid. RefreshDetails calls this when the selected tab's
            // grid has no bound current row.
            ModificationsGrid.Datasource = null;
        }

    }
}
