namespace WelvoMex {
    partial class frm_Sessions {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Sessions));
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.lbl_Lib_Sessions = new System.Windows.Forms.Label();
            this.btn_Ok = new System.Windows.Forms.Button();
            this.dgf_Session = new CalreVo.Controls.VSDataGridViewFilterBar();
            this.dtg_Sessions = new CalreVo.Controls.VSDataGridView();
            this.bindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.btn_Epurer_Sessions = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Sessions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).BeginInit();
            this.SuspendLayout();
            // 
            // lbl_Lib_Sessions
            // 
            this.lbl_Lib_Sessions.AutoSize = true;
            this.lbl_Lib_Sessions.Location = new System.Drawing.Point(12, 9);
            this.lbl_Lib_Sessions.Name = "lbl_Lib_Sessions";
            this.lbl_Lib_Sessions.Size = new System.Drawing.Size(92, 13);
            this.lbl_Lib_Sessions.TabIndex = 2;
            this.lbl_Lib_Sessions.Text = "Liste des sessions";
            // 
            // btn_Ok
            // 
            this.btn_Ok.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ok.Location = new System.Drawing.Point(852, 394);
            this.btn_Ok.Name = "btn_Ok";
            this.btn_Ok.Size = new System.Drawing.Size(75, 23);
            this.btn_Ok.TabIndex = 2;
            this.btn_Ok.Text = "Fermer";
            this.btn_Ok.UseVisualStyleBackColor = true;
            this.btn_Ok.Click += new System.EventHandler(this.btn_Ok_Click);
            // 
            // dgf_Session
            // 
            this.dgf_Session.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dgf_Session.BtnBackColor = System.Drawing.Color.Gold;
            this.dgf_Session.BtnVisible = true;
            this.dgf_Session.DataGridView = this.dtg_Sessions;
            this.dgf_Session.Filters = ((System.Collections.Generic.IDictionary<int, string>)(resources.GetObject("dgf_Session.Filters")));
            this.dgf_Session.Gestion_Entity = true;
            this.dgf_Session.KeySensitive = false;
            this.dgf_Session.Location = new System.Drawing.Point(12, 29);
            this.dgf_Session.Name = "dgf_Session";
            this.dgf_Session.Size = new System.Drawing.Size(915, 23);
            this.dgf_Session.TabIndex = 0;
            this.dgf_Session.FilterChanging += new System.ComponentModel.CancelEventHandler(this.dgf_Session_FilterChanging);
            this.dgf_Session.FilterChanged += new System.EventHandler(this.dgf_Session_FilterChanged);
            // 
            // dtg_Sessions
            // 
            this.dtg_Sessions.ActivateColumnSelectionOnClick = false;
            this.dtg_Sessions.ActivateEnhancedCopyMode = false;
            this.dtg_Sessions.ActiveDropBefore = false;
            this.dtg_Sessions.AllowGridManageCopyPasteCut = false;
            this.dtg_Sessions.AllowGridManageHeaderRightClick = true;
            this.dtg_Sessions.AllowUserToAddRows = false;
            this.dtg_Sessions.AllowUserToChangeEditionMode = false;
            this.dtg_Sessions.AllowUserToDeleteRows = false;
            this.dtg_Sessions.AllowUserToResizeRows = false;
            this.dtg_Sessions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.dtg_Sessions.AutomaticSelectionOnRightClick = false;
            this.dtg_Sessions.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders;
            this.dtg_Sessions.BreakSumPrinted = false;
            this.dtg_Sessions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Sessions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Sessions.DataGridViewSumBar = null;
            this.dtg_Sessions.Datasource = null;
            this.dtg_Sessions.DisplayCopyOriginCell = false;
            this.dtg_Sessions.DropAfterLineColor = System.Drawing.Color.FromArgb(255, 0, 0);
            this.dtg_Sessions.DropBeforeLineColor = System.Drawing.Color.FromArgb(0, 255, 0);
            this.dtg_Sessions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Sessions.Export_Sum_Values = false;
            this.dtg_Sessions.FilterBar = null;
            this.dtg_Sessions.FirstDisplayedScrollingRowIndex = -1;
            this.dtg_Sessions.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Sessions.FrozenSeparationLineWidth = 2;
            this.dtg_Sessions.Location = new System.Drawing.Point(12, 52);
            this.dtg_Sessions.Name = "dtg_Sessions";
            this.dtg_Sessions.PermanentFilter = "";
            this.dtg_Sessions.PrintRowHeaders = true;
            this.dtg_Sessions.ReadOnly = true;
            this.dtg_Sessions.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.dtg_Sessions.RowTemplate = vsDataGridViewRow1;
            this.dtg_Sessions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dtg_Sessions.SeuilBasculeBeforeAfter = 50;
            this.dtg_Sessions.ShowFrozenSeparationLine = true;
            this.dtg_Sessions.Size = new System.Drawing.Size(915, 327);
            this.dtg_Sessions.SortString = "";
            this.dtg_Sessions.TabIndex = 1;
            this.dtg_Sessions.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.dtg_Sessions.DoubleClick += new CalreVo.Controls.VSCellPositionEventHandler(this.dtg_Sessions_DoubleClick);
            this.dtg_Sessions.ContextMenuShow += new CalreVo.Controls.VSDataGridView.ContextMenuShowEventHandler(this.dtg_Sessions_ContextMenuShow);
            // 
            // btn_Epurer_Sessions
            // 
            this.btn_Epurer_Sessions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Epurer_Sessions.Location = new System.Drawing.Point(12, 394);
            this.btn_Epurer_Sessions.Name = "btn_Epurer_Sessions";
            this.btn_Epurer_Sessions.Size = new System.Drawing.Size(228, 23);
            this.btn_Epurer_Sessions.TabIndex = 3;
            this.btn_Epurer_Sessions.Text = "Epurer la base des sessions";
            this.btn_Epurer_Sessions.UseVisualStyleBackColor = true;
            this.btn_Epurer_Sessions.Click += new System.EventHandler(this.btn_Epurer_Sessions_Click);
            // 
            // frm_Sessions
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(938, 429);
            this.Controls.Add(this.btn_Epurer_Sessions);
            this.Controls.Add(this.btn_Ok);
            this.Controls.Add(this.dgf_Session);
            this.Controls.Add(this.lbl_Lib_Sessions);
            this.Controls.Add(this.dtg_Sessions);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Sessions";
            this.Text = "Liste des sessions de travail";
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Sessions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private CalreVo.Controls.VSDataGridView dtg_Sessions;
        private System.Windows.Forms.Label lbl_Lib_Sessions;
        private CalreVo.Controls.VSDataGridViewFilterBar dgf_Session;
        private System.Windows.Forms.Button btn_Ok;
        private System.Windows.Forms.BindingSource bindingSource1;
        private System.Windows.Forms.Button btn_Epurer_Sessions;
    }
}
