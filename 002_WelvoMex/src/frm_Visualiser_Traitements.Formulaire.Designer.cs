using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Visualiser_Traitements : System.Windows.Forms.Form
    {
        private void InitializeComponent()
        {
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Traitements));
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow2 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell2 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow3 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell3 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow4 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell4 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow5 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell5 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow6 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell6 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow7 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell7 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.btn_Demandes = new System.Windows.Forms.Button();
            this.btn_Visu_Historiques = new System.Windows.Forms.Button();
            this.txt_Code_ERP = new CalreVo.Controls.VSTextBox();
            this.rdo_Modifier = new System.Windows.Forms.RadioButton();
            this.rdo_Tous = new System.Windows.Forms.RadioButton();
            this.chk_EnErreur = new CalreVo.Controls.VSCheckBox();
            this.chkAIntegrer = new CalreVo.Controls.VSCheckBox();
            this.Split_Grilles = new System.Windows.Forms.SplitContainer();
            this.dtg_Traitements = new CalreVo.Controls.VSDataGridView();
            this.dgf_Traitements = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.split_Detail = new System.Windows.Forms.SplitContainer();
            this.tab_Details = new System.Windows.Forms.TabControl();
            this.pag_Taches = new System.Windows.Forms.TabPage();
            this.dtg_Taches = new CalreVo.Controls.VSDataGridView();
            this.grf_Taches = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.pag_IP = new System.Windows.Forms.TabPage();
            this.dtg_IP = new CalreVo.Controls.VSDataGridView();
            this.grf_IP = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.pag_Entites = new System.Windows.Forms.TabPage();
            this.dtg_Entites = new CalreVo.Controls.VSDataGridView();
            this.grf_Entites = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.pag_Dref = new System.Windows.Forms.TabPage();
            this.dtg_Dref = new CalreVo.Controls.VSDataGridView();
            this.grf_Dref = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.pag_Liens = new System.Windows.Forms.TabPage();
            this.dtg_Liens = new CalreVo.Controls.VSDataGridView();
            this.grf_Liens = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.dtg_Detail = new CalreVo.Controls.VSDataGridView();
            this.txtPage = new CalreVo.Controls.VSTextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txt_TotPage = new CalreVo.Controls.VSTextBox();
            this.btn_First = new System.Windows.Forms.Button();
            this.btn_Prev = new System.Windows.Forms.Button();
            this.btn_Next = new System.Windows.Forms.Button();
            this.btn_Last = new System.Windows.Forms.Button();
            this.lbl_Totaux = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Split_Grilles)).BeginInit();
            this.Split_Grilles.Panel1.SuspendLayout();
            this.Split_Grilles.Panel2.SuspendLayout();
            this.Split_Grilles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Traitements)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.split_Detail)).BeginInit();
            this.split_Detail.Panel1.SuspendLayout();
            this.split_Detail.Panel2.SuspendLayout();
            this.split_Detail.SuspendLayout();
            this.tab_Details.SuspendLayout();
            this.pag_Taches.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Taches)).BeginInit();
            this.pag_IP.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_IP)).BeginInit();
            this.pag_Entites.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Entites)).BeginInit();
            this.pag_Dref.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Dref)).BeginInit();
            this.pag_Liens.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Liens)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Detail)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(962, 489);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 13;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // btn_Demandes
            // 
            this.btn_Demandes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Demandes.Location = new System.Drawing.Point(11, 489);
            this.btn_Demandes.Name = "btn_Demandes";
            this.btn_Demandes.Size = new System.Drawing.Size(201, 23);
            this.btn_Demandes.TabIndex = 11;
            this.btn_Demandes.Text = "Visualiser les demandes spéciales";
            this.btn_Demandes.UseVisualStyleBackColor = true;
            this.btn_Demandes.Click += new System.EventHandler(this.btn_Demandes_Click);
            // 
            // btn_Visu_Historiques
            // 
            this.btn_Visu_Historiques.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Visu_Historiques.Location = new System.Drawing.Point(218, 489);
            this.btn_Visu_Historiques.Name = "btn_Visu_Historiques";
            this.btn_Visu_Historiques.Size = new System.Drawing.Size(226, 23);
            this.btn_Visu_Historiques.TabIndex = 12;
            this.btn_Visu_Historiques.Text = "Visualiser les historiques de traitement";
            this.btn_Visu_Historiques.UseVisualStyleBackColor = true;
            this.btn_Visu_Historiques.Click += new System.EventHandler(this.btn_Visu_Historiques_Click);
            // 
            // txt_Code_ERP
            // 
            this.txt_Code_ERP.Autoscaling = true;
            this.txt_Code_ERP.BoxWidth = 200;
            this.txt_Code_ERP.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_Code_ERP.LabelText = "Identifiant ERP";
            this.txt_Code_ERP.Location = new System.Drawing.Point(12, 12);
            this.txt_Code_ERP.Name = "txt_Code_ERP";
            this.txt_Code_ERP.ShowTooltipOnText = true;
            this.txt_Code_ERP.Size = new System.Drawing.Size(407, 20);
            this.txt_Code_ERP.TabIndex = 0;
            this.txt_Code_ERP.ToolTipLButton = "";
            this.txt_Code_ERP.ToolTipRButton = "";
            this.txt_Code_ERP.ToolTipRButton2 = "";
            this.txt_Code_ERP.Validated += new System.EventHandler(this.txt_Code_ERP_Validated);
            // 
            // rdo_Modifier
            // 
            this.rdo_Modifier.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.rdo_Modifier.Checked = true;
            this.rdo_Modifier.Location = new System.Drawing.Point(549, 465);
            this.rdo_Modifier.Name = "rdo_Modifier";
            this.rdo_Modifier.Size = new System.Drawing.Size(206, 17);
            this.rdo_Modifier.TabIndex = 9;
            this.rdo_Modifier.TabStop = true;
            this.rdo_Modifier.Text = "Voir uiquement les modfications";
            this.rdo_Modifier.UseVisualStyleBackColor = true;
            this.rdo_Modifier.CheckedChanged += new System.EventHandler(this.rdo_Modifier_CheckedChanged);
            // 
            // rdo_Tous
            // 
            this.rdo_Tous.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.rdo_Tous.AutoSize = true;
            this.rdo_Tous.Location = new System.Drawing.Point(810, 466);
            this.rdo_Tous.Name = "rdo_Tous";
            this.rdo_Tous.Size = new System.Drawing.Size(135, 17);
            this.rdo_Tous.TabIndex = 10;
            this.rdo_Tous.Text = "Voir toutes les données";
            this.rdo_Tous.UseVisualStyleBackColor = true;
            // 
            // chk_EnErreur
            // 
            this.chk_EnErreur.Check_FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chk_EnErreur.Check_Position = System.Drawing.ContentAlignment.MiddleLeft;
            this.chk_EnErreur.ImageList = null;
            this.chk_EnErreur.LabelAutoSize = false;
            this.chk_EnErreur.LabelText = "En erreur";
            this.chk_EnErreur.Location = new System.Drawing.Point(425, 12);
            this.chk_EnErreur.Name = "chk_EnErreur";
            this.chk_EnErreur.Size = new System.Drawing.Size(144, 20);
            this.chk_EnErreur.TabIndex = 1;
            this.chk_EnErreur.CheckedChanged += new System.EventHandler(this.chk_EnErreur_CheckedChanged);
            // 
            // chkAIntegrer
            // 
            this.chkAIntegrer.Check_FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.chkAIntegrer.Check_Position = System.Drawing.ContentAlignment.MiddleLeft;
            this.chkAIntegrer.ImageList = null;
            this.chkAIntegrer.LabelAutoSize = false;
            this.chkAIntegrer.LabelText = "A intégrer";
            this.chkAIntegrer.Location = new System.Drawing.Point(575, 12);
            this.chkAIntegrer.Name = "chkAIntegrer";
            this.chkAIntegrer.Size = new System.Drawing.Size(222, 20);
            this.chkAIntegrer.TabIndex = 2;
            this.chkAIntegrer.CheckedChanged += new System.EventHandler(this.chkAIntegrer_CheckedChanged);
            // 
            // Split_Grilles
            // 
            this.Split_Grilles.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.Split_Grilles.Location = new System.Drawing.Point(12, 38);
            this.Split_Grilles.Name = "Split_Grilles";
            this.Split_Grilles.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // Split_Grilles.Panel1
            // 
            this.Split_Grilles.Panel1.Controls.Add(this.dtg_Traitements);
            this.Split_Grilles.Panel1.Controls.Add(this.dgf_Traitements);
            // 
            // Split_Grilles.Panel2
            // 
            this.Split_Grilles.Panel2.Controls.Add(this.split_Detail);
            this.Split_Grilles.Size = new System.Drawing.Size(1025, 422);
            this.Split_Grilles.SplitterDistance = 211;
            this.Split_Grilles.TabIndex = 13;
            // 
            // dtg_Traitements
            // 
            this.dtg_Traitements.ActivateColumnSelectionOnClick = false;
            this.dtg_Traitements.ActivateEnhancedCopyMode = false;
            this.dtg_Traitements.ActiveDropBefore = false;
            this.dtg_Traitements.AllowGridManageCopyPasteCut = false;
            this.dtg_Traitements.AllowGridManageHeaderRightClick = true;
            this.dtg_Traitements.AllowUserToAddRows = false;
            this.dtg_Traitements.AllowUserToChangeEditionMode = false;
            this.dtg_Traitements.AllowUserToDeleteRows = false;
            this.dtg_Traitements.AllowUserToResizeRows = false;
            this.dtg_Traitements.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dtg_Traitements.AutomaticSelectionOnRightClick = false;
            this.dtg_Traitements.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Traitements.BreakSumPrinted = false;
            this.dtg_Traitements.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Traitements.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Traitements.DataGridViewSumBar = null;
            this.dtg_Traitements.Datasource = null;
            this.dtg_Traitements.DisplayCopyOriginCell = false;
            this.dtg_Traitements.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Traitements.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Traitements.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Traitements.Export_Sum_Values = false;
            this.dtg_Traitements.FilterBar = null;
            this.dtg_Traitements.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Traitements.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Traitements.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Traitements.Location = new System.Drawing.Point(1, 28);
            this.dtg_Traitements.Name = "dtg_Traitements";
            this.dtg_Traitements.PermanentFilter = "";
            this.dtg_Traitements.PrintRowHeaders = true;
            this.dtg_Traitements.ReadOnly = true;
            this.dtg_Traitements.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle6;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dtg_Traitements.RowTemplate = vsDataGridViewRow1;
            this.dtg_Traitements.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Traitements.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Traitements.ShowFrozenSeparationLine = true;
            this.dtg_Traitements.Size = new System.Drawing.Size(1022, 180);
            this.dtg_Traitements.SortString = "";
            this.dtg_Traitements.TabIndex = 1;
            this.dtg_Traitements.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Traitements.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Traitements_ContextMenuShow);
            this.dtg_Traitements.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Traitements_SortColumn);
            this.dtg_Traitements.SelectionChanged += new System.EventHandler(this.dtg_Traitements_SelectionChanged);
            // 
            // dgf_Traitements
            // 
            this.dgf_Traitements.BtnBackColor = System.Drawing.Color.Gold;
            this.dgf_Traitements.BtnVisible = true;
            this.dgf_Traitements.DataGridView = null;
            this.dgf_Traitements.Dock = System.Windows.Forms.DockStyle.Top;
            this.dgf_Traitements.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("dgf_Traitements.Filters")));
            this.dgf_Traitements.Gestion_Entity = true;
            this.dgf_Traitements.KeySensitive = false;
            this.dgf_Traitements.Location = new System.Drawing.Point(0, 0);
            this.dgf_Traitements.Name = "dgf_Traitements";
            this.dgf_Traitements.Size = new System.Drawing.Size(1025, 24);
            this.dgf_Traitements.TabIndex = 0;
            this.dgf_Traitements.FilterChanged += new System.EventHandler(this.dgf_Traitements_FilterChanged);
            // 
            // split_Detail
            // 
            this.split_Detail.Dock = System.Windows.Forms.DockStyle.Fill;
            this.split_Detail.Location = new System.Drawing.Point(0, 0);
            this.split_Detail.Name = "split_Detail";
            // 
            // split_Detail.Panel1
            // 
            this.split_Detail.Panel1.Controls.Add(this.tab_Details);
            this.split_Detail.Panel1MinSize = 465;
            // 
            // split_Detail.Panel2
            // 
            this.split_Detail.Panel2.Controls.Add(this.dtg_Detail);
            this.split_Detail.Panel2.Padding = new System.Windows.Forms.Padding(0, 21, 0, 4);
            this.split_Detail.Size = new System.Drawing.Size(1025, 207);
            this.split_Detail.SplitterDistance = 474;
            this.split_Detail.TabIndex = 0;
            this.split_Detail.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.split_Detail_SplitterMoved);
            // 
            // tab_Details
            // 
            this.tab_Details.Controls.Add(this.pag_Taches);
            this.tab_Details.Controls.Add(this.pag_IP);
            this.tab_Details.Controls.Add(this.pag_Entites);
            this.tab_Details.Controls.Add(this.pag_Dref);
            this.tab_Details.Controls.Add(this.pag_Liens);
            this.tab_Details.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tab_Details.Location = new System.Drawing.Point(0, 0);
            this.tab_Details.Margin = new System.Windows.Forms.Padding(0);
            this.tab_Details.Name = "tab_Details";
            this.tab_Details.Padding = new System.Drawing.Point(0, 0);
            this.tab_Details.SelectedIndex = 0;
            this.tab_Details.Size = new System.Drawing.Size(474, 207);
            this.tab_Details.TabIndex = 0;
            this.tab_Details.SelectedIndexChanged += new System.EventHandler(this.tab_Details_SelectedIndexChanged);
            // 
            // pag_Taches
            // 
            this.pag_Taches.Controls.Add(this.dtg_Taches);
            this.pag_Taches.Controls.Add(this.grf_Taches);
            this.pag_Taches.Location = new System.Drawing.Point(4, 22);
            this.pag_Taches.Name = "pag_Taches";
            this.pag_Taches.Size = new System.Drawing.Size(466, 181);
            this.pag_Taches.TabIndex = 0;
            this.pag_Taches.Text = "Tâches";
            this.pag_Taches.UseVisualStyleBackColor = true;
            // 
            // dtg_Taches
            // 
            this.dtg_Taches.ActivateColumnSelectionOnClick = false;
            this.dtg_Taches.ActivateEnhancedCopyMode = false;
            this.dtg_Taches.ActiveDropBefore = false;
            this.dtg_Taches.AllowGridManageCopyPasteCut = false;
            this.dtg_Taches.AllowGridManageHeaderRightClick = true;
            this.dtg_Taches.AllowUserToAddRows = false;
            this.dtg_Taches.AllowUserToChangeEditionMode = false;
            this.dtg_Taches.AllowUserToDeleteRows = false;
            this.dtg_Taches.AllowUserToResizeRows = false;
            this.dtg_Taches.AutomaticSelectionOnRightClick = false;
            this.dtg_Taches.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Taches.BreakSumPrinted = false;
            this.dtg_Taches.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Taches.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Taches.DataGridViewSumBar = null;
            this.dtg_Taches.Datasource = null;
            this.dtg_Taches.DisplayCopyOriginCell = false;
            this.dtg_Taches.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_Taches.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Taches.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Taches.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Taches.Export_Sum_Values = false;
            this.dtg_Taches.FilterBar = null;
            this.dtg_Taches.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Taches.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Taches.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Taches.Location = new System.Drawing.Point(0, 23);
            this.dtg_Taches.Margin = new System.Windows.Forms.Padding(0);
            this.dtg_Taches.Name = "dtg_Taches";
            this.dtg_Taches.PermanentFilter = "";
            this.dtg_Taches.PrintRowHeaders = true;
            this.dtg_Taches.ReadOnly = true;
            this.dtg_Taches.ReportSumPrinted = false;
            vsDataGridViewRow2.Copied = false;
            vsDataGridViewRowHeaderCell2.ErrorText = "";
            vsDataGridViewRowHeaderCell2.Style = dataGridViewCellStyle7;
            vsDataGridViewRowHeaderCell2.Value = null;
            vsDataGridViewRowHeaderCell2.ValueType = typeof(object);
            vsDataGridViewRow2.HeaderCell = vsDataGridViewRowHeaderCell2;
            this.dtg_Taches.RowTemplate = vsDataGridViewRow2;
            this.dtg_Taches.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Taches.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Taches.ShowFrozenSeparationLine = true;
            this.dtg_Taches.Size = new System.Drawing.Size(466, 158);
            this.dtg_Taches.SortString = "";
            this.dtg_Taches.TabIndex = 0;
            this.dtg_Taches.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Taches.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Taches_ContextMenuShow);
            this.dtg_Taches.DefaultSort += new CalreVo.Controls.VSDataGridView.DefaultSortEventHandler(this.dtg_Taches_DefaultSort);
            this.dtg_Taches.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Taches_SortColumn);
            this.dtg_Taches.SelectionChanged += new System.EventHandler(this.dtg_Detail_SelectionChanged);
            // 
            // grf_Taches
            // 
            this.grf_Taches.BackColor = System.Drawing.SystemColors.Control;
            this.grf_Taches.BtnBackColor = System.Drawing.Color.Gold;
            this.grf_Taches.BtnVisible = false;
            this.grf_Taches.DataGridView = this.dtg_Taches;
            this.grf_Taches.Dock = System.Windows.Forms.DockStyle.Top;
            this.grf_Taches.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("grf_Taches.Filters")));
            this.grf_Taches.Gestion_Entity = true;
            this.grf_Taches.KeySensitive = false;
            this.grf_Taches.Location = new System.Drawing.Point(0, 0);
            this.grf_Taches.Name = "grf_Taches";
            this.grf_Taches.Size = new System.Drawing.Size(466, 23);
            this.grf_Taches.TabIndex = 1;
            this.grf_Taches.FilterChanged += new System.EventHandler(this.grf_Taches_FilterChanged);
            // 
            // pag_IP
            // 
            this.pag_IP.Controls.Add(this.dtg_IP);
            this.pag_IP.Controls.Add(this.grf_IP);
            this.pag_IP.Location = new System.Drawing.Point(4, 22);
            this.pag_IP.Name = "pag_IP";
            this.pag_IP.Size = new System.Drawing.Size(466, 181);
            this.pag_IP.TabIndex = 1;
            this.pag_IP.Text = "IP";
            this.pag_IP.UseVisualStyleBackColor = true;
            // 
            // dtg_IP
            // 
            this.dtg_IP.ActivateColumnSelectionOnClick = false;
            this.dtg_IP.ActivateEnhancedCopyMode = false;
            this.dtg_IP.ActiveDropBefore = false;
            this.dtg_IP.AllowGridManageCopyPasteCut = false;
            this.dtg_IP.AllowGridManageHeaderRightClick = true;
            this.dtg_IP.AllowUserToAddRows = false;
            this.dtg_IP.AllowUserToChangeEditionMode = false;
            this.dtg_IP.AllowUserToDeleteRows = false;
            this.dtg_IP.AllowUserToResizeRows = false;
            this.dtg_IP.AutomaticSelectionOnRightClick = false;
            this.dtg_IP.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_IP.BreakSumPrinted = false;
            this.dtg_IP.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_IP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_IP.DataGridViewSumBar = null;
            this.dtg_IP.Datasource = null;
            this.dtg_IP.DisplayCopyOriginCell = false;
            this.dtg_IP.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_IP.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_IP.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_IP.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_IP.Export_Sum_Values = false;
            this.dtg_IP.FilterBar = null;
            this.dtg_IP.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_IP.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_IP.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_IP.Location = new System.Drawing.Point(0, 23);
            this.dtg_IP.Name = "dtg_IP";
            this.dtg_IP.PermanentFilter = "";
            this.dtg_IP.PrintRowHeaders = true;
            this.dtg_IP.ReadOnly = true;
            this.dtg_IP.ReportSumPrinted = false;
            vsDataGridViewRow3.Copied = false;
            vsDataGridViewRowHeaderCell3.ErrorText = "";
            vsDataGridViewRowHeaderCell3.Style = dataGridViewCellStyle8;
            vsDataGridViewRowHeaderCell3.Value = null;
            vsDataGridViewRowHeaderCell3.ValueType = typeof(object);
            vsDataGridViewRow3.HeaderCell = vsDataGridViewRowHeaderCell3;
            this.dtg_IP.RowTemplate = vsDataGridViewRow3;
            this.dtg_IP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_IP.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_IP.ShowFrozenSeparationLine = true;
            this.dtg_IP.Size = new System.Drawing.Size(466, 158);
            this.dtg_IP.SortString = "";
            this.dtg_IP.TabIndex = 0;
            this.dtg_IP.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_IP.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_IP_ContextMenuShow);
            this.dtg_IP.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_IP_SortColumn);
            this.dtg_IP.SelectionChanged += new System.EventHandler(this.dtg_Detail_SelectionChanged);
            // 
            // grf_IP
            // 
            this.grf_IP.BackColor = System.Drawing.SystemColors.Control;
            this.grf_IP.BtnBackColor = System.Drawing.Color.Gold;
            this.grf_IP.BtnVisible = false;
            this.grf_IP.DataGridView = this.dtg_IP;
            this.grf_IP.Dock = System.Windows.Forms.DockStyle.Top;
            this.grf_IP.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("grf_IP.Filters")));
            this.grf_IP.Gestion_Entity = false;
            this.grf_IP.KeySensitive = false;
            this.grf_IP.Location = new System.Drawing.Point(0, 0);
            this.grf_IP.Name = "grf_IP";
            this.grf_IP.Size = new System.Drawing.Size(466, 23);
            this.grf_IP.TabIndex = 2;
            this.grf_IP.FilterChanged += new System.EventHandler(this.grf_IP_FilterChanged);
            // 
            // pag_Entites
            // 
            this.pag_Entites.Controls.Add(this.dtg_Entites);
            this.pag_Entites.Controls.Add(this.grf_Entites);
            this.pag_Entites.Location = new System.Drawing.Point(4, 22);
            this.pag_Entites.Name = "pag_Entites";
            this.pag_Entites.Size = new System.Drawing.Size(466, 181);
            this.pag_Entites.TabIndex = 2;
            this.pag_Entites.Text = "Entités";
            this.pag_Entites.UseVisualStyleBackColor = true;
            // 
            // dtg_Entites
            // 
            this.dtg_Entites.ActivateColumnSelectionOnClick = false;
            this.dtg_Entites.ActivateEnhancedCopyMode = false;
            this.dtg_Entites.ActiveDropBefore = false;
            this.dtg_Entites.AllowGridManageCopyPasteCut = false;
            this.dtg_Entites.AllowGridManageHeaderRightClick = true;
            this.dtg_Entites.AllowUserToAddRows = false;
            this.dtg_Entites.AllowUserToChangeEditionMode = false;
            this.dtg_Entites.AllowUserToDeleteRows = false;
            this.dtg_Entites.AllowUserToResizeRows = false;
            this.dtg_Entites.AutomaticSelectionOnRightClick = false;
            this.dtg_Entites.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_Entites.BreakSumPrinted = false;
            this.dtg_Entites.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Entites.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Entites.DataGridViewSumBar = null;
            this.dtg_Entites.Datasource = null;
            this.dtg_Entites.DisplayCopyOriginCell = false;
            this.dtg_Entites.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_Entites.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Entites.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Entites.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Entites.Export_Sum_Values = false;
            this.dtg_Entites.FilterBar = null;
            this.dtg_Entites.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Entites.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Entites.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Entites.Location = new System.Drawing.Point(0, 23);
            this.dtg_Entites.Name = "dtg_Entites";
            this.dtg_Entites.PermanentFilter = "";
            this.dtg_Entites.PrintRowHeaders = true;
            this.dtg_Entites.ReadOnly = true;
            this.dtg_Entites.ReportSumPrinted = false;
            vsDataGridViewRow4.Copied = false;
            vsDataGridViewRowHeaderCell4.ErrorText = "";
            vsDataGridViewRowHeaderCell4.Style = dataGridViewCellStyle9;
            vsDataGridViewRowHeaderCell4.Value = null;
            vsDataGridViewRowHeaderCell4.ValueType = typeof(object);
            vsDataGridViewRow4.HeaderCell = vsDataGridViewRowHeaderCell4;
            this.dtg_Entites.RowTemplate = vsDataGridViewRow4;
            this.dtg_Entites.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Entites.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Entites.ShowFrozenSeparationLine = true;
            this.dtg_Entites.Size = new System.Drawing.Size(466, 158);
            this.dtg_Entites.SortString = "";
            this.dtg_Entites.TabIndex = 1;
            this.dtg_Entites.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Entites.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Entites_ContextMenuShow);
            this.dtg_Entites.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Entites_SortColumn);
            this.dtg_Entites.SelectionChanged += new System.EventHandler(this.dtg_Detail_SelectionChanged);
            // 
            // grf_Entites
            // 
            this.grf_Entites.BackColor = System.Drawing.SystemColors.Control;
            this.grf_Entites.BtnBackColor = System.Drawing.Color.Gold;
            this.grf_Entites.BtnVisible = false;
            this.grf_Entites.DataGridView = this.dtg_Entites;
            this.grf_Entites.Dock = System.Windows.Forms.DockStyle.Top;
            this.grf_Entites.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("grf_Entites.Filters")));
            this.grf_Entites.Gestion_Entity = false;
            this.grf_Entites.KeySensitive = false;
            this.grf_Entites.Location = new System.Drawing.Point(0, 0);
            this.grf_Entites.Name = "grf_Entites";
            this.grf_Entites.Size = new System.Drawing.Size(466, 23);
            this.grf_Entites.TabIndex = 2;
            this.grf_Entites.FilterChanged += new System.EventHandler(this.grf_Entites_FilterChanged);
            // 
            // pag_Dref
            // 
            this.pag_Dref.Controls.Add(this.dtg_Dref);
            this.pag_Dref.Controls.Add(this.grf_Dref);
            this.pag_Dref.Location = new System.Drawing.Point(4, 22);
            this.pag_Dref.Name = "pag_Dref";
            this.pag_Dref.Size = new System.Drawing.Size(466, 181);
            this.pag_Dref.TabIndex = 3;
            this.pag_Dref.Text = "Dref";
            this.pag_Dref.UseVisualStyleBackColor = true;
            // 
            // dtg_Dref
            // 
            this.dtg_Dref.ActivateColumnSelectionOnClick = false;
            this.dtg_Dref.ActivateEnhancedCopyMode = false;
            this.dtg_Dref.ActiveDropBefore = false;
            this.dtg_Dref.AllowGridManageCopyPasteCut = false;
            this.dtg_Dref.AllowGridManageHeaderRightClick = true;
            this.dtg_Dref.AllowUserToAddRows = false;
            this.dtg_Dref.AllowUserToChangeEditionMode = false;
            this.dtg_Dref.AllowUserToDeleteRows = false;
            this.dtg_Dref.AllowUserToResizeRows = false;
            this.dtg_Dref.AutomaticSelectionOnRightClick = false;
            this.dtg_Dref.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_Dref.BreakSumPrinted = false;
            this.dtg_Dref.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Dref.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Dref.DataGridViewSumBar = null;
            this.dtg_Dref.Datasource = null;
            this.dtg_Dref.DisplayCopyOriginCell = false;
            this.dtg_Dref.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_Dref.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Dref.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Dref.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Dref.Export_Sum_Values = false;
            this.dtg_Dref.FilterBar = null;
            this.dtg_Dref.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Dref.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Dref.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Dref.Location = new System.Drawing.Point(0, 23);
            this.dtg_Dref.Name = "dtg_Dref";
            this.dtg_Dref.PermanentFilter = "";
            this.dtg_Dref.PrintRowHeaders = true;
            this.dtg_Dref.ReadOnly = true;
            this.dtg_Dref.ReportSumPrinted = false;
            vsDataGridViewRow5.Copied = false;
            vsDataGridViewRowHeaderCell5.ErrorText = "";
            vsDataGridViewRowHeaderCell5.Style = dataGridViewCellStyle10;
            vsDataGridViewRowHeaderCell5.Value = null;
            vsDataGridViewRowHeaderCell5.ValueType = typeof(object);
            vsDataGridViewRow5.HeaderCell = vsDataGridViewRowHeaderCell5;
            this.dtg_Dref.RowTemplate = vsDataGridViewRow5;
            this.dtg_Dref.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Dref.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Dref.ShowFrozenSeparationLine = true;
            this.dtg_Dref.Size = new System.Drawing.Size(466, 158);
            this.dtg_Dref.SortString = "";
            this.dtg_Dref.TabIndex = 1;
            this.dtg_Dref.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Dref.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Dref_ContextMenuShow);
            this.dtg_Dref.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Dref_SortColumn);
            this.dtg_Dref.SelectionChanged += new System.EventHandler(this.dtg_Detail_SelectionChanged);
            // 
            // grf_Dref
            // 
            this.grf_Dref.BackColor = System.Drawing.SystemColors.Control;
            this.grf_Dref.BtnBackColor = System.Drawing.Color.Gold;
            this.grf_Dref.BtnVisible = false;
            this.grf_Dref.DataGridView = this.dtg_Dref;
            this.grf_Dref.Dock = System.Windows.Forms.DockStyle.Top;
            this.grf_Dref.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("grf_Dref.Filters")));
            this.grf_Dref.Gestion_Entity = false;
            this.grf_Dref.KeySensitive = false;
            this.grf_Dref.Location = new System.Drawing.Point(0, 0);
            this.grf_Dref.Name = "grf_Dref";
            this.grf_Dref.Size = new System.Drawing.Size(466, 23);
            this.grf_Dref.TabIndex = 2;
            this.grf_Dref.FilterChanged += new System.EventHandler(this.grf_Dref_FilterChanged);
            // 
            // pag_Liens
            // 
            this.pag_Liens.Controls.Add(this.dtg_Liens);
            this.pag_Liens.Controls.Add(this.grf_Liens);
            this.pag_Liens.Location = new System.Drawing.Point(4, 22);
            this.pag_Liens.Name = "pag_Liens";
            this.pag_Liens.Size = new System.Drawing.Size(466, 181);
            this.pag_Liens.TabIndex = 4;
            this.pag_Liens.Text = "Liens";
            this.pag_Liens.UseVisualStyleBackColor = true;
            // 
            // dtg_Liens
            // 
            this.dtg_Liens.ActivateColumnSelectionOnClick = false;
            this.dtg_Liens.ActivateEnhancedCopyMode = false;
            this.dtg_Liens.ActiveDropBefore = false;
            this.dtg_Liens.AllowGridManageCopyPasteCut = false;
            this.dtg_Liens.AllowGridManageHeaderRightClick = true;
            this.dtg_Liens.AllowUserToAddRows = false;
            this.dtg_Liens.AllowUserToChangeEditionMode = false;
            this.dtg_Liens.AllowUserToDeleteRows = false;
            this.dtg_Liens.AllowUserToResizeRows = false;
            this.dtg_Liens.AutomaticSelectionOnRightClick = false;
            this.dtg_Liens.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_Liens.BreakSumPrinted = false;
            this.dtg_Liens.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Liens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Liens.DataGridViewSumBar = null;
            this.dtg_Liens.Datasource = null;
            this.dtg_Liens.DisplayCopyOriginCell = false;
            this.dtg_Liens.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_Liens.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Liens.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Liens.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Liens.Export_Sum_Values = false;
            this.dtg_Liens.FilterBar = null;
            this.dtg_Liens.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Liens.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Liens.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Liens.Location = new System.Drawing.Point(0, 23);
            this.dtg_Liens.Margin = new System.Windows.Forms.Padding(0);
            this.dtg_Liens.Name = "dtg_Liens";
            this.dtg_Liens.PermanentFilter = "";
            this.dtg_Liens.PrintRowHeaders = true;
            this.dtg_Liens.ReadOnly = true;
            this.dtg_Liens.ReportSumPrinted = false;
            vsDataGridViewRow6.Copied = false;
            vsDataGridViewRowHeaderCell6.ErrorText = "";
            vsDataGridViewRowHeaderCell6.Style = dataGridViewCellStyle11;
            vsDataGridViewRowHeaderCell6.Value = null;
            vsDataGridViewRowHeaderCell6.ValueType = typeof(object);
            vsDataGridViewRow6.HeaderCell = vsDataGridViewRowHeaderCell6;
            this.dtg_Liens.RowTemplate = vsDataGridViewRow6;
            this.dtg_Liens.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Liens.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Liens.ShowFrozenSeparationLine = true;
            this.dtg_Liens.Size = new System.Drawing.Size(466, 158);
            this.dtg_Liens.SortString = "";
            this.dtg_Liens.TabIndex = 1;
            this.dtg_Liens.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Liens.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Liens_ContextMenuShow);
            this.dtg_Liens.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Liens_SortColumn);
            this.dtg_Liens.SelectionChanged += new System.EventHandler(this.dtg_Detail_SelectionChanged);
            // 
            // grf_Liens
            // 
            this.grf_Liens.BackColor = System.Drawing.SystemColors.Control;
            this.grf_Liens.BtnBackColor = System.Drawing.Color.Gold;
            this.grf_Liens.BtnVisible = false;
            this.grf_Liens.DataGridView = this.dtg_Liens;
            this.grf_Liens.Dock = System.Windows.Forms.DockStyle.Top;
            this.grf_Liens.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("grf_Liens.Filters")));
            this.grf_Liens.Gestion_Entity = false;
            this.grf_Liens.KeySensitive = false;
            this.grf_Liens.Location = new System.Drawing.Point(0, 0);
            this.grf_Liens.Name = "grf_Liens";
            this.grf_Liens.Size = new System.Drawing.Size(466, 23);
            this.grf_Liens.TabIndex = 2;
            this.grf_Liens.FilterChanged += new System.EventHandler(this.grf_Liens_FilterChanged);
            // 
            // dtg_Detail
            // 
            this.dtg_Detail.ActivateColumnSelectionOnClick = false;
            this.dtg_Detail.ActivateEnhancedCopyMode = false;
            this.dtg_Detail.ActiveDropBefore = false;
            this.dtg_Detail.AllowGridManageCopyPasteCut = false;
            this.dtg_Detail.AllowGridManageHeaderRightClick = true;
            this.dtg_Detail.AllowUserToAddRows = false;
            this.dtg_Detail.AllowUserToChangeEditionMode = false;
            this.dtg_Detail.AllowUserToDeleteRows = false;
            this.dtg_Detail.AllowUserToResizeRows = false;
            this.dtg_Detail.AutomaticSelectionOnRightClick = false;
            this.dtg_Detail.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Detail.BreakSumPrinted = false;
            this.dtg_Detail.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Detail.DataGridViewSumBar = null;
            this.dtg_Detail.Datasource = null;
            this.dtg_Detail.DisplayCopyOriginCell = false;
            this.dtg_Detail.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dtg_Detail.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Detail.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Detail.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Detail.Export_Sum_Values = false;
            this.dtg_Detail.FilterBar = null;
            this.dtg_Detail.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Detail.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Detail.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Detail.Location = new System.Drawing.Point(0, 21);
            this.dtg_Detail.Name = "dtg_Detail";
            this.dtg_Detail.PermanentFilter = "";
            this.dtg_Detail.PrintRowHeaders = true;
            this.dtg_Detail.ReadOnly = true;
            this.dtg_Detail.ReportSumPrinted = false;
            vsDataGridViewRow7.Copied = false;
            vsDataGridViewRowHeaderCell7.ErrorText = "";
            vsDataGridViewRowHeaderCell7.Style = dataGridViewCellStyle12;
            vsDataGridViewRowHeaderCell7.Value = null;
            vsDataGridViewRowHeaderCell7.ValueType = typeof(object);
            vsDataGridViewRow7.HeaderCell = vsDataGridViewRowHeaderCell7;
            this.dtg_Detail.RowTemplate = vsDataGridViewRow7;
            this.dtg_Detail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Detail.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Detail.ShowFrozenSeparationLine = true;
            this.dtg_Detail.Size = new System.Drawing.Size(547, 182);
            this.dtg_Detail.SortString = "";
            this.dtg_Detail.TabIndex = 0;
            this.dtg_Detail.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Detail.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dtg_Detail_SortColumn);
            // 
            // txtPage
            // 
            this.txtPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtPage.Autoscaling = true;
            this.txtPage.BoxDataType = CalreVo.Controls.eTextBoxDataType.Integer;
            this.txtPage.BoxLeft = 50;
            this.txtPage.BoxText = "1";
            this.txtPage.BoxWidth = 20;
            this.txtPage.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txtPage.LabelText = "Page";
            this.txtPage.Location = new System.Drawing.Point(16, 463);
            this.txtPage.Name = "txtPage";
            this.txtPage.ShowTooltipOnText = true;
            this.txtPage.Size = new System.Drawing.Size(74, 20);
            this.txtPage.TabIndex = 3;
            this.txtPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtPage.ToolTipLButton = "";
            this.txtPage.ToolTipRButton = "";
            this.txtPage.ToolTipRButton2 = "";
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(96, 466);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(12, 13);
            this.label1.TabIndex = 14;
            this.label1.Text = "/";
            // 
            // txt_TotPage
            // 
            this.txt_TotPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txt_TotPage.Autoscaling = true;
            this.txt_TotPage.BoxDataType = CalreVo.Controls.eTextBoxDataType.Integer;
            this.txt_TotPage.BoxLeft = 0;
            this.txt_TotPage.BoxWidth = 20;
            this.txt_TotPage.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.txt_TotPage.Location = new System.Drawing.Point(114, 463);
            this.txt_TotPage.Name = "txt_TotPage";
            this.txt_TotPage.ReadOnly = true;
            this.txt_TotPage.ShowTooltipOnText = true;
            this.txt_TotPage.Size = new System.Drawing.Size(21, 20);
            this.txt_TotPage.TabIndex = 4;
            this.txt_TotPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txt_TotPage.ToolTipLButton = "";
            this.txt_TotPage.ToolTipRButton = "";
            this.txt_TotPage.ToolTipRButton2 = "";
            // 
            // btn_First
            // 
            this.btn_First.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_First.Image = global::WelvoMex.Properties.Resources.fleche_set1_First16;
            this.btn_First.Location = new System.Drawing.Point(141, 463);
            this.btn_First.Name = "btn_First";
            this.btn_First.Size = new System.Drawing.Size(21, 21);
            this.btn_First.TabIndex = 5;
            this.btn_First.UseVisualStyleBackColor = true;
            this.btn_First.Click += new System.EventHandler(this.btn_First_Click);
            // 
            // btn_Prev
            // 
            this.btn_Prev.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Prev.Image = global::WelvoMex.Properties.Resources.fleche_set1_Prev16;
            this.btn_Prev.Location = new System.Drawing.Point(166, 463);
            this.btn_Prev.Name = "btn_Prev";
            this.btn_Prev.Size = new System.Drawing.Size(21, 21);
            this.btn_Prev.TabIndex = 6;
            this.btn_Prev.UseVisualStyleBackColor = true;
            this.btn_Prev.Click += new System.EventHandler(this.btn_Prev_Click);
            // 
            // btn_Next
            // 
            this.btn_Next.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Next.Image = global::WelvoMex.Properties.Resources.fleche_set1_Next16;
            this.btn_Next.Location = new System.Drawing.Point(191, 463);
            this.btn_Next.Name = "btn_Next";
            this.btn_Next.Size = new System.Drawing.Size(21, 21);
            this.btn_Next.TabIndex = 7;
            this.btn_Next.UseVisualStyleBackColor = true;
            this.btn_Next.Click += new System.EventHandler(this.btn_Next_Click);
            // 
            // btn_Last
            // 
            this.btn_Last.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Last.Image = global::WelvoMex.Properties.Resources.fleche_set1_Last16;
            this.btn_Last.Location = new System.Drawing.Point(216, 463);
            this.btn_Last.Name = "btn_Last";
            this.btn_Last.Size = new System.Drawing.Size(21, 21);
            this.btn_Last.TabIndex = 8;
            this.btn_Last.UseVisualStyleBackColor = true;
            this.btn_Last.Click += new System.EventHandler(this.btn_Last_Click);
            // 
            // lbl_Totaux
            // 
            this.lbl_Totaux.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lbl_Totaux.AutoSize = true;
            this.lbl_Totaux.Location = new System.Drawing.Point(243, 467);
            this.lbl_Totaux.Name = "lbl_Totaux";
            this.lbl_Totaux.Size = new System.Drawing.Size(0, 13);
            this.lbl_Totaux.TabIndex = 15;
            // 
            // frm_Visualiser_Traitements
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1049, 524);
            this.Controls.Add(this.lbl_Totaux);
            this.Controls.Add(this.btn_Last);
            this.Controls.Add(this.btn_Next);
            this.Controls.Add(this.btn_Prev);
            this.Controls.Add(this.btn_First);
            this.Controls.Add(this.txt_TotPage);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtPage);
            this.Controls.Add(this.Split_Grilles);
            this.Controls.Add(this.chkAIntegrer);
            this.Controls.Add(this.chk_EnErreur);
            this.Controls.Add(this.rdo_Modifier);
            this.Controls.Add(this.rdo_Tous);
            this.Controls.Add(this.txt_Code_ERP);
            this.Controls.Add(this.btn_Visu_Historiques);
            this.Controls.Add(this.btn_Demandes);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(1065, 563);
            this.Name = "frm_Visualiser_Traitements";
            this.Text = "Visualiser les traitements";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.frm_Visualiser_Traitements_Load);
            this.Resize += new System.EventHandler(this.frm_Visualiser_Traitements_Resize);
            this.Split_Grilles.Panel1.ResumeLayout(false);
            this.Split_Grilles.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Split_Grilles)).EndInit();
            this.Split_Grilles.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Traitements)).EndInit();
            this.split_Detail.Panel1.ResumeLayout(false);
            this.split_Detail.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.split_Detail)).EndInit();
            this.split_Detail.ResumeLayout(false);
            this.tab_Details.ResumeLayout(false);
            this.pag_Taches.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Taches)).EndInit();
            this.pag_IP.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_IP)).EndInit();
            this.pag_Entites.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Entites)).EndInit();
            this.pag_Dref.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Dref)).EndInit();
            this.pag_Liens.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Liens)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Detail)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btn_Fermer;
        private System.Windows.Forms.Button btn_Demandes;
        private System.Windows.Forms.Button btn_Visu_Historiques;
        private CalreVo.Controls.VSTextBox txt_Code_ERP;
        private System.Windows.Forms.RadioButton rdo_Modifier;
        private System.Windows.Forms.RadioButton rdo_Tous;
        private CalreVo.Controls.VSCheckBox chk_EnErreur;
        private CalreVo.Controls.VSCheckBox chkAIntegrer;
        private System.Windows.Forms.SplitContainer Split_Grilles;
        private CalreVo.Controls.VSDataGridView dtg_Traitements;
        private CalreVo.Controls.VSDataGridViewFilterBar dgf_Traitements;
        private System.Windows.Forms.SplitContainer split_Detail;
        private System.Windows.Forms.TabControl tab_Details;
        private System.Windows.Forms.TabPage pag_Taches;
        private CalreVo.Controls.VSDataGridView dtg_Taches;
        private CalreVo.Controls.VSDataGridViewFilterBar grf_Taches;
        private System.Windows.Forms.TabPage pag_IP;
        private CalreVo.Controls.VSDataGridView dtg_IP;
        private CalreVo.Controls.VSDataGridViewFilterBar grf_IP;
        private System.Windows.Forms.TabPage pag_Entites;
        private CalreVo.Controls.VSDataGridView dtg_Entites;
        private CalreVo.Controls.VSDataGridViewFilterBar grf_Entites;
        private System.Windows.Forms.TabPage pag_Dref;
        private CalreVo.Controls.VSDataGridView dtg_Dref;
        private CalreVo.Controls.VSDataGridViewFilterBar grf_Dref;
        private System.Windows.Forms.TabPage pag_Liens;
        private CalreVo.Controls.VSDataGridView dtg_Liens;
        private CalreVo.Controls.VSDataGridViewFilterBar grf_Liens;
        private CalreVo.Controls.VSDataGridView dtg_Detail;
        private CalreVo.Controls.VSTextBox txtPage;
        private System.Windows.Forms.Label label1;
        private CalreVo.Controls.VSTextBox txt_TotPage;
        private System.Windows.Forms.Button btn_First;
        private System.Windows.Forms.Button btn_Prev;
        private System.Windows.Forms.Button btn_Next;
        private System.Windows.Forms.Button btn_Last;
        private System.Windows.Forms.Label lbl_Totaux;
    }
}
