namespace WelvoMex
{
    partial class frm_Visualiser_Session
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow2 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell2 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow3 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell3 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow4 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell4 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Visualiser_Session));
            this.dtg_Sessions = new CalreVo.Controls.VSDataGridView();
            this.lbl_Lib_Sessions = new System.Windows.Forms.Label();
            this.vsDataGridView1 = new CalreVo.Controls.VSDataGridView();
            this.vsDataGridView2 = new CalreVo.Controls.VSDataGridView();
            this.lbl_Environnements = new System.Windows.Forms.Label();
            this.lbl_Actions = new System.Windows.Forms.Label();
            this.lbl_Traitemements = new System.Windows.Forms.Label();
            this.vsDataGridView3 = new CalreVo.Controls.VSDataGridView();
            this.btn_Rechercher = new CalreVo.Controls.VSTextBox();
            this.btn_OK = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Sessions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView3)).BeginInit();
            this.SuspendLayout();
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
            this.dtg_Sessions.AutomaticSelectionOnRightClick = false;
            this.dtg_Sessions.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dtg_Sessions.BreakSumPrinted = false;
            this.dtg_Sessions.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dtg_Sessions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dtg_Sessions.DataGridViewSumBar = null;
            this.dtg_Sessions.Datasource = null;
            this.dtg_Sessions.DisplayCopyOriginCell = false;
            this.dtg_Sessions.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.dtg_Sessions.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.dtg_Sessions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.dtg_Sessions.Export_Sum_Values = false;
            this.dtg_Sessions.FilterBar = null;
            this.dtg_Sessions.FirstDisplayedScrollingRowIndex = ((object)(-1));
            this.dtg_Sessions.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.dtg_Sessions.FrozenSeparationLineWidth = ((short)(2));
            this.dtg_Sessions.Location = new System.Drawing.Point(14, 75);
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
            this.dtg_Sessions.SeuilBasculeBeforeAfter = ((short)(50));
            this.dtg_Sessions.ShowFrozenSeparationLine = true;
            this.dtg_Sessions.Size = new System.Drawing.Size(240, 231);
            this.dtg_Sessions.SortString = "";
            this.dtg_Sessions.TabIndex = 0;
            this.dtg_Sessions.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // lbl_Lib_Sessions
            // 
            this.lbl_Lib_Sessions.AutoSize = true;
            this.lbl_Lib_Sessions.Location = new System.Drawing.Point(22, 52);
            this.lbl_Lib_Sessions.Name = "lbl_Lib_Sessions";
            this.lbl_Lib_Sessions.Size = new System.Drawing.Size(92, 13);
            this.lbl_Lib_Sessions.TabIndex = 1;
            this.lbl_Lib_Sessions.Text = "Liste des sessions";
            // 
            // vsDataGridView1
            // 
            this.vsDataGridView1.ActivateColumnSelectionOnClick = false;
            this.vsDataGridView1.ActivateEnhancedCopyMode = false;
            this.vsDataGridView1.ActiveDropBefore = false;
            this.vsDataGridView1.AllowGridManageCopyPasteCut = false;
            this.vsDataGridView1.AllowGridManageHeaderRightClick = true;
            this.vsDataGridView1.AllowUserToAddRows = false;
            this.vsDataGridView1.AllowUserToChangeEditionMode = false;
            this.vsDataGridView1.AllowUserToDeleteRows = false;
            this.vsDataGridView1.AllowUserToResizeRows = false;
            this.vsDataGridView1.AutomaticSelectionOnRightClick = false;
            this.vsDataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.vsDataGridView1.BreakSumPrinted = false;
            this.vsDataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.vsDataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.vsDataGridView1.DataGridViewSumBar = null;
            this.vsDataGridView1.Datasource = null;
            this.vsDataGridView1.DisplayCopyOriginCell = false;
            this.vsDataGridView1.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.vsDataGridView1.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.vsDataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.vsDataGridView1.Export_Sum_Values = false;
            this.vsDataGridView1.FilterBar = null;
            this.vsDataGridView1.FirstDisplayedScrollingRowIndex = ((object)(-1));
            this.vsDataGridView1.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.vsDataGridView1.FrozenSeparationLineWidth = ((short)(2));
            this.vsDataGridView1.Location = new System.Drawing.Point(276, 75);
            this.vsDataGridView1.Name = "vsDataGridView1";
            this.vsDataGridView1.PermanentFilter = "";
            this.vsDataGridView1.PrintRowHeaders = true;
            this.vsDataGridView1.ReadOnly = true;
            this.vsDataGridView1.ReportSumPrinted = false;
            vsDataGridViewRow2.Copied = false;
            vsDataGridViewRowHeaderCell2.ErrorText = "";
            vsDataGridViewRowHeaderCell2.Style = dataGridViewCellStyle2;
            vsDataGridViewRowHeaderCell2.Value = null;
            vsDataGridViewRowHeaderCell2.ValueType = typeof(object);
            vsDataGridViewRow2.HeaderCell = vsDataGridViewRowHeaderCell2;
            this.vsDataGridView1.RowTemplate = vsDataGridViewRow2;
            this.vsDataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.vsDataGridView1.SeuilBasculeBeforeAfter = ((short)(50));
            this.vsDataGridView1.ShowFrozenSeparationLine = true;
            this.vsDataGridView1.Size = new System.Drawing.Size(266, 100);
            this.vsDataGridView1.SortString = "";
            this.vsDataGridView1.TabIndex = 2;
            this.vsDataGridView1.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // vsDataGridView2
            // 
            this.vsDataGridView2.ActivateColumnSelectionOnClick = false;
            this.vsDataGridView2.ActivateEnhancedCopyMode = false;
            this.vsDataGridView2.ActiveDropBefore = false;
            this.vsDataGridView2.AllowGridManageCopyPasteCut = false;
            this.vsDataGridView2.AllowGridManageHeaderRightClick = true;
            this.vsDataGridView2.AllowUserToAddRows = false;
            this.vsDataGridView2.AllowUserToChangeEditionMode = false;
            this.vsDataGridView2.AllowUserToDeleteRows = false;
            this.vsDataGridView2.AllowUserToResizeRows = false;
            this.vsDataGridView2.AutomaticSelectionOnRightClick = false;
            this.vsDataGridView2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.vsDataGridView2.BreakSumPrinted = false;
            this.vsDataGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.vsDataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.vsDataGridView2.DataGridViewSumBar = null;
            this.vsDataGridView2.Datasource = null;
            this.vsDataGridView2.DisplayCopyOriginCell = false;
            this.vsDataGridView2.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.vsDataGridView2.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.vsDataGridView2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.vsDataGridView2.Export_Sum_Values = false;
            this.vsDataGridView2.FilterBar = null;
            this.vsDataGridView2.FirstDisplayedScrollingRowIndex = ((object)(-1));
            this.vsDataGridView2.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.vsDataGridView2.FrozenSeparationLineWidth = ((short)(2));
            this.vsDataGridView2.Location = new System.Drawing.Point(562, 75);
            this.vsDataGridView2.Name = "vsDataGridView2";
            this.vsDataGridView2.PermanentFilter = "";
            this.vsDataGridView2.PrintRowHeaders = true;
            this.vsDataGridView2.ReadOnly = true;
            this.vsDataGridView2.ReportSumPrinted = false;
            vsDataGridViewRow3.Copied = false;
            vsDataGridViewRowHeaderCell3.ErrorText = "";
            vsDataGridViewRowHeaderCell3.Style = dataGridViewCellStyle4;
            vsDataGridViewRowHeaderCell3.Value = null;
            vsDataGridViewRowHeaderCell3.ValueType = typeof(object);
            vsDataGridViewRow3.HeaderCell = vsDataGridViewRowHeaderCell3;
            this.vsDataGridView2.RowTemplate = vsDataGridViewRow3;
            this.vsDataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.vsDataGridView2.SeuilBasculeBeforeAfter = ((short)(50));
            this.vsDataGridView2.ShowFrozenSeparationLine = true;
            this.vsDataGridView2.Size = new System.Drawing.Size(266, 100);
            this.vsDataGridView2.SortString = "";
            this.vsDataGridView2.TabIndex = 3;
            this.vsDataGridView2.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // lbl_Environnements
            // 
            this.lbl_Environnements.AutoSize = true;
            this.lbl_Environnements.Location = new System.Drawing.Point(273, 52);
            this.lbl_Environnements.Name = "lbl_Environnements";
            this.lbl_Environnements.Size = new System.Drawing.Size(127, 13);
            this.lbl_Environnements.TabIndex = 4;
            this.lbl_Environnements.Text = "Liste des environnements";
            // 
            // lbl_Actions
            // 
            this.lbl_Actions.AutoSize = true;
            this.lbl_Actions.Location = new System.Drawing.Point(559, 52);
            this.lbl_Actions.Name = "lbl_Actions";
            this.lbl_Actions.Size = new System.Drawing.Size(86, 13);
            this.lbl_Actions.TabIndex = 5;
            this.lbl_Actions.Text = "Liste des actions";
            // 
            // lbl_Traitemements
            // 
            this.lbl_Traitemements.AutoSize = true;
            this.lbl_Traitemements.Location = new System.Drawing.Point(273, 184);
            this.lbl_Traitemements.Name = "lbl_Traitemements";
            this.lbl_Traitemements.Size = new System.Drawing.Size(103, 13);
            this.lbl_Traitemements.TabIndex = 6;
            this.lbl_Traitemements.Text = "Liste des traitements";
            // 
            // vsDataGridView3
            // 
            this.vsDataGridView3.ActivateColumnSelectionOnClick = false;
            this.vsDataGridView3.ActivateEnhancedCopyMode = false;
            this.vsDataGridView3.ActiveDropBefore = false;
            this.vsDataGridView3.AllowGridManageCopyPasteCut = false;
            this.vsDataGridView3.AllowGridManageHeaderRightClick = true;
            this.vsDataGridView3.AllowUserToAddRows = false;
            this.vsDataGridView3.AllowUserToChangeEditionMode = false;
            this.vsDataGridView3.AllowUserToDeleteRows = false;
            this.vsDataGridView3.AllowUserToResizeRows = false;
            this.vsDataGridView3.AutomaticSelectionOnRightClick = false;
            this.vsDataGridView3.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.vsDataGridView3.BreakSumPrinted = false;
            this.vsDataGridView3.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.vsDataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.vsDataGridView3.DataGridViewSumBar = null;
            this.vsDataGridView3.Datasource = null;
            this.vsDataGridView3.DisplayCopyOriginCell = false;
            this.vsDataGridView3.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.vsDataGridView3.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.vsDataGridView3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.vsDataGridView3.Export_Sum_Values = false;
            this.vsDataGridView3.FilterBar = null;
            this.vsDataGridView3.FirstDisplayedScrollingRowIndex = ((object)(-1));
            this.vsDataGridView3.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.vsDataGridView3.FrozenSeparationLineWidth = ((short)(2));
            this.vsDataGridView3.Location = new System.Drawing.Point(276, 206);
            this.vsDataGridView3.Name = "vsDataGridView3";
            this.vsDataGridView3.PermanentFilter = "";
            this.vsDataGridView3.PrintRowHeaders = true;
            this.vsDataGridView3.ReadOnly = true;
            this.vsDataGridView3.ReportSumPrinted = false;
            vsDataGridViewRow4.Copied = false;
            vsDataGridViewRowHeaderCell4.ErrorText = "";
            vsDataGridViewRowHeaderCell4.Style = dataGridViewCellStyle7;
            vsDataGridViewRowHeaderCell4.Value = null;
            vsDataGridViewRowHeaderCell4.ValueType = typeof(object);
            vsDataGridViewRow4.HeaderCell = vsDataGridViewRowHeaderCell4;
            this.vsDataGridView3.RowTemplate = vsDataGridViewRow4;
            this.vsDataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.vsDataGridView3.SeuilBasculeBeforeAfter = ((short)(50));
            this.vsDataGridView3.ShowFrozenSeparationLine = true;
            this.vsDataGridView3.Size = new System.Drawing.Size(552, 100);
            this.vsDataGridView3.SortString = "";
            this.vsDataGridView3.TabIndex = 7;
            this.vsDataGridView3.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // btn_Rechercher
            // 
            this.btn_Rechercher.Autoscaling = true;
            this.btn_Rechercher.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.btn_Rechercher.LabelText = "Rechercher des tâches";
            this.btn_Rechercher.Location = new System.Drawing.Point(14, 12);
            this.btn_Rechercher.Name = "btn_Rechercher";
            this.btn_Rechercher.RbtnImage = ((System.Drawing.Image)(resources.GetObject("btn_Rechercher.RbtnImage")));
            this.btn_Rechercher.RbtnVisible = true;
            this.btn_Rechercher.ShowTooltipOnText = true;
            this.btn_Rechercher.Size = new System.Drawing.Size(377, 20);
            this.btn_Rechercher.TabIndex = 8;
            this.btn_Rechercher.ToolTipLButton = "";
            this.btn_Rechercher.ToolTipRButton = "";
            this.btn_Rechercher.ToolTipRButton2 = "";
            // 
            // btn_OK
            // 
            this.btn_OK.Location = new System.Drawing.Point(753, 325);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 9;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            // 
            // frm_Visualiser_Session
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(849, 360);
            this.Controls.Add(this.btn_OK);
            this.Controls.Add(this.btn_Rechercher);
            this.Controls.Add(this.vsDataGridView3);
            this.Controls.Add(this.lbl_Traitemements);
            this.Controls.Add(this.lbl_Actions);
            this.Controls.Add(this.lbl_Environnements);
            this.Controls.Add(this.vsDataGridView2);
            this.Controls.Add(this.vsDataGridView1);
            this.Controls.Add(this.lbl_Lib_Sessions);
            this.Controls.Add(this.dtg_Sessions);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Visualiser_Session";
            this.Text = "Visualisation des historiques";
            ((System.ComponentModel.ISupportInitialize)(this.dtg_Sessions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView3)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private CalreVo.Controls.VSDataGridView dtg_Sessions;
        private System.Windows.Forms.Label lbl_Lib_Sessions;
        private CalreVo.Controls.VSDataGridView vsDataGridView1;
        private CalreVo.Controls.VSDataGridView vsDataGridView2;
        private System.Windows.Forms.Label lbl_Environnements;
        private System.Windows.Forms.Label lbl_Actions;
        private System.Windows.Forms.Label lbl_Traitemements;
        private CalreVo.Controls.VSDataGridView vsDataGridView3;
        private CalreVo.Controls.VSTextBox btn_Rechercher;
        private System.Windows.Forms.Button btn_OK;
    }
}
