/*
 * Edits a loaded configuration: the parameterless constructor builds the controls, tooltips,
 * localized captions and image list and starts the link, reservation and routing sections switched
 * off, and the configuration constructor then runs LoadConfiguration. LoadConfiguration reads the
 * configuration's data, lists its sources in the main source combo, selects the principal linked
 * source, and fills the trees and tabs. It then loads the routing, link and reservation settings
 * from that principal source. The isLoadingData and initializing flags are raised around these
 * steps for other members to test, and journal backs the Modifications text.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


using VSMesGen;
using CalreVo.DataAccess;

using ObvaLio;
using AppConnect.Classes;

using WelvoMex.My.Resources;

using CalreVo.Controls;

using AppConnect.Sources.SourcesOdbc;
using CalreVo.Outils;

namespace WelvoMex
{
    public partial class frm_Configuration : System.Windows.Forms.Form
    {


        // --------------------------------------------------------------
        // =============
        // = Variables =
        // =============

        public string Modifications { get { return journal.ToString(); } }
        /// <summary>
        /// Reports isSuspended, which only SetBusyState writes: true after SetBusyState(true) and
        /// false again after SetBusyState(false).
        /// </summary>
        public bool FormulaireSuspendu { get { return isSuspended; } }


        /// <summary>
        /// The configuration being edited; it stays null unless the second constructor assigns it.
        /// Every Load method tests it for null except RefreshLinkedSourceItems, which dereferences
        /// it directly.
        /// </summary>
        private AppConnect.Classes.claConfiguration configuration;
        /// <summary>
        /// Set to null by the constructor; nothing else in this class assigns it.
        /// </summary>
        private AppConnect.Sources.claSource source;
        private System.Drawing.Font boldFont = new Font("Verdana", 8, FontStyle.Bold);
        private ToolTip toolTip;
        /// <summary>
        /// Set to true only while LoadConfiguration fills the two trees and the two
        /// FillColumnsAndSelect combos, and false again straight after.
        /// </summary>
        private bool initializing;
        private bool isReady;
        /// <summary>
        /// Starts true in the constructor. Only the end of LoadConfiguration and the end of the
        /// configuration constructor set it back to false, so a form built through the
        /// parameterless constructor alone keeps it true.
        /// </summary>
        private bool isLoadingData;
        /// <summary>
        /// Starts at -1, the usual WinForms value for "no selection".
        /// </summary>
        private int lastSelectedIndex;
        private bool isSuspended;
        /// <summary>
        /// Text buffer exposed read-only through Modifications; it is empty after construction.
        /// </summary>
        private System.Text.StringBuilder journal;
        /// <summary>
        /// Shared application object from claAppConnect.Instance(). Its Bag, cast to
        /// ApplicationBag, supplies every localized caption used below.
        /// </summary>
        private AppConnect.claAppConnect appConnect;

        /// <summary>
        /// Container that the designer-generated code uses for components needing disposal.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private VSComboBox erpPrincipalColumnCombo;
        private VSComboBox erpIdentifierColumnCombo;
        private GroupBox linkSettingsGroup;
        private VSCheckBox cancelDeletionCheck;
        private VSCheckBox sourceDeletionCheck;
        private VSComboBox cancelColumnCombo;
        private VSCustomTabPage linkTab;
        private GroupBox reservationDetailsGroup;
        private GroupBox reservationsGroup;
        private VSTextBox unusedTextBox;
        private VSComboBox principalIdentifierColumnCombo;
        private Label linkLabel;
        private Button linkButton;
        private Label statusLabel;
        private RadioButton routingRadio;
        private VSComboBox identifierColumnCombo;
        /// <summary>
        /// Each item is a cboItem whose Valeur is a claSource or null; LoadReservationSettings
        /// skips null values before casting.
        /// </summary>
        private VSComboBox reservationSourceCombo;
        private VSCheckBox mappingCheck;
        private Label reservationNoteLabel;
        /// <summary>
        /// Filled by LoadConfiguration with one cboItem per configuration source, shown as "Numero
        /// - Libelle" with the number as Valeur.
        /// </summary>
        private VSComboBox mainSourceCombo;
        private Button browseButton;
        private Button addButton;
        private Button addMappingButton;
        private VSTreeView mappingTree;
        private VSTreeView dataTree;
        private VSTreeView columnTreeView;
        private Label reservationsLabel;
        private Label sourceLabel;
        private Label quantityLabel;
        private VSTextBox nameTextBox;
        private Button cancelButton;
        private Button editButton;
        private VSTextBox descriptionTextBox;
        private VSComboBox calendarCombo;
        private Button moveUpButton;
        private Button moveDownButton;
        /// <summary>
        /// LoadImageList fills it with four images keyed Neutre, Valider, Annuler and Warning, at
        /// indexes 0 to 3.
        /// </summary>
        private ImageList imageList;
        private VSComboBox linkCombo;
        private VSCustomTabControl tabControl;
        private VSCustomTabPage generalTab;
        private VSCustomTabPage cancellationTabPage;
        private VSTextBox fileSuffixTextBox;
        private GroupBox quantityGroup;
        private VSCheckBox cancelMethodCheckBox4;
        private VSCheckBox cancelMethodCheckBox2;
        private VSCheckBox cancelMethodCheckBox1;
        private VSComboBox cancelMethodComboBox4;
        private VSComboBox cancelMethodComboBox1;
        private GroupBox erpGroup;
        private VSCheckBox erpCheck;
        private Button removeMappingButton;
        private VSCustomTabPage creationTabPage;
        private GroupBox quantityOptionsGroup;
        private Label quantityHintLabel;
        private RadioButton quantityRadio;
        private RadioButton routingAutoRadio;
        private RadioButton routingManualRadio;
        /// <summary>
        /// Its items are cboItems whose Valeur is a claSource; RefreshLinkedSourceItems rebuilds
        /// them and LoadRoutingSettings selects one by source number.
        /// </summary>
        private VSComboBox keyColumnCombo;
        private VSComboBox routingColumnCombo;
        private VSCheckBox autoMappingCheck;
        private GroupBox routingGroup;
        private VSComboBox durationColumnCombo;
        private VSComboBox identifierColumnComboBox;
        private VSCheckBox linkActiveCheck;
        private Label routingLabel;
        private VSComboBox destinationDurationCombo;
        private RadioButton linkMethodRadio;
        private VSComboBox destinationCombo;
        private RadioButton doubleColumnRadioButton;
        private RadioButton linkDurationRadio;
        private Label routingNoteLabel;
        private Button newButton;
        private Button duplicateButton;
        private Label resourceLabel;
        private Label linkMethodLabel;
        private VSComboBox routingRootCombo;
        private GroupBox nameGroup;
        private VSTextBox afterReadMethodText;
        private VSTextBox beforeReadMethodText;
        private Label codeLabel;
        private GroupBox linkGroup;
        private VSTextBox notesTextBox;
        private SplitContainer splitContainer;
        private FlowLayoutPanel buttonPanel;
        private GroupBox durationGroup;
        private VSCheckBox deleteWithoutErrorCheckBox;
        private VSCheckBox deleteWithoutWarningCheckBox;
        private GroupBox destinationGroup;
        private VSCheckBox createWithoutErrorCheckBox;
        private VSCheckBox createWithoutWarningCheckBox;
        private Splitter mainSplitter;
        private RadioButton quantityPerUnitRadio;
        private GroupBox methodGroup;
        private RadioButton lineQuantityRadio;
        /// <summary>
        /// Shows the Libelle of the routing method found in the environment's compiler;
        /// LoadRoutingSettings sets it.
        /// </summary>
        private VSTextBox methodTextBox;

        // -------------------------------------------------------------------------------

        // ===========================
        // = Constructeurs & Destr. =
        // ===========================

        public frm_Configuration()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();

            // Variables
            configuration = null;
            // No source is chosen until settings are loaded.
            source = null;
            toolTip = new ToolTip();
            // Delays are in milliseconds: a tip stays up 5 s, first appears after 1 s, and takes
            // 0.5 s to reappear when moving to another control.
            toolTip.AutoPopDelay = 5000;
            toolTip.InitialDelay = 1000;
            toolTip.ReshowDelay = 500;
            // Shows tips even when the form is not the active window.
            toolTip.ShowAlways = true;

            // Must follow both InitializeComponent and the creation of toolTip, because it
            // registers tips on designer controls through this ToolTip.
            InitToolTips();

            initializing = false;
            isReady = false;
            lastSelectedIndex = -1;
            isSuspended = false;
            // Stays true through the rest of construction; the configuration constructor clears it
            // only after loading finishes.
            isLoadingData = true;

            journal = new System.Text.StringBuilder();

            // Connect
            appConnect = AppConnect.claAppConnect.Instance();

            // Onglets, etc.
            ApplyLabelTexts();
            // Called before any configuration is loaded, so the image keys exist before trees can
            // use them.
            LoadImageList();
            // These three calls start the sections in their off state. LoadReservationSettings
            // later calls SetReservationsEnabled again with the stored Reservations.Actif flag.
            ToggleGammesGeneration(false);
            SetLiensEnabled(false);
            SetReservationsEnabled(false);
        }

        /// <summary>
        /// Chains to the parameterless constructor through this(), so all control setup, tooltips
        /// and captions are in place before the configuration is assigned and loaded.
        /// </summary>
        public frm_Configuration(AppConnect.Classes.claConfiguration p_Configuration)
            : this()
        {
            configuration = p_Configuration;
            LoadConfiguration();
            // p_Configuration must not be null. LoadConfiguration skips a null configuration, but
            // this line then reads its linked-source list and throws. When the list is not empty
            // and LoadConfiguration left no source selected, index 0 is selected here.
            if (configuration.Liste_Sources_Liees.Count > 0 && mainSourceCombo.SelectedIndex < 0 && mainSourceCombo.Items.Count > 0) { mainSourceCombo.SelectedIndex = 0; }

            // Cleared only after loading and the index-0 fallback, so selection changes made
            // during construction still see the loading flag set.
            isLoadingData = false;
        }

        // ---------------------------------------------------------------------------------------------------

        // =======================
        // = Gestion Formulaire =
        // =======================

        private void InitToolTips()
        {
            // Each tip text comes from a ConfigurationConnect resource string; the pairings are
            // fixed here and are not changed elsewhere in this class.
            toolTip.SetToolTip(addMappingButton, ConfigurationConnect.knparam_ordres_selection_infos);
            toolTip.SetToolTip(addButton, ConfigurationConnect.knparam_ordres_selection_filtre);
            toolTip.SetToolTip(editButton, ConfigurationConnect.knerp_operations_tri);
            toolTip.SetToolTip(moveDownButton, ConfigurationConnect.knrp_resultats);
            toolTip.SetToolTip(moveUpButton, ConfigurationConnect.knrp_reservations);
            //tooltip liens
            toolTip.SetToolTip(linkCombo, ConfigurationConnect.knLiensFiltre);
        }

        /// <summary>
        /// Sets every caption through the application's localization lookup. Each call casts
        /// appConnect.Bag to ApplicationBag, which throws InvalidCastException if the bag is of
        /// another type. Each passes the French caption as the key under TextKeys.ResourceCategory,
        /// an empty third argument and no format arguments. It needs appConnect to be assigned
        /// first, which the constructor does just before calling it.
        /// </summary>
        private void ApplyLabelTexts()
        {
            // The VS* controls take their caption through LabelText, not Text.
            nameTextBox.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Identifiant Ligne Objet", "", Array.Empty<string>());
            afterReadMethodText.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Identifiant Champ Objet", "", Array.Empty<string>());
            beforeReadMethodText.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Identifiant Ligne Ordre", "", Array.Empty<string>());
            notesTextBox.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Identifiant Champ Ordre", "", Array.Empty<string>());
            descriptionTextBox.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nickname", "", Array.Empty<string>());
            fileSuffixTextBox.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Suffixe fichier", "", Array.Empty<string>());

            cancelMethodComboBox4.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Appro Séquentiel Prenant en Compte Délai Moyen Transport", "", Array.Empty<string>());
            cancelMethodComboBox1.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ignorer les appros dont le code émetteur (appro) est...", "", Array.Empty<string>());

            routingColumnCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant la gamme", "", Array.Empty<string>());
            routingRootCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant le document demandeur", "", Array.Empty<string>());
            keyColumnCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Source d'extraction des gammes", "", Array.Empty<string>());
            durationColumnCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne de durée", "", Array.Empty<string>());
            destinationDurationCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne de durée", "", Array.Empty<string>());
            identifierColumnComboBox.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne d'OF amont", "", Array.Empty<string>());
            linkCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom du champ filtre", "", Array.Empty<string>());
            mainSourceCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Source principale", "", Array.Empty<string>());
            calendarCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "valeur du filtre", "", Array.Empty<string>());
            autoMappingCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la méthode personnalisée", "", Array.Empty<string>());
            linkActiveCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Identifiant de la colonne OF", "", Array.Empty<string>());
            //-------------------------------------------
            cancelMethodCheckBox4.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nickname des sources liées (secondaires)", "", Array.Empty<string>());
            cancelMethodCheckBox1.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ou cas d’une source de résultat non présente dans la liste ci-dessous", "", Array.Empty<string>());
            cancelMethodCheckBox2.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utilser le nickname si la base utilsée pour la résultat est la même", "", Array.Empty<string>());
            erpCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne d'Identifiant du résultat (numéro_ligne)", "", Array.Empty<string>());
            //-------------------------------------------
            quantityRadio.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ne pas générer les liens", "", Array.Empty<string>());
            routingAutoRadio.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser les numéros de sources", "", Array.Empty<string>());
            routingManualRadio.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser une méthode", "", Array.Empty<string>());

            linkMethodRadio.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser une méthode", "", Array.Empty<string>());
            doubleColumnRadioButton.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser la colonne Urgence de la table liste des ordres", "", Array.Empty<string>());
            linkDurationRadio.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser la colonne Gamme dupliquée", "", Array.Empty<string>());

            quantityLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Et dont la méthode est :", "", Array.Empty<string>());
            routingLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'identifiant de l'ordre", "", Array.Empty<string>());
            sourceLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'Identifiant de la ligne de résultat", "", Array.Empty<string>());
            resourceLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'Identifiant de la ligne de résultat", "", Array.Empty<string>());
            linkMethodLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'Identifiant de la ligne de résultat", "", Array.Empty<string>());

            reservationsLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l’ID_INDEX_RESERVATION_PRINCIPAL", "", Array.Empty<string>());
            methodGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'identifiant de réservation utilisé pour l'exécution", "", Array.Empty<string>());
            routingNoteLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'identifiant de réservation utilisé pour l'exécution", "", Array.Empty<string>());
            codeLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Nom de la colonne contenant l'identifiant de l'ordre", "", Array.Empty<string>());

            ((Control)generalTab).Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ordres", "", Array.Empty<string>());
            ((Control)creationTabPage).Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Gammes", "", Array.Empty<string>());
            ((Control)cancellationTabPage).Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Résultats", "", Array.Empty<string>());
            nameGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Marges", "", Array.Empty<string>());


            quantityGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Options Appro Séquentiel", "", Array.Empty<string>());
            linkGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Spécifiques", "", Array.Empty<string>());
            destinationGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Conformité", "", Array.Empty<string>());
            durationGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Date de début des ordres", "", Array.Empty<string>());
            erpGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Synchroniser les gammes", "", Array.Empty<string>());
            createWithoutWarningCheckBox.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser Date début planif", "", Array.Empty<string>());
            createWithoutErrorCheckBox.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "... qui sera reportée de 72 heures systématiquement.", "", Array.Empty<string>());
            deleteWithoutWarningCheckBox.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Utiliser Date début planif", "", Array.Empty<string>());
            deleteWithoutErrorCheckBox.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "... qui sera reportée de 72 heures systématiquement.", "", Array.Empty<string>());
            browseButton.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Assistant...", "", Array.Empty<string>());
            removeMappingButton.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Assistant...", "", Array.Empty<string>());
            cancelButton.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Assistant...", "", Array.Empty<string>());
            // Sets the window title.
            this.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Configuration", "", Array.Empty<string>());
            reservationSourceCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Source vers Direct Planning", "", Array.Empty<string>());
            identifierColumnCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ordre DirectPlanning", "", Array.Empty<string>());
            principalIdentifierColumnCombo.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Ordre DirectPlanning", "", Array.Empty<string>());
            reservationNoteLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Suppression", "", Array.Empty<string>());
            mappingCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Suppression", "", Array.Empty<string>());
            cancelDeletionCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Si les réservations sont annulées", "", Array.Empty<string>());
            sourceDeletionCheck.LabelText = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Si les réservations ont été supprimées de la source (non présentes et l'ordre vers la réservation a été géré)", "", Array.Empty<string>());
            reservationsGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Options", "", Array.Empty<string>());
            reservationDetailsGroup.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Résultat DirectPlanning", "", Array.Empty<string>());
        }

        /// <summary>
        /// Switches the form between a busy state (wait cursor, layout suspended) and normal
        /// (default cursor, layout resumed). WinForms counts SuspendLayout calls, so each
        /// SetBusyState(true) needs a matching SetBusyState(false) before layout runs again.
        /// </summary>
        private void SetBusyState(bool busy)
        {
            bool isBusy = busy;
            if (isBusy)
            {
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
            }
            else
            {
                this.Cursor = Cursors.Default;
                this.ResumeLayout();
            }
            // Recorded last so FormulaireSuspendu reflects the state just applied.
            isSuspended = busy;
        }

        private void LoadImageList()
        {
            // A new 16x16 Bitmap uses 32-bit ARGB with every pixel zero, so "Neutre" is a fully
            // transparent image for nodes that need no icon.
            Bitmap var_Bitmap = new Bitmap(16, 16);

            // Clearing first means a repeat call rebuilds the list rather than appending a second
            // set of images with the same keys.
            imageList.Images.Clear();

            // Insertion order fixes the indexes: Neutre 0, Valider 1, Annuler 2, Warning 3.
            imageList.Images.Add("Neutre", var_Bitmap);
            imageList.Images.Add("Valider", WelvoMex.Properties.Resources.action_valider16);
            imageList.Images.Add("Annuler", WelvoMex.Properties.Resources.action_annuler16);
            imageList.Images.Add("Warning", WelvoMex.Properties.Resources.Warning16);
        }

        /// <summary>
        /// Points each listed combo at the cboItem properties: Affichage is the displayed text and
        /// Valeur the value. LoadConfiguration calls it before any item is added.
        /// </summary>
        private void ConfigureComboMembers()
        {
            mainSourceCombo.DisplayMember = "Affichage";
            mainSourceCombo.ValueMember = "Valeur";

            linkCombo.DisplayMember = "Affichage";
            linkCombo.ValueMember = "Valeur";

            cancelMethodComboBox4.DisplayMember = "Affichage";
            cancelMethodComboBox4.ValueMember = "Valeur";
            cancelMethodComboBox1.DisplayMember = "Affichage";
            cancelMethodComboBox1.ValueMember = "Valeur";

            identifierColumnComboBox.DisplayMember = "Affichage";
            identifierColumnComboBox.ValueMember = "Valeur";
            durationColumnCombo.DisplayMember = "Affichage";
            durationColumnCombo.ValueMember = "Valeur";
            destinationCombo.DisplayMember = "Affichage";
            destinationCombo.ValueMember = "Valeur";
            destinationDurationCombo.DisplayMember = "Affichage";
            destinationDurationCombo.ValueMember = "Valeur";
            routingColumnCombo.DisplayMember = "Affichage";
            routingColumnCombo.ValueMember = "Valeur";
            keyColumnCombo.DisplayMember = "Affichage";
            keyColumnCombo.ValueMember = "Valeur";
            routingRootCombo.DisplayMember = "Affichage";
            routingRootCombo.ValueMember = "Valeur";

            reservationSourceCombo.DisplayMember = "Affichage";
            reservationSourceCombo.ValueMember = "Valeur";

            identifierColumnCombo.DisplayMember = "Affichage";
            identifierColumnCombo.ValueMember = "Valeur";

            erpIdentifierColumnCombo.DisplayMember = "Affichage";
            erpIdentifierColumnCombo.ValueMember = "Valeur";

            principalIdentifierColumnCombo.DisplayMember = "Affichage";
            principalIdentifierColumnCombo.ValueMember = "Valeur";

            erpPrincipalColumnCombo.DisplayMember = "Affichage";
            erpPrincipalColumnCombo.ValueMember = "Valeur";
        }

        // ----------------------------------------------------------------------------------------

        // ==================
        // = Chargements =
        // ==================

        private void LoadConfiguration()
        {
            // Does nothing when configuration is null. Otherwise it loads in a fixed order: data,
            // main source combo, types and trees, general fields, principal-source settings, then
            // LoadConfiguration2.
            AppConnect.Classes.claSourceLiee principalLink = null;
            AppConnect.Sources.claSource principalSource = null;
            if ((configuration != null))
            {
                //desactivation des evenemnts
                isLoadingData = true;
                // Mise à jour des valeurs des sources de données dans les ComboBoxs
                configuration.Lire_Donnees();
                // Display and value members are set before items are added.
                ConfigureComboMembers();
                // Each source becomes "Numero - Libelle" with Numero as value; for example, number
                // 3 with label "Stock" shows "3 - Stock" with value 3. Items are added without
                // clearing the combo first.
                foreach (var sourceItem in configuration.Items.Values)
                {
                    var comboItem = new WelvoMex.cboItem(sourceItem.Numero + " - " + sourceItem.Libelle, sourceItem.Numero);
                    mainSourceCombo.Items.Add(comboItem);
                }
                // A principal link is looked up only when there is at least one source. With an
                // empty list, principalLink stays null and the settings loads below are skipped.
                if (mainSourceCombo.Items.Count > 0)
                {
                    // Without a principal link the first source is selected by default.
                    principalLink = configuration.getSourceLieePrincipale();
                    if ((principalLink == null))
                    {
                        mainSourceCombo.SelectedIndex = 0;
                    }
                    else
                    {
                        // Compares each item's value, converted to Int16, with the principal link
                        // number. There is no break, so if several items match, the last one is
                        // selected. A value outside the Int16 range makes Convert.ToInt16 throw
                        // OverflowException, and if nothing matches no index is set here.
                        for (int i = 0; (i <= (mainSourceCombo.Items.Count - 1)); i++)
                        {
                            WelvoMex.cboItem item = (WelvoMex.cboItem)mainSourceCombo.Items[i];
                            if ((Convert.ToInt16(item.Valeur) == principalLink.Numero))
                            {
                                mainSourceCombo.SelectedIndex = i;
                            }
                        }
                    }
                }
                LoadConfigurationTypes();

                //remplir les onglets
                LoadColumnTree();
                // Runs after LoadConfigurationTypes, which is called first.
                SelectConfigurationType(configuration.Type);
                //données générales
                nameTextBox.Text = configuration.Libelle;
                fileSuffixTextBox.Text = configuration.SuffixeFichier;
                ShowPrimarySourceName();

                // The flag covers only the two tree loads and the two FillColumnsAndSelect calls;
                // it is reset right after them.
                initializing = true;
                PopulateTree(dataTree);
                LoadMappingTree(mappingTree);
                FillColumnsAndSelect(cancelMethodComboBox4, "Aucun");
                FillColumnsAndSelect(cancelMethodComboBox1, "XXXX");
                initializing = false;

                // Only with a principal link: its claSource is looked up in the environment by
                // number, and all three settings loads fill their column combos from it. Without
                // one, those tabs keep their constructor state.
                if ((principalLink != null))
                {
                    principalSource = configuration.getEnvironnement().Sources(principalLink.Numero);
                    LoadRoutingSettings(principalSource);
                    LoadLinkSettings(principalSource);
                    LoadReservationSettings(principalSource);
                }

                // Runs last, after every tab has been filled, while isLoadingData is still true.
                LoadConfiguration2();

                // Cleared only inside the non-null branch; the configuration constructor clears it
                // again after its fallback selection.
                isLoadingData = false;
            }
        }

        /// <summary>
        /// Fills four column combos from p_Source before reading the link settings, so that
        /// SelectColumnByLabel can find stored names among the items. It changes the controls only
        /// when Liens.Actif is true; otherwise the combos are filled but nothing is checked or
        /// selected.
        /// </summary>
        private void LoadLinkSettings(AppConnect.Sources.claSource p_Source)
        {
            //remplir les ComboBox
            FillColumnComboBox(identifierColumnComboBox, p_Source, null, false);
            FillColumnComboBox(destinationCombo, p_Source, null, false);
            FillColumnComboBox(durationColumnCombo, p_Source, null, false);
            FillColumnComboBox(destinationDurationCombo, p_Source, null, false);

            if ((configuration != null))
            {
                if (configuration.Liens.Actif == true)
                {
                    linkActiveCheck.Checked = true;
                    if (!string.IsNullOrEmpty(configuration.Liens.Nom_Colonne_OF)) { SelectColumnByLabel(identifierColumnComboBox, configuration.Liens.Nom_Colonne_OF); }
                    // Only the three listed methods change a radio button; any other value leaves
                    // all three as they were.
                    switch (configuration.Liens.Type_Generation_Lien)
                    {
                        case eMethode_Lien.Durees:
                            linkDurationRadio.Checked = true;
                            // With no stored duration column the first item is chosen. Setting
                            // SelectedIndex to 0 throws ArgumentOutOfRangeException if
                            // FillColumnComboBox left the combo empty.
                            if (!string.IsNullOrEmpty(configuration.Liens.Nom_Colonne_Durees)) { SelectColumnByLabel(durationColumnCombo, configuration.Liens.Nom_Colonne_Durees); }
                            else { durationColumnCombo.SelectedIndex = 0; }
                            break;
                        case eMethode_Lien.Destinations:
                            // The Destinations method reads Nom_Colonne_Durees into its own combo
                            // (destinationDurationCombo), separate from the Durees case. An empty
                            // name leaves that combo unselected.
                            doubleColumnRadioButton.Checked = true;
                            if (!string.IsNullOrEmpty(configuration.Liens.Nom_Colonne_Durees)) { SelectColumnByLabel(destinationDurationCombo, configuration.Liens.Nom_Colonne_Durees); }
                            if (!string.IsNullOrEmpty(configuration.Liens.Nom_Colonne_Destinations)) { SelectColumnByLabel(destinationCombo, configuration.Liens.Nom_Colonne_Destinations); }
                            break;
                        case eMethode_Lien.Methode:
                            linkMethodRadio.Checked = true;
                            // The label changes only when a link method is set and its ID is a key
                            // of the compiler's Methodes. The method's Libelle fills the {0}
                            // placeholder; otherwise the label keeps the caption from
                            // ApplyLabelTexts.
                            if ((configuration.MethodeLiens != null))
                            {
                                if (configuration.getEnvironnement().Compilateur.Methodes.ContainsKey(configuration.MethodeLiens.ID) == true)
                                {
                                    linkMethodLabel.Text = ((ApplicationBag)appConnect.Bag).Local.GetText(TextKeys.ResourceCategory, "Méthode présente >>> ID : {0}", "", new string[] { configuration.MethodeLiens.Libelle });
                                }
                            }

                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Loads the routing tab. It rebuilds the linked-source list, fills the two column combos
        /// from p_Source, then selects the routing source, quantity method, column names,
        /// generation type and routing method from configuration.Gammes.
        /// </summary>
        private void LoadRoutingSettings(AppConnect.Sources.claSource p_Source)
        {
            if ((configuration != null))
            {
                autoMappingCheck.Checked = configuration.Gammes.Actif;
                // Rebuilds keyColumnCombo's items before the loop below searches them.
                RefreshLinkedSourceItems();
                //remplir les ComboBox
                FillColumnComboBox(routingColumnCombo, p_Source, null, false);
                FillColumnComboBox(routingRootCombo, p_Source, null, false);

                // Picks the first linked source whose number equals Numero_Source_Gammme and
                // stops. With no match, the selection restored by RefreshLinkedSourceItems is
                // kept.
                for (var i = 0; (i <= (keyColumnCombo.Items.Count - 1)); i++)
                {
                    WelvoMex.cboItem item = (WelvoMex.cboItem)keyColumnCombo.Items[i];
                    if (((AppConnect.Sources.claSource)item.Valeur).Numero == configuration.Gammes.Numero_Source_Gammme)
                    {
                        keyColumnCombo.SelectedIndex = i;
                        break;
                    }
                }

                // Both radios are set from the same value, so a method other than Par_Unite or
                // Par_Ligne leaves both unchecked.
                quantityPerUnitRadio.Checked = (configuration.Gammes.Methode_Calcul_Quantite_Gamme == AppConnect.Classes.eMethode_Caclul_Quantite_Gamme.Par_Unite);
                lineQuantityRadio.Checked = (configuration.Gammes.Methode_Calcul_Quantite_Gamme == AppConnect.Classes.eMethode_Caclul_Quantite_Gamme.Par_Ligne);

                SelectColumnByLabel(routingColumnCombo, configuration.Gammes.Nom_Colonne_Gamme);
                SelectColumnByLabel(routingRootCombo, configuration.Gammes.Nom_Colonne_Racine_IDERP);

                // Only Methode and Numeros_Sources check a radio; other values leave both
                // unchanged.
                switch (configuration.Gammes.Type_Generation_Gamme)
                {
                    case eMethode_Gamme.Methode: routingManualRadio.Checked = true; break;
                    case eMethode_Gamme.Numeros_Sources: routingAutoRadio.Checked = true; break;
                }

                // The text shown is the Libelle of the compiler's entry, not the one on
                // MethodeGamme. If MethodeGamme is set but its ID is missing from the compiler,
                // both the text and Rbtn2Visible keep their previous values. Only a null
                // MethodeGamme hides the button.
                if ((configuration.MethodeGamme != null) == true)
                {
                    if (configuration.getEnvironnement().Compilateur.Methodes.ContainsKey(configuration.MethodeGamme.ID) == true)
                    {
                        methodTextBox.Text = configuration.getEnvironnement().Compilateur.Methodes[configuration.MethodeGamme.ID].Libelle;

                        //Si methode trouvée on active le bouton retour déjà conçu
                        methodTextBox.Rbtn2Visible = true;
                    }
                }
                else
                    methodTextBox.Rbtn2Visible = false;

            }
        }

        /// <summary>
        /// Loads the reservations tab. The enable state follows Reservations.Actif, the principal
        /// column combos come from p_Source, and the reservation-side combos come from the
        /// reservation source chosen by number.
        /// </summary>
        private void LoadReservationSettings(AppConnect.Sources.claSource p_Source)
        {
            if ((configuration != null))
            {
                mappingCheck.Checked = configuration.Reservations.Actif;
                SetReservationsEnabled(configuration.Reservations.Actif);
                // The source items are loaded before SelectSourceByNumber runs on them.
                LoadSourceItems();
                SelectSourceByNumber(configuration.Reservations.Numero_Source_Reservation);
                //remplir les ComboBox
                FillColumnComboBox(principalIdentifierColumnCombo, p_Source, null, false);
                FillColumnComboBox(erpPrincipalColumnCombo, p_Source, null, false);

                cancelDeletionCheck.Checked = configuration.Reservations.Suppression_Annulation;
                sourceDeletionCheck.Checked = configuration.Reservations.Suppression_Source;

                SelectColumnByLabel(principalIdentifierColumnCombo, configuration.Reservations.Nom_Colonne_Identifiant_Reservation_Principal);

                // A source number of -1 means no reservation source is configured.
                if (configuration.Reservations.Numero_Source_Reservation != -1)
                {
                    // Finds the item whose claSource number matches, skipping items with a null
                    // value before the cast. On the first match it selects it, fills the three
                    // reservation column combos from that source, and stops.
                    for (int i = 0; (i <= (reservationSourceCombo.Items.Count - 1)); i++)
                    {
                        WelvoMex.cboItem item = (WelvoMex.cboItem)reservationSourceCombo.Items[i];
                        if ((item.Valeur != null) && ((AppConnect.Sources.claSource)item.Valeur).Numero == configuration.Reservations.Numero_Source_Reservation)
                        {
                            reservationSourceCombo.SelectedIndex = i;
                            FillColumnComboBox(identifierColumnCombo, (AppConnect.Sources.claSource)item.Valeur, null, false);
                            FillColumnComboBox(cancelColumnCombo, (AppConnect.Sources.claSource)item.Valeur, null, false);
                            FillColumnComboBox(erpIdentifierColumnCombo, (AppConnect.Sources.claSource)item.Valeur, null, false);
                            break;
                        }
                    }
                    // These selections run even when no item matched; in that case
                    // identifierColumnCombo, cancelColumnCombo and erpIdentifierColumnCombo were
                    // not filled here.
                    SelectColumnByLabel(erpIdentifierColumnCombo, configuration.Reservations.Nom_Colonne_Identifiant_ERP_Reservation);
                    SelectColumnByLabel(erpPrincipalColumnCombo, configuration.Reservations.Nom_Colonne_Identifiant_ERP_Principal);
                    SelectColumnByLabel(identifierColumnCombo, configuration.Reservations.Nom_Colonne_Identifiant_Reservation);
                    SelectColumnByLabel(cancelColumnCombo, configuration.Reservations.Nom_Colonne_Annulation);
                }
                else
                {
                    ((Control)reservationSourceCombo).Text = "";
                    // Both the typed text and the selection are cleared so the combo shows
                    // nothing.
                    reservationSourceCombo.SelectedIndex = -1;
                }
            }
        }

        /// <summary>
        /// Rebuilds keyColumnCombo from the configuration's linked sources while keeping the
        /// current selection by its displayed text. Links whose number the environment cannot
        /// resolve to a source are left out. It dereferences configuration without a null check;
        /// LoadRoutingSettings, its only caller here, checks first.
        /// </summary>
        private void RefreshLinkedSourceItems()
        {
            AppConnect.Sources.claSource linkedSource = null;
            WelvoMex.cboItem comboItem = null;
            string selectedText = string.Empty;

            // The text is captured before Clear, because Clear also resets SelectedIndex to -1.
            if (keyColumnCombo.SelectedIndex >= 0) { selectedText = ((WelvoMex.cboItem)keyColumnCombo.Items[keyColumnCombo.SelectedIndex]).Affichage; }
            keyColumnCombo.Items.Clear();

            foreach (AppConnect.Classes.claSourceLiee sourceLiee in configuration.Liste_Sources_Liees)
            {
                linkedSource = configuration.getEnvironnement().Sources(sourceLiee.Numero);
                if ((linkedSource != null))
                {
                    // The claSource object itself is stored as Valeur; LoadRoutingSettings casts
                    // it back to read Numero.
                    comboItem = new WelvoMex.cboItem(linkedSource.Libelle, linkedSource);
                    keyColumnCombo.Items.Add(comboItem);
                }
            }

            // Reselects by text, and the last matching item wins because the loop does not break.
            // For example, if "Atelier" was selected and the rebuilt list has it at index 2, index
            // 2 is selected. If the text is no longer listed, the combo stays at -1.
            if (!string.IsNullOrEmpty(selectedText))
            {
                for (var i = 0; (i <= (keyColumnCombo.Items.Count - 1)); i++)
                {
                    if (((WelvoMex.cboItem)keyColumnCombo.Items[i]).Affichage == selectedText)
                    {
                        keyColumnCombo.SelectedIndex = i;
                    }
                }
            }
        }
    }
}
