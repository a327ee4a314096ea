/*
 * Builds a Windows Forms viewer in which a grid of Traitement rows sits alongside tabbed grids,
 * each with its own filter bar, and fills them through the application's shared connection
 * singleton. The constructor only sets defaults and localized labels; callers must then call
 * Formulaire_Configurer. That call integrates the files of every environment in ascending key
 * order, adds the columns of all eight grids, attaches seven filter bars, and finally calls
 * LoadTraitements. The overload taking a traitement and a session stores both as filter values
 * before that sequence and then rewrites the window title. When the current Traitement row
 * changes, the handler records the bound Traitement, copies a TachesGrid cell into the search box
 * and calls LoadTraitements again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.ComponentModel;
using ObvaLio;
using WelvoMex.Entity;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : Form
    {
        #region Attribus

        /// <summary>
        /// Taken from claAppConnect.Instance() in the constructor and used for the environment list
        /// and for the ApplicationBag cast in the configuration methods.
        /// </summary>
        private AppConnect.claAppConnect AppConnection = null;

        /// <summary>
        /// Int16 environment id; the constructor sets it to -1 in place of this initializer's 0.
        /// </summary>
        private Int16 CurrentEnvironmentId = 0;
        /// <summary>
        /// Cell index read from the current TachesGrid row when the Traitement selection changes;
        /// the constructor starts it at -1.
        /// </summary>
        private Int32 FilterColumnIndex;
        private object SelectedItem = null;

        /// <summary>
        /// Fixed to Export by the constructor.
        /// </summary>
        private AppConnect.Classes.eTypeConfiguration ConfigurationType;

        /// <summary>
        /// Traitement and session filters; -1 until the two-argument Formulaire_Configurer stores
        /// its arguments here.
        /// </summary>
        private long FilterTraitementId;
        private long FilterEnvironmentId;

        /// <summary>
        /// One-based page index and page count for six of the detail grids. Each pair starts at 1,
        /// meaning the first of one page. There is no pair for TraitementsGrid or
        /// ModificationsGrid.
        /// </summary>
        private Int32 TachePageIndex = 1;
        private Int32 EntitePageIndex = 1;
        private Int32 IpPageIndex = 1;
        private Int32 DrefPageIndex = 1;
        private Int32 LienPageIndex = 1;
        private Int32 CalendrierPageIndex = 1;
        private Int32 TachePageCount = 1;
        private Int32 EntitePageCount = 1;
        private Int32 IpPageCount = 1;
        private Int32 DrefPageCount = 1;
        private Int32 LienPageCount = 1;
        private Int32 CalendrierPageCount = 1;

        /// <summary>
        /// Search text and per-grid sort state. The constructor resets each column name to an empty
        /// string and each direction to Ascending.
        /// </summary>
        private string filterText;
        private System.ComponentModel.ListSortDirection firstGridSortDirection;
        private string ipSortField;
        private System.ComponentModel.ListSortDirection ipSortDirection;
        private string entiteSortName;
        private System.ComponentModel.ListSortDirection entiteSortDirection;
        private string drefSortField;
        private System.ComponentModel.ListSortDirection drefSortDirection;
        private string fifthGridSortColumn;
        private System.ComponentModel.ListSortDirection fifthGridSortDirection;
        private string calendrierSortName;
        private System.ComponentModel.ListSortDirection calendrierSortDirection;
        private string seventhGridSortColumn;
        private System.ComponentModel.ListSortDirection seventhGridSortDirection;

        Button secondaryActionButton;
        Button primaryActionButton;
        Button tertiaryActionButton;
        private CalreVo.Controls.VSTextBox SearchTextBox;
        private RadioButton modeRadioButton;
        private RadioButton ShowAllChangesRadio;
        private CalreVo.Controls.VSCheckBox ActiveOnlyCheckBox;
        private CalreVo.Controls.VSCheckBox ExcludeClosedCheckBox;
        private SplitContainer outerSplitContainer;
        private SplitContainer innerSplitContainer;
        private TabControl MainTabControl;
        private TabPage firstTabPage;
        private CalreVo.Controls.VSDataGridView TachesGrid;
        private TabPage secondTabPage;
        private CalreVo.Controls.VSDataGridView IpsGrid;
        private TabPage thirdTabPage;
        private CalreVo.Controls.VSDataGridView EntitesGrid;
        private TabPage fourthTabPage;
        private CalreVo.Controls.VSDataGridView DrefsGrid;
        private TabPage fifthTabPage;
        private CalreVo.Controls.VSDataGridView LiensGrid;
        private CalreVo.Controls.VSDataGridView ModificationsGrid;
        private CalreVo.Controls.VSDataGridView TraitementsGrid;
        private CalreVo.Controls.VSDataGridViewFilterBar TraitementsFilterBar;
        private CalreVo.Controls.VSTextBox PageNumberTextBox;
        private Label filterLabel;
        private CalreVo.Controls.VSTextBox PageCountTextBox;
        private Button PreviousPageButton;
        private Button FirstPageButton;
        private Button LastPageButton;
        private Button NextPageButton;
        private CalreVo.Controls.VSDataGridViewFilterBar TachesFilterBar;
        private CalreVo.Controls.VSDataGridViewFilterBar IpsFilterBar;
        private CalreVo.Controls.VSDataGridViewFilterBar EntitesFilterBar;
        private CalreVo.Controls.VSDataGridViewFilterBar DrefsFilterBar;
        private CalreVo.Controls.VSDataGridViewFilterBar LiensFilterBar;
        private Label PageInfoLabel;
        private TabPage seventhTabPage;
        private CalreVo.Controls.VSDataGridView CalendriersGrid;
        private CalreVo.Controls.VSDataGridViewFilterBar CalendriersFilterBar;

        /// <summary>
        /// Starts empty; the code here neither reads nor fills it.
        /// </summary>
        private Dictionary<string, TabPage> TabPagesByName = new Dictionary<string, TabPage>();
        private long SelectedTraitementId = 0;
        /// <summary>
        /// Set from the bound item of the current TraitementsGrid row in onSelectedRowChanged.
        /// </summary>
        private WelvoMex.Entity.Traitement selectedProcessing = null;

        private System.ComponentModel.IContainer components = null;

        #endregion

        #region Les constructeurs

        /// <summary>
        /// Prepares the form but loads no data; Formulaire_Configurer must be called afterwards.
        /// </summary>
        public frm_Visualiser_Traitements()
        {
            InitializeComponent();

            // The singleton is fetched before any text lookup, so later methods can cast
            // AppConnection.Bag to ApplicationBag.
            AppConnection = AppConnect.claAppConnect.Instance();

            // The four ids start at -1 so they cannot match a real zero or positive value; the
            // overload later replaces the two filter ids.
            CurrentEnvironmentId = -1;
            FilterColumnIndex = -1;
            FilterTraitementId = -1;
            FilterEnvironmentId = -1;

            ConfigurationType = AppConnect.Classes.eTypeConfiguration.Export;

            // Runs after InitializeComponent because it writes Text and LabelText on control
            // fields; before that call they would still be null.
            applyLocalizedTexts();

            // Gives the search text and every sort field a defined start: no sort column,
            // Ascending direction.
            filterText = string.Empty;
            firstGridSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            ipSortField = string.Empty;
            ipSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            entiteSortName = string.Empty;
            entiteSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            drefSortField = string.Empty;
            drefSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            fifthGridSortColumn = string.Empty;
            fifthGridSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            calendrierSortName = string.Empty;
            calendrierSortDirection = System.ComponentModel.ListSortDirection.Ascending;
            seventhGridSortColumn = string.Empty;
            seventhGridSortDirection = System.ComponentModel.ListSortDirection.Ascending;
        }

        #endregion

        #region Methodes Publiques

        /// <summary>
        /// The order of these three steps matters: environment files are integrated first, grid
        /// columns and filter bars are built next, and loading runs last once each grid has its
        /// columns.
        /// </summary>
        public void Formulaire_Configurer()
        {
            integrateEnvironmentFiles();

            bindGridsToFilterBars();

            LoadTraitements();
        }

        /// <summary>
        /// Both values are stored before the shared configuration runs, so they are already in
        /// place when LoadTraitements is called.
        /// </summary>
        public void Formulaire_Configurer(long p_lngTraitement, long p_lngIdSession)
        {
            FilterTraitementId = p_lngTraitement;
            FilterEnvironmentId = p_lngIdSession;

            Formulaire_Configurer();

            // Replaces the title that applyLocalizedTexts set in the constructor with a localized
            // title for this filtered view.
            this.Text = ((ApplicationBag)AppConnection.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2733), ResourceStringDecoder.LookupString(2750));
            // Only a positive session id extends the title; 0 and the default -1 leave the base
            // title. For example, p_lngIdSession = 42 passes "42" into the appended localized
            // text.
            if (p_lngIdSession > 0)
            {
                this.Text += ((ApplicationBag)AppConnection.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2707), ResourceStringDecoder.LookupString(2792), p_lngIdSession.ToString());
            }
        }

        #endregion

        #region Methodes Privées

        /// <summary>
        /// Runs one claIntegration over every environment the connection knows. The progress
        /// display is used only when claGlobalInfo.ModeBatch is false.
        /// </summary>
        private void integrateEnvironmentFiles()
        {
            AppConnect.Classes.claIntegration S_Integration = new AppConnect.Classes.claIntegration(AppConnection);

            // The progress window opens once for the whole run, not once per environment.
            if (!claGlobalInfo.ModeBatch) ((ApplicationBag)AppConnection.Bag).Progression.Start();

            // Sets the first progress value to 0 with a localized message; nothing in the loop
            // advances it.
            if (!claGlobalInfo.ModeBatch) ((ApplicationBag)AppConnection.Bag).Progression.ModifierProgression1(0, ((ApplicationBag)AppConnection.Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2760), ResourceStringDecoder.LookupString(2753)));

            // Environments are sorted by key and copied to a list before the loop. For example,
            // keys 3, 1 and 2 are integrated in the order 1, 2, 3, and the list is a snapshot
            // taken before any integration starts.
            foreach (AppConnect.Classes.claEnvironnement S_Environnement in AppConnection.Environnements.Items.OrderBy(x => x.Key).Select(x => x.Value).ToList())
            {
                S_Integration.Integre_Fichiers_Environnement(S_Environnement);
            }

            // Closes the progress display opened above, again only outside batch mode.
            if (!claGlobalInfo.ModeBatch) ((ApplicationBag)AppConnection.Bag).Progression.Stop();
        }

        // Affecter les libellés à ces controles
        private void applyLocalizedTexts()
        {
            // Each label is resolved through the singleton's Local.GetText from the resource
            // category and two looked-up keys. The form title set here is later overwritten by the
            // two-argument Formulaire_Configurer.
            Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2670), ResourceStringDecoder.LookupString(2684));
            primaryActionButton.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(2649), ResourceStringDecoder.LookupString(3550));
            secondaryActionButton.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(3345), ResourceStringDecoder.LookupString(3449));
            tertiaryActionButton.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(4030), ResourceStringDecoder.LookupString(4023));
            SearchTextBox.LabelText = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(154), ResourceStringDecoder.LookupString(147));
            ExcludeClosedCheckBox.LabelText = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(261), ResourceStringDecoder.LookupString(353));
            ActiveOnlyCheckBox.LabelText = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(333), ResourceStringDecoder.LookupString(322));
            modeRadioButton.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(554), ResourceStringDecoder.LookupString(547));
            ShowAllChangesRadio.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(517), ResourceStringDecoder.LookupString(583));
            fourthTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1199), ResourceStringDecoder.LookupString(1188));
            thirdTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(1748), ResourceStringDecoder.LookupString(14352));
            secondTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14432), ResourceStringDecoder.LookupString(14457));
            fifthTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14460), ResourceStringDecoder.LookupString(14453));
            firstTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14927), ResourceStringDecoder.LookupString(14941));
            seventhTabPage.Text = ((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(14933), ResourceStringDecoder.LookupString(15274));
        }

        /// <summary>
        /// Adds every grid's columns first and attaches the filter bars only after all columns
        /// exist. The add method names do not follow the grid names. addSeventhGridColumns fills
        /// TraitementsGrid, addFirstGridColumns fills TachesGrid, addFifthGridColumns fills
        /// LiensGrid, addSecondGridColumns fills IpsGrid, addThirdGridColumns fills EntitesGrid,
        /// addFourthGridColumns fills DrefsGrid, addEighthGridColumns fills CalendriersGrid and
        /// addSixthGridColumns fills ModificationsGrid.
        /// </summary>
        private void bindGridsToFilterBars()
        {
            addSeventhGridColumns();

            addFirstGridColumns();

            addFifthGridColumns();

            addSecondGridColumns();

            addThirdGridColumns();

            addFourthGridColumns();

            addEighthGridColumns();

            addSixthGridColumns();

            // Seven filter bars are tied to seven grids; ModificationsGrid gets columns but no
            // filter bar.
            TraitementsFilterBar.DataGridView = TraitementsGrid;
            IpsFilterBar.DataGridView = IpsGrid;
            TachesFilterBar.DataGridView = TachesGrid;
            EntitesFilterBar.DataGridView = EntitesGrid;
            DrefsFilterBar.DataGridView = DrefsGrid;
            LiensFilterBar.DataGridView = LiensGrid;
            CalendriersFilterBar.DataGridView = CalendriersGrid;
        }

        /// <summary>
        /// Adds sixteen columns to TraitementsGrid. Each AddColumn call takes a localized header, a
        /// looked-up data key, a column type and a width in pixels.
        /// </summary>
        private void addSeventhGridColumns()
        {
            {
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15293), ResourceStringDecoder.LookupString(15256)), ResourceStringDecoder.LookupString(15253), CalreVo.Controls.eTextBoxColumnType.Numeric, 70, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15293), ResourceStringDecoder.LookupString(15342)), ResourceStringDecoder.LookupString(15352), CalreVo.Controls.eTextBoxColumnType.Numeric, 50, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15350), ResourceStringDecoder.LookupString(15143)), ResourceStringDecoder.LookupString(15165), CalreVo.Controls.eTextBoxColumnType.DateTime, 100, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15116), ResourceStringDecoder.LookupString(15179)), ResourceStringDecoder.LookupString(15193), CalreVo.Controls.eTextBoxColumnType.Text, 200, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15527), ResourceStringDecoder.LookupString(15548)), ResourceStringDecoder.LookupString(15498), CalreVo.Controls.eTextBoxColumnType.Text, 200, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15592), ResourceStringDecoder.LookupString(15585)), ResourceStringDecoder.LookupString(15611), CalreVo.Controls.eTextBoxColumnType.Logical, 60, true);
                // The seventh column, a Date column 60 wide, is kept in newColumn so that its
                // display format and minimum width can be set.
                CalreVo.Controls.VSDataGridViewColumn newColumn = TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(15552), ResourceStringDecoder.LookupString(16320)), ResourceStringDecoder.LookupString(16345), CalreVo.Controls.eTextBoxColumnType.Date, 60, true);
                newColumn.Format = ResourceStringDecoder.LookupString(16191);

                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16138), ResourceStringDecoder.LookupString(16131)), ResourceStringDecoder.LookupString(16233), CalreVo.Controls.eTextBoxColumnType.Numeric, 65, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(16224), ResourceStringDecoder.LookupString(16249)), ResourceStringDecoder.LookupString(12449), CalreVo.Controls.eTextBoxColumnType.Numeric, 60, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12464), ResourceStringDecoder.LookupString(12537)), ResourceStringDecoder.LookupString(12528), CalreVo.Controls.eTextBoxColumnType.Numeric, 60, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12329), ResourceStringDecoder.LookupString(12334)), ResourceStringDecoder.LookupString(12334), CalreVo.Controls.eTextBoxColumnType.Text, 100, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12324), ResourceStringDecoder.LookupString(12349)), ResourceStringDecoder.LookupString(12349), CalreVo.Controls.eTextBoxColumnType.Text, 100, true);
                // The thirteenth column is kept in fillColumn. With Fill mode it takes the width
                // the other columns leave over instead of staying at 200.
                CalreVo.Controls.VSDataGridViewColumn fillColumn = TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12365), ResourceStringDecoder.LookupString(12354)), ResourceStringDecoder.LookupString(12716), CalreVo.Controls.eTextBoxColumnType.Text, 200, true);
                fillColumn.Autosize = true;
                // This line targets newColumn, the Date column from above, not fillColumn, so that
                // column cannot be narrowed below 60.
                newColumn.MinimumWidth = 60;
                fillColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                fillColumn.AutoSizeWidth = true;
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12721), ResourceStringDecoder.LookupString(12682)), ResourceStringDecoder.LookupString(12696), CalreVo.Controls.eTextBoxColumnType.Text, 120, true);

                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12773), ResourceStringDecoder.LookupString(12794)), ResourceStringDecoder.LookupString(12788), CalreVo.Controls.eTextBoxColumnType.Logical, 60, true);
                TraitementsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12601), ResourceStringDecoder.LookupString(12606)), ResourceStringDecoder.LookupString(12655), CalreVo.Controls.eTextBoxColumnType.DateTime, 110, true);
                // Counting from zero in the order added, index 12 is the fillColumn column, so the
                // fill column also cannot shrink below 60 when the form is narrow. The index is
                // positional: adding or removing a column before it makes this line apply to a
                // different column.
                TraitementsGrid.Columns.Columns[12].MinimumWidth = 60;
            }
        }

        /// <summary>
        /// Adds five columns to TachesGrid; only the second one fills the spare width.
        /// </summary>
        private void addFirstGridColumns()
        {
            {
                // colonnes
                TachesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12987), ResourceStringDecoder.LookupString(12939)), ResourceStringDecoder.LookupString(12939), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                // The fill column starts at 150 wide and grows or shrinks with the grid, while the
                // other four keep their given widths.
                CalreVo.Controls.VSDataGridViewColumn newColumn = TachesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12928), ResourceStringDecoder.LookupString(12953)), ResourceStringDecoder.LookupString(12958), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                // Column positions matter here: onSelectedRowChanged reads a TachesGrid cell by
                // index, so reordering these calls changes which value reaches the search box.
                TachesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(13032), ResourceStringDecoder.LookupString(13025)), ResourceStringDecoder.LookupString(13025), CalreVo.Controls.eTextBoxColumnType.Text, 100, true);
                TachesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(13051), ResourceStringDecoder.LookupString(13040)), ResourceStringDecoder.LookupString(12995), CalreVo.Controls.eTextBoxColumnType.Numeric, 80, true);
                TachesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(12831), ResourceStringDecoder.LookupString(10272)), ResourceStringDecoder.LookupString(10298), CalreVo.Controls.eTextBoxColumnType.Text, 120, true);
            }
        }

        /// <summary>
        /// Adds five columns to CalendriersGrid: a Text code column, a fill column, then Integer,
        /// Text and Numeric columns 80, 100 and 80 wide.
        /// </summary>
        private void addEighthGridColumns()
        {
            {
                // colonnes
                CalendriersGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10290), ResourceStringDecoder.LookupString(10251)), ResourceStringDecoder.LookupString(10251), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                // The second column is the only one that fills the width left over.
                CalreVo.Controls.VSDataGridViewColumn newColumn = CalendriersGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10240), ResourceStringDecoder.LookupString(10265)), ResourceStringDecoder.LookupString(10259), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                CalendriersGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10682), ResourceStringDecoder.LookupString(10675)), ResourceStringDecoder.LookupString(10719), CalreVo.Controls.eTextBoxColumnType.Integer, 80, true);
                CalendriersGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10682), ResourceStringDecoder.LookupString(10516)), ResourceStringDecoder.LookupString(10603), CalreVo.Controls.eTextBoxColumnType.Text, 100, true);
                CalendriersGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10682), ResourceStringDecoder.LookupString(10595)), ResourceStringDecoder.LookupString(10595), CalreVo.Controls.eTextBoxColumnType.Numeric, 80, true);
            }
        }

        /// <summary>
        /// Adds four columns to LiensGrid. The second and third both use Fill mode, so they share
        /// the spare width between them.
        /// </summary>
        private void addFifthGridColumns()
        {
            {
                // colonnes
                LiensGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(10598), ResourceStringDecoder.LookupString(10562)), ResourceStringDecoder.LookupString(10562), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                CalreVo.Controls.VSDataGridViewColumn newColumn = LiensGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11092), ResourceStringDecoder.LookupString(11437)), ResourceStringDecoder.LookupString(11431), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                // newColumn is reused so that the same two sizing settings can be applied to the
                // third column.
                newColumn = LiensGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11441), ResourceStringDecoder.LookupString(11446)), ResourceStringDecoder.LookupString(11393), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                // The last column uses the Memo type at 80 pixels.
                LiensGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11422), ResourceStringDecoder.LookupString(11415)), ResourceStringDecoder.LookupString(11500), CalreVo.Controls.eTextBoxColumnType.Memo, 80, true);
            }
        }

        /// <summary>
        /// Adds three columns to IpsGrid, a Text, a Numeric and a Text column; only the third fills
        /// the width left over.
        /// </summary>
        private void addSecondGridColumns()
        {
            {
                // colonnes
                IpsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11513), ResourceStringDecoder.LookupString(11518)), ResourceStringDecoder.LookupString(11518), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                IpsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11511), ResourceStringDecoder.LookupString(11468)), ResourceStringDecoder.LookupString(11472), CalreVo.Controls.eTextBoxColumnType.Numeric, 200, true);
                CalreVo.Controls.VSDataGridViewColumn newColumn = IpsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11296), ResourceStringDecoder.LookupString(11321)), ResourceStringDecoder.LookupString(11321), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
        }

        /// <summary>
        /// Adds three columns to EntitesGrid; the Numeric second column and the Text third column
        /// both fill and share the spare width.
        /// </summary>
        private void addThirdGridColumns()
        {
            {
                // colonnes
                EntitesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11326), ResourceStringDecoder.LookupString(11319)), ResourceStringDecoder.LookupString(11319), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                CalreVo.Controls.VSDataGridViewColumn newColumn = EntitesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11276), ResourceStringDecoder.LookupString(11269)), ResourceStringDecoder.LookupString(11293), CalreVo.Controls.eTextBoxColumnType.Numeric, 200, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                newColumn = EntitesGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(11373), ResourceStringDecoder.LookupString(11362)), ResourceStringDecoder.LookupString(11385), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
        }

        /// <summary>
        /// Adds three columns to DrefsGrid in the same layout: a fixed 80-pixel first column, then
        /// two Fill columns that share the rest.
        /// </summary>
        private void addFourthGridColumns()
        {
            {
                // colonnes
                DrefsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(22937), ResourceStringDecoder.LookupString(23080)), ResourceStringDecoder.LookupString(23080), CalreVo.Controls.eTextBoxColumnType.Text, 80, true);
                CalreVo.Controls.VSDataGridViewColumn newColumn = DrefsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(23073), ResourceStringDecoder.LookupString(23078)), ResourceStringDecoder.LookupString(23050), CalreVo.Controls.eTextBoxColumnType.Text, 200, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;

                newColumn = DrefsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(23066), ResourceStringDecoder.LookupString(23059)), ResourceStringDecoder.LookupString(23062), CalreVo.Controls.eTextBoxColumnType.Text, 150, true);
                newColumn.Autosize = true;
                newColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
        }

        /// <summary>
        /// Adds two columns to ModificationsGrid and sets both to NotSortable, so clicking a header
        /// does not reorder the rows.
        /// </summary>
        private void addSixthGridColumns()
        {
            {
                var newcol = ModificationsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(23137), ResourceStringDecoder.LookupString(23142)), ResourceStringDecoder.LookupString(23162), CalreVo.Controls.eTextBoxColumnType.Text, 250, true);
                newcol.SortMode = DataGridViewColumnSortMode.NotSortable;
                newcol = ModificationsGrid.AddColumn(((ApplicationBag)AppConnect.claAppConnect.Instance().Bag).Local.GetText(TextKeys.ResourceCategory, ResourceStringDecoder.LookupString(23159), ResourceStringDecoder.LookupString(23130)), ResourceStringDecoder.LookupString(23130), CalreVo.Controls.eTextBoxColumnType.Text, 100, true);
                // The second column fills the width left after the 250-pixel first column.
                newcol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                newcol.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
        }

        /// <summary>
        /// Handles a change of the current row in the Traitement grid: it records the selection,
        /// updates the search box, then reloads.
        /// </summary>
        private void onSelectedRowChanged(object sender, EventArgs e)
        {
            // The bound item is cast directly to Traitement. The cast throws if the row is bound
            // to another type, and CurrentRow is null when the grid has no current row.
            selectedProcessing = (WelvoMex.Entity.Traitement)((DataGridView)TraitementsGrid).CurrentRow.DataBoundItem;

            // Copies the cell at FilterColumnIndex of TachesGrid's current row into the search
            // box. Convert.ToString turns a null cell value into an empty string, and the index
            // must fall within that grid's five columns.
            SearchTextBox.Value = Convert.ToString(((DataGridView)TachesGrid).CurrentRow.Cells[FilterColumnIndex].Value);

            // Called after selectedProcessing and the search value are set, so the reload runs
            // with both updated.
            LoadTraitements();
        }

        #endregion
    }
}
