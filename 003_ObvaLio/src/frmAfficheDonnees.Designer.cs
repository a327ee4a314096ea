using ObvaLio;
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using CalreVo.Controls;

namespace ObvaLio
{
	[DesignerGenerated]
	public partial class frmAfficheDonnees : Form
	{
		private System.ComponentModel.IContainer components;

		internal System.Windows.Forms.Button btn_Fermer;

		internal System.Windows.Forms.Panel pnlBas;

		internal CalreVo.Controls.VSComboBox cbo_Table;

		internal System.Windows.Forms.Panel pnl_Haut;

		internal CalreVo.Controls.VSDataGridView grd_Table;

		private claBag _oBag;

		private AppLayer.ClaAppPlanning _oPlanning;

		private DataSet _oDataset;

		private DataTable _oDataTable;

		private DataRow _oDataRow;

		private bool _blnRowUnique;

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			CalreVo.Controls.VSDataGridViewRow vSDataGridViewRow = new CalreVo.Controls.VSDataGridViewRow();
			CalreVo.Controls.VSDataGridViewRowHeaderCell vSDataGridViewRowHeaderCell = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
			System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
			btn_Fermer = new System.Windows.Forms.Button();
            btn_Fermer.Click += new EventHandler(btn_Fermer_Click);
			pnlBas = new System.Windows.Forms.Panel();
			cbo_Table = new CalreVo.Controls.VSComboBox();
            cbo_Table.SelectedIndexChanged += new EventHandler(cbo_Table_SelectedIndexChanged);
			pnl_Haut = new System.Windows.Forms.Panel();
			grd_Table = new CalreVo.Controls.VSDataGridView();
            grd_Table.CellFormating += new VSDataGridView.CellFormatingEventHandler(grd_Table_CellFormatting);
            grd_Table.RowsRemoved += new DataGridViewRowsRemovedEventHandler(grd_Table_RowsRemoved);
			pnlBas.SuspendLayout();
			pnl_Haut.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)grd_Table).BeginInit();
			SuspendLayout();
			btn_Fermer.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			btn_Fermer.Location = new System.Drawing.Point(452, 12);
			btn_Fermer.Name = "btn_Fermer";
			btn_Fermer.Size = new System.Drawing.Size(90, 23);
			btn_Fermer.TabIndex = 0;
			btn_Fermer.Text = "Button1";
			btn_Fermer.UseVisualStyleBackColor = true;
			pnlBas.Controls.Add(btn_Fermer);
			pnlBas.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlBas.Location = new System.Drawing.Point(0, 460);
			pnlBas.Name = "pnlBas";
			pnlBas.Size = new System.Drawing.Size(995, 46);
			pnlBas.TabIndex = 1;
			cbo_Table.BoxWidth = 250;
			cbo_Table.DropDownHeight = 106;
			cbo_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			cbo_Table.DropDownWidth = 100;
			cbo_Table.ImageList = null;
			cbo_Table.Item0ForeColor = System.Drawing.Color.Blue;
			cbo_Table.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			cbo_Table.Location = new System.Drawing.Point(281, 3);
			cbo_Table.Name = "cbo_Table";
			cbo_Table.Size = new System.Drawing.Size(432, 22);
			cbo_Table.TabIndex = 2;
			pnl_Haut.Controls.Add(cbo_Table);
			pnl_Haut.Dock = System.Windows.Forms.DockStyle.Top;
			pnl_Haut.Location = new System.Drawing.Point(0, 0);
			pnl_Haut.Name = "pnl_Haut";
			pnl_Haut.Size = new System.Drawing.Size(995, 46);
			pnl_Haut.TabIndex = 3;
			grd_Table.ActivateColumnSelectionOnClick = false;
			grd_Table.ActivateEnhancedCopyMode = false;
			grd_Table.AllowGridManageCopyPasteCut = false;
			grd_Table.AllowGridManageHeaderRightClick = true;
			grd_Table.AllowUserToAddRows = false;
			grd_Table.AllowUserToChangeEditionMode = false;
			grd_Table.AllowUserToDeleteRows = false;
			grd_Table.AllowUserToOrderColumns = true;
			grd_Table.AllowUserToResizeRows = false;
			grd_Table.AutomaticSelectionOnRightClick = false;
			grd_Table.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
			grd_Table.BreakSumPrinted = false;
			grd_Table.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
			grd_Table.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			grd_Table.DataGridViewSumBar = null;
			grd_Table.Datasource = null;
			grd_Table.DisplayCopyOriginCell = false;
			grd_Table.Dock = System.Windows.Forms.DockStyle.Fill;
			grd_Table.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
			grd_Table.Export_Sum_Values = false;
			grd_Table.FilterBar = null;
			grd_Table.Location = new System.Drawing.Point(0, 46);
			grd_Table.Name = "grd_Table";
			grd_Table.PermanentFilter = "";
			grd_Table.PrintRowHeaders = true;
			grd_Table.ReadOnly = true;
			grd_Table.ReportSumPrinted = false;
			vSDataGridViewRow.Copied = false;
			vSDataGridViewRowHeaderCell.ErrorText = "";
			vSDataGridViewRowHeaderCell.Style = dataGridViewCellStyle1;
			vSDataGridViewRowHeaderCell.Value = null;
			vSDataGridViewRowHeaderCell.ValueType = typeof(object);
			vSDataGridViewRow.HeaderCell = vSDataGridViewRowHeaderCell;
			grd_Table.RowTemplate = vSDataGridViewRow;
			grd_Table.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			grd_Table.Size = new System.Drawing.Size(995, 414);
			grd_Table.SortString = "";
			grd_Table.TabIndex = 4;
			grd_Table.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			AutoSize = true;
			ClientSize = new System.Drawing.Size(995, 506);
			Controls.Add(grd_Table);
			Controls.Add(pnl_Haut);
			Controls.Add(pnlBas);
			Name = "frmAfficheDonnees";
			Text = "frmAfficheDonnees";
			pnlBas.ResumeLayout(false);
			pnl_Haut.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)grd_Table).EndInit();
			ResumeLayout(false);
		}
	}
}
