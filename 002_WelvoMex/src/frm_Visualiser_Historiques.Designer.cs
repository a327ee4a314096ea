namespace WelvoMex
{
    partial class frm_Visualiser_Historiques
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Historiques));
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow2 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell2 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.uscVSDataGridViewFilterBar = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.dgwHistorique = new CalreVo.Controls.VSDataGridView();
            this.btnFermer = new System.Windows.Forms.Button();
            this.cboTypeHistorique = new CalreVo.Controls.VSComboBox();
            this.cboEnvironnements = new CalreVo.Controls.VSComboBox();
            this.dgwModifications = new CalreVo.Controls.VSDataGridView();
            this.txtNbreLignes = new CalreVo.Controls.VSTextBox();
            this.btnRecherche = new System.Windows.Forms.Button();
            this.btnDernierePage = new System.Windows.Forms.Button();
            this.btnPremierePage = new System.Windows.Forms.Button();
            this.btnEnArriere = new System.Windows.Forms.Button();
            this.btnEnavant = new System.Windows.Forms.Button();
            this.txtCurrentPage = new CalreVo.Controls.VSTextBox();
            this.lblSeparateurPage = new System.Windows.Forms.Label();
            this.txtPage = new CalreVo.Controls.VSTextBox();
            ((System.ComponentModel.ISupportInitialize)(this.dgwHistorique)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgwModifications)).BeginInit();
            this.SuspendLayout();
            // 
            // uscVSDataGridViewFilterBar
            // 
            this.uscVSDataGridViewFilterBar.BtnBackColor = System.Drawing.Color.Gold;
            this.uscVSDataGridViewFilterBar.BtnVisible = true;
            this.uscVSDataGridViewFilterBar.DataGridView = null;
            this.uscVSDataGridViewFilterBar.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject(ResourceStringDecoder.LookupString(23974))));
            this.uscVSDataGridViewFilterBar.Gestion_Entity = true;
            this.uscVSDataGridViewFilterBar.KeySensitive = false;
            this.uscVSDataGridViewFilterBar.Location = new System.Drawing.Point(12, 78);
            this.uscVSDataGridViewFilterBar.Name = ResourceStringDecoder.LookupString(23951);
            this.uscVSDataGridViewFilterBar.Size = new System.Drawing.Size(544, 24);
            this.uscVSDataGridViewFilterBar.TabIndex = 2;
            this.uscVSDataGridViewFilterBar.FilterChanged += new System.EventHandler(this.uscVSDataGridViewFilterBar_FilterChanged);
            // 
            // dgwHistorique
            // 
            this.dgwHistorique.ActivateColumnSelectionOnClick = false;
            this.dgwHistorique.ActivateEnhancedCopyMode = false;
            this.dgwHistorique.ActiveDropBefore = false;
            this.dgwHistorique.AllowGridManageCopyPasteCut = false;
            this.dgwHistorique.AllowGridManageHeaderRightClick = true;
            this.dgwHistorique.AllowUserToAddRows = false;
            this.dgwHistorique.AllowUserToChangeEditionMode = false;
            this.dgwHistorique.AllowUserToDeleteRows = false;
            this.dgwHistorique.AllowUserToResizeRows = false;
            this.dgwHistorique.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)));
            this.dgwHistorique.AutomaticSelectionOnRightClick = false;
            this.dgwHistorique.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dgwHistorique.BreakSumPrinted = false;
            this.dgwHistorique.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dgwHistorique.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgwHistorique.DataGridViewSumBar = null;
            this.dgwHistorique.Datasource = null;
            this.dgwHistorique.DisplayCopyOriginCell = false;
            this.dgwHistorique.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dgwHistorique.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dgwHistorique.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgwHistorique.Export_Sum_Values = false;
            this.dgwHistorique.FilterBar = null;
            this.dgwHistorique.FirstDisplayedScrollingRowIndex = -1;
            this.dgwHistorique.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dgwHistorique.FrozenSeparationLineWidth = ((short)(2));
            this.dgwHistorique.Location = new System.Drawing.Point(12, 105);
            this.dgwHistorique.Name = ResourceStringDecoder.LookupString(23964);
            this.dgwHistorique.PermanentFilter = "";
            this.dgwHistorique.PrintRowHeaders = true;
            this.dgwHistorique.ReadOnly = true;
            this.dgwHistorique.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dgwHistorique.RowTemplate = vsDataGridViewRow1;
            this.dgwHistorique.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgwHistorique.SeuilBasculeBeforeAfter = ((short)(50));
            this.dgwHistorique.ShowFrozenSeparationLine = true;
            this.dgwHistorique.Size = new System.Drawing.Size(544, 320);
            this.dgwHistorique.SortString = "";
            this.dgwHistorique.TabIndex = 3;
            this.dgwHistorique.TitleFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dgwHistorique.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.dgwEvenements_DoubleClick);
            this.dgwHistorique.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dgwHistorique_ContextMenuShow);
            this.dgwHistorique.SortColumn += new CalreVo.Controls.VSDataGridView.SortColumnEventHandler(this.dgwHistorique_SortColumn);
            this.dgwHistorique.SelectionChanged += new System.EventHandler(this.dgwModifications_FireRowEnter);
            // 
            // btnFermer
            // 
            this.btnFermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFermer.Location = new System.Drawing.Point(1044, 461);
            this.btnFermer.Name = ResourceStringDecoder.LookupString(23932);
            this.btnFermer.Size = new System.Drawing.Size(75, 23);
            this.btnFermer.TabIndex = 5;
            this.btnFermer.Text = ResourceStringDecoder.LookupString(23874);
            this.btnFermer.UseVisualStyleBackColor = true;
            this.btnFermer.Click += new System.EventHandler(this.btnFermer_Click);
            // 
            // cboTypeHistorique
            // 
            this.cboTypeHistorique.BoxWidth = 200;
            this.cboTypeHistorique.DropDownHeight = 106;
            this.cboTypeHistorique.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTypeHistorique.DropDownWidth = 200;
            this.cboTypeHistorique.ImageList = null;
            this.cboTypeHistorique.Item0ForeColor = System.Drawing.Color.Blue;
            this.cboTypeHistorique.ItemImageMethodSelection = ((CalreVo.Controls.eItemImageMethodSelection)(0));
            this.cboTypeHistorique.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F);
            this.cboTypeHistorique.LabelText = ResourceStringDecoder.LookupString(23899);
            this.cboTypeHistorique.Location = new System.Drawing.Point(12, 49);
            this.cboTypeHistorique.Name = ResourceStringDecoder.LookupString(24239);
            this.cboTypeHistorique.SelectedKey = null;
            this.cboTypeHistorique.Size = new System.Drawing.Size(392, 23);
            this.cboTypeHistorique.TabIndex = 1;
            this.cboTypeHistorique.SelectedIndexChanged += new System.EventHandler(this.cboTypeHistorique_SelectedIndexChanged);
            // 
            // cboEnvironnements
            // 
            this.cboEnvironnements.BoxWidth = 400;
            this.cboEnvironnements.DropDownHeight = 106;
            this.cboEnvironnements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboEnvironnements.DropDownWidth = 400;
            this.cboEnvironnements.ImageList = null;
            this.cboEnvironnements.Item0ForeColor = System.Drawing.Color.Blue;
            this.cboEnvironnements.ItemImageMethodSelection = ((CalreVo.Controls.eItemImageMethodSelection)(0));
            this.cboEnvironnements.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F);
            this.cboEnvironnements.LabelText = ResourceStringDecoder.LookupString(24213);
            this.cboEnvironnements.Location = new System.Drawing.Point(12, 12);
            this.cboEnvironnements.Name = ResourceStringDecoder.LookupString(20602);
            this.cboEnvironnements.SelectedKey = null;
            this.cboEnvironnements.Size = new System.Drawing.Size(592, 23);
            this.cboEnvironnements.TabIndex = 0;
            this.cboEnvironnements.SelectedIndexChanged += new System.EventHandler(this.cboEnvironnements_SelectedIndexChanged);
            // 
            // dgwModifications
            // 
            this.dgwModifications.ActivateColumnSelectionOnClick = false;
            this.dgwModifications.ActivateEnhancedCopyMode = false;
            this.dgwModifications.ActiveDropBefore = false;
            this.dgwModifications.AllowGridManageCopyPasteCut = false;
            this.dgwModifications.AllowGridManageHeaderRightClick = true;
            this.dgwModifications.AllowUserToAddRows = false;
            this.dgwModifications.AllowUserToChangeEditionMode = false;
            this.dgwModifications.AllowUserToDeleteRows = false;
            this.dgwModifications.AllowUserToResizeRows = false;
            this.dgwModifications.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgwModifications.AutomaticSelectionOnRightClick = false;
            this.dgwModifications.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dgwModifications.BreakSumPrinted = false;
            this.dgwModifications.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dgwModifications.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgwModifications.DataGridViewSumBar = null;
            this.dgwModifications.Datasource = null;
            this.dgwModifications.DisplayCopyOriginCell = false;
            this.dgwModifications.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dgwModifications.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dgwModifications.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dgwModifications.Export_Sum_Values = false;
            this.dgwModifications.FilterBar = null;
            this.dgwModifications.FirstDisplayedScrollingRowIndex = -1;
            this.dgwModifications.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dgwModifications.FrozenSeparationLineWidth = ((short)(2));
            this.dgwModifications.Location = new System.Drawing.Point(560, 105);
            this.dgwModifications.Name = ResourceStringDecoder.LookupString(21611);
            this.dgwModifications.PermanentFilter = "";
            this.dgwModifications.PrintRowHeaders = true;
            this.dgwModifications.ReadOnly = true;
            this.dgwModifications.ReportSumPrinted = false;
            vsDataGridViewRow2.Copied = false;
            vsDataGridViewRowHeaderCell2.ErrorText = "";
            vsDataGridViewRowHeaderCell2.Style = dataGridViewCellStyle2;
            vsDataGridViewRowHeaderCell2.Value = null;
            vsDataGridViewRowHeaderCell2.ValueType = typeof(object);
            vsDataGridViewRow2.HeaderCell = vsDataGridViewRowHeaderCell2;
            this.dgwModifications.RowTemplate = vsDataGridViewRow2;
            this.dgwModifications.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgwModifications.SeuilBasculeBeforeAfter = ((short)(50));
            this.dgwModifications.ShowFrozenSeparationLine = true;
            this.dgwModifications.Size = new System.Drawing.Size(559, 320);
            this.dgwModifications.SortString = "";
            this.dgwModifications.TabIndex = 4;
            this.dgwModifications.TitleFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // txtNbreLignes
            // 
            this.txtNbreLignes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtNbreLignes.Autoscaling = true;
            this.txtNbreLignes.BoxDataType = ((CalreVo.Controls.eTextBoxDataType)(1));
            this.txtNbreLignes.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F);
            this.txtNbreLignes.Location = new System.Drawing.Point(261, 431);
            this.txtNbreLignes.Name = ResourceStringDecoder.LookupString(21604);
            this.txtNbreLignes.ReadOnly = true;
            this.txtNbreLignes.ShowTooltipOnText = true;
            this.txtNbreLignes.Size = new System.Drawing.Size(295, 20);
            this.txtNbreLignes.TabIndex = 6;
            this.txtNbreLignes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtNbreLignes.ToolTipLButton = "";
            this.txtNbreLignes.ToolTipRButton = "";
            this.txtNbreLignes.ToolTipRButton2 = "";
            // 
            // btnRecherche
            // 
            this.btnRecherche.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnRecherche.Location = new System.Drawing.Point(12, 461);
            this.btnRecherche.Name = ResourceStringDecoder.LookupString(21581);
            this.btnRecherche.Size = new System.Drawing.Size(201, 23);
            this.btnRecherche.TabIndex = 12;
            this.btnRecherche.Text = ResourceStringDecoder.LookupString(21592);
            this.btnRecherche.UseVisualStyleBackColor = true;
            this.btnRecherche.Click += new System.EventHandler(this.btnRecherche_Click);
            // 
            // btnDernierePage
            // 
            this.btnDernierePage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnDernierePage.Image = global::WelvoMex.Properties.Resources.fleche_set1_Last16;
            this.btnDernierePage.Location = new System.Drawing.Point(234, 429);
            this.btnDernierePage.Name = ResourceStringDecoder.LookupString(21938);
            this.btnDernierePage.Size = new System.Drawing.Size(21, 21);
            this.btnDernierePage.TabIndex = 27;
            this.btnDernierePage.UseVisualStyleBackColor = true;
            this.btnDernierePage.Click += new System.EventHandler(this.btnDernierePage_Click);
            // 
            // btnPremierePage
            // 
            this.btnPremierePage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnPremierePage.Image = global::WelvoMex.Properties.Resources.fleche_set1_Next16;
            this.btnPremierePage.Location = new System.Drawing.Point(209, 429);
            this.btnPremierePage.Name = ResourceStringDecoder.LookupString(21901);
            this.btnPremierePage.Size = new System.Drawing.Size(21, 21);
            this.btnPremierePage.TabIndex = 26;
            this.btnPremierePage.UseVisualStyleBackColor = true;
            this.btnPremierePage.Click += new System.EventHandler(this.btnPremierePage_Click);
            // 
            // btnEnArriere
            // 
            this.btnEnArriere.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEnArriere.Image = global::WelvoMex.Properties.Resources.fleche_set1_Prev16;
            this.btnEnArriere.Location = new System.Drawing.Point(184, 429);
            this.btnEnArriere.Name = ResourceStringDecoder.LookupString(21892);
            this.btnEnArriere.Size = new System.Drawing.Size(21, 21);
            this.btnEnArriere.TabIndex = 25;
            this.btnEnArriere.UseVisualStyleBackColor = true;
            this.btnEnArriere.Click += new System.EventHandler(this.btnEnArriere_Click);
            // 
            // btnEnavant
            // 
            this.btnEnavant.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnEnavant.Image = global::WelvoMex.Properties.Resources.fleche_set1_First16;
            this.btnEnavant.Location = new System.Drawing.Point(159, 429);
            this.btnEnavant.Name = ResourceStringDecoder.LookupString(21919);
            this.btnEnavant.Size = new System.Drawing.Size(21, 21);
            this.btnEnavant.TabIndex = 24;
            this.btnEnavant.UseVisualStyleBackColor = true;
            this.btnEnavant.Click += new System.EventHandler(this.btnEnavant_Click);
            // 
            // txtCurrentPage
            // 
            this.txtCurrentPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtCurrentPage.Autoscaling = true;
            this.txtCurrentPage.BoxDataType = ((CalreVo.Controls.eTextBoxDataType)(1));
            this.txtCurrentPage.BoxLeft = 0;
            this.txtCurrentPage.BoxWidth = 40;
            this.txtCurrentPage.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F);
            this.txtCurrentPage.Location = new System.Drawing.Point(112, 429);
            this.txtCurrentPage.Name = ResourceStringDecoder.LookupString(21988);
            this.txtCurrentPage.ReadOnly = true;
            this.txtCurrentPage.ShowTooltipOnText = true;
            this.txtCurrentPage.Size = new System.Drawing.Size(41, 20);
            this.txtCurrentPage.TabIndex = 23;
            this.txtCurrentPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtCurrentPage.ToolTipLButton = "";
            this.txtCurrentPage.ToolTipRButton = "";
            this.txtCurrentPage.ToolTipRButton2 = "";
            // 
            // lblSeparateurPage
            // 
            this.lblSeparateurPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblSeparateurPage.AutoSize = true;
            this.lblSeparateurPage.Location = new System.Drawing.Point(94, 432);
            this.lblSeparateurPage.Name = ResourceStringDecoder.LookupString(22000);
            this.lblSeparateurPage.Size = new System.Drawing.Size(12, 13);
            this.lblSeparateurPage.TabIndex = 28;
            this.lblSeparateurPage.Text = ResourceStringDecoder.LookupString(21961);
            // 
            // txtPage
            // 
            this.txtPage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtPage.Autoscaling = true;
            this.txtPage.BoxDataType = ((CalreVo.Controls.eTextBoxDataType)(1));
            this.txtPage.BoxLeft = 50;
            this.txtPage.BoxText = ResourceStringDecoder.LookupString(21963);
            this.txtPage.BoxWidth = 20;
            this.txtPage.LabelFont = new System.Drawing.Font(ResourceStringDecoder.LookupString(24045), 8.25F);
            this.txtPage.LabelText = ResourceStringDecoder.LookupString(21965);
            this.txtPage.Location = new System.Drawing.Point(14, 429);
            this.txtPage.Name = ResourceStringDecoder.LookupString(21952);
            this.txtPage.ShowTooltipOnText = true;
            this.txtPage.Size = new System.Drawing.Size(74, 20);
            this.txtPage.TabIndex = 22;
            this.txtPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtPage.ToolTipLButton = "";
            this.txtPage.ToolTipRButton = "";
            this.txtPage.ToolTipRButton2 = "";
            // 
            // frm_Visualiser_Historiques
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1131, 496);
            this.Controls.Add(this.btnDernierePage);
            this.Controls.Add(this.btnPremierePage);
            this.Controls.Add(this.btnEnArriere);
            this.Controls.Add(this.btnEnavant);
            this.Controls.Add(this.txtCurrentPage);
            this.Controls.Add(this.lblSeparateurPage);
            this.Controls.Add(this.txtPage);
            this.Controls.Add(this.btnRecherche);
            this.Controls.Add(this.txtNbreLignes);
            this.Controls.Add(this.dgwModifications);
            this.Controls.Add(this.cboEnvironnements);
            this.Controls.Add(this.cboTypeHistorique);
            this.Controls.Add(this.btnFermer);
            this.Controls.Add(this.uscVSDataGridViewFilterBar);
            this.Controls.Add(this.dgwHistorique);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject(ResourceStringDecoder.LookupString(21976))));
            this.MinimumSize = new System.Drawing.Size(986, 527);
            this.Name = ResourceStringDecoder.LookupString(21822);
            this.Text = ResourceStringDecoder.LookupString(21780);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frm_Visualiser_Historiques_FormClosing);
            this.Shown += new System.EventHandler(this.frm_Visualiser_Historiques_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.dgwHistorique)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgwModifications)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private CalreVo.Controls.VSDataGridViewFilterBar uscVSDataGridViewFilterBar;
        private CalreVo.Controls.VSDataGridView dgwHistorique;
        private System.Windows.Forms.Button btnFermer;
        private CalreVo.Controls.VSComboBox cboTypeHistorique;
        private CalreVo.Controls.VSComboBox cboEnvironnements;
        private CalreVo.Controls.VSDataGridView dgwModifications;
        private CalreVo.Controls.VSTextBox txtNbreLignes;
        private System.Windows.Forms.Button btnRecherche;
        private System.Windows.Forms.Button btnDernierePage;
        private System.Windows.Forms.Button btnPremierePage;
        private System.Windows.Forms.Button btnEnArriere;
        private System.Windows.Forms.Button btnEnavant;
        private CalreVo.Controls.VSTextBox txtCurrentPage;
        private System.Windows.Forms.Label lblSeparateurPage;
        private CalreVo.Controls.VSTextBox txtPage;
    }
}
