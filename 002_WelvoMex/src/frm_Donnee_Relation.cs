/*
 * Builds a window with two read-only grids placed side by side, both created and laid out by
 * InitializeComponent, which the constructor calls. Neither grid lets the user add, delete or edit
 * rows.
 */
using System;
using AppConnect.Classes;
using System.Windows.Forms;
using CalreVo.Controls;

namespace WelvoMex
{
    public class frm_Donnee_Relation : Form
    {
        #region "Constructeur"

        public frm_Donnee_Relation()
            : base()
        {
            // Grl_1 and Grl_2 stay null until this runs, so nothing may touch them before it.
            InitializeComponent();
        }
        #endregion

        public void Formulaire_Configurer(claEnvironnement p_Env, claDataRelation p_Rel)
        {
        }

        #region "Code généré par le Concepteur Windows Form "

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            // Designer components are released only on an explicit Dispose call, not during
            // finalization.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        //REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
        //Elle peut être modifiée en utilisant le Concepteur Windows Form.  
        //Ne la modifiez pas en utilisant l'éditeur de code.
        private CalreVo.Controls.VSDataGridView Grl_1;
        private CalreVo.Controls.VSDataGridView Grl_2;
        /// <summary>
        /// The debugger steps over this method rather than into it.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            CalreVo.Controls.VSDataGridViewRow vsDataGridViewRow2 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell vsDataGridViewRowHeaderCell2 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.Grl_1 = new CalreVo.Controls.VSDataGridView();
            this.Grl_2 = new CalreVo.Controls.VSDataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.Grl_1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Grl_2)).BeginInit();
            this.SuspendLayout();
            // 
            // Grl_1
            // 
            this.Grl_1.ActivateColumnSelectionOnClick = false;
            this.Grl_1.ActivateEnhancedCopyMode = false;
            this.Grl_1.ActiveDropBefore = false;
            this.Grl_1.AllowGridManageCopyPasteCut = false;
            this.Grl_1.AllowGridManageHeaderRightClick = true;
            this.Grl_1.AllowUserToAddRows = false;
            this.Grl_1.AllowUserToChangeEditionMode = false;
            this.Grl_1.AllowUserToDeleteRows = false;
            this.Grl_1.AllowUserToResizeRows = false;
            this.Grl_1.AutomaticSelectionOnRightClick = false;
            this.Grl_1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.Grl_1.BreakSumPrinted = false;
            this.Grl_1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.Grl_1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Grl_1.DataGridViewSumBar = null;
            this.Grl_1.Datasource = null;
            this.Grl_1.DisplayCopyOriginCell = false;
            this.Grl_1.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.Grl_1.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.Grl_1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.Grl_1.Export_Sum_Values = false;
            this.Grl_1.FilterBar = null;
            this.Grl_1.FirstDisplayedScrollingRowIndex = -1;
            this.Grl_1.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.Grl_1.FrozenSeparationLineWidth = ((short)(2));
            this.Grl_1.Location = new System.Drawing.Point(12, 36);
            this.Grl_1.Name = "Grl_1";
            this.Grl_1.PermanentFilter = "";
            this.Grl_1.PrintRowHeaders = true;
            this.Grl_1.ReadOnly = true;
            this.Grl_1.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.Grl_1.RowTemplate = vsDataGridViewRow1;
            this.Grl_1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Grl_1.SeuilBasculeBeforeAfter = ((short)(50));
            this.Grl_1.ShowFrozenSeparationLine = true;
            this.Grl_1.Size = new System.Drawing.Size(346, 402);
            this.Grl_1.SortString = "";
            this.Grl_1.TabIndex = 0;
            this.Grl_1.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // Grl_2
            // 
            this.Grl_2.ActivateColumnSelectionOnClick = false;
            this.Grl_2.ActivateEnhancedCopyMode = false;
            this.Grl_2.ActiveDropBefore = false;
            this.Grl_2.AllowGridManageCopyPasteCut = false;
            this.Grl_2.AllowGridManageHeaderRightClick = true;
            this.Grl_2.AllowUserToAddRows = false;
            this.Grl_2.AllowUserToChangeEditionMode = false;
            this.Grl_2.AllowUserToDeleteRows = false;
            this.Grl_2.AllowUserToResizeRows = false;
            this.Grl_2.AutomaticSelectionOnRightClick = false;
            this.Grl_2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.Grl_2.BreakSumPrinted = false;
            this.Grl_2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.Grl_2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Grl_2.DataGridViewSumBar = null;
            this.Grl_2.Datasource = null;
            this.Grl_2.DisplayCopyOriginCell = false;
            this.Grl_2.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.Grl_2.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.Grl_2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.Grl_2.Export_Sum_Values = false;
            this.Grl_2.FilterBar = null;
            this.Grl_2.FirstDisplayedScrollingRowIndex = -1;
            this.Grl_2.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.Grl_2.FrozenSeparationLineWidth = ((short)(2));
            this.Grl_2.Location = new System.Drawing.Point(422, 36);
            this.Grl_2.Name = "Grl_2";
            this.Grl_2.PermanentFilter = "";
            this.Grl_2.PrintRowHeaders = true;
            this.Grl_2.ReadOnly = true;
            this.Grl_2.ReportSumPrinted = false;
            vsDataGridViewRow2.Copied = false;
            vsDataGridViewRowHeaderCell2.ErrorText = "";
            vsDataGridViewRowHeaderCell2.Style = dataGridViewCellStyle2;
            vsDataGridViewRowHeaderCell2.Value = null;
            vsDataGridViewRowHeaderCell2.ValueType = typeof(object);
            vsDataGridViewRow2.HeaderCell = vsDataGridViewRowHeaderCell2;
            this.Grl_2.RowTemplate = vsDataGridViewRow2;
            this.Grl_2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Grl_2.SeuilBasculeBeforeAfter = ((short)(50));
            this.Grl_2.ShowFrozenSeparationLine = true;
            this.Grl_2.Size = new System.Drawing.Size(366, 402);
            this.Grl_2.SortString = "";
            this.Grl_2.TabIndex = 1;
            this.Grl_2.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // frm_Donnee_Relation
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 450);
            this.Controls.Add(this.Grl_2);
            this.Controls.Add(this.Grl_1);
            this.Name = "frm_Donnee_Relation";
            this.Text = "Données liées";
            ((System.ComponentModel.ISupportInitialize)(this.Grl_1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Grl_2)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
