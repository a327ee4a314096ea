/*
 * Shows the change history of one environment in a form with two grids. The left grid lists
 * history records of the type chosen in the type combo (tasks, entities, reference data, process
 * information or links), fetched from Session_Management 10000 rows per page and narrowed by the
 * filter bar plus the environment id. The right grid lists, field by field, the before, after and
 * modified values of the selected record, with raw field codes turned into labels taken from the
 * environment's planning. The caller must call Formulaire_Configurer after construction: it
 * selects the first type, binds the filter bar and selects the environment, and that selection
 * triggers the first load. The blnEnCours flag stops combo changes made from code from starting
 * loads, and each history type keeps its own page number and page count, reset to 1 when the type
 * or the filter changes.
 */
using AppConnect;
using AppConnect.Classes;
using AppConnect.Generique;
using AppConnect.Historiques;
using ObvaLio;
using WelvoMex.Properties;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Visualiser_Historiques : Form
    {
        // Définition des variables de travail
        private AppConnect.claAppConnect clsAppConnect;
        /// <summary>
        /// Environment whose history is shown. It is set by Formulaire_Configurer and again by
        /// Selectionner_Environnement when the user picks another entry.
        /// VisualiserHistoriqueSelectionType adds it as an equality filter on ID_Environnement to
        /// every query, and dgwModifications_ChargeElements narrows it to short to find the
        /// environment whose planning supplies field labels.
        /// </summary>
        private Int64 lngIdEnvironnement;
        /// <summary>
        /// Processing id passed to Formulaire_Configurer, with -1 meaning none. When set, it is
        /// written as the filter text of filter-bar column 0, once during configuration and once
        /// more when the form is first shown.
        /// </summary>
        private Int64 lngIdTraitement;

        /// <summary>
        /// Column index of the cell that was right-clicked, saved by dgwHistorique_ContextMenuShow.
        /// dgwHistorique_ContextMenu_Filtrer reads it later because the menu item's click handler
        /// gets no cell position of its own.
        /// </summary>
        private int intColumnIndex;
        /// <summary>
        /// Row index saved together with intColumnIndex. A negative value, as the grid may report
        /// for a header click, makes the Filtrer command do nothing.
        /// </summary>
        private int intRowIndex;

        /// <summary>
        /// Current 1-based page of the task history. The loader turns it into a row offset of (page
        /// - 1) * 10000. Selectionner_TypeHistorique and the filter-change handler reset all five
        /// page counters, so a page number does not survive a change of type.
        /// </summary>
        private int pagingTache = 1;
        /// <summary>
        /// Current 1-based page of the entity history. It is used the same way as pagingTache.
        /// </summary>
        private int pagingEntite = 1;
        /// <summary>
        /// Current 1-based page of the reference-data history. LoadHistoriqueDemandeIntervention
        /// reads it.
        /// </summary>
        private int pagingDemande = 1;

        /// <summary>
        /// Number of task pages, recomputed by LoadHistoriqueTache on each load as the ceiling of
        /// the total count divided by 10000. HistoPaging shows it in txtCurrentPage and compares
        /// the current page against it to enable moving forward.
        /// </summary>
        private int nbMaxPageTaches = 1;
        /// <summary>
        /// Number of entity pages, recomputed by LoadHistoriqueEntite on each load.
        /// </summary>
        private int nbMaxPageEntites = 1;
        /// <summary>
        /// Number of reference-data pages, recomputed by LoadHistoriqueDemandeIntervention on each
        /// load.
        /// </summary>
        private int nbMaxPageDemandes = 1;

        /// <summary>
        /// Current 1-based page of the process-information history. It is reset, stepped and read
        /// like the other page counters.
        /// </summary>
        private int pagingIP = 1;
        /// <summary>
        /// Current 1-based page of the link history. LoadHistoriqueLien reads it.
        /// </summary>
        private int pagingLien = 1;

        /// <summary>
        /// Number of process-information pages, recomputed by LoadHistoriqueIP on each load.
        /// </summary>
        private int nbMaxPageIP = 1;
        /// <summary>
        /// Number of link pages, recomputed by LoadHistoriqueLien on each load.
        /// </summary>
        private int nbMaxPageLien = 1;

        /// <summary>
        /// Rows bound to dgwModifications, one per field of the selected history record.
        /// dgwModifications_ChargeElements rebuilds the list each time it runs and rewrites the Nom
        /// of each item in place before binding.
        /// </summary>
        private List<ModificationItemDisplay> clsListeModifications;
        /// <summary>
        /// Guard checked by the combo handlers. While it is true, SelectedIndexChanged raised by
        /// code that fills or preselects a combo does not start a database load.
        /// Selectionner_TypeHistorique still rebuilds the columns in that case; only the query is
        /// skipped.
        /// </summary>
        private bool blnEnCours;

        // Constructeur
        public frm_Visualiser_Historiques()
        {
            // Cleared before InitializeComponent so that no event raised while the controls are
            // built or filled can be taken for a guarded, code-driven change.
            blnEnCours = false;
            // Builds the designer controls and wires their events. The calls after it fill and
            // relabel those controls, so this call has to come first.
            InitializeComponent();
            // Only sets the display and value member names and empties the environment combo. The
            // entries themselves need the claAppConnect instance passed to Formulaire_Configurer,
            // so they are added there.
            Initialise_Combo_Environnements();
            // Fills the type combo from the enum at construction, so Formulaire_Configurer can
            // select its first entry.
            Initialise_Combo_Types();
            // Replaces the designer texts with localised ones.
            TraductionEcran();
            // Creates the four fixed columns of the modifications grid once. They stay the same
            // whatever history type is shown.
            dgwModifications_Initialise();
        }

        // Méthodes et propriétés
        public void Formulaire_Configurer(claAppConnect p_oApplication, Int64 p_lngIdEnvironnement,
            bool p_blnVerrouiller = false, Int64 p_lngIdTraitement = -1)
        {
            // Raised so that selecting index 0 in the type combo just below builds the columns but
            // does not query yet, because no environment is selected at that point.
            blnEnCours = true;
            // Stored before any load can run, because every loader and
            // Construire_Liste_Environnements go through this instance.
            this.clsAppConnect = p_oApplication;
            this.lngIdEnvironnement = p_lngIdEnvironnement;
            // Selecting the first type fires cboTypeHistorique_SelectedIndexChanged, which resets
            // paging and builds that type's columns. With an empty combo nothing is selected and
            // the history grid keeps no columns.
            if (cboTypeHistorique.Items.Count > 0) cboTypeHistorique.SelectedIndex = 0;
            // The filter bar is bound to the history grid only after the columns exist.
            // AfficheColonnesSelonTypeHistorique also unbinds and rebinds it around every column
            // rebuild.
            uscVSDataGridViewFilterBar.DataGridView = dgwHistorique;
            // Cleared here, but Construire_Liste_Environnements raises it again while it adds
            // entries, so filling the environment combo never starts a load either.
            blnEnCours = false;
            // Adds every known environment to the combo. The guard is cleared again at its end, so
            // the environment selection made below triggers the first real load.
            Construire_Liste_Environnements();

            // Set before the environment is selected below, so that the filter text placed on the
            // next lines is already in the filter bar when that selection starts the first query.
            this.lngIdTraitement = p_lngIdTraitement;

            // Only ids from 0 upward are applied. The default of -1 leaves the filter bar
            // untouched.
            if (lngIdTraitement > -1)
            {
                // Column 0 of the filter bar corresponds to the first history column, which every
                // column builder adds as an integer column.
                uscVSDataGridViewFilterBar.SetFilterText(0, lngIdTraitement.ToString());
            }

            // Looks for the entry whose value equals the requested environment id. Setting
            // SelectedIndex raises cboEnvironnements_SelectedIndexChanged, which loads the history
            // through Selectionner_Environnement now that the guard is off. If no entry matches,
            // nothing is selected and no load happens here.
            for (int i = 0; i < cboEnvironnements.Items.Count; i++)
            {
                // The entries are the cboItem objects added by Construire_Liste_Environnements, so
                // this cast matches what the combo holds.
                var cboItem = (WelvoMex.cboItem)cboEnvironnements.Items[i];
                // Valeur holds the environment's Numero, which is compared with the requested id.
                Int64 ID = Convert.ToInt64(cboItem.Valeur);
                if (ID == lngIdEnvironnement)
                {
                    // break stops at the first match. If two entries had the same number, the
                    // earlier one would be chosen.
                    cboEnvironnements.SelectedIndex = i;
                    break;
                }
            }

            // Locking is applied after the selection so the chosen environment still loads.
            // Afterwards the user cannot switch to another environment.
            if (p_blnVerrouiller)
            {
                // Only the environment combo becomes read-only. The type combo, filter bar and
                // paging buttons stay usable.
                cboEnvironnements.ReadOnly = true;
            }
        }

        /// <summary>
        /// Puts localised texts on the form title, the two combo labels and the close button. Each
        /// GetText call takes the resource category, the form's resource name and the key of the
        /// text. These calls run after InitializeComponent, so they override the texts the designer
        /// set.
        /// </summary>
        private void TraductionEcran()
        {
            // Reads the text through the application singleton instead of the clsAppConnect field,
            // because the constructor calls this method before Formulaire_Configurer has set that
            // field.
            this.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                nameof(Resources.Form_Title));
            cboEnvironnements.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                nameof(Resources.cboEnvironnements_LabelText));
            cboTypeHistorique.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                nameof(Resources.cboTypeHistorique_LabelText));
            btnFermer.Text = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                nameof(Resources.btnFermer_Text));
        }

        /// <summary>
        /// Appends one entry per environment of clsAppConnect, in ascending key order. It does not
        /// clear the combo first, so it relies on being called once per form, after
        /// Initialise_Combo_Environnements has emptied the list.
        /// </summary>
        private void Construire_Liste_Environnements()
        {
            // Raised while entries are added, in case adding them changes the selected index. Such
            // a change would otherwise fire a load before the intended environment is chosen.
            this.blnEnCours = true;
            // Sorting on the dictionary key gives a stable display order. ToList takes a snapshot
            // before the loop starts adding to the combo.
            foreach (var cEnvironnement in clsAppConnect.Environnements.Items.OrderBy(f => f.Key)
                                                  .Select(o => o.Value).ToList())
            {
                // The entry shows the environment's text and keeps its Numero as value.
                // Formulaire_Configurer and Selectionner_Environnement read that number back
                // through Valeur.
                var cboItem = new WelvoMex.cboItem(cEnvironnement.ToString(), cEnvironnement.Numero);
                int intIndice = cboEnvironnements.Items.Add(cboItem);
                // Flags the entry just added with 1 when the environment is in error and 0
                // otherwise, through the combo's indexer. Items.Count - 1 is the index of the
                // entry that Add just placed at the end.
                if (cEnvironnement.EnErreur)
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 1;
                else
                    cboEnvironnements[cboEnvironnements.Items.Count - 1] = 0;
            }

            // Lowering the guard here lets the environment selection made next in
            // Formulaire_Configurer trigger a load.
            this.blnEnCours = false;
        }

        /// <summary>
        /// Permet de Selectionner un environnement
        /// </summary>
        private void Selectionner_Environnement()
        {
            // The cast expects a cboItem, which is what Construire_Liste_Environnements adds.
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem) cboEnvironnements.SelectedItem;
            // Updates the id that VisualiserHistoriqueSelectionType adds as the environment filter
            // and that dgwModifications_ChargeElements uses to look up labels.
            this.lngIdEnvironnement = Convert.ToInt64(cboItem.Valeur);

            // Reloads the current type without resetting the page counters. Example: on page 3 of
            // tasks, picking another environment asks for page 3 of that environment's tasks.
            ListeHistoriqueSelectionType();
        }

        /// <summary>
        /// Permet de sélectionner un type d'historique
        /// </summary>
        private void Selectionner_TypeHistorique()
        {
            // SelectedItem is null when the combo has no selection. In that case the column
            // rebuild and the load below are skipped.
            var cboItem = (WelvoMex.cboItem)cboTypeHistorique.SelectedItem;
            // A new type always starts at page 1. All five counters are reset, not just the one
            // for the chosen type.
            pagingTache = 1;
            pagingDemande = 1;
            pagingEntite = 1;
            pagingIP = 1;
            pagingLien = 1;
            // Keeps the displayed page number in step with the counters. HistoPaging reads this
            // box to decide which paging buttons are enabled.
            txtPage.Value = 1;

            // Null when the selection has been cleared. Columns are then left as they were.
            if (cboItem != null)
            {
                // Columns are rebuilt even while blnEnCours is set, so the grid has the right
                // layout before the first load.
                AfficheColonnesSelonTypeHistorique((eTypeHistorique)cboItem.Valeur);
                // During Formulaire_Configurer the guard is up and no query runs. The first load
                // comes from the environment selection made at the end of that method.
                if (!blnEnCours)
                {
                    // Loads page 1 of the new type with the filter bar as it stands after
                    // AfficheColonnesSelonTypeHistorique cleared it.
                    VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
                }
            }

            // Runs even when no load happened, so the page count and the paging buttons follow the
            // type that is now selected.
            HistoPaging();
        }

        /// <summary>
        /// Permet d'aller chercher la liste des données dans la database
        /// </summary>
        private void ListeHistoriqueSelectionType()
        {
            // Reloads the selected type at its current page. It is used after a change of
            // environment, after a filter set from the context menu, and when the form is first
            // shown.
            var cboItem = (WelvoMex.cboItem)cboTypeHistorique.SelectedItem;
            var blnNotNull = cboItem != null;

            // With no type selected there is nothing to query, and both grids keep their current
            // content.
            if (blnNotNull)
            {
                // The enum value stored in the combo entry selects the loader and the column
                // label.
                VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
            }
        }

        /// <summary>
        /// Permet d'initialiser la liste des environnements
        /// </summary>
        private void Initialise_Combo_Environnements()
        {
            // Entries are cboItem objects. These names bind the shown text and the value to
            // cboItem's Affichage and Valeur properties.
            this.cboEnvironnements.DisplayMember = "Affichage";
            this.cboEnvironnements.ValueMember = "Valeur";
            // Starts empty. Construire_Liste_Environnements fills it once the claAppConnect
            // instance is known.
            this.cboEnvironnements.Items.Clear();
        }

        /// <summary>
        /// Permet d'initialiser la liste des types des historiques
        /// </summary>
        private void Initialise_Combo_Types()
        {
            // Uses the same cboItem layout as the environment combo, so Valeur holds the enum
            // value as an int.
            this.cboTypeHistorique.DisplayMember = "Affichage";
            this.cboTypeHistorique.ValueMember = "Valeur";
            // The public static members of an enum type are its named values, so each one can be
            // matched by name to read the attributes placed on it.
            var info = typeof(eTypeHistorique).GetMembers(
                System.Reflection.BindingFlags.Static |
                System.Reflection.BindingFlags.Public);
            // Enum.GetValues returns the values sorted by their numeric value, and that order
            // becomes the order of the combo entries. The first entry that passes the filter is
            // the one Formulaire_Configurer selects.
            foreach (int intValue in Enum.GetValues(typeof(eTypeHistorique)))
            {
                foreach (System.Reflection.MemberInfo member in info)
                {
                    // Inconnu and IP_Log are never offered. Every other value is matched to the
                    // reflected member whose name equals its ToString text.
                    if (member.Name == ((eTypeHistorique)intValue).ToString() && intValue != (int)eTypeHistorique.Inconnu &&
                        intValue != (int)eTypeHistorique.IP_Log)
                    {
                        // The Description attribute gives the default text. The two localisation
                        // attributes give the source and the code used to look up the translated
                        // text.
                        var attributes = (DescriptionAttribute[])
                            member.GetCustomAttributes(typeof(DescriptionAttribute), false);
                        var attributesSource = (Attribut_Source_Localisation[])
                            member.GetCustomAttributes(typeof(Attribut_Source_Localisation), false);
                        var attributesLocalisation = (Attribut_Localisation[])
                            member.GetCustomAttributes(typeof(Attribut_Localisation), false);
                        // A value is listed only when it carries exactly one Description
                        // attribute. The localisation attributes are then read at index 0, so such
                        // values are expected to carry those attributes as well.
                        if (attributes != null && attributes.Length == 1)
                        {
                            // The shown text is the localised description, with the Description as
                            // fallback argument, and the value is the enum's int.
                            // Selectionner_TypeHistorique later casts that int back to
                            // eTypeHistorique.
                            var cboItem = new WelvoMex.cboItem(
                                claAppConnect.Instance().Bag.Local.GetText(
                                    Convert.ToInt32(attributesSource[0].SourceLocalisation),
                                    attributesLocalisation[0].CodeLocalisation, attributes[0].Description), intValue);
                            cboTypeHistorique.Items.Add(cboItem);
                        }

                        // Once the matching member is found, the inner search stops, even if that
                        // member had no usable Description.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Permet d'afficher les colonnes selon le type d'historique
        /// </summary>
        /// <param name="p_eTypeHistorique"></param>
        private void AfficheColonnesSelonTypeHistorique(eTypeHistorique p_eTypeHistorique)
        {
            //Enlève l'effet du filtre
            uscVSDataGridViewFilterBar.DataGridView = null;

            // Each branch clears the grid and adds that type's columns. Their DataPropertyName
            // values are what the SortColumn methods compare against.
            switch (p_eTypeHistorique)
            {
                case eTypeHistorique.Tache:
                    AfficheColonnes_Tache();
                    break;
                case eTypeHistorique.Information_Process:
                    AfficheColonnes_IP();
                    break;
                case eTypeHistorique.Entite:
                    AfficheColonnes_Entites();
                    break;
                case eTypeHistorique.Donnee_Reference:
                    AfficheColonnes_DREF();
                    break;
                case eTypeHistorique.Lien:
                    AfficheColonnes_Lien();
                    break;
                // Any other type, including Inconnu, leaves the history grid with no columns and
                // no data.
                default:
                    HistoColonnes_Initialise();
                    break;
            }

            //Rétablit l'effet du filtre
            uscVSDataGridViewFilterBar.DataGridView = dgwHistorique;
            // Clears the filter texts entered for the previous type. Filter positions follow
            // column positions, and the columns have just been replaced.
            uscVSDataGridViewFilterBar.Clear();
        }

        /// <summary>
        /// Permet de vider la grille des historiques
        /// </summary>
        private void HistoColonnes_Initialise()
        {
            // The data source is dropped first so the grid does not keep rows bound to columns
            // that are about to be removed.
            dgwHistorique.DataSource = null;
            // Columns.Columns reaches the column list itself inside the custom grid's column
            // wrapper.
            dgwHistorique.Columns.Columns.Clear();
        }

        /// <summary>
        /// Permet d'afficher les colonnes de l'historique des taches
        /// </summary>
        private void AfficheColonnes_Tache()
        {
            // Starts from an empty grid. The six task columns are then added in display order, and
            // filter-bar column 0 maps to the first of them.
            HistoColonnes_Initialise();
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(3847), ResourceStringDecoder.LookupString(3967)),
                ResourceStringDecoder.LookupString(3913), eTextBoxColumnType.Integer, 50, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(3911), ResourceStringDecoder.LookupString(3932)),
                ResourceStringDecoder.LookupString(3923), eTextBoxColumnType.DateTime, 100, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(185), ResourceStringDecoder.LookupString(190)),
                ResourceStringDecoder.LookupString(190), eTextBoxColumnType.Text, 40, true, null);
            // AddColumn returns the column it created, so this one can be set to fill the width
            // the other columns leave free.
            VSDataGridViewColumn column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(183), ResourceStringDecoder.LookupString(452)),
                ResourceStringDecoder.LookupString(477), eTextBoxColumnType.Text, 120, true, null);
            // Fill mode lets this column take the remaining width of the grid, while the others
            // keep their fixed widths.
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(312), ResourceStringDecoder.LookupString(305)),
                ResourceStringDecoder.LookupString(305), eTextBoxColumnType.Text, 100, true, null);
            // This last column shows an integer property, and the value 60 is its width.
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(312), ResourceStringDecoder.LookupString(267)),
                ResourceStringDecoder.LookupString(1166), eTextBoxColumnType.Integer, 60, true, null);
        }

        /// <summary>
        /// Permet d'afficher les colonnes de l'historique des entités
        /// </summary>
        private void AfficheColonnes_Entites()
        {
            // Same layout as the task grid: an integer key column, a date, a short text, then an
            // integer column and a text column that fills the rest.
            HistoColonnes_Initialise();
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1518), ResourceStringDecoder.LookupString(1532)),
                ResourceStringDecoder.LookupString(1487), eTextBoxColumnType.Integer, 50, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1759), ResourceStringDecoder.LookupString(1581)),
                ResourceStringDecoder.LookupString(1568), eTextBoxColumnType.DateTime, 100, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1590), ResourceStringDecoder.LookupString(1551)),
                ResourceStringDecoder.LookupString(1551), eTextBoxColumnType.Text, 40, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1605), ResourceStringDecoder.LookupString(1626)),
                ResourceStringDecoder.LookupString(1618), eTextBoxColumnType.Integer, 140, true, null);
            // This fill column is the last one for entities, so it takes all the remaining width
            // on the right.
            VSDataGridViewColumn column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1954), ResourceStringDecoder.LookupString(1979)),
                ResourceStringDecoder.LookupString(1982), eTextBoxColumnType.Text, 120, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Permet d'afficher les colonnes de l'historique des demandes d'intervention
        /// </summary>
        private void AfficheColonnes_DREF()
        {
            // Columns of the reference-data history. Its fourth and fifth columns match the
            // NUM_DREF and COD_DREF cases of SortColumnDREFs.
            HistoColonnes_Initialise();
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(1931), ResourceStringDecoder.LookupString(1920)),
                ResourceStringDecoder.LookupString(1946), eTextBoxColumnType.Integer, 50, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(2024), ResourceStringDecoder.LookupString(2017)),
                ResourceStringDecoder.LookupString(2020), eTextBoxColumnType.DateTime, 100, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(14757), ResourceStringDecoder.LookupString(14771)),
                ResourceStringDecoder.LookupString(14771), eTextBoxColumnType.Text, 40, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(14728), ResourceStringDecoder.LookupString(14726)),
                ResourceStringDecoder.LookupString(14831), eTextBoxColumnType.Integer, 140, true, null);
            // The last column fills the remaining width, as in the entity layout.
            VSDataGridViewColumn column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(14847), ResourceStringDecoder.LookupString(14836)),
                ResourceStringDecoder.LookupString(14795), eTextBoxColumnType.Text, 120, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Permet d'afficher les colonnes de l'historique des informations process
        /// </summary>
        private void AfficheColonnes_IP()
        {
            // Columns of the process-information history. Here the fill column sits fourth and is
            // followed by a narrow integer column.
            HistoColonnes_Initialise();
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13002), ResourceStringDecoder.LookupString(13018)),
                ResourceStringDecoder.LookupString(13012), eTextBoxColumnType.Integer, 50, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(12870), ResourceStringDecoder.LookupString(13305)),
                ResourceStringDecoder.LookupString(13308), eTextBoxColumnType.DateTime, 100, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13250), ResourceStringDecoder.LookupString(13275)),
                ResourceStringDecoder.LookupString(13275), eTextBoxColumnType.Text, 40, true, null);
            // This column absorbs the free width, so the integer column after it stays 40 wide.
            VSDataGridViewColumn column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13264), ResourceStringDecoder.LookupString(13090)),
                ResourceStringDecoder.LookupString(13134), eTextBoxColumnType.Text, 120, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            // The last column is an integer column 40 wide.
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13144), ResourceStringDecoder.LookupString(13137)),
                ResourceStringDecoder.LookupString(13481), eTextBoxColumnType.Integer, 40, true, null);
        }

        /// <summary>
        /// Permet d'afficher les colonnes de l'historique des liens
        /// </summary>
        private void AfficheColonnes_Lien()
        {
            // Columns of the link history. Two text columns share the free width, and the date
            // column is narrower here (80) than in the other layouts (100).
            HistoColonnes_Initialise();
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13493), ResourceStringDecoder.LookupString(13442)),
                ResourceStringDecoder.LookupString(13468), eTextBoxColumnType.Integer, 50, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13546), ResourceStringDecoder.LookupString(13539)),
                ResourceStringDecoder.LookupString(13542), eTextBoxColumnType.DateTime, 80, true, null);
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13516), ResourceStringDecoder.LookupString(13509)),
                ResourceStringDecoder.LookupString(13509), eTextBoxColumnType.Text, 40, true, null);
            // First of the two fill columns. When both are in Fill mode the grid shares the spare
            // width between them.
            VSDataGridViewColumn column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13530), ResourceStringDecoder.LookupString(13348)),
                ResourceStringDecoder.LookupString(13362), eTextBoxColumnType.Text, 120, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            // The same local variable is reused to configure the second fill column.
            column = dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13317), ResourceStringDecoder.LookupString(13408)),
                ResourceStringDecoder.LookupString(13378), eTextBoxColumnType.Text, 120, true, null);
            column.Autosize = true;
            column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            // Final integer column of the link layout, 60 wide.
            dgwHistorique.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    ResourceStringDecoder.LookupString(13395), ResourceStringDecoder.LookupString(13702)),
                ResourceStringDecoder.LookupString(13727), eTextBoxColumnType.Integer, 60, true, null);
        }

        /// <summary>
        /// Permet de visualiser l'historique du type sélectionné
        /// </summary>
        /// <param name="p_eTypeHistorique"></param>
        private void VisualiserHistoriqueSelectionType(eTypeHistorique p_eTypeHistorique)
        {
            // Queries one page of the chosen history type for the current environment and filter,
            // binds it to the history grid, then refreshes the modifications grid and the row
            // counter. It does not recompute the paging buttons; callers run HistoPaging
            // afterwards when they need them updated.
            var lstFilter = new List<Filter>();
            var fltEnv = new Filter();

            // Layout of the form and both grids is suspended while the data source is replaced and
            // resumed at the end, so the grids are laid out once and not for each change.
            SuspendLayout();
            dgwModifications.SuspendLayout();
            dgwHistorique.SuspendLayout();
            this.Cursor = Cursors.WaitCursor;

            // Builds one filter per non-empty filter-bar entry. This replaces the empty list
            // created above.
            lstFilter = Filter.getFilterGrid(uscVSDataGridViewFilterBar);

            // The environment filter is appended after the user's filters. Every query is
            // therefore limited to the current environment, whatever the filter bar holds.
            fltEnv.Operation = Op.Equals;
            fltEnv.PropertyName = "ID_Environnement";
            fltEnv.Value = lngIdEnvironnement;
            // The filter list is complete at this point. Each loader passes it both to the page
            // query and to the count query, so the page count matches the rows that can be listed.
            lstFilter.Add(fltEnv);

            // Types without a case load nothing. The modifications grid and the row counter are
            // still refreshed below.
            switch (p_eTypeHistorique)
            {
                case eTypeHistorique.Tache:
                    LoadHistoriqueTache(lstFilter);
                    txtNbreLignes.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.txtNbreLignes_Tache_LabelText));
                    break;
                case eTypeHistorique.Entite:
                    LoadHistoriqueEntite(lstFilter);
                    txtNbreLignes.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.txtNbreLignes_Entites_LabelText));
                    break;
                case eTypeHistorique.Donnee_Reference:
                    LoadHistoriqueDemandeIntervention(lstFilter);
                    txtNbreLignes.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.txtNbreLignes_DREF_LabelText));
                    break;
                case eTypeHistorique.Information_Process:
                    LoadHistoriqueIP(lstFilter);
                    txtNbreLignes.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.txtNbreLignes_IP_LabelText));
                    break;
                case eTypeHistorique.Lien:
                    LoadHistoriqueLien(lstFilter);
                    txtNbreLignes.LabelText = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.txtNbreLignes_Lien_LabelText));
                    break;
            }

            //Charge la deuxième grille des modifications
            dgwModifications_ChargeElements();
            // RowCount is the number of rows on the loaded page, at most 10000. It is not the
            // total number of matching records.
            txtNbreLignes.Value = dgwHistorique.RowCount;

            // Layout resumes in the reverse order of the suspends at the start of the method.
            dgwModifications.ResumeLayout(true);
            dgwHistorique.ResumeLayout(true);
            ResumeLayout();
            // The wait cursor set at the start is cleared only here. An exception thrown by a
            // loader would leave it shown.
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Permet de charger l'historique des taches
        /// </summary>
        /// <param name="p_lstFilter"></param>
        private void LoadHistoriqueTache(List<Filter> p_lstFilter)
        {
            // Appliquation des filtres
            dgwHistorique.SuspendLayout();
            // Fetches at most 10000 rows starting at row (pagingTache - 1) * 10000. Example: page
            // 3 skips 20000 rows. The descending sort on ID_Traitement is applied after the fetch,
            // so it orders only the rows of this page.
            dgwHistorique.DataSource = clsAppConnect.Session_Management.getListeTaches(p_lstFilter, (pagingTache - 1) * 10000, 10000)
                .OrderByDescending(h => h.ID_Traitement).ToList();
            // Page count = ceiling(matching tasks / 10000). Example: 25001 tasks give 2.5001,
            // rounded up to 3, and 0 tasks give 0. The 10000d divisor forces floating-point
            // division so the ceiling is not lost.
            nbMaxPageTaches = Convert.ToInt32(Math.Ceiling(clsAppConnect.Session_Management.getNbTaches(p_lstFilter) / 10000d));
            dgwHistorique.ResumeLayout(true);
        }

        /// <summary>
        /// Permet de charger l'historique de l'entité
        /// </summary>
        /// <param name="p_lstFilter"></param>
        private void LoadHistoriqueEntite(List<Filter> p_lstFilter)
        {
            // Appliquation des filtres
            dgwHistorique.SuspendLayout();
            // Same paging as tasks, using pagingEntite. The page is sorted by descending
            // ID_Traitement after it is fetched.
            dgwHistorique.DataSource = clsAppConnect.Session_Management.getListeEntites(p_lstFilter, (pagingEntite - 1) * 10000, 10000)
           .OrderByDescending(h => h.ID_Traitement).ToList();
            // Entity page count. Example: exactly 20000 matching entities give 2 pages.
            nbMaxPageEntites = Convert.ToInt32(Math.Ceiling(clsAppConnect.Session_Management.getNbEntites(p_lstFilter) / 10000d));
            dgwHistorique.ResumeLayout(true);
        }

        /// <summary>
        /// Permet de charger l'historique de la demande d'intervention
        /// </summary>
        /// <param name="p_lstFilter"></param>
        private void LoadHistoriqueDemandeIntervention(List<Filter> p_lstFilter)
        {
            // Appliquation des filtres
            dgwHistorique.SuspendLayout();
            // Reference-data history page, using the pagingDemande counter.
            dgwHistorique.DataSource = clsAppConnect.Session_Management.getListeDREFs(p_lstFilter, (pagingDemande - 1) * 10000, 10000)
            .OrderByDescending(h => h.ID_Traitement).ToList();
            // Page count for reference data, computed with the same ceiling formula.
            nbMaxPageDemandes = Convert.ToInt32(Math.Ceiling(clsAppConnect.Session_Management.getNbDREFs(p_lstFilter) / 10000d));
            dgwHistorique.ResumeLayout(true);
        }

        /// <summary>
        /// Load IP Historique Filters
        /// </summary>
        /// <param name="p_lstFilter"></param>
        private void LoadHistoriqueIP(List<Filter> p_lstFilter)
        {
            // Appliquation des filtres
            dgwHistorique.SuspendLayout();
            // Process-information page, using the pagingIP counter.
            dgwHistorique.DataSource = clsAppConnect.Session_Management.getListeIps(p_lstFilter, (pagingIP - 1) * 10000, 10000)
                .OrderByDescending(h => h.ID_Traitement).ToList();
            // Page count for process information, computed with the same ceiling formula.
            nbMaxPageIP = Convert.ToInt32(Math.Ceiling(clsAppConnect.Session_Management.getNbIPs(p_lstFilter) / 10000d));
            dgwHistorique.ResumeLayout(true);
        }

        /// <summary>
        /// Load Liens Historique Filters
        /// </summary>
        /// <param name="p_lstFilter"></param>
        private void LoadHistoriqueLien(List<Filter> p_lstFilter)
        {
            // Appliquation des filtres
            dgwHistorique.SuspendLayout();
            // Link page, using the pagingLien counter.
            dgwHistorique.DataSource = clsAppConnect.Session_Management.getListeLiens(p_lstFilter, (pagingLien - 1) * 10000, 10000)
                .OrderByDescending(h => h.ID_Traitement).ToList();
            // Page count for links, computed with the same ceiling formula.
            nbMaxPageLien = Convert.ToInt32(Math.Ceiling(clsAppConnect.Session_Management.getNbLiens(p_lstFilter) / 10000d));
            dgwHistorique.ResumeLayout(true);
        }

        /// <summary>
        /// Permet d'effectuer l'affichage de la page pagination sur les grids
        /// </summary>
        private void HistoPaging()
        {
            // This method assumes a type is selected: the entry is cast and its Valeur read
            // without a null check.
            var cboItem = (WelvoMex.cboItem)cboTypeHistorique.SelectedItem;
            // Shows the page count of the selected type in txtCurrentPage, which therefore holds
            // the number of pages and not the current page. txtPage holds the current page.
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    // Uses the count left by the last LoadHistoriqueTache. Before any load it is
                    // still 1.
                    txtCurrentPage.Value = nbMaxPageTaches;
                    break;
                case eTypeHistorique.Entite:
                    txtCurrentPage.Value = nbMaxPageEntites;
                    break;
                case eTypeHistorique.Information_Process:
                    txtCurrentPage.Value = nbMaxPageIP;
                    break;
                case eTypeHistorique.Donnee_Reference:
                    txtCurrentPage.Value = nbMaxPageDemandes;
                    break;
                case eTypeHistorique.Lien:
                    txtCurrentPage.Value = nbMaxPageLien;
                    break;
                // Unknown types return before the buttons below are touched, so they keep whatever
                // state they had.
                default:
                    return;
            }

            // The button that HistoPaging calls btnEnavant returns to page 1, and the one called
            // btnEnArriere steps back one page. Both are enabled only past page 1, which keeps the
            // counters from going below 1 through the buttons.
            btnEnavant.Enabled = Convert.ToInt32(txtPage.Value) > 1;
            btnEnArriere.Enabled = btnEnavant.Enabled;
            // The button that jumps to the last page is disabled here in every case, and no other
            // code shown enables it again.
            btnDernierePage.Enabled = false;
            // The button that steps forward one page (btnPremierePage) is enabled while the
            // current page is below the count. Example: 3 pages, on page 3 it is off; with 0
            // pages, 1 < 0 is false, so it is off as well.
            btnPremierePage.Enabled = Convert.ToInt32(txtPage.Value) < Convert.ToInt32(txtCurrentPage.Value);
        }

        /// <summary>
        /// Initialise la liste des modifications
        /// </summary>
        private void dgwModifications_Initialise()
        {
            // Built once from the constructor. The four columns bind by name to
            // ModificationItemDisplay's Nom, Modif, Avant and Apres properties.
            this.dgwModifications.Columns.Clear();
            // The first column holds the field name, which dgwModifications_ChargeElements may
            // have replaced with a readable label. At 200 it is the widest column.
            this.dgwModifications.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                    nameof(Resources.grdChamp_HeaderText)),
                "Nom",
                eTextBoxColumnType.Text, 200);
            this.dgwModifications.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                    nameof(Resources.grdModif_HeaderText)),
                "Modif", eTextBoxColumnType.Text, 100);
            this.dgwModifications.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                    nameof(Resources.grdAvant_HeaderText)),
                "Avant", eTextBoxColumnType.Text, 100);
            this.dgwModifications.AddColumn(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                    nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                    nameof(Resources.grdApres_HeaderText)),
                "Apres", eTextBoxColumnType.Text, 100);
        }

        /// <summary>
        /// Permet de charger les modifications
        /// </summary>
        private void dgwModifications_ChargeElements()
        {
            // Shows, field by field, what the selected history record changed. Each record type's
            // Etat_Avant, Etat_Apres and Modifications are wrapped in the matching Modification
            // class, a row is built per field, and field codes are then swapped for labels from
            // the environment's planning. Any exception empties the grid and is shown in a message
            // box.
            Modification beforeData, afterData = null, modifData = null;

            var cboItem = (WelvoMex.cboItem)cboTypeHistorique.SelectedItem;
            claEnvironnement environnement = null;
            ModificationItemDisplay clsModif;
            try
            {
                // A fresh list on each call. The grid is rebound to it at the end, never to the
                // previous list.
                clsListeModifications = new List<ModificationItemDisplay>();
                // No current row, or one with no bound item, as after the source is dropped or
                // when a page is empty, means there is nothing to compare, so the modifications
                // grid is emptied.
                if (dgwHistorique.CurrentRow == null || dgwHistorique.CurrentRow.DataBoundItem == null)
                {
                    dgwModifications.DataSource = null;
                    return;
                }

                // Without a selected type the bound item cannot be cast, so the method stops
                // before touching the grid.
                if (cboItem == null) return;
                // The bound item's class depends on the loader used, so the cast follows the
                // selected type. If the type changed without a reload, the cast would throw and
                // the catch block would report it.
                switch ((eTypeHistorique)cboItem.Valeur)
                {
                    case eTypeHistorique.Tache:
                        // Bound items are the entity objects returned by getListeTaches.
                        Entity.Tache clsTache = (Entity.Tache)dgwHistorique.CurrentRow.DataBoundItem;
                        if (clsTache != null)
                        {
                            beforeData = new ModificationTache(clsTache.Etat_Avant);
                            afterData = new ModificationTache(clsTache.Etat_Apres);
                            modifData = new ModificationTache(clsTache.Modifications);
                        }
                        else return;

                        break;
                    case eTypeHistorique.Entite:
                        Entity.Entite clsEntite = (Entity.Entite)dgwHistorique.CurrentRow.DataBoundItem;
                        if (clsEntite != null)
                        {
                            beforeData = new ModificationEntite(clsEntite.Etat_Avant);
                            afterData = new ModificationEntite(clsEntite.Etat_Apres);
                            modifData = new ModificationEntite(clsEntite.Modifications);
                        }
                        else return;

                        break;
                    case eTypeHistorique.Donnee_Reference:
                        Entity.DREF clsDREF = (Entity.DREF)dgwHistorique.CurrentRow.DataBoundItem;
                        if (clsDREF != null)
                        {
                            beforeData = new ModificationDREF(clsDREF.Etat_Avant);
                            afterData = new ModificationDREF(clsDREF.Etat_Apres);
                            modifData = new ModificationDREF(clsDREF.Modifications);
                        }
                        else return;

                        break;
                    case eTypeHistorique.Information_Process:
                        Entity.IP clsInformProc = (Entity.IP)dgwHistorique.CurrentRow.DataBoundItem;
                        if (clsInformProc != null)
                        {
                            beforeData = new ModificationIP(clsInformProc.Etat_Avant);
                            afterData = new ModificationIP(clsInformProc.Etat_Apres);
                            modifData = new ModificationIP(clsInformProc.Modifications);
                        }
                        else return;

                        break;
                    case eTypeHistorique.Lien:
                        Entity.Lien clsLien = (Entity.Lien)dgwHistorique.CurrentRow.DataBoundItem;
                        if (clsLien != null)
                        {
                            beforeData = new ModificationLien(clsLien.Etat_Avant);
                            afterData = new ModificationLien(clsLien.Etat_Apres);
                            modifData = new ModificationLien(clsLien.Modifications);
                        }
                        else return;

                        break;
                    default: return;
                }


                // When the after-state's action starts with ETAT_SUP, the record is a deletion.
                // Only the before-values can then be listed, which the else branch does.
                if (!afterData.getAction().StartsWith(Properties.Resources.ETAT_SUP))
                {
                    // Rows come from the fields of the after-state. The before-state and the
                    // modifications are looked up by each field's name.
                    List<ModificationItem> lstData = afterData.getListe(true, true);
                    foreach (ModificationItem clsItem in lstData)
                    {
                        //Construit la structure à afficher avec le texte du selectionné
                        clsModif = new ModificationItemDisplay();
                        clsModif.Nom = clsItem.Nom;
                        clsModif.Apres = clsItem.Valeur;
                        clsModif.Avant = beforeData.getValeurString(clsItem.Nom);
                        // The modification text is shown only when the before and after values
                        // differ and the modification value does not start with ETAT_ADD.
                        // Unchanged fields, and values marked with ETAT_ADD, get an empty Modif
                        // column.
                        if (afterData.getValeurString(clsItem.Nom) != beforeData.getValeurString(clsItem.Nom) &&
                            !modifData.getValeurString(clsItem.Nom).StartsWith(Properties.Resources.ETAT_ADD))
                            clsModif.Modif = modifData.getValeurString(clsItem.Nom);
                        else
                            clsModif.Modif = string.Empty;
                        // Rows are added in the order getListe returns them. The renaming loop
                        // below changes their Nom in place and keeps that order.
                        clsListeModifications.Add(clsModif);
                    }
                }
                else
                {
                    // In a deletion, the fields come from the before-state, since the after-state
                    // has nothing left to list.
                    List<ModificationItem> lstData = beforeData.getListe(true, true);
                    foreach (ModificationItem clsItem in lstData)
                    {
                        //Construit la structure à afficher avec le texte du selectionné
                        clsModif = new ModificationItemDisplay();
                        clsModif.Nom = clsItem.Nom;
                        // A deleted record has no after-value and no modification text, so both
                        // columns stay empty.
                        clsModif.Apres = string.Empty;
                        clsModif.Avant = beforeData.getValeurString(clsItem.Nom);
                        clsModif.Modif = string.Empty;
                        clsListeModifications.Add(clsModif);
                    }
                }

                // The environment id is narrowed to short for the lookup, because the environment
                // collection is indexed by short.
                environnement = clsAppConnect.Environnements[(short)lngIdEnvironnement];

                // With no environment found, the rows keep their raw field codes as names and are
                // still shown.
                if (environnement != null)
                {
                    // Rewrites Nom for each row whose code the planning can resolve. Codes that
                    // cannot be resolved stay as they are. A non-numeric index would make
                    // Convert.ToInt32 throw, and the catch block would then empty the grid.
                    foreach (ModificationItemDisplay clsItem in clsListeModifications)
                    {
                        // Only tasks, entities and process information resolve names. Reference
                        // data and links keep their codes.
                        switch ((eTypeHistorique)cboItem.Valeur)
                        {
                            case eTypeHistorique.Tache:
                                //Verifie si le fameux "Code" est une Entité
                                if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_ENTITES))
                                {
                                    // The number parsed is the text that starts one character
                                    // after the first occurrence of CHAMP_INDEX and runs to the
                                    // end of the name.
                                    int intPosIndex = clsItem.Nom.IndexOf(Properties.Resources.CHAMP_INDEX);
                                    // The number parsed here is the entity's position in the
                                    // planning's ColEntites.
                                    int intPosEntite = Convert.ToInt32(clsItem.Nom.Substring(intPosIndex + 1));
                                    sctEntite clsEntite = null;
                                    // TryGetValue leaves the name unchanged when the planning has
                                    // no entity at that position.
                                    if (environnement.PlanningLier.ColEntites.TryGetValue((short)intPosEntite,
                                        out clsEntite))
                                    {
                                        // The new name is the entity's label followed by the
                                        // localised JSon_Entite text, with the position passed as
                                        // its argument.
                                        clsItem.Nom = clsEntite.Libelle + claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                                            nameof(Resources.JSon_Entite), intPosEntite.ToString());
                                    }
                                }
                                //Verifie si le fameux "Code" est un Informations Process
                                else if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_PROCESS))
                                {
                                    // Process-information codes use the same layout: a prefix, a
                                    // CHAMP_INDEX separator, then a position.
                                    int intPosIndex = clsItem.Nom.IndexOf(Properties.Resources.CHAMP_INDEX);
                                    // The number parsed here is a position in the planning's task
                                    // configuration items.
                                    int intPosInfo = Convert.ToInt32(clsItem.Nom.Substring(intPosIndex + 1));
                                    //Vérifie si la position {intPosInfo} existe dans la collection des informations
                                    if (environnement.PlanningLier.Configuration_Taches.Items[intPosInfo] != null)
                                    {
                                        // The new name is the configured label with the position
                                        // between JSon_IP1 and JSon_IP2.
                                        clsItem.Nom =
                                            environnement.PlanningLier.Configuration_Taches.Items[intPosInfo].Libelle +
                                                            Properties.Resources.JSon_IP1 + intPosInfo +
                                                            Properties.Resources.JSon_IP2;
                                    }
                                }
                                //Verifie si le fameux "Code" est un Marqueur
                                else if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_MARQUEURS))
                                {
                                    // Marker codes are split by the GET_JSON_DATA pattern. Group 1
                                    // holds the marker position, and group 2 holds what follows
                                    // it.
                                    int intPosEncode = 0;
                                    string strDatas = string.Empty;

                                    sctMarqueur clsMarqueur = null;
                                    // A new Regex is built for each marker row. If the pattern
                                    // does not match, the name stays unchanged.
                                    System.Text.RegularExpressions.Regex db =
                                        new System.Text.RegularExpressions.Regex(Properties.Resources.GET_JSON_DATA);
                                    System.Text.RegularExpressions.Match s = db.Match(clsItem.Nom);
                                    if (s.Success)
                                    {
                                        // The marker position must be all digits, or Int32.Parse
                                        // throws and the catch block empties the grid.
                                        intPosEncode = Int32.Parse(s.Groups[1].Value);
                                        strDatas = s.Groups[2].Value;

                                        // Markers missing from ColMarqueurs keep their raw code.
                                        if (environnement.PlanningLier.ColMarqueurs.TryGetValue((short)intPosEncode,
                                                out clsMarqueur))
                                        {
                                            // When the marker data is itself a process-information
                                            // code, the name is built from the marker's label and
                                            // the label of the item at that position.
                                            if (strDatas.StartsWith(Properties.Resources.CHAMP_COL_PROCESS))
                                            {
                                                int intPosIndex = strDatas.IndexOf(Properties.Resources.CHAMP_INDEX);
                                                int intPos = Convert.ToInt32(strDatas.Substring(intPosIndex + 1));
                                                // The new name is the localised JSon_Marqueur
                                                // prefix, the marker label, a separator, the item
                                                // label, and the position between JSon_IP1 and
                                                // JSon_IP2.
                                                if (clsMarqueur.Items[intPos] != null)
                                                {
                                                    clsItem.Nom = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                                                        nameof(WelvoMex.Properties.Resources
                                                            .frm_Visualiser_Historiques),
                                                        nameof(Resources.JSon_Marqueur)) + clsMarqueur.Libelle +
                                                            ResourceStringDecoder.LookupString(10870) +
                                                            clsMarqueur.Items[intPos].Libelle + Properties.Resources.JSon_IP1 +
                                                            intPos + Properties.Resources.JSon_IP2;
                                                }
                                            }
                                            else
                                            {
                                                // Other marker data is compared with three fixed
                                                // values, each mapped to its own localised prefix in
                                                // front of the marker label. Any other value leaves
                                                // the name unchanged.
                                                if (strDatas == Properties.Resources.MARQ_EDITION_MANUELLE)
                                                {
                                                    clsItem.Nom = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                                                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                                                        nameof(Resources.JSon_Editionmanuelle)) + clsMarqueur.Libelle;
                                                }
                                                else if (strDatas == Properties.Resources.MARQ_CONFIRMATION_MANUELLE)
                                                {
                                                    clsItem.Nom = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                                                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                                                        nameof(Resources.JSon_Confirmationmanuelle)) + clsMarqueur.Libelle;
                                                }
                                                else if (strDatas == Properties.Resources.MARQ_CONFIRMATION_AUTO)
                                                {
                                                    clsItem.Nom = claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                                                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                                                        nameof(Resources.JSon_Confirmationauto)) + clsMarqueur.Libelle;
                                                }
                                            }
                                        }
                                    }
                                }

                                break;
                            case eTypeHistorique.Entite:

                                // For entity rows, the entity number comes from the selected
                                // history record itself, not from the field code.
                                Entity.Entite clsEntite1 =
                                    (Entity.Entite)dgwHistorique.CurrentRow.DataBoundItem;
                                //Vérifie si le fameux "Code" est un Informations Process
                                if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_PROCESS))
                                {
                                    int intPosIndex = clsItem.Nom.IndexOf(Properties.Resources.CHAMP_INDEX);
                                    int intPosInfo = Convert.ToInt32(clsItem.Nom.Substring(intPosIndex + 1));
                                    // A process-information code on an entity row points to an
                                    // item of that entity in ColEntites. If the entity is missing
                                    // from the planning, the code is kept.
                                    if (environnement.PlanningLier.ColEntites.ContainsKey((short)clsEntite1.Num_Entite))
                                    {
                                        if (environnement.PlanningLier.ColEntites[(short)clsEntite1.Num_Entite].Items[
                                                intPosInfo] != null)
                                        {
                                            clsItem.Nom = environnement.PlanningLier.ColEntites[(short)clsEntite1.Num_Entite]
                                                .Items[intPosInfo].Libelle;
                                        }
                                    }
                                }
                                //Vérifie si le fameux "Code" est IP
                                else if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_IP_INFO))
                                {
                                    // LastIndexOf is used here, so the number is whatever follows
                                    // the last CHAMP_INDEX in the name. That number is an entity
                                    // number.
                                    int intPosIndex = clsItem.Nom.LastIndexOf(Properties.Resources.CHAMP_INDEX);
                                    int intPosInfo = Convert.ToInt32(clsItem.Nom.Substring(intPosIndex + 1));
                                    // An IP_INFO code is renamed to the label of the entity with
                                    // that number, provided the planning holds one.
                                    if (environnement.PlanningLier.ColEntites.ContainsKey((short)intPosInfo))
                                    {
                                        if (environnement.PlanningLier.ColEntites[(short)intPosInfo] != null)
                                        {
                                            clsItem.Nom = environnement.PlanningLier.ColEntites[(short)intPosInfo]
                                                .Libelle;
                                        }
                                    }
                                }

                                break;
                            // Reference-data field names are shown as stored, with no lookup.
                            case eTypeHistorique.Donnee_Reference:
                                break;
                            case eTypeHistorique.Information_Process:
                                // For process-information rows, the IP number comes from the
                                // selected record and selects the entry in ColInformation_Process.
                                Entity.IP clsiP_info =
                                    (Entity.IP)dgwHistorique.CurrentRow.DataBoundItem;
                                //Vérifie si le fameux "Code" est un Informations Process
                                if (clsItem.Nom.StartsWith(Properties.Resources.CHAMP_COL_PROCESS))
                                {
                                    int intPosIndex = clsItem.Nom.IndexOf(Properties.Resources.CHAMP_INDEX);
                                    int intPosInfo = Convert.ToInt32(clsItem.Nom.Substring(intPosIndex + 1));
                                    // The item at the parsed position of that process-information
                                    // entry supplies the label. No key check comes first, so an
                                    // unknown Num_IP goes to whatever the collection's indexer
                                    // does.
                                    if (environnement.PlanningLier.ColInformation_Process[(short)clsiP_info.Num_IP]
                                            .Items[
                                                intPosInfo] != null)
                                    {
                                        clsItem.Nom = environnement.PlanningLier.ColInformation_Process[
                                                (short)clsiP_info.Num_IP]
                                            .Items[intPosInfo].Libelle;
                                    }
                                }

                                break;
                            // Link field names are shown as stored, with no lookup.
                            case eTypeHistorique.Lien:
                                break;
                            // This branch cannot be reached in practice, because the first switch
                            // already returned for every other type.
                            default: return;
                        }
                    }
                }

                // Bound only after all names are rewritten, so the grid reads each row once with
                // its final text.
                dgwModifications.DataSource = clsListeModifications;
            }
            catch (Exception ex)
            {
                // Any failure above, such as a bad cast or an unparsable index, leaves the
                // modifications grid empty. The message box then shows the exception text under
                // the form title.
                dgwModifications.DataSource = null;
                MessageBox.Show(this, ex.Message, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            finally
            {
                // Drops the references to the three wrappers whether the method ended normally,
                // early or through the catch block.
                beforeData = null;
                afterData = null;
                modifData = null;
            }
        }

        // Evènement lorsque l'on sélectionne un type d'historique
        private void cboTypeHistorique_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Every change of the type combo goes through Selectionner_TypeHistorique, which uses
            // blnEnCours to decide whether to query.
            this.Selectionner_TypeHistorique();
        }

        /// <summary>
        /// Evènement lorsque l'on fait un clic droit sur un historique de base de données
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenuShow(object sender, VSDataGridViewContextMenuEventArg e)
        {
            // Inconnu stands for the case where no type is selected. The task-only commands are
            // then left out of the menu.
            eTypeHistorique typeHisto = eTypeHistorique.Inconnu;
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            bool blnNotNull = cboItem != null;

            if (blnNotNull)
            {
                typeHisto = (eTypeHistorique)cboItem.Valeur;
            }

            // The menu is rebuilt from scratch on each right-click, so items from a previous click
            // never stay behind.
            e.ContextMenu.Items.Clear();
            // Saves the clicked cell's position for dgwHistorique_ContextMenu_Filtrer, which runs
            // later with no cell information of its own.
            intColumnIndex = e.ColumnIndex;
            intRowIndex = e.RowIndex;
            //Est-ce que la ligne choisie n'est pas nulle
            if (dgwHistorique.CurrentRow != null)
            {
                // Filtrer is offered for every history type once a row is current.
                e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                        nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                        nameof(Resources.cmsFiltrer_Text)),
                    null, dgwHistorique_ContextMenu_Filtrer);
                // The regeneration commands read task fields (Code_OF, COD_Tache), so they are
                // added only for the task history.
                if (typeHisto == eTypeHistorique.Tache)
                {
                    // A "-" text adds a separator line between the filter item and the
                    // regeneration items.
                    e.ContextMenu.Items.Add("-");
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.cmsRegene_OF_Text)),
                        null, dgwHistorique_ContextMenu_RegenererOF);
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.cmsRegeneration_Text)),
                        null, dgwHistorique_ContextMenu_RegenererTache);
                    e.ContextMenu.Items.Add("-");
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.cmsRegeneOnlyOF_Text)),
                        null, dgwHistorique_ContextMenu_RegenererOF_Only);
                    e.ContextMenu.Items.Add(claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.cmsRegeneOnlyTache_Text)),
                        null, dgwHistorique_ContextMenu_RegenererTache_Only);
                }
            }
        }

        /// <summary>
        /// Evènemnt qui gère le filtre
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenu_Filtrer(object sender, EventArgs e)
        {
            // A click outside the cells, reported with a negative index, gives no value to filter
            // on, so nothing happens.
            if (intRowIndex < 0 || intColumnIndex < 0) return;
            // Takes the value of the cell that was right-clicked, which may differ from the
            // current row.
            Object objData = dgwHistorique.Rows[intRowIndex].Cells[intColumnIndex].Value;
            // Writes the value as text into the filter box at the same column index. This relies
            // on filter-bar columns following the grid's column order.
            uscVSDataGridViewFilterBar.SetFilterText(intColumnIndex, Convert.ToString(objData));
            // Reloads at the current page counters. If the filter bar raises FilterChanged for
            // this text, that handler also reloads from page 1.
            ListeHistoriqueSelectionType();
        }

        /// <summary>
        /// Evènement qui gère la régénération du OF
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenu_RegenererOF(object sender, EventArgs e)
        {
            // Queues an OF regeneration for the task on the current row. The environment is read
            // from the task's own processing session, not from the environment combo.
            bool blnNotNull = dgwHistorique.CurrentRow != null;
            if (blnNotNull)
            {
                // The context menu offers this command only for the task history, so the bound
                // item is a Tache here.
                Entity.Tache clsTache = (Entity.Tache)dgwHistorique.CurrentRow.DataBoundItem;

                // on ajoute dans la table de régénération
                short intEnv = (short)clsTache.Traitement.Session_Environnement.ID_Environnement;

                // A null result is treated as failure. In both cases a localised message box tells
                // the user the outcome.
                Entity.Demande clsDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_OF(intEnv, clsTache.Code_OF);
                // The Demande object returned is used only to choose the success or error message.
                if (clsDemande != null)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeOFPlace_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeOFPlace_Title)),
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeOFPlaceErreur_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeOFPlaceErreur_Title)),
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Evènement qui gère la régénération de la tache
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenu_RegenererTache(object sender, EventArgs e)
        {
            // Queues a regeneration of the current task through Ajoute_Generation_Tache, keyed on
            // COD_Tache. The environment is taken from the task's own processing session.
            bool blnNotNull = dgwHistorique.CurrentRow != null;
            if (blnNotNull)
            {
                Entity.Tache clsTache = (Entity.Tache)dgwHistorique.CurrentRow.DataBoundItem;

                // on ajoute dans la table de régénération
                short intEnv = (short)clsTache.Traitement.Session_Environnement.ID_Environnement;

                // A non-null Demande means the request was recorded, and the success message is
                // shown.
                Entity.Demande clsDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_Tache(intEnv, clsTache.COD_Tache);
                if (clsDemande != null)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeTachePlace_Text)), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeTachePlace_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeTachePlaceErreur_Text)), claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeTachePlaceErreur_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Evènement qui gère la régénération du OF mais seulement celui-là
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenu_RegenererOF_Only(object sender, EventArgs e)
        {
            // Makes the same Ajoute_Generation_OF call with the same arguments as
            // dgwHistorique_ContextMenu_RegenererOF. Only the message keys shown afterwards differ
            // (msgDemandeGlobOF).
            bool blnNotNull = dgwHistorique.CurrentRow != null;
            if (blnNotNull)
            {
                Entity.Tache clsTache = (Entity.Tache)dgwHistorique.CurrentRow.DataBoundItem;

                // on ajoute dans la table de régénération
                short intEnv = (short)clsTache.Traitement.Session_Environnement.ID_Environnement;

                // Same environment and OF code as the other OF command.
                Entity.Demande clsDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_OF(intEnv, clsTache.Code_OF);
                if (clsDemande != null)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobOFPlace_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobOFPlace_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobOFPlaceErreur_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobOFPlaceErreur_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Evènement qui gère la régénération de la tache mais seulement celle-là
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwHistorique_ContextMenu_RegenererTache_Only(object sender, EventArgs e)
        {
            // Makes the same Ajoute_Generation_Tache call as
            // dgwHistorique_ContextMenu_RegenererTache. Only the message keys differ
            // (msgDemandeGlobTache).
            bool blnNotNull = dgwHistorique.CurrentRow != null;
            if (blnNotNull)
            {
                Entity.Tache clsTache = (Entity.Tache)dgwHistorique.CurrentRow.DataBoundItem;

                // on ajoute dans la table de régénération
                short intEnv = (short)clsTache.Traitement.Session_Environnement.ID_Environnement;

                // A null result shows the error message.
                Entity.Demande clsDemande = claAppConnect.Instance().Regeneration.Ajoute_Generation_Tache(intEnv, clsTache.COD_Tache);
                if (clsDemande != null)
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobTachePlace_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobTachePlace_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Asterisk);
                }
                else
                {
                    MessageBox.Show(this, claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobTachePlaceErreur_Text)),
                        claAppConnect.Instance().Bag.Local.GetText(TextKeys.ResourceCategory,
                            nameof(WelvoMex.Properties.Resources.frm_Visualiser_Historiques),
                            nameof(Resources.msgDemandeGlobTachePlaceErreur_Title)), MessageBoxButtons.OK,
                        MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Evènement lorsque l'on sélectionne un environnement
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cboEnvironnements_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Selections made while Construire_Liste_Environnements fills the combo are ignored.
            // The selection made at the end of Formulaire_Configurer runs with the guard down and
            // loads the history.
            if (!blnEnCours) Selectionner_Environnement();
        }

        /// <summary>
        /// Permet de fermer le dialogue
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnFermer_Click(object sender, EventArgs e)
        {
            // Close raises FormClosing, which detaches the history data source.
            this.Close();
        }

        /// <summary>
        /// Evènement du double-clic sur une cellule de la liste
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwEvenements_DoubleClick(object sender, VSCellPositionEventArgs e)
        {
        }

        /// <summary>
        /// Permet de charger une cellule chaque fois que l'on change de ligne
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgwModifications_FireRowEnter(object sender, EventArgs e)
        {
            // Wired to the history grid's SelectionChanged, so each change of selected row
            // rebuilds the field comparison for the new current row.
            dgwModifications_ChargeElements();
        }

        /// <summary>
        /// Permet de gérer l'évènemnt du click sur l'en-tête
        /// </summary>
        /// <param name="column"></param>
        /// <param name="direction"></param>
        private void dgwHistorique_SortColumn(VSDataGridViewColumn column, ListSortDirection direction)
        {
            // The column's DataPropertyName is the property name compared against the resource
            // constants in the SortColumn methods.
            dgwHistorique_SortColumnEvent(column.DataPropertyName, direction);
        }

        /// <summary>
        /// Sorts the rows already loaded for the selected type. The database is not queried again,
        /// so the sort applies only to the current page.
        /// </summary>
        private void dgwHistorique_SortColumnEvent(string propertyName, ListSortDirection direction,
            bool filterGrid = false)
        {
            var cboItem = (WelvoMex.cboItem)cboTypeHistorique.SelectedItem;
            // The list is renewed but not rebound here. The modifications grid is rebuilt through
            // SelectionChanged if the current row changes.
            clsListeModifications = new List<ModificationItemDisplay>();

            // Without a type, the grid's data source type is unknown, so nothing is sorted.
            if (cboItem == null)
                return;

            // Each type has its own method, because each casts the data source to its own entity
            // list.
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    SortColumnTaches(propertyName, direction, filterGrid);
                    break;
                case eTypeHistorique.Entite:
                    SortColumnEntities(propertyName, direction, filterGrid);
                    break;
                case eTypeHistorique.Donnee_Reference:
                    SortColumnDREFs(propertyName, direction, filterGrid);
                    break;
                case eTypeHistorique.Information_Process:
                    SortColumnIPs(propertyName, direction, filterGrid);
                    break;
                case eTypeHistorique.Lien:
                    SortColumnLiens(propertyName, direction, filterGrid);
                    break;
                default:
                    return;
            }
        }

        //Permet de trier la colonne tache
        private void SortColumnTaches(string propertyName, ListSortDirection direction, bool filterGrid = false)
        {
            // Finds the grid column bound to the sorted property. If no column is bound to it, the
            // method returns without sorting or changing any glyph.
            var column = dgwHistorique.Columns.FirstOrDefault(c => c.DataPropertyName == propertyName);

            // A property with no column has no header cell to show a sort glyph on.
            if (column == null)
                return;

            // Property names are compared against resource constants. A column whose property
            // matches none of them keeps its row order, but its header still gets the glyph below.
            if (propertyName == Properties.Resources.ID_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DATE_DEBUT_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Date_Debut_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Date_Debut_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ACTION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Action).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.COD_TACHE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderBy(h => h.COD_Tache).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.COD_Tache).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.RESSOURCE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Ressource).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Tache>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Ressource).ToList();
                        break;
                }
            }


            // The header glyph shows the requested direction on the sorted column. Glyphs on other
            // columns are left as they are.
            column.GetHeaderCell.SortGlyphDirection =
                direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        //Permet de trier la colonne entité
        private void SortColumnEntities(string propertyName, ListSortDirection direction, bool filterGrid = false)
        {
            // Entity sorting: the same steps as for tasks, with NUM_ENTITE and COD_ENTITE as the
            // extra sortable properties.
            var column = dgwHistorique.Columns.FirstOrDefault(c => c.DataPropertyName == propertyName);

            if (column == null)
                return;

            if (propertyName == Properties.Resources.ID_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DATE_DEBUT_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Date_Debut_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Date_Debut_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ACTION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Action).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.NUM_ENTITE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Num_Entite).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Num_Entite).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.COD_ENTITE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderBy(h => h.COD_Entite).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Entite>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.COD_Entite).ToList();
                        break;
                }
            }

            // Sets the glyph even when the property matched no branch above.
            column.GetHeaderCell.SortGlyphDirection =
                direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        //Permet de trier la colonne DREF
        private void SortColumnDREFs(string propertyName, ListSortDirection direction, bool filterGrid = false)
        {
            // Reference-data sorting: the casts are to List<Entity.DREF>, with NUM_DREF and
            // COD_DREF as the extra keys.
            var column = dgwHistorique.Columns.FirstOrDefault(c => c.DataPropertyName == propertyName);

            if (column == null)
                return;

            if (propertyName == Properties.Resources.ID_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DATE_DEBUT_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Date_Debut_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Date_Debut_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ACTION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Action).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.NUM_DREF)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderBy(h => h.NUM_DREF).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.NUM_DREF).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.COD_DREF)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderBy(h => h.COD_DREF).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.DREF>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.COD_DREF).ToList();
                        break;
                }
            }

            // Marks the sorted column's header with the requested direction.
            column.GetHeaderCell.SortGlyphDirection =
                direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        //Permet de trier la colonne IP Log
        private void SortColumnIPs(string propertyName, ListSortDirection direction, bool filterGrid = false)
        {
            // Process-information sorting: the extra keys are COD_Tache and Num_IP.
            var column = dgwHistorique.Columns.FirstOrDefault(c => c.DataPropertyName == propertyName);

            if (column == null)
                return;

            if (propertyName == Properties.Resources.ID_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DATE_DEBUT_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Date_Debut_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Date_Debut_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ACTION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Action).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.COD_TACHE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderBy(h => h.COD_Tache).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.COD_Tache).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.NUM_IP)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Num_IP).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.IP>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Num_IP).ToList();
                        break;
                }
            }

            // Marks the sorted column's header with the requested direction.
            column.GetHeaderCell.SortGlyphDirection =
                direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        //Permet de trier la colonne Liens
        private void SortColumnLiens(string propertyName, ListSortDirection direction, bool filterGrid = false)
        {
            // Link sorting: the extra keys are source id, destination id and link duration.
            var column = dgwHistorique.Columns.FirstOrDefault(c => c.DataPropertyName == propertyName);

            if (column == null)
                return;

            if (propertyName == Properties.Resources.ID_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DATE_DEBUT_TRAITEMENT)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Date_Debut_Traitement).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Date_Debut_Traitement).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ACTION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Action).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Action).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ID_SOURCE)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Source).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Source).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.ID_DESTINATION)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.ID_Destination).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.ID_Destination).ToList();
                        break;
                }
            }
            else if (propertyName == Properties.Resources.DUREE_LIEN)
            {
                switch (direction)
                {
                    case ListSortDirection.Ascending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderBy(h => h.Duree_Lien).ToList();
                        break;
                    case ListSortDirection.Descending:
                        dgwHistorique.Datasource = ((List<Entity.Lien>)dgwHistorique.DataSource)
                            .OrderByDescending(h => h.Duree_Lien).ToList();
                        break;
                }
            }

            // Marks the sorted column's header with the requested direction.
            column.GetHeaderCell.SortGlyphDirection =
                direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        /// <summary>
        /// Event lorsque le dialog form est montré
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frm_Visualiser_Historiques_Shown(object sender, EventArgs e)
        {
            // Any id other than -1 sets filter column 0 again and reloads once the form is
            // visible. Formulaire_Configurer applied the same text before the first load.
            if (lngIdTraitement != -1)
            {
                // Written again here, so the filter is in place even if it was cleared after
                // configuration, for example by a type change.
                uscVSDataGridViewFilterBar.SetFilterText(0, lngIdTraitement.ToString());
                // Reloads the selected type at its current page with that filter applied.
                ListeHistoriqueSelectionType();
            }
        }

        /// <summary>
        /// Permet d'ouvrir la visualisation des demandes
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRecherche_Click(object sender, EventArgs e)
        {
            VisualiserHistorique_Recherche();
        }

        private void VisualiserHistorique_Recherche()
        {
            // Opens the requests window as a modal child. Only Formulaire_Configurer, called with
            // no arguments, prepares it.
            frm_Visualiser_Demandes frmDemandes = new frm_Visualiser_Demandes();
            // Configured before ShowDialog, so the window opens ready.
            frmDemandes.Formulaire_Configurer();
            // ShowDialog blocks until the child is closed, and the history form stays disabled
            // meanwhile.
            frmDemandes.ShowDialog(this);
            // A form shown with ShowDialog is not disposed on close, so it is disposed here once
            // the dialog returns.
            frmDemandes.Dispose();
        }

        /// <summary>
        /// Moves the selected type forward one page and reloads. HistoPaging enables this button
        /// only while the current page is below the page count, so the counter cannot pass the last
        /// page through this button.
        /// </summary>
        private void btnPremierePage_Click(object sender, EventArgs e)
        {
            // The true call sets the wait cursor and suspends the form layout. The matching false
            // call after the reload resumes it.
            Disable_Boutons_Paginations(true);

            this.Cursor = Cursors.WaitCursor;
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            // The selected type decides which of the five page counters is stepped.
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    // Example: from page 1 of 3 the counter becomes 2, and the loader skips 10000
                    // rows.
                    pagingTache++;
                    txtPage.Value = pagingTache;
                    break;
                case eTypeHistorique.Entite:
                    pagingEntite++;
                    txtPage.Value = pagingEntite;
                    break;
                case eTypeHistorique.Information_Process:
                    pagingIP++;
                    txtPage.Value = pagingIP;
                    break;
                case eTypeHistorique.Donnee_Reference:
                    pagingDemande++;
                    txtPage.Value = pagingDemande;
                    break;
                case eTypeHistorique.Lien:
                    pagingLien++;
                    txtPage.Value = pagingLien;
                    break;
                default:
                    return;
            }

            // Reloads with the new counter. The loader also recomputes the page count, which may
            // have changed since the last load.
            VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
            // Updates the page count shown and the enabled state of the buttons for the new page.
            HistoPaging();
            this.Cursor = Cursors.Default;
            // Resumes the layout suspended at the start and restores the normal cursor.
            Disable_Boutons_Paginations(false);
        }

        /// <summary>
        /// Jumps to the last page of the selected type, using the page count from the previous
        /// load. HistoPaging keeps this button disabled, so only code can reach this handler.
        /// </summary>
        private void btnDernierePage_Click(object sender, EventArgs e)
        {
            Disable_Boutons_Paginations(true);
            this.Cursor = Cursors.WaitCursor;
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    // If the count is 0 because nothing matched, the counter becomes 0 and the
                    // offset becomes -10000.
                    pagingTache = nbMaxPageTaches;
                    txtPage.Value = pagingTache;
                    break;
                case eTypeHistorique.Entite:
                    pagingEntite = nbMaxPageEntites;
                    txtPage.Value = pagingEntite;
                    break;
                case eTypeHistorique.Information_Process:
                    pagingIP = nbMaxPageIP;
                    txtPage.Value = pagingIP;
                    break;
                case eTypeHistorique.Donnee_Reference:
                    pagingDemande = nbMaxPageDemandes;
                    txtPage.Value = pagingDemande;
                    break;
                case eTypeHistorique.Lien:
                    pagingLien = nbMaxPageLien;
                    txtPage.Value = pagingLien;
                    break;
                default:
                    return;
            }

            // Reloads with the counter just set and recomputes the page count.
            VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
            HistoPaging();
            this.Cursor = Cursors.Default;
            Disable_Boutons_Paginations(false);
        }

        /// <summary>
        /// Steps the selected type back one page. HistoPaging enables this button only above page
        /// 1, so the counter stays at 1 or more.
        /// </summary>
        private void btnEnArriere_Click(object sender, EventArgs e)
        {
            Disable_Boutons_Paginations(true);

            this.Cursor = Cursors.WaitCursor;
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    // Example: from page 2 the counter becomes 1, and the loader's offset becomes
                    // 0.
                    pagingTache--;
                    txtPage.Value = pagingTache;
                    break;
                case eTypeHistorique.Entite:
                    pagingEntite--;
                    txtPage.Value = pagingEntite;
                    break;
                case eTypeHistorique.Information_Process:
                    pagingIP--;
                    txtPage.Value = pagingIP;
                    break;
                case eTypeHistorique.Donnee_Reference:
                    pagingDemande--;
                    txtPage.Value = pagingDemande;
                    break;
                case eTypeHistorique.Lien:
                    pagingLien--;
                    txtPage.Value = pagingLien;
                    break;
                default:
                    return;
            }

            // Reloads, then updates the paging buttons for the new page.
            VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
            HistoPaging();

            this.Cursor = Cursors.Default;
            Disable_Boutons_Paginations(false);
        }

        /// <summary>
        /// Returns the selected type to its first page. HistoPaging enables this button only above
        /// page 1.
        /// </summary>
        private void btnEnavant_Click(object sender, EventArgs e)
        {
            Disable_Boutons_Paginations(true);

            this.Cursor = Cursors.WaitCursor;
            WelvoMex.cboItem cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            switch ((eTypeHistorique)cboItem.Valeur)
            {
                case eTypeHistorique.Tache:
                    // Only the selected type's counter is reset. The counters of the other types
                    // keep their values.
                    pagingTache = 1;
                    txtPage.Value = pagingTache;
                    break;
                case eTypeHistorique.Entite:
                    pagingEntite = 1;
                    txtPage.Value = pagingEntite;
                    break;
                case eTypeHistorique.Information_Process:
                    pagingIP = 1;
                    txtPage.Value = pagingIP;
                    break;
                case eTypeHistorique.Donnee_Reference:
                    pagingDemande = 1;
                    txtPage.Value = pagingDemande;
                    break;
                case eTypeHistorique.Lien:
                    pagingLien = 1;
                    txtPage.Value = pagingLien;
                    break;
                default:
                    return;
            }

            VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
            HistoPaging();

            this.Cursor = Cursors.Default;
            Disable_Boutons_Paginations(false);
        }

        /// <summary>
        /// true sets the wait cursor and suspends the form layout; false resumes the layout and
        /// restores the default cursor. The paging buttons themselves are not disabled here, and
        /// the two calls have to come in pairs around a reload.
        /// </summary>
        private void Disable_Boutons_Paginations(bool value)
        {
            // The flag is used as given: true starts the busy state and false ends it.
            bool isNotTrue = value;
            if (isNotTrue)
            {
                // Suspending layout here means that controls updated during the reload are laid
                // out once, at the resume.
                this.Cursor = Cursors.WaitCursor;
                SuspendLayout();
            }
            else
            {
                // ResumeLayout(true) also performs the layout work that was put off while layout
                // was suspended.
                ResumeLayout(true);
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Permet de gérer l'évènement lorsqu'on applique un filtre sur Visualisation Historique
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void uscVSDataGridViewFilterBar_FilterChanged(object sender, EventArgs e)
        {
            // With no type selected, a filter change starts no query.
            var cboItem = (WelvoMex.cboItem)(cboTypeHistorique.SelectedItem);
            bool blnNonNulle = cboItem != null;
            if (blnNonNulle)
            {
                // Any filter change reloads the selected type from the database, starting again
                // at page 1.
                pagingTache = 1;
                pagingDemande = 1;
                pagingEntite = 1;
                pagingIP = 1;
                pagingLien = 1;
                txtPage.Value = 1;
                // Rebuilds the filter list from the bar and queries page 1 of the selected type,
                // with the environment filter added.
                VisualiserHistoriqueSelectionType((eTypeHistorique)cboItem.Valeur);
                // The page count can change with the filter, so the page count box and the buttons
                // are refreshed after the load.
                HistoPaging();
            }
        }

        //Permet de nettoyer la séléction dataGridSource
        private void frm_Visualiser_Historiques_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Detaches the history rows from the grid before the form goes away.
            dgwHistorique.Datasource = null;
            // Requests a full garbage collection right away, so memory held by up to 10000 loaded
            // rows can be reclaimed when the form closes.
            GC.Collect();
        }
    }
}
