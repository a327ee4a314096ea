namespace WelvoMex
{
    partial class frm_Sessions_Actions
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Sessions_Actions));
            this.btn_Fermer = new System.Windows.Forms.Button();
            this.dtg_Actions = new CalreVo.Controls.VSDataGridView();
            this.dgf_Actions = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.lbl_Lib_Sessions = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Actions)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_Fermer
            // 
            this.btn_Fermer.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Fermer.Location = new System.Drawing.Point(653, 328);
            this.btn_Fermer.Name = "btn_Fermer";
            this.btn_Fermer.Size = new System.Drawing.Size(75, 23);
            this.btn_Fermer.TabIndex = 2;
            this.btn_Fermer.Text = "Fermer";
            this.btn_Fermer.UseVisualStyleBackColor = true;
            this.btn_Fermer.Click += new System.EventHandler(this.btn_Fermer_Click);
            // 
            // dtg_Actions
            // 
            this.dtg_Actions.ActivateColumnSelectionOnClick = false;
            this.dtg_Actions.ActivateEnhancedCopyMode = false;
            this.dtg_Actions.ActiveDropBefore = false;
            this.dtg_Actions.AllowGridManageCopyPasteCut = false;
            this.dtg_Actions.AllowGridManageHeaderRightClick = true;
            this.dtg_Actions.AllowUserToAddRows = false;
            this.dtg_Actions.AllowUserToChangeEditionMode = false;
            this.dtg_Actions.AllowUserToDeleteRows = false;
            this.dtg_Actions.AllowUserToResizeRows = false;
            this.dtg_Actions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dtg_Actions.AutomaticSelectionOnRightClick = false;
            this.dtg_Actions.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_Actions.BreakSumPrinted = false;
            this.dtg_Actions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Actions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Actions.DataGridViewSumBar = null;
            this.dtg_Actions.Datasource = null;
            this.dtg_Actions.DisplayCopyOriginCell = false;
            this.dtg_Actions.DropAfterLineColor = System.Drawing.Color.FromArgb(255, 0, 0);
            this.dtg_Actions.DropBeforeLineColor = System.Drawing.Color.FromArgb(0, 255, 0);
            this.dtg_Actions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Actions.Export_Sum_Values = false;
            this.dtg_Actions.FilterBar = null;
            this.dtg_Actions.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Actions.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Actions.FrozenSeparationLineWidth = 2;
            this.dtg_Actions.Location = new System.Drawing.Point(12, 63);
            this.dtg_Actions.Name = "dtg_Actions";
            this.dtg_Actions.PermanentFilter = "";
            this.dtg_Actions.PrintRowHeaders = true;
            this.dtg_Actions.ReadOnly = true;
            this.dtg_Actions.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dtg_Actions.RowTemplate = vsDataGridViewRow1;
            this.dtg_Actions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Actions.SeuilBasculeBeforeAfter = 50;
            this.dtg_Actions.ShowFrozenSeparationLine = true;
            this.dtg_Actions.Size = new System.Drawing.Size(716, 249);
            this.dtg_Actions.SortString = "";
            this.dtg_Actions.TabIndex = 1;
            this.dtg_Actions.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.dtg_Actions.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.dtg_Actions_DoubleClick);
            this.dtg_Actions.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Actions_ContextMenuShow);
            // 
            // dgf_Actions
            // 
            this.dgf_Actions.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dgf_Actions.BtnBackColor = System.Drawing.Color.Gold;
            this.dgf_Actions.BtnVisible = true;
            this.dgf_Actions.DataGridView = this.dtg_Actions;
            this.dgf_Actions.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("dgf_Actions.Filters")));
            this.dgf_Actions.Gestion_Entity = true;
            this.dgf_Actions.KeySensitive = false;
            this.dgf_Actions.Location = new System.Drawing.Point(12, 40);
            this.dgf_Actions.Name = "dgf_Actions";
            this.dgf_Actions.Size = new System.Drawing.Size(716, 23);
            this.dgf_Actions.TabIndex = 0;
            // 
            // lbl_Lib_Sessions
            // 
            this.lbl_Lib_Sessions.AutoSize = true;
            this.lbl_Lib_Sessions.Location = new System.Drawing.Point(12, 9);
            this.lbl_Lib_Sessions.Name = "lbl_Lib_Sessions";
            this.lbl_Lib_Sessions.Size = new System.Drawing.Size(264, 13);
            this.lbl_Lib_Sessions.TabIndex = 4;
            this.lbl_Lib_Sessions.Text = "Liste des environnements modifiées dans une sessions";
            // 
            // frm_Sessions_Actions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(740, 363);
            this.Controls.Add(this.lbl_Lib_Sessions);
            this.Controls.Add(this.dgf_Actions);
            this.Controls.Add(this.dtg_Actions);
            this.Controls.Add(this.btn_Fermer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Sessions_Actions";
            this.Text = "Liste des environnements ";
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Actions)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Button btn_Fermer;
        private CalreVo.Controls.VSDataGridView dtg_Actions;
        private CalreVo.Controls.VSDataGridViewFilterBar dgf_Actions;
        private System.Windows.Forms.Label lbl_Lib_Sessions;
    }
}
