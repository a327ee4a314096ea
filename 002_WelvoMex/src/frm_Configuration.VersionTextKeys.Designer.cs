namespace WelvoMex
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using CalreVo.Controls;

    public partial class frm_Configuration : Form
    {
        private SplitContainer sourceSplitContainer;

        private void InitializeComponent()
        {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frm_Configuration));
            this.mainSourceCombo = new VSComboBox();
            this.browseButton = new Button();
            this.mappingTree = new VSTreeView();
            this.dataTree = new VSTreeView();
            this.imageList = new ImageList(this.components);
            this.columnTreeView = new VSTreeView();
            this.reservationsLabel = new Label();
            this.sourceLabel = new Label();
            this.quantityLabel = new Label();
            this.nameTextBox = new VSTextBox();
            this.cancelButton = new Button();
            this.editButton = new Button();
            this.descriptionTextBox = new VSTextBox();
            this.calendarCombo = new VSComboBox();
            this.linkCombo = new VSComboBox();
            this.moveDownButton = new Button();
            this.moveUpButton = new Button();
            this.addButton = new Button();
            this.addMappingButton = new Button();
            this.tabControl = new VSCustomTabControl();
            this.generalTab = new VSCustomTabPage(this.components);
            this.sourceSplitContainer = new SplitContainer();
            this.mainSplitter = new Splitter();
            this.removeMappingButton = new Button();
            this.cancellationTabPage = new VSCustomTabPage(this.components);
            this.buttonPanel = new FlowLayoutPanel();
            this.quantityGroup = new GroupBox();
            this.cancelMethodComboBox4 = new VSComboBox();
            this.cancelMethodComboBox1 = new VSComboBox();
            this.cancelMethodCheckBox4 = new VSCheckBox();
            this.cancelMethodCheckBox2 = new VSCheckBox();
            this.cancelMethodCheckBox1 = new VSCheckBox();
            this.nameGroup = new GroupBox();
            this.notesTextBox = new VSTextBox();
            this.codeLabel = new Label();
            this.afterReadMethodText = new VSTextBox();
            this.beforeReadMethodText = new VSTextBox();
            this.linkGroup = new GroupBox();
            this.durationGroup = new GroupBox();
            this.deleteWithoutErrorCheckBox = new VSCheckBox();
            this.deleteWithoutWarningCheckBox = new VSCheckBox();
            this.destinationGroup = new GroupBox();
            this.createWithoutErrorCheckBox = new VSCheckBox();
            this.createWithoutWarningCheckBox = new VSCheckBox();
            this.erpGroup = new GroupBox();
            this.erpCheck = new VSCheckBox();
            this.creationTabPage = new VSCustomTabPage(this.components);
            this.quantityOptionsGroup = new GroupBox();
            this.lineQuantityRadio = new RadioButton();
            this.methodGroup = new GroupBox();
            this.methodTextBox = new VSTextBox();
            this.routingManualRadio = new RadioButton();
            this.routingAutoRadio = new RadioButton();
            this.quantityPerUnitRadio = new RadioButton();
            this.routingRootCombo = new VSComboBox();
            this.resourceLabel = new Label();
            this.newButton = new Button();
            this.quantityHintLabel = new Label();
            this.quantityRadio = new RadioButton();
            this.keyColumnCombo = new VSComboBox();
            this.routingColumnCombo = new VSComboBox();
            this.autoMappingCheck = new VSCheckBox();
            this.routingGroup = new GroupBox();
            this.linkMethodLabel = new Label();
            this.duplicateButton = new Button();
            this.routingLabel = new Label();
            this.destinationDurationCombo = new VSComboBox();
            this.linkMethodRadio = new RadioButton();
            this.destinationCombo = new VSComboBox();
            this.doubleColumnRadioButton = new RadioButton();
            this.linkDurationRadio = new RadioButton();
            this.routingNoteLabel = new Label();
            this.durationColumnCombo = new VSComboBox();
            this.identifierColumnComboBox = new VSComboBox();
            this.linkActiveCheck = new VSCheckBox();
            this.linkTab = new VSCustomTabPage(this.components);
            this.reservationDetailsGroup = new GroupBox();
            this.linkSettingsGroup = new GroupBox();
            this.principalIdentifierColumnCombo = new VSComboBox();
            this.erpPrincipalColumnCombo = new VSComboBox();
            this.erpIdentifierColumnCombo = new VSComboBox();
            this.reservationNoteLabel = new Label();
            this.reservationsGroup = new GroupBox();
            this.cancelColumnCombo = new VSComboBox();
            this.sourceDeletionCheck = new VSCheckBox();
            this.cancelDeletionCheck = new VSCheckBox();
            this.linkLabel = new Label();
            this.linkButton = new Button();
            this.statusLabel = new Label();
            this.routingRadio = new RadioButton();
            this.identifierColumnCombo = new VSComboBox();
            this.reservationSourceCombo = new VSComboBox();
            this.mappingCheck = new VSCheckBox();
            this.fileSuffixTextBox = new VSTextBox();
            this.unusedTextBox = new VSTextBox();
            this.tabControl.SuspendLayout();
            this.generalTab.SuspendLayout();
            ((ISupportInitialize)this.sourceSplitContainer).BeginInit();
            this.sourceSplitContainer.Panel1.SuspendLayout();
            this.sourceSplitContainer.Panel2.SuspendLayout();
            this.sourceSplitContainer.SuspendLayout();
            this.cancellationTabPage.SuspendLayout();
            this.buttonPanel.SuspendLayout();
            this.quantityGroup.SuspendLayout();
            this.nameGroup.SuspendLayout();
            this.linkGroup.SuspendLayout();
            this.durationGroup.SuspendLayout();
            this.destinationGroup.SuspendLayout();
            this.erpGroup.SuspendLayout();
            this.creationTabPage.SuspendLayout();
            this.quantityOptionsGroup.SuspendLayout();
            this.methodGroup.SuspendLayout();
            this.routingGroup.SuspendLayout();
            this.linkTab.SuspendLayout();
            this.reservationDetailsGroup.SuspendLayout();
            this.linkSettingsGroup.SuspendLayout();
            this.reservationsGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainSourceCombo
            // 
            this.mainSourceCombo.BoxWidth = 278;
            this.mainSourceCombo.DropDownHeight = 106;
            this.mainSourceCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.mainSourceCombo.DropDownWidth = 200;
            this.mainSourceCombo.ImageList = null;
            this.mainSourceCombo.Item0ForeColor = Color.Blue;
            this.mainSourceCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.mainSourceCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.mainSourceCombo.LabelText = "Source";
            this.mainSourceCombo.Location = new Point(6, 6);
            this.mainSourceCombo.Name = "cbo_source";
            this.mainSourceCombo.SelectedKey = null;
            this.mainSourceCombo.Size = new Size(354, 24);
            this.mainSourceCombo.TabIndex = 0;
            this.mainSourceCombo.SelectedIndexChanged += new EventHandler(this.OnSourceSelectionChanged);
            // 
            // browseButton
            // 
            this.browseButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.browseButton.CausesValidation = false;
            this.browseButton.Location = new Point(850, 793);
            this.browseButton.Name = "btn_confirm";
            this.browseButton.Size = new Size(75, 23);
            this.browseButton.TabIndex = 3;
            this.browseButton.Text = "Confirmer";
            this.browseButton.UseVisualStyleBackColor = true;
            this.browseButton.Visible = false;
            this.browseButton.Click += new EventHandler(this.OnCloseClick);
            // 
            // mappingTree
            // 
            this.mappingTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.mappingTree.Location = new Point(474, 76);
            this.mappingTree.Name = "tvw_source";
            this.mappingTree.SelectedNodesList = (List<TreeNode>)resources.GetObject("tvw_source.SelectedNodesList");
            this.mappingTree.Size = new Size(274, 460);
            this.mappingTree.TabIndex = 14;
            this.mappingTree.Visible = false;
            this.mappingTree.AfterSelect += new TreeViewEventHandler(this.OnTreeViewNodeSelected);
            this.mappingTree.DoubleClick += new EventHandler(this.RefreshMappingNodeText);
            // 
            // dataTree
            // 
            this.dataTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.dataTree.DrawMode = TreeViewDrawMode.OwnerDrawText;
            this.dataTree.ImageIndex = 0;
            this.dataTree.ImageList = this.imageList;
            this.dataTree.Location = new Point(0, 26);
            this.dataTree.Name = "tvw_dest";
            this.dataTree.SelectedImageIndex = 0;
            this.dataTree.SelectedNodesList = (List<TreeNode>)resources.GetObject("tvw_dest.SelectedNodesList");
            this.dataTree.Size = new Size(541, 544);
            this.dataTree.TabIndex = 13;
            this.dataTree.DrawNode += new DrawTreeNodeEventHandler(this.DrawDictionaryNode);
            this.dataTree.BeforeSelect += new TreeViewCancelEventHandler(this.OnTreeBeforeSelect);
            this.dataTree.AfterSelect += new TreeViewEventHandler(this.OnTreeViewNodeChanged);
            this.dataTree.NodeMouseClick += new TreeNodeMouseClickEventHandler(this.OnMappingTreeNodeClick);
            this.dataTree.NodeMouseDoubleClick += new TreeNodeMouseClickEventHandler(this.OnDictionaryNodeClick);
            this.dataTree.MouseUp += new MouseEventHandler(this.OnMappingTreeMouseUp);
            // 
            // imageList
            // 
            this.imageList.ColorDepth = ColorDepth.Depth8Bit;
            this.imageList.ImageSize = new Size(16, 16);
            this.imageList.TransparentColor = Color.Transparent;
            // 
            // columnTreeView
            // 
            this.columnTreeView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.columnTreeView.ImageIndex = 0;
            this.columnTreeView.ImageList = this.imageList;
            this.columnTreeView.Location = new Point(3, 26);
            this.columnTreeView.Name = "tvw_poubelle";
            this.columnTreeView.SelectedImageIndex = 0;
            this.columnTreeView.SelectedNodesList = (List<TreeNode>)resources.GetObject("tvw_poubelle.SelectedNodesList");
            this.columnTreeView.Size = new Size(224, 544);
            this.columnTreeView.TabIndex = 12;
            this.columnTreeView.AfterSelect += new TreeViewEventHandler(this.OnTreeViewNodeDoubleClick);
            // 
            // reservationsLabel
            // 
            this.reservationsLabel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.reservationsLabel.AutoSize = true;
            this.reservationsLabel.Location = new Point(447, 10);
            this.reservationsLabel.Name = "lbl_destinationTL";
            this.reservationsLabel.Size = new Size(94, 13);
            this.reservationsLabel.TabIndex = 22;
            this.reservationsLabel.Text = "Chapitre cionné :";
            this.reservationsLabel.Visible = false;
            // 
            // sourceLabel
            // 
            this.sourceLabel.AutoSize = true;
            this.sourceLabel.Location = new Point(3, 10);
            this.sourceLabel.Name = "lbl_sourceTL";
            this.sourceLabel.Size = new Size(138, 13);
            this.sourceLabel.TabIndex = 21;
            this.sourceLabel.Text = "Poubelle sélectionnée :";
            // 
            // quantityLabel
            // 
            this.quantityLabel.AutoSize = true;
            this.quantityLabel.Location = new Point(4, 10);
            this.quantityLabel.Name = ResourceStringDecoder.LookupString(7461);
            this.quantityLabel.Size = new Size(112, 13);
            this.quantityLabel.TabIndex = 20;
            this.quantityLabel.Text = ResourceStringDecoder.LookupString(7433);
            // 
            // nameTextBox
            // 
            this.nameTextBox.Autoscaling = true;
            this.nameTextBox.BoxWidth = 400;
            this.nameTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.nameTextBox.LabelText = "Responsable à l\'origine de l\'export";
            this.nameTextBox.Location = new Point(8, 12);
            this.nameTextBox.Name = "txt_userTlName";
            this.nameTextBox.ShowTooltipOnText = true;
            this.nameTextBox.Size = new Size(634, 20);
            this.nameTextBox.TabIndex = 0;
            this.nameTextBox.ToolTipLButton = "";
            this.nameTextBox.ToolTipRButton = "";
            this.nameTextBox.ToolTipRButton2 = "";
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.cancelButton.CausesValidation = false;
            this.cancelButton.Location = new Point(850, 793);
            this.cancelButton.Name = "btn_cancel";
            this.cancelButton.Size = new Size(75, 23);
            this.cancelButton.TabIndex = 6;
            this.cancelButton.Text = "Annuler";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new EventHandler(this.OnOkClick);
            // 
            // editButton
            // 
            this.editButton.Location = new Point(648, 64);
            this.editButton.Name = "btn_OpenFileDialog";
            this.editButton.Size = new Size(75, 23);
            this.editButton.TabIndex = 3;
            this.editButton.Text = "Sélectionner";
            this.editButton.UseVisualStyleBackColor = true;
            this.editButton.Click += new EventHandler(this.OnFirstButtonClick);
            // 
            // descriptionTextBox
            // 
            this.descriptionTextBox.Autoscaling = true;
            this.descriptionTextBox.BoxWidth = 400;
            this.descriptionTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.descriptionTextBox.LabelText = "Fichier à importer";
            this.descriptionTextBox.Location = new Point(8, 65);
            this.descriptionTextBox.Name = "txt_filePath";
            this.descriptionTextBox.ReadOnly = true;
            this.descriptionTextBox.ShowTooltipOnText = true;
            this.descriptionTextBox.Size = new Size(634, 20);
            this.descriptionTextBox.TabIndex = 2;
            this.descriptionTextBox.ToolTipLButton = "";
            this.descriptionTextBox.ToolTipRButton = "";
            this.descriptionTextBox.ToolTipRButton2 = "";
            // 
            // calendarCombo
            // 
            this.calendarCombo.BoxWidth = 400;
            this.calendarCombo.DropDownHeight = 106;
            this.calendarCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.calendarCombo.DropDownWidth = 400;
            this.calendarCombo.ImageList = null;
            this.calendarCombo.Item0ForeColor = Color.Blue;
            this.calendarCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.calendarCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.calendarCombo.LabelText = "Type de TL";
            this.calendarCombo.Location = new Point(8, 38);
            this.calendarCombo.Name = "cbo_loginType";
            this.calendarCombo.SelectedKey = null;
            this.calendarCombo.Size = new Size(634, 21);
            this.calendarCombo.TabIndex = 1;
            this.calendarCombo.SelectedIndexChanged += new EventHandler(this.OnApplyClick);
            // 
            // linkCombo
            // 
            this.linkCombo.BoxWidth = 350;
            this.linkCombo.DropDownHeight = 106;
            this.linkCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.linkCombo.DropDownWidth = 400;
            this.linkCombo.ImageList = null;
            this.linkCombo.Item0ForeColor = Color.Blue;
            this.linkCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.linkCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.linkCombo.LabelText = "Type de fond";
            this.linkCombo.Location = new Point(6, 36);
            this.linkCombo.Name = "cbo_background";
            this.linkCombo.SelectedKey = null;
            this.linkCombo.Size = new Size(426, 21);
            this.linkCombo.TabIndex = 31;
            // 
            // moveDownButton
            // 
            this.moveDownButton.Image = Properties.Resources.oeil;
            this.moveDownButton.Location = new Point(402, 5);
            this.moveDownButton.Name = "btn_InitializeForCross";
            this.moveDownButton.Size = new Size(30, 25);
            this.moveDownButton.TabIndex = 30;
            this.moveDownButton.UseVisualStyleBackColor = true;
            this.moveDownButton.Click += new EventHandler(this.OnRefreshClick2);
            // 
            // moveUpButton
            // 
            this.moveUpButton.Image = Properties.Resources.data_modifier16;
            this.moveUpButton.Location = new Point(366, 5);
            this.moveUpButton.Name = "btn_GetPoubelleList";
            this.moveUpButton.Size = new Size(30, 25);
            this.moveUpButton.TabIndex = 29;
            this.moveUpButton.UseVisualStyleBackColor = true;
            this.moveUpButton.Click += new EventHandler(this.OnDeleteClick);
            // 
            // addButton
            // 
            this.addButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.addButton.Image = Properties.Resources.fleche_set3_prev16;
            this.addButton.Location = new Point(231, 156);
            this.addButton.Name = "btn_moveDown";
            this.addButton.Size = new Size(37, 23);
            this.addButton.TabIndex = 16;
            this.addButton.UseVisualStyleBackColor = true;
            this.addButton.Click += new EventHandler(this.AskToKeepMapping);
            // 
            // addMappingButton
            // 
            this.addMappingButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.addMappingButton.Image = Properties.Resources.fleche_set3_next16;
            this.addMappingButton.Location = new Point(231, 127);
            this.addMappingButton.Name = "btn_moveUp";
            this.addMappingButton.Size = new Size(37, 23);
            this.addMappingButton.TabIndex = 15;
            this.addMappingButton.UseVisualStyleBackColor = true;
            this.addMappingButton.Click += new EventHandler(this.OnRefreshClick);
            // 
            // tabControl
            // 
            this.tabControl.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.tabControl.ColorTabManager = VSCustomTabControl.eTabColorManager.User;
            this.tabControl.Controls.Add(this.generalTab);
            this.tabControl.Controls.Add(this.cancellationTabPage);
            this.tabControl.Controls.Add(this.creationTabPage);
            this.tabControl.Controls.Add(this.linkTab);
            this.tabControl.DisplayManager = VSCustomTabControl.TabControlDisplayManager.User;
            this.tabControl.Font = new Font("Microsoft Sans Serif", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.tabControl.HotTrack = true;
            this.tabControl.Location = new Point(8, 123);
            this.tabControl.Name = "tabControl1";
            this.tabControl.SelectedIndex = 0;
            this.tabControl.Size = new Size(925, 664);
            this.tabControl.TabIndex = 5;
            this.tabControl.TabStop = false;
            this.tabControl.TabStyle = VSCustomTabControl.eTabStyle.VSOffice2003;
            this.tabControl.SelectedIndexChanged += new EventHandler(this.OnTabSelectedChanged);
            // 
            // generalTab
            // 
            this.generalTab.BackColor = SystemColors.Control;
            this.generalTab.Controls.Add(this.sourceSplitContainer);
            this.generalTab.Controls.Add(this.mainSourceCombo);
            this.generalTab.Controls.Add(this.moveUpButton);
            this.generalTab.Controls.Add(this.linkCombo);
            this.generalTab.Controls.Add(this.moveDownButton);
            this.generalTab.Controls.Add(this.mappingTree);
            this.generalTab.Location = new Point(4, 22);
            this.generalTab.Name = "tabPage1";
            this.generalTab.Padding = new Padding(3);
            this.generalTab.Size = new Size(917, 638);
            this.generalTab.TabIndex = 0;
            this.generalTab.TabState = VSCustomTabPage.eTabState.Normal;
            this.generalTab.Text = "Source";
            // 
            // sourceSplitContainer
            // 
            this.sourceSplitContainer.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.sourceSplitContainer.BackColor = SystemColors.Control;
            this.sourceSplitContainer.BorderStyle = BorderStyle.FixedSingle;
            this.sourceSplitContainer.Location = new Point(2, 60);
            this.sourceSplitContainer.Name = "SplitContainer1";
            // 
            // sourceSplitContainer.Panel1
            // 
            this.sourceSplitContainer.Panel1.Controls.Add(this.addButton);
            this.sourceSplitContainer.Panel1.Controls.Add(this.addMappingButton);
            this.sourceSplitContainer.Panel1.Controls.Add(this.quantityLabel);
            this.sourceSplitContainer.Panel1.Controls.Add(this.columnTreeView);
            // 
            // sourceSplitContainer.Panel2
            // 
            this.sourceSplitContainer.Panel2.Controls.Add(this.mainSplitter);
            this.sourceSplitContainer.Panel2.Controls.Add(this.removeMappingButton);
            this.sourceSplitContainer.Panel2.Controls.Add(this.reservationsLabel);
            this.sourceSplitContainer.Panel2.Controls.Add(this.sourceLabel);
            this.sourceSplitContainer.Panel2.Controls.Add(this.dataTree);
            this.sourceSplitContainer.Size = new Size(914, 575);
            this.sourceSplitContainer.SplitterDistance = 272;
            this.sourceSplitContainer.TabIndex = 33;
            // 
            // mainSplitter
            // 
            this.mainSplitter.Location = new Point(0, 0);
            this.mainSplitter.Name = "Splitter1";
            this.mainSplitter.Size = new Size(3, 573);
            this.mainSplitter.TabIndex = 33;
            this.mainSplitter.TabStop = false;
            // 
            // removeMappingButton
            // 
            this.removeMappingButton.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.removeMappingButton.Image = Properties.Resources.data_modifier16;
            this.removeMappingButton.Location = new Point(547, 26);
            this.removeMappingButton.Name = "btn_downloadIC";
            this.removeMappingButton.Size = new Size(75, 26);
            this.removeMappingButton.TabIndex = 32;
            this.removeMappingButton.Text = "IC";
            this.removeMappingButton.TextAlign = ContentAlignment.MiddleRight;
            this.removeMappingButton.TextImageRelation = TextImageRelation.ImageBeforeText;
            this.removeMappingButton.UseVisualStyleBackColor = true;
            this.removeMappingButton.Click += new EventHandler(this.OnDictionarySelectionRefresh);
            // 
            // cancellationTabPage
            // 
            this.cancellationTabPage.BackColor = SystemColors.Control;
            this.cancellationTabPage.Controls.Add(this.buttonPanel);
            this.cancellationTabPage.Location = new Point(4, 22);
            this.cancellationTabPage.Name = "tabPage2";
            this.cancellationTabPage.Padding = new Padding(3);
            this.cancellationTabPage.Size = new Size(929, 672);
            this.cancellationTabPage.TabIndex = 1;
            this.cancellationTabPage.TabState = VSCustomTabPage.eTabState.Normal;
            this.cancellationTabPage.Text = "Imports";
            this.cancellationTabPage.Resize += new EventHandler(this.OnTabPageResize);
            // 
            // buttonPanel
            // 
            this.buttonPanel.Controls.Add(this.quantityGroup);
            this.buttonPanel.Controls.Add(this.nameGroup);
            this.buttonPanel.Controls.Add(this.linkGroup);
            this.buttonPanel.Controls.Add(this.erpGroup);
            this.buttonPanel.Dock = DockStyle.Fill;
            this.buttonPanel.Location = new Point(3, 3);
            this.buttonPanel.Name = "mytabControlOptions";
            this.buttonPanel.Size = new Size(923, 666);
            this.buttonPanel.TabIndex = 52;
            // 
            // quantityGroup
            // 
            this.quantityGroup.Controls.Add(this.cancelMethodComboBox4);
            this.quantityGroup.Controls.Add(this.cancelMethodComboBox1);
            this.quantityGroup.Controls.Add(this.cancelMethodCheckBox4);
            this.quantityGroup.Controls.Add(this.cancelMethodCheckBox2);
            this.quantityGroup.Controls.Add(this.cancelMethodCheckBox1);
            this.quantityGroup.Dock = DockStyle.Top;
            this.quantityGroup.Location = new Point(3, 3);
            this.quantityGroup.Margin = new Padding(3, 3, 3, 6);
            this.quantityGroup.Name = "grp_BuildTree";
            this.quantityGroup.Size = new Size(916, 149);
            this.quantityGroup.TabIndex = 42;
            this.quantityGroup.TabStop = false;
            this.quantityGroup.Text = "Affichage de l\'arbre de travail (Chapitres cionnés)";
            // 
            // cancelMethodComboBox4
            // 
            this.cancelMethodComboBox4.BoxWidth = 200;
            this.cancelMethodComboBox4.DropDownHeight = 106;
            this.cancelMethodComboBox4.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cancelMethodComboBox4.DropDownWidth = 200;
            this.cancelMethodComboBox4.ImageList = null;
            this.cancelMethodComboBox4.Item0ForeColor = Color.Blue;
            this.cancelMethodComboBox4.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.cancelMethodComboBox4.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.cancelMethodComboBox4.LabelText = "Représentation de la couverture";
            this.cancelMethodComboBox4.Location = new Point(29, 94);
            this.cancelMethodComboBox4.Name = "cbo_treeType";
            this.cancelMethodComboBox4.SelectedKey = null;
            this.cancelMethodComboBox4.Size = new Size(360, 23);
            this.cancelMethodComboBox4.TabIndex = 1;
            this.cancelMethodComboBox4.SelectedIndexChanged += new EventHandler(this.OnSourceColumnChanged);
            // 
            // cancelMethodComboBox1
            // 
            this.cancelMethodComboBox1.BoxWidth = 200;
            this.cancelMethodComboBox1.DropDownHeight = 106;
            this.cancelMethodComboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cancelMethodComboBox1.DropDownWidth = 200;
            this.cancelMethodComboBox1.ImageList = null;
            this.cancelMethodComboBox1.Item0ForeColor = Color.Blue;
            this.cancelMethodComboBox1.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.cancelMethodComboBox1.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.cancelMethodComboBox1.LabelText = "Élement à mettre en avant";
            this.cancelMethodComboBox1.Location = new Point(29, 42);
            this.cancelMethodComboBox1.Name = "cbo_treeComponent";
            this.cancelMethodComboBox1.SelectedKey = null;
            this.cancelMethodComboBox1.Size = new Size(360, 23);
            this.cancelMethodComboBox1.TabIndex = 0;
            this.cancelMethodComboBox1.SelectedIndexChanged += new EventHandler(this.OnTargetColumnChanged);
            // 
            // cancelMethodCheckBox4
            // 
            this.cancelMethodCheckBox4.Check_FlatStyle = FlatStyle.System;
            this.cancelMethodCheckBox4.Check_Position = ContentAlignment.MiddleLeft;
            this.cancelMethodCheckBox4.ImageList = null;
            this.cancelMethodCheckBox4.LabelAutoSize = false;
            this.cancelMethodCheckBox4.LabelText = "Représenter les éléments au niveau projet mais seulement sur des chapitres cionnés";
            this.cancelMethodCheckBox4.Location = new Point(6, 71);
            this.cancelMethodCheckBox4.Name = "chk_ProjectFirst";
            this.cancelMethodCheckBox4.Size = new Size(775, 17);
            this.cancelMethodCheckBox4.TabIndex = 1;
            this.cancelMethodCheckBox4.CheckedChanged += new EventHandler(this.OnTabShown);
            // 
            // cancelMethodCheckBox2
            // 
            this.cancelMethodCheckBox2.Check_FlatStyle = FlatStyle.System;
            this.cancelMethodCheckBox2.Check_Position = ContentAlignment.MiddleLeft;
            this.cancelMethodCheckBox2.ImageList = null;
            this.cancelMethodCheckBox2.LabelAutoSize = false;
            this.cancelMethodCheckBox2.LabelText = "Représenter les éléments seulement sur des chapitres cionnés";
            this.cancelMethodCheckBox2.Location = new Point(6, 123);
            this.cancelMethodCheckBox2.Name = "chk_onlyctrl";
            this.cancelMethodCheckBox2.Size = new Size(775, 17);
            this.cancelMethodCheckBox2.TabIndex = 2;
            this.cancelMethodCheckBox2.CheckedChanged += new EventHandler(this.OnTabShown);
            // 
            // cancelMethodCheckBox1
            // 
            this.cancelMethodCheckBox1.Check_FlatStyle = FlatStyle.System;
            this.cancelMethodCheckBox1.Check_Position = ContentAlignment.MiddleLeft;
            this.cancelMethodCheckBox1.ImageList = null;
            this.cancelMethodCheckBox1.LabelAutoSize = false;
            this.cancelMethodCheckBox1.LabelText = "Représenter tous les éléments au niveau projet";
            this.cancelMethodCheckBox1.Location = new Point(6, 19);
            this.cancelMethodCheckBox1.Name = "chk_ProjectAdvanced";
            this.cancelMethodCheckBox1.Size = new Size(775, 17);
            this.cancelMethodCheckBox1.TabIndex = 0;
            this.cancelMethodCheckBox1.CheckedChanged += new EventHandler(this.OnTabShown);
            // 
            // nameGroup
            // 
            this.nameGroup.Controls.Add(this.notesTextBox);
            this.nameGroup.Controls.Add(this.codeLabel);
            this.nameGroup.Controls.Add(this.afterReadMethodText);
            this.nameGroup.Controls.Add(this.beforeReadMethodText);
            this.nameGroup.Dock = DockStyle.Top;
            this.nameGroup.Location = new Point(3, 161);
            this.nameGroup.Margin = new Padding(3, 3, 3, 6);
            this.nameGroup.Name = "GroupBox4";
            this.nameGroup.Size = new Size(916, 140);
            this.nameGroup.TabIndex = 50;
            this.nameGroup.TabStop = false;
            this.nameGroup.Text = "Répertoires d\'échanges";
            // 
            // notesTextBox
            // 
            this.notesTextBox.Autoscaling = true;
            this.notesTextBox.BoxVisible = true;
            this.notesTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.notesTextBox.LabelText = "Catégorie à utiliser pour le contrôleur au niveau Projet";
            this.notesTextBox.Location = new Point(3, 110);
            this.notesTextBox.Name = "txt_RootDestinationPath";
            this.notesTextBox.ShowTooltipOnText = true;
            this.notesTextBox.Size = new Size(614, 20);
            this.notesTextBox.TabIndex = 2;
            this.notesTextBox.ToolTipLButton = "";
            this.notesTextBox.ToolTipRButton = "";
            this.notesTextBox.ToolTipRButton2 = "";
            // 
            // codeLabel
            // 
            this.codeLabel.ForeColor = SystemColors.Highlight;
            this.codeLabel.Location = new Point(6, 16);
            this.codeLabel.Name = "lbl_VApath";
            this.codeLabel.Size = new Size(774, 39);
            this.codeLabel.TabIndex = 16;
            this.codeLabel.Text = resources.GetString(ResourceStringDecoder.LookupString(538));
            // 
            // afterReadMethodText
            // 
            this.afterReadMethodText.Autoscaling = true;
            this.afterReadMethodText.BoxLeft = 250;
            this.afterReadMethodText.BoxVisible = true;
            this.afterReadMethodText.BoxWidth = 200;
            this.afterReadMethodText.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.afterReadMethodText.LabelText = "Chemin réseau des développements";
            this.afterReadMethodText.Location = new Point(6, 84);
            this.afterReadMethodText.Name = "txt_SourceFilePath";
            this.afterReadMethodText.RbtnImage = (Image)resources.GetObject("txt_SourceFilePath.RbtnImage");
            this.afterReadMethodText.RbtnVisible = true;
            this.afterReadMethodText.ReadOnly = true;
            this.afterReadMethodText.ShowTooltipOnText = true;
            this.afterReadMethodText.Size = new Size(495, 20);
            this.afterReadMethodText.TabIndex = 1;
            this.afterReadMethodText.ToolTipLButton = "";
            this.afterReadMethodText.ToolTipRButton = "";
            this.afterReadMethodText.ToolTipRButton2 = "";
            this.afterReadMethodText.RightButtonClick += new EventHandler(this.OnEditAfterReadClick);
            this.afterReadMethodText.RightButton2Click += new EventHandler(this.OnClearBeforeReadClick);
            this.afterReadMethodText.Load += new EventHandler(this.OnTextEdited);
            // 
            // beforeReadMethodText
            // 
            this.beforeReadMethodText.Autoscaling = true;
            this.beforeReadMethodText.BoxLeft = 250;
            this.beforeReadMethodText.BoxVisible = true;
            this.beforeReadMethodText.BoxWidth = 200;
            this.beforeReadMethodText.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.beforeReadMethodText.LabelText = "Chemin réseau compléments livret technique";
            this.beforeReadMethodText.Location = new Point(6, 58);
            this.beforeReadMethodText.Name = "txt_DestinationFilePath";
            this.beforeReadMethodText.RbtnImage = (Image)resources.GetObject("txt_DestinationFilePath.RbtnImage");
            this.beforeReadMethodText.RbtnVisible = true;
            this.beforeReadMethodText.ReadOnly = true;
            this.beforeReadMethodText.ShowTooltipOnText = true;
            this.beforeReadMethodText.Size = new Size(495, 20);
            this.beforeReadMethodText.TabIndex = 0;
            this.beforeReadMethodText.ToolTipLButton = "";
            this.beforeReadMethodText.ToolTipRButton = "";
            this.beforeReadMethodText.ToolTipRButton2 = "";
            this.beforeReadMethodText.RightButtonClick += new EventHandler(this.OnEditBeforeReadClick);
            this.beforeReadMethodText.RightButton2Click += new EventHandler(this.OnClearAfterReadClick);
            // 
            // linkGroup
            // 
            this.linkGroup.Controls.Add(this.durationGroup);
            this.linkGroup.Controls.Add(this.destinationGroup);
            this.linkGroup.Dock = DockStyle.Top;
            this.linkGroup.Location = new Point(3, 310);
            this.linkGroup.Margin = new Padding(3, 3, 3, 6);
            this.linkGroup.Name = "grp_options";
            this.linkGroup.Size = new Size(916, 111);
            this.linkGroup.TabIndex = 51;
            this.linkGroup.TabStop = false;
            this.linkGroup.Text = "Options";
            // 
            // durationGroup
            // 
            this.durationGroup.Controls.Add(this.deleteWithoutErrorCheckBox);
            this.durationGroup.Controls.Add(this.deleteWithoutWarningCheckBox);
            this.durationGroup.Location = new Point(3, 68);
            this.durationGroup.Margin = new Padding(3, 3, 3, 6);
            this.durationGroup.Name = "GroupBox2";
            this.durationGroup.Size = new Size(907, 43);
            this.durationGroup.TabIndex = 53;
            this.durationGroup.TabStop = false;
            this.durationGroup.Text = "Propagation des actions pour l\'ensemble de l\'arbre";
            // 
            // deleteWithoutErrorCheckBox
            // 
            this.deleteWithoutErrorCheckBox.Check_FlatStyle = FlatStyle.System;
            this.deleteWithoutErrorCheckBox.Check_Position = ContentAlignment.MiddleLeft;
            this.deleteWithoutErrorCheckBox.ImageList = null;
            this.deleteWithoutErrorCheckBox.LabelAutoSize = false;
            this.deleteWithoutErrorCheckBox.LabelText = "Empêcher la propagation des statuts vers les éléments de niveaux supérieurs";
            this.deleteWithoutErrorCheckBox.Location = new Point(345, 17);
            this.deleteWithoutErrorCheckBox.Name = "chk_NoPropagationUpward";
            this.deleteWithoutErrorCheckBox.Size = new Size(332, 20);
            this.deleteWithoutErrorCheckBox.TabIndex = 1;
            // 
            // deleteWithoutWarningCheckBox
            // 
            this.deleteWithoutWarningCheckBox.Check_FlatStyle = FlatStyle.System;
            this.deleteWithoutWarningCheckBox.Check_Position = ContentAlignment.MiddleLeft;
            this.deleteWithoutWarningCheckBox.ImageList = null;
            this.deleteWithoutWarningCheckBox.LabelAutoSize = false;
            this.deleteWithoutWarningCheckBox.LabelText = "Empêcher la propagation des statuts vers les éléments enfants";
            this.deleteWithoutWarningCheckBox.Location = new Point(4, 17);
            this.deleteWithoutWarningCheckBox.Name = "chk_NoPropagationDown";
            this.deleteWithoutWarningCheckBox.Size = new Size(222, 20);
            this.deleteWithoutWarningCheckBox.TabIndex = 0;
            // 
            // destinationGroup
            // 
            this.destinationGroup.Controls.Add(this.createWithoutErrorCheckBox);
            this.destinationGroup.Controls.Add(this.createWithoutWarningCheckBox);
            this.destinationGroup.Location = new Point(3, 19);
            this.destinationGroup.Margin = new Padding(3, 3, 3, 6);
            this.destinationGroup.Name = "GroupBox3";
            this.destinationGroup.Size = new Size(907, 43);
            this.destinationGroup.TabIndex = 52;
            this.destinationGroup.TabStop = false;
            this.destinationGroup.Text = "Propagation des actions à l\'ensemble d\'une branche";
            // 
            // createWithoutErrorCheckBox
            // 
            this.createWithoutErrorCheckBox.Check_FlatStyle = FlatStyle.System;
            this.createWithoutErrorCheckBox.Check_Position = ContentAlignment.MiddleLeft;
            this.createWithoutErrorCheckBox.ImageList = null;
            this.createWithoutErrorCheckBox.LabelAutoSize = false;
            this.createWithoutErrorCheckBox.LabelText = "Empêcher la propagation des statuts vers les éléments de niveaux supérieurs";
            this.createWithoutErrorCheckBox.Location = new Point(345, 19);
            this.createWithoutErrorCheckBox.Name = "VSCheckBox6";
            this.createWithoutErrorCheckBox.Size = new Size(332, 20);
            this.createWithoutErrorCheckBox.TabIndex = 1;
            // 
            // createWithoutWarningCheckBox
            // 
            this.createWithoutWarningCheckBox.Check_FlatStyle = FlatStyle.System;
            this.createWithoutWarningCheckBox.Check_Position = ContentAlignment.MiddleLeft;
            this.createWithoutWarningCheckBox.ImageList = null;
            this.createWithoutWarningCheckBox.LabelAutoSize = false;
            this.createWithoutWarningCheckBox.LabelText = "Empêcher la propagation des statuts vers les éléments enfants";
            this.createWithoutWarningCheckBox.Location = new Point(4, 20);
            this.createWithoutWarningCheckBox.Name = "VSCheckBox7";
            this.createWithoutWarningCheckBox.Size = new Size(222, 20);
            this.createWithoutWarningCheckBox.TabIndex = 0;
            this.createWithoutWarningCheckBox.Load += new EventHandler(this.OnSelectionCleared);
            // 
            // erpGroup
            // 
            this.erpGroup.Controls.Add(this.erpCheck);
            this.erpGroup.Location = new Point(3, 430);
            this.erpGroup.Margin = new Padding(3, 3, 3, 6);
            this.erpGroup.Name = "GroupBox1";
            this.erpGroup.Size = new Size(916, 57);
            this.erpGroup.TabIndex = 49;
            this.erpGroup.TabStop = false;
            this.erpGroup.Text = "Champs supplémentaires";
            this.erpGroup.Visible = false;
            // 
            // erpCheck
            // 
            this.erpCheck.Check_FlatStyle = FlatStyle.System;
            this.erpCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.erpCheck.Checked = true;
            this.erpCheck.ImageList = null;
            this.erpCheck.LabelAutoSize = false;
            this.erpCheck.LabelText = "Exporter depuis l\'arbre filtré";
            this.erpCheck.Location = new Point(7, 19);
            this.erpCheck.Name = "chk_ImportFromChecked";
            this.erpCheck.Size = new Size(752, 17);
            this.erpCheck.TabIndex = 0;
            this.erpCheck.Load += new EventHandler(this.OnGroupBoxPaint);
            // 
            // creationTabPage
            // 
            this.creationTabPage.BackColor = SystemColors.Control;
            this.creationTabPage.Controls.Add(this.quantityOptionsGroup);
            this.creationTabPage.Controls.Add(this.routingGroup);
            this.creationTabPage.Location = new Point(4, 22);
            this.creationTabPage.Name = "tabPage3";
            this.creationTabPage.Padding = new Padding(3);
            this.creationTabPage.Size = new Size(929, 672);
            this.creationTabPage.TabIndex = 2;
            this.creationTabPage.TabState = VSCustomTabPage.eTabState.Normal;
            this.creationTabPage.Text = "Exports";
            // 
            // quantityOptionsGroup
            // 
            this.quantityOptionsGroup.Controls.Add(this.lineQuantityRadio);
            this.quantityOptionsGroup.Controls.Add(this.methodGroup);
            this.quantityOptionsGroup.Controls.Add(this.quantityPerUnitRadio);
            this.quantityOptionsGroup.Controls.Add(this.routingRootCombo);
            this.quantityOptionsGroup.Controls.Add(this.resourceLabel);
            this.quantityOptionsGroup.Controls.Add(this.newButton);
            this.quantityOptionsGroup.Controls.Add(this.quantityHintLabel);
            this.quantityOptionsGroup.Controls.Add(this.quantityRadio);
            this.quantityOptionsGroup.Controls.Add(this.keyColumnCombo);
            this.quantityOptionsGroup.Controls.Add(this.routingColumnCombo);
            this.quantityOptionsGroup.Controls.Add(this.autoMappingCheck);
            this.quantityOptionsGroup.Location = new Point(4, 6);
            this.quantityOptionsGroup.Name = "GroupBox6";
            this.quantityOptionsGroup.Size = new Size(906, 239);
            this.quantityOptionsGroup.TabIndex = 0;
            this.quantityOptionsGroup.TabStop = false;
            this.quantityOptionsGroup.Text = "Fichiers à importer";
            this.quantityOptionsGroup.Enter += new EventHandler(this.OnEditingStarted);
            // 
            // lineQuantityRadio
            // 
            this.lineQuantityRadio.AutoSize = true;
            this.lineQuantityRadio.Location = new Point(471, 100);
            this.lineQuantityRadio.Name = ResourceStringDecoder.LookupString(12489);
            this.lineQuantityRadio.Size = new Size(339, 17);
            this.lineQuantityRadio.TabIndex = 65;
            this.lineQuantityRadio.Text = ResourceStringDecoder.LookupString(12341);
            this.lineQuantityRadio.UseVisualStyleBackColor = true;
            this.lineQuantityRadio.CheckedChanged += new EventHandler(this.OnLineQuantityChecked);
            // 
            // methodGroup
            // 
            this.methodGroup.Controls.Add(this.methodTextBox);
            this.methodGroup.Controls.Add(this.routingManualRadio);
            this.methodGroup.Controls.Add(this.routingAutoRadio);
            this.methodGroup.Location = new Point(20, 123);
            this.methodGroup.Name = "GroupBox7";
            this.methodGroup.Size = new Size(848, 98);
            this.methodGroup.TabIndex = 64;
            this.methodGroup.TabStop = false;
            this.methodGroup.Text = ResourceStringDecoder.LookupString(12726);
            this.methodGroup.Enter += new EventHandler(this.OnEditingEnded);
            // 
            // methodTextBox
            // 
            this.methodTextBox.Autoscaling = true;
            this.methodTextBox.BoxLeft = 250;
            this.methodTextBox.BoxVisible = true;
            this.methodTextBox.BoxWidth = 200;
            this.methodTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.methodTextBox.LabelText = ResourceStringDecoder.LookupString(12736);
            this.methodTextBox.Location = new Point(6, 67);
            this.methodTextBox.Name = ResourceStringDecoder.LookupString(12554);
            this.methodTextBox.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(12670));
            this.methodTextBox.RbtnVisible = true;
            this.methodTextBox.ReadOnly = true;
            this.methodTextBox.ShowTooltipOnText = true;
            this.methodTextBox.Size = new Size(495, 20);
            this.methodTextBox.TabIndex = 7;
            this.methodTextBox.ToolTipLButton = "";
            this.methodTextBox.ToolTipRButton = "";
            this.methodTextBox.ToolTipRButton2 = "";
            this.methodTextBox.RightButtonClick += new EventHandler(this.OnGroupRefresh);
            this.methodTextBox.RightButton2Click += new EventHandler(this.OnClearRangeClick);
            // 
            // routingManualRadio
            // 
            this.routingManualRadio.AutoSize = true;
            this.routingManualRadio.Checked = true;
            this.routingManualRadio.Location = new Point(6, 19);
            this.routingManualRadio.Name = ResourceStringDecoder.LookupString(13523);
            this.routingManualRadio.Size = new Size(105, 17);
            this.routingManualRadio.TabIndex = 5;
            this.routingManualRadio.TabStop = true;
            this.routingManualRadio.Text = ResourceStringDecoder.LookupString(13338);
            this.routingManualRadio.UseVisualStyleBackColor = true;
            this.routingManualRadio.CheckedChanged += new EventHandler(this.OnAutoMappingClick);
            // 
            // routingAutoRadio
            // 
            this.routingAutoRadio.AutoSize = true;
            this.routingAutoRadio.Location = new Point(6, 42);
            this.routingAutoRadio.Name = ResourceStringDecoder.LookupString(13436);
            this.routingAutoRadio.Size = new Size(255, 17);
            this.routingAutoRadio.TabIndex = 6;
            this.routingAutoRadio.Text = ResourceStringDecoder.LookupString(13736);
            this.routingAutoRadio.UseVisualStyleBackColor = true;
            this.routingAutoRadio.CheckedChanged += new EventHandler(this.OnAutoMappingCheckChanged);
            // 
            // quantityPerUnitRadio
            // 
            this.quantityPerUnitRadio.AutoSize = true;
            this.quantityPerUnitRadio.Checked = true;
            this.quantityPerUnitRadio.Location = new Point(26, 100);
            this.quantityPerUnitRadio.Name = "rdo_TchOption2";
            this.quantityPerUnitRadio.Size = new Size(208, 17);
            this.quantityPerUnitRadio.TabIndex = 63;
            this.quantityPerUnitRadio.TabStop = true;
            this.quantityPerUnitRadio.Text = "Depuis les meilleurs prétendants pour";
            this.quantityPerUnitRadio.UseVisualStyleBackColor = true;
            this.quantityPerUnitRadio.CheckedChanged += new EventHandler(this.OnSumQuantityChecked);
            // 
            // routingRootCombo
            // 
            this.routingRootCombo.BoxWidth = 200;
            this.routingRootCombo.DropDownHeight = 106;
            this.routingRootCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.routingRootCombo.DropDownWidth = 200;
            this.routingRootCombo.ImageList = null;
            this.routingRootCombo.Item0ForeColor = Color.Blue;
            this.routingRootCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.routingRootCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.routingRootCombo.LabelText = "Répertoire Work In Progress";
            this.routingRootCombo.Location = new Point(471, 42);
            this.routingRootCombo.Name = "cbo_FolderForTech";
            this.routingRootCombo.SelectedKey = null;
            this.routingRootCombo.Size = new Size(429, 23);
            this.routingRootCombo.TabIndex = 4;
            // 
            // resourceLabel
            // 
            this.resourceLabel.AutoSize = true;
            this.resourceLabel.Location = new Point(361, 192);
            this.resourceLabel.Name = "Label11";
            this.resourceLabel.Size = new Size(126, 13);
            this.resourceLabel.TabIndex = 62;
            this.resourceLabel.Text = "Modèle de fichier Excel";
            this.resourceLabel.Visible = false;
            // 
            // newButton
            // 
            this.newButton.Image = Properties.Resources.data_modifier16;
            this.newButton.Location = new Point(327, 186);
            this.newButton.Name = "btn_connectCXD";
            this.newButton.Size = new Size(28, 25);
            this.newButton.TabIndex = 8;
            this.newButton.UseVisualStyleBackColor = true;
            this.newButton.Visible = false;
            this.newButton.Click += new EventHandler(this.OnPageHidden);
            // 
            // quantityHintLabel
            // 
            this.quantityHintLabel.AutoSize = true;
            this.quantityHintLabel.Location = new Point(655, 123);
            this.quantityHintLabel.Name = "lbl_CXDInfo";
            this.quantityHintLabel.Size = new Size(160, 13);
            this.quantityHintLabel.TabIndex = 52;
            this.quantityHintLabel.Text = "Non connecté à Codex Server";
            this.quantityHintLabel.Visible = false;
            // 
            // quantityRadio
            // 
            this.quantityRadio.AutoSize = true;
            this.quantityRadio.Location = new Point(26, 190);
            this.quantityRadio.Name = "rdo_CXDServer";
            this.quantityRadio.Size = new Size(295, 17);
            this.quantityRadio.TabIndex = 7;
            this.quantityRadio.Text = "Depuis Codex Server sur le dépôt SPS_SR_OPERATIONS";
            this.quantityRadio.UseVisualStyleBackColor = true;
            this.quantityRadio.Visible = false;
            this.quantityRadio.CheckedChanged += new EventHandler(this.OnAutoMappingValidated);
            // 
            // keyColumnCombo
            // 
            this.keyColumnCombo.BoxWidth = 200;
            this.keyColumnCombo.DropDownHeight = 106;
            this.keyColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.keyColumnCombo.DropDownWidth = 200;
            this.keyColumnCombo.ImageList = null;
            this.keyColumnCombo.Item0ForeColor = Color.Blue;
            this.keyColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.keyColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.keyColumnCombo.LabelText = ResourceStringDecoder.LookupString(11346);
            this.keyColumnCombo.Location = new Point(26, 71);
            this.keyColumnCombo.Name = ResourceStringDecoder.LookupString(12003);
            this.keyColumnCombo.SelectedKey = null;
            this.keyColumnCombo.Size = new Size(418, 23);
            this.keyColumnCombo.TabIndex = 48;
            this.keyColumnCombo.SelectedIndexChanged += new EventHandler(this.ValidateKeyColumn);
            // 
            // routingColumnCombo
            // 
            this.routingColumnCombo.BoxWidth = 200;
            this.routingColumnCombo.DropDownHeight = 106;
            this.routingColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.routingColumnCombo.DropDownWidth = 200;
            this.routingColumnCombo.ImageList = null;
            this.routingColumnCombo.Item0ForeColor = Color.Blue;
            this.routingColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.routingColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.routingColumnCombo.LabelText = ResourceStringDecoder.LookupString(11968);
            this.routingColumnCombo.Location = new Point(26, 42);
            this.routingColumnCombo.Name = ResourceStringDecoder.LookupString(11991);
            this.routingColumnCombo.SelectedKey = null;
            this.routingColumnCombo.Size = new Size(418, 23);
            this.routingColumnCombo.TabIndex = 1;
            this.routingColumnCombo.SelectedIndexChanged += new EventHandler(this.OnPageShown);
            // 
            // autoMappingCheck
            // 
            this.autoMappingCheck.Check_FlatStyle = FlatStyle.System;
            this.autoMappingCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.autoMappingCheck.ImageList = null;
            this.autoMappingCheck.LabelAutoSize = false;
            this.autoMappingCheck.LabelText = ResourceStringDecoder.LookupString(11880);
            this.autoMappingCheck.Location = new Point(6, 19);
            this.autoMappingCheck.Name = ResourceStringDecoder.LookupString(12200);
            this.autoMappingCheck.Size = new Size(894, 17);
            this.autoMappingCheck.TabIndex = 0;
            this.autoMappingCheck.CheckedChanged += new EventHandler(this.OnAutoAndMappingChanged);
            // 
            // routingGroup
            // 
            this.routingGroup.Controls.Add(this.linkMethodLabel);
            this.routingGroup.Controls.Add(this.duplicateButton);
            this.routingGroup.Controls.Add(this.routingLabel);
            this.routingGroup.Controls.Add(this.destinationDurationCombo);
            this.routingGroup.Controls.Add(this.linkMethodRadio);
            this.routingGroup.Controls.Add(this.destinationCombo);
            this.routingGroup.Controls.Add(this.doubleColumnRadioButton);
            this.routingGroup.Controls.Add(this.linkDurationRadio);
            this.routingGroup.Controls.Add(this.routingNoteLabel);
            this.routingGroup.Controls.Add(this.durationColumnCombo);
            this.routingGroup.Controls.Add(this.identifierColumnComboBox);
            this.routingGroup.Controls.Add(this.linkActiveCheck);
            this.routingGroup.Location = new Point(6, 251);
            this.routingGroup.Name = "GroupBox8";
            this.routingGroup.Size = new Size(906, 194);
            this.routingGroup.TabIndex = 1;
            this.routingGroup.TabStop = false;
            this.routingGroup.Text = "Exporter au format SPS";
            this.routingGroup.Enter += new EventHandler(this.OnValidationPassed);
            // 
            // linkMethodLabel
            // 
            this.linkMethodLabel.AutoSize = true;
            this.linkMethodLabel.Location = new Point(361, 160);
            this.linkMethodLabel.Name = "label1";
            this.linkMethodLabel.Size = new Size(126, 13);
            this.linkMethodLabel.TabIndex = 61;
            this.linkMethodLabel.Text = "Modèle de fichier Excel";
            // 
            // duplicateButton
            // 
            this.duplicateButton.Image = Properties.Resources.data_modifier16;
            this.duplicateButton.Location = new Point(327, 155);
            this.duplicateButton.Name = ResourceStringDecoder.LookupString(12244);
            this.duplicateButton.Size = new Size(28, 25);
            this.duplicateButton.TabIndex = 8;
            this.duplicateButton.UseVisualStyleBackColor = true;
            this.duplicateButton.Click += new EventHandler(this.OnRefreshMappings);
            // 
            // routingLabel
            // 
            this.routingLabel.AutoSize = true;
            this.routingLabel.Location = new Point(471, 48);
            this.routingLabel.Name = "Label2";
            this.routingLabel.Size = new Size(202, 13);
            this.routingLabel.TabIndex = 59;
            this.routingLabel.Text = "Ficher Excel à utiliser dans le script";
            // 
            // destinationDurationCombo
            // 
            this.destinationDurationCombo.BoxWidth = 200;
            this.destinationDurationCombo.DropDownHeight = 106;
            this.destinationDurationCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.destinationDurationCombo.DropDownWidth = 200;
            this.destinationDurationCombo.ImageList = null;
            this.destinationDurationCombo.Item0ForeColor = Color.Blue;
            this.destinationDurationCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.destinationDurationCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.destinationDurationCombo.LabelText = ResourceStringDecoder.LookupString(8328);
            this.destinationDurationCombo.Location = new Point(471, 133);
            this.destinationDurationCombo.Name = ResourceStringDecoder.LookupString(8445);
            this.destinationDurationCombo.SelectedKey = null;
            this.destinationDurationCombo.Size = new Size(429, 23);
            this.destinationDurationCombo.TabIndex = 7;
            this.destinationDurationCombo.SelectedIndexChanged += new EventHandler(this.OnLabelColumnSelected);
            // 
            // linkMethodRadio
            // 
            this.linkMethodRadio.AutoSize = true;
            this.linkMethodRadio.Location = new Point(26, 158);
            this.linkMethodRadio.Name = ResourceStringDecoder.LookupString(8234);
            this.linkMethodRadio.Size = new Size(131, 17);
            this.linkMethodRadio.TabIndex = 4;
            this.linkMethodRadio.Text = ResourceStringDecoder.LookupString(8506);
            this.linkMethodRadio.UseVisualStyleBackColor = true;
            this.linkMethodRadio.CheckedChanged += new EventHandler(this.OnManualMappingValidated);
            // 
            // destinationCombo
            // 
            this.destinationCombo.BoxWidth = 200;
            this.destinationCombo.DropDownHeight = 106;
            this.destinationCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.destinationCombo.DropDownWidth = 200;
            this.destinationCombo.ImageList = null;
            this.destinationCombo.Item0ForeColor = Color.Blue;
            this.destinationCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.destinationCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.destinationCombo.LabelText = "Chapitres à ne pas tenir compte";
            this.destinationCombo.Location = new Point(243, 133);
            this.destinationCombo.Name = "cbo_otherBase";
            this.destinationCombo.SelectedKey = null;
            this.destinationCombo.Size = new Size(201, 23);
            this.destinationCombo.TabIndex = 5;
            this.destinationCombo.SelectedIndexChanged += new EventHandler(this.OnTargetColumnSelected);
            this.destinationCombo.Load += new EventHandler(this.OnFormLoadCompleted);
            // 
            // doubleColumnRadioButton
            // 
            this.doubleColumnRadioButton.AutoSize = true;
            this.doubleColumnRadioButton.Location = new Point(26, 133);
            this.doubleColumnRadioButton.Name = ResourceStringDecoder.LookupString(9561);
            this.doubleColumnRadioButton.Size = new Size(211, 17);
            this.doubleColumnRadioButton.TabIndex = 3;
            this.doubleColumnRadioButton.Text = ResourceStringDecoder.LookupString(9894);
            this.doubleColumnRadioButton.UseVisualStyleBackColor = true;
            this.doubleColumnRadioButton.CheckedChanged += new EventHandler(this.OnManualMappingCheckChanged);
            // 
            // linkDurationRadio
            // 
            this.linkDurationRadio.AutoSize = true;
            this.linkDurationRadio.Checked = true;
            this.linkDurationRadio.Location = new Point(26, 108);
            this.linkDurationRadio.Name = ResourceStringDecoder.LookupString(9967);
            this.linkDurationRadio.Size = new Size(158, 17);
            this.linkDurationRadio.TabIndex = 2;
            this.linkDurationRadio.TabStop = true;
            this.linkDurationRadio.Text = "Séparer par chapitre cionné";
            this.linkDurationRadio.UseVisualStyleBackColor = true;
            this.linkDurationRadio.CheckedChanged += new EventHandler(this.OnManualMappingClick);
            // 
            // routingNoteLabel
            // 
            this.routingNoteLabel.AutoSize = true;
            this.routingNoteLabel.Location = new Point(23, 86);
            this.routingNoteLabel.Name = ResourceStringDecoder.LookupString(10133);
            this.routingNoteLabel.Size = new Size(160, 13);
            this.routingNoteLabel.TabIndex = 53;
            this.routingNoteLabel.Text = "Non connecté à Codex Server";
            // 
            // durationColumnCombo
            // 
            this.durationColumnCombo.BoxWidth = 200;
            this.durationColumnCombo.DropDownHeight = 106;
            this.durationColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.durationColumnCombo.DropDownWidth = 200;
            this.durationColumnCombo.ImageList = null;
            this.durationColumnCombo.Item0ForeColor = Color.Blue;
            this.durationColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.durationColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.durationColumnCombo.LabelText = ResourceStringDecoder.LookupString(10176);
            this.durationColumnCombo.Location = new Point(471, 102);
            this.durationColumnCombo.Name = ResourceStringDecoder.LookupString(23816);
            this.durationColumnCombo.SelectedKey = null;
            this.durationColumnCombo.Size = new Size(429, 23);
            this.durationColumnCombo.TabIndex = 6;
            this.durationColumnCombo.SelectedIndexChanged += new EventHandler(this.OnKeyColumnSelected);
            // 
            // identifierColumnComboBox
            // 
            this.identifierColumnComboBox.BoxWidth = 200;
            this.identifierColumnComboBox.DropDownHeight = 106;
            this.identifierColumnComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
            this.identifierColumnComboBox.DropDownWidth = 200;
            this.identifierColumnComboBox.ImageList = null;
            this.identifierColumnComboBox.Item0ForeColor = Color.Blue;
            this.identifierColumnComboBox.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.identifierColumnComboBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.identifierColumnComboBox.LabelText = "Chapitres à ne pas tenir compte";
            this.identifierColumnComboBox.Location = new Point(28, 42);
            this.identifierColumnComboBox.Name = ResourceStringDecoder.LookupString(24200);
            this.identifierColumnComboBox.SelectedKey = null;
            this.identifierColumnComboBox.Size = new Size(416, 23);
            this.identifierColumnComboBox.TabIndex = 1;
            this.identifierColumnComboBox.SelectedIndexChanged += new EventHandler(this.OnSourceColumnSelected);
            // 
            // linkActiveCheck
            // 
            this.linkActiveCheck.Check_FlatStyle = FlatStyle.System;
            this.linkActiveCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.linkActiveCheck.ImageList = null;
            this.linkActiveCheck.LabelAutoSize = false;
            this.linkActiveCheck.LabelText = ResourceStringDecoder.LookupString(24293);
            this.linkActiveCheck.Location = new Point(5, 19);
            this.linkActiveCheck.Name = ResourceStringDecoder.LookupString(24426);
            this.linkActiveCheck.Size = new Size(895, 17);
            this.linkActiveCheck.TabIndex = 0;
            this.linkActiveCheck.CheckedChanged += new EventHandler(this.OnManualMappingEnter);
            // 
            // linkTab
            // 
            this.linkTab.Controls.Add(this.reservationDetailsGroup);
            this.linkTab.Location = new Point(4, 22);
            this.linkTab.Name = "tabPage4";
            this.linkTab.Size = new Size(917, 638);
            this.linkTab.TabIndex = 3;
            this.linkTab.TabState = VSCustomTabPage.eTabState.Normal;
            this.linkTab.Text = "Analyse";
            this.linkTab.UseVisualStyleBackColor = true;
            // 
            // reservationDetailsGroup
            // 
            this.reservationDetailsGroup.Controls.Add(this.linkSettingsGroup);
            this.reservationDetailsGroup.Controls.Add(this.erpIdentifierColumnCombo);
            this.reservationDetailsGroup.Controls.Add(this.reservationNoteLabel);
            this.reservationDetailsGroup.Controls.Add(this.reservationsGroup);
            this.reservationDetailsGroup.Controls.Add(this.linkLabel);
            this.reservationDetailsGroup.Controls.Add(this.linkButton);
            this.reservationDetailsGroup.Controls.Add(this.statusLabel);
            this.reservationDetailsGroup.Controls.Add(this.routingRadio);
            this.reservationDetailsGroup.Controls.Add(this.identifierColumnCombo);
            this.reservationDetailsGroup.Controls.Add(this.reservationSourceCombo);
            this.reservationDetailsGroup.Controls.Add(this.mappingCheck);
            this.reservationDetailsGroup.Location = new Point(3, 3);
            this.reservationDetailsGroup.Name = "GroupBox5";
            this.reservationDetailsGroup.Size = new Size(906, 286);
            this.reservationDetailsGroup.TabIndex = 1;
            this.reservationDetailsGroup.TabStop = false;
            this.reservationDetailsGroup.Text = "Réglages de Direct Reporting";
            // 
            // linkSettingsGroup
            // 
            this.linkSettingsGroup.Controls.Add(this.principalIdentifierColumnCombo);
            this.linkSettingsGroup.Controls.Add(this.erpPrincipalColumnCombo);
            this.linkSettingsGroup.Location = new Point(450, 35);
            this.linkSettingsGroup.Name = ResourceStringDecoder.LookupString(20986);
            this.linkSettingsGroup.Size = new Size(437, 98);
            this.linkSettingsGroup.TabIndex = 69;
            this.linkSettingsGroup.TabStop = false;
            this.linkSettingsGroup.Text = "Élément contextuel actuel";
            // 
            // principalIdentifierColumnCombo
            // 
            this.principalIdentifierColumnCombo.BoxWidth = 200;
            this.principalIdentifierColumnCombo.DisplayMember = "DisplayName";
            this.principalIdentifierColumnCombo.DropDownHeight = 106;
            this.principalIdentifierColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.principalIdentifierColumnCombo.DropDownWidth = 200;
            this.principalIdentifierColumnCombo.ImageList = null;
            this.principalIdentifierColumnCombo.Item0ForeColor = Color.Blue;
            this.principalIdentifierColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.principalIdentifierColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.principalIdentifierColumnCombo.LabelText = ResourceStringDecoder.LookupString(20858);
            this.principalIdentifierColumnCombo.Location = new Point(0, 36);
            this.principalIdentifierColumnCombo.Name = ResourceStringDecoder.LookupString(21167);
            this.principalIdentifierColumnCombo.SelectedKey = null;
            this.principalIdentifierColumnCombo.Size = new Size(429, 23);
            this.principalIdentifierColumnCombo.TabIndex = 4;
            this.principalIdentifierColumnCombo.ValueMember = "Id";
            this.principalIdentifierColumnCombo.SelectedIndexChanged += new EventHandler(this.OnPrincipalIdentifierChanged);
            // 
            // erpPrincipalColumnCombo
            // 
            this.erpPrincipalColumnCombo.BoxWidth = 200;
            this.erpPrincipalColumnCombo.DisplayMember = "DisplayName";
            this.erpPrincipalColumnCombo.DropDownHeight = 106;
            this.erpPrincipalColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.erpPrincipalColumnCombo.DropDownWidth = 200;
            this.erpPrincipalColumnCombo.ImageList = null;
            this.erpPrincipalColumnCombo.Item0ForeColor = Color.Blue;
            this.erpPrincipalColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.erpPrincipalColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.erpPrincipalColumnCombo.LabelText = ResourceStringDecoder.LookupString(21139);
            this.erpPrincipalColumnCombo.Location = new Point(2, 65);
            this.erpPrincipalColumnCombo.Name = ResourceStringDecoder.LookupString(21243);
            this.erpPrincipalColumnCombo.SelectedKey = null;
            this.erpPrincipalColumnCombo.Size = new Size(429, 23);
            this.erpPrincipalColumnCombo.TabIndex = 67;
            this.erpPrincipalColumnCombo.ValueMember = "Id";
            this.erpPrincipalColumnCombo.SelectedIndexChanged += new EventHandler(this.OnErpPrincipalChanged);
            // 
            // erpIdentifierColumnCombo
            // 
            this.erpIdentifierColumnCombo.BoxWidth = 200;
            this.erpIdentifierColumnCombo.DisplayMember = "DisplayName";
            this.erpIdentifierColumnCombo.DropDownHeight = 106;
            this.erpIdentifierColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.erpIdentifierColumnCombo.DropDownWidth = 200;
            this.erpIdentifierColumnCombo.ImageList = null;
            this.erpIdentifierColumnCombo.Item0ForeColor = Color.Blue;
            this.erpIdentifierColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.erpIdentifierColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.erpIdentifierColumnCombo.LabelText = ResourceStringDecoder.LookupString(21139);
            this.erpIdentifierColumnCombo.Location = new Point(26, 100);
            this.erpIdentifierColumnCombo.Name = ResourceStringDecoder.LookupString(21047);
            this.erpIdentifierColumnCombo.SelectedKey = null;
            this.erpIdentifierColumnCombo.Size = new Size(418, 23);
            this.erpIdentifierColumnCombo.TabIndex = 68;
            this.erpIdentifierColumnCombo.ValueMember = "Id";
            this.erpIdentifierColumnCombo.SelectedIndexChanged += new EventHandler(this.OnErpIdentifierChanged);
            // 
            // reservationNoteLabel
            // 
            this.reservationNoteLabel.AutoSize = true;
            this.reservationNoteLabel.Location = new Point(471, 19);
            this.reservationNoteLabel.Name = "lbl_contextItem";
            this.reservationNoteLabel.Size = new Size(126, 13);
            this.reservationNoteLabel.TabIndex = 66;
            this.reservationNoteLabel.Text = "Élément contextuel actuel";
            // 
            // reservationsGroup
            // 
            this.reservationsGroup.Controls.Add(this.cancelColumnCombo);
            this.reservationsGroup.Controls.Add(this.sourceDeletionCheck);
            this.reservationsGroup.Controls.Add(this.cancelDeletionCheck);
            this.reservationsGroup.Location = new Point(26, 167);
            this.reservationsGroup.Name = "GroupBox11";
            this.reservationsGroup.Size = new Size(848, 98);
            this.reservationsGroup.TabIndex = 64;
            this.reservationsGroup.TabStop = false;
            this.reservationsGroup.Text = ResourceStringDecoder.LookupString(12726);
            // 
            // cancelColumnCombo
            // 
            this.cancelColumnCombo.BoxWidth = 200;
            this.cancelColumnCombo.DisplayMember = "DisplayName";
            this.cancelColumnCombo.DropDownHeight = 106;
            this.cancelColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cancelColumnCombo.DropDownWidth = 200;
            this.cancelColumnCombo.ImageList = null;
            this.cancelColumnCombo.Item0ForeColor = Color.Blue;
            this.cancelColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.cancelColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.cancelColumnCombo.Location = new Point(451, 19);
            this.cancelColumnCombo.Name = ResourceStringDecoder.LookupString(21385);
            this.cancelColumnCombo.SelectedKey = null;
            this.cancelColumnCombo.Size = new Size(208, 23);
            this.cancelColumnCombo.TabIndex = 49;
            this.cancelColumnCombo.ValueMember = "Id";
            this.cancelColumnCombo.SelectedIndexChanged += new EventHandler(this.OnCancellationColumnChanged);
            // 
            // sourceDeletionCheck
            // 
            this.sourceDeletionCheck.Check_FlatStyle = FlatStyle.System;
            this.sourceDeletionCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.sourceDeletionCheck.ImageList = null;
            this.sourceDeletionCheck.LabelAutoSize = false;
            this.sourceDeletionCheck.LabelText = ResourceStringDecoder.LookupString(21305);
            this.sourceDeletionCheck.Location = new Point(6, 42);
            this.sourceDeletionCheck.Name = ResourceStringDecoder.LookupString(21337);
            this.sourceDeletionCheck.Size = new Size(418, 17);
            this.sourceDeletionCheck.TabIndex = 8;
            this.sourceDeletionCheck.CheckedChanged += new EventHandler(this.OnSourceSuppressionChanged);
            // 
            // cancelDeletionCheck
            // 
            this.cancelDeletionCheck.Check_FlatStyle = FlatStyle.System;
            this.cancelDeletionCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.cancelDeletionCheck.ImageList = null;
            this.cancelDeletionCheck.LabelAutoSize = false;
            this.cancelDeletionCheck.LabelText = ResourceStringDecoder.LookupString(21735);
            this.cancelDeletionCheck.Location = new Point(6, 19);
            this.cancelDeletionCheck.Name = ResourceStringDecoder.LookupString(21560);
            this.cancelDeletionCheck.Size = new Size(418, 17);
            this.cancelDeletionCheck.TabIndex = 7;
            this.cancelDeletionCheck.CheckedChanged += new EventHandler(this.OnCancelSuppressionChanged);
            // 
            // linkLabel
            // 
            this.linkLabel.AutoSize = true;
            this.linkLabel.Location = new Point(361, 192);
            this.linkLabel.Name = ResourceStringDecoder.LookupString(21522);
            this.linkLabel.Size = new Size(126, 13);
            this.linkLabel.TabIndex = 62;
            this.linkLabel.Text = "Modèle de fichier Excel";
            this.linkLabel.Visible = false;
            // 
            // linkButton
            // 
            this.linkButton.Location = new Point(327, 186);
            this.linkButton.Name = ResourceStringDecoder.LookupString(21621);
            this.linkButton.Size = new Size(28, 25);
            this.linkButton.TabIndex = 8;
            this.linkButton.UseVisualStyleBackColor = true;
            this.linkButton.Visible = false;
            // 
            // statusLabel
            // 
            this.statusLabel.AutoSize = true;
            this.statusLabel.Location = new Point(655, 123);
            this.statusLabel.Name = ResourceStringDecoder.LookupString(21949);
            this.statusLabel.Size = new Size(160, 13);
            this.statusLabel.TabIndex = 52;
            this.statusLabel.Text = "Non connecté à Codex Server";
            this.statusLabel.Visible = false;
            // 
            // routingRadio
            // 
            this.routingRadio.AutoSize = true;
            this.routingRadio.Location = new Point(26, 190);
            this.routingRadio.Name = ResourceStringDecoder.LookupString(21993);
            this.routingRadio.Size = new Size(295, 17);
            this.routingRadio.TabIndex = 7;
            this.routingRadio.Text = "Depuis Codex Server sur le dépôt SPS_SR_OPERATIONS";
            this.routingRadio.UseVisualStyleBackColor = true;
            this.routingRadio.Visible = false;
            // 
            // identifierColumnCombo
            // 
            this.identifierColumnCombo.BoxWidth = 200;
            this.identifierColumnCombo.DisplayMember = "DisplayName";
            this.identifierColumnCombo.DropDownHeight = 106;
            this.identifierColumnCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.identifierColumnCombo.DropDownWidth = 200;
            this.identifierColumnCombo.ImageList = null;
            this.identifierColumnCombo.Item0ForeColor = Color.Blue;
            this.identifierColumnCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.identifierColumnCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.identifierColumnCombo.LabelText = ResourceStringDecoder.LookupString(20858);
            this.identifierColumnCombo.Location = new Point(26, 71);
            this.identifierColumnCombo.Name = ResourceStringDecoder.LookupString(21973);
            this.identifierColumnCombo.SelectedKey = null;
            this.identifierColumnCombo.Size = new Size(418, 23);
            this.identifierColumnCombo.TabIndex = 48;
            this.identifierColumnCombo.ValueMember = "Id";
            this.identifierColumnCombo.SelectedIndexChanged += new EventHandler(this.OnIdentifierColumnChanged);
            // 
            // reservationSourceCombo
            // 
            this.reservationSourceCombo.BoxWidth = 200;
            this.reservationSourceCombo.DisplayMember = "DisplayName";
            this.reservationSourceCombo.DropDownHeight = 106;
            this.reservationSourceCombo.DropDownStyle = ComboBoxStyle.DropDownList;
            this.reservationSourceCombo.DropDownWidth = 200;
            this.reservationSourceCombo.ImageList = null;
            this.reservationSourceCombo.Item0ForeColor = Color.Blue;
            this.reservationSourceCombo.ItemImageMethodSelection = eItemImageMethodSelection.DirectStore;
            this.reservationSourceCombo.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.reservationSourceCombo.LabelText = ResourceStringDecoder.LookupString(21854);
            this.reservationSourceCombo.Location = new Point(26, 42);
            this.reservationSourceCombo.Name = ResourceStringDecoder.LookupString(22147);
            this.reservationSourceCombo.SelectedKey = null;
            this.reservationSourceCombo.Size = new Size(418, 23);
            this.reservationSourceCombo.TabIndex = 1;
            this.reservationSourceCombo.ValueMember = "Id";
            this.reservationSourceCombo.SelectedIndexChanged += new EventHandler(this.OnSourceSelectionChanged2);
            // 
            // mappingCheck
            // 
            this.mappingCheck.Check_FlatStyle = FlatStyle.System;
            this.mappingCheck.Check_Position = ContentAlignment.MiddleLeft;
            this.mappingCheck.ImageList = null;
            this.mappingCheck.LabelAutoSize = false;
            this.mappingCheck.LabelText = "Mettre à jour l\'affichage ( le données deviennent visibles)";
            this.mappingCheck.Location = new Point(6, 19);
            this.mappingCheck.Name = "chk_flashOnRefeshing";
            this.mappingCheck.Size = new Size(894, 17);
            this.mappingCheck.TabIndex = 0;
            this.mappingCheck.CheckedChanged += new EventHandler(this.OnCancelSuppressionValidated);
            // 
            // fileSuffixTextBox
            // 
            this.fileSuffixTextBox.Autoscaling = true;
            this.fileSuffixTextBox.BoxWidth = 400;
            this.fileSuffixTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.fileSuffixTextBox.LabelText = ResourceStringDecoder.LookupString(22077);
            this.fileSuffixTextBox.Location = new Point(8, 97);
            this.fileSuffixTextBox.Name = ResourceStringDecoder.LookupString(22122);
            this.fileSuffixTextBox.ShowTooltipOnText = true;
            this.fileSuffixTextBox.Size = new Size(634, 20);
            this.fileSuffixTextBox.TabIndex = 4;
            this.fileSuffixTextBox.ToolTipLButton = "";
            this.fileSuffixTextBox.ToolTipRButton = "";
            this.fileSuffixTextBox.ToolTipRButton2 = "";
            // 
            // unusedTextBox
            // 
            this.unusedTextBox.Autoscaling = true;
            this.unusedTextBox.BoxLeft = 250;
            this.unusedTextBox.BoxWidth = 200;
            this.unusedTextBox.LabelFont = new Font("Microsoft Sans Serif", 8.25f);
            this.unusedTextBox.LabelText = ResourceStringDecoder.LookupString(12736);
            this.unusedTextBox.Location = new Point(6, 67);
            this.unusedTextBox.Name = ResourceStringDecoder.LookupString(22317);
            this.unusedTextBox.RbtnImage = (Image)resources.GetObject(ResourceStringDecoder.LookupString(22281));
            this.unusedTextBox.RbtnVisible = true;
            this.unusedTextBox.ReadOnly = true;
            this.unusedTextBox.ShowTooltipOnText = true;
            this.unusedTextBox.Size = new Size(495, 20);
            this.unusedTextBox.TabIndex = 7;
            this.unusedTextBox.ToolTipLButton = "";
            this.unusedTextBox.ToolTipRButton = "";
            this.unusedTextBox.ToolTipRButton2 = "";
            // 
            // frm_Configuration
            // 
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(937, 828);
            this.Controls.Add(this.fileSuffixTextBox);
            this.Controls.Add(this.tabControl);
            this.Controls.Add(this.calendarCombo);
            this.Controls.Add(this.descriptionTextBox);
            this.Controls.Add(this.editButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.nameTextBox);
            this.Controls.Add(this.browseButton);
            this.Icon = (Icon)resources.GetObject(ResourceStringDecoder.LookupString(22397));
            this.KeyPreview = true;
            this.MinimumSize = new Size(835, 553);
            this.Name = ResourceStringDecoder.LookupString(22360);
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = ResourceStringDecoder.LookupString(18433);
            this.KeyDown += new KeyEventHandler(this.OnFormKeyDown);
            this.tabControl.ResumeLayout(false);
            this.generalTab.ResumeLayout(false);
            this.sourceSplitContainer.Panel1.ResumeLayout(false);
            this.sourceSplitContainer.Panel1.PerformLayout();
            this.sourceSplitContainer.Panel2.ResumeLayout(false);
            this.sourceSplitContainer.Panel2.PerformLayout();
            ((ISupportInitialize)this.sourceSplitContainer).EndInit();
            this.sourceSplitContainer.ResumeLayout(false);
            this.cancellationTabPage.ResumeLayout(false);
            this.buttonPanel.ResumeLayout(false);
            this.quantityGroup.ResumeLayout(false);
            this.nameGroup.ResumeLayout(false);
            this.linkGroup.ResumeLayout(false);
            this.durationGroup.ResumeLayout(false);
            this.destinationGroup.ResumeLayout(false);
            this.erpGroup.ResumeLayout(false);
            this.creationTabPage.ResumeLayout(false);
            this.quantityOptionsGroup.ResumeLayout(false);
            this.quantityOptionsGroup.PerformLayout();
            this.methodGroup.ResumeLayout(false);
            this.methodGroup.PerformLayout();
            this.routingGroup.ResumeLayout(false);
            this.routingGroup.PerformLayout();
            this.linkTab.ResumeLayout(false);
            this.reservationDetailsGroup.ResumeLayout(false);
            this.reservationDetailsGroup.PerformLayout();
            this.linkSettingsGroup.ResumeLayout(false);
            this.reservationsGroup.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
