/*
 * A window titled "Détail d'un traitement" that shows one grid under a "Liste des tâches" label.
 * The grid is read-only, selects full rows and can be edited only from code. This class loads no
 * data into it.
 */
using System;
using System.Windows.Forms;
using AppConnect;
using AppConnect.Classes;

using CalreVo;
using CalreVo.Controls;

namespace WelvoMex
{
	public class frm_Detail_Traitement : System.Windows.Forms.Form
	{
        private VSDataGridView vsDataGridView1;
        private Label lbl_Lib_Taches;
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

		public frm_Detail_Traitement()
		{
			//
			// Requis pour la prise en charge du concepteur Windows Forms
			//
			InitializeComponent();

		}

		/// <summary>
		/// Nettoyage des ressources utilisées.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The designer container is disposed only during an explicit Dispose, before the base
			// Form cleans up.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frm_Detail_Traitement));
            this.vsDataGridView1 = new CalreVo.Controls.VSDataGridView();
            this.lbl_Lib_Taches = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView1)).BeginInit();
            this.SuspendLayout();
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
            this.vsDataGridView1.FirstDisplayedScrollingRowIndex = -1;
            this.vsDataGridView1.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.vsDataGridView1.FrozenSeparationLineWidth = ((short)(2));
            this.vsDataGridView1.Location = new System.Drawing.Point(12, 35);
            this.vsDataGridView1.Name = "vsDataGridView1";
            this.vsDataGridView1.PermanentFilter = "";
            this.vsDataGridView1.PrintRowHeaders = true;
            this.vsDataGridView1.ReadOnly = true;
            this.vsDataGridView1.ReportSumPrinted = false;
            vsDataGridViewRow1.Copied = false;
            vsDataGridViewRowHeaderCell1.ErrorText = "";
            vsDataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            vsDataGridViewRowHeaderCell1.Value = null;
            vsDataGridViewRowHeaderCell1.ValueType = typeof(object);
            vsDataGridViewRow1.HeaderCell = vsDataGridViewRowHeaderCell1;
            this.vsDataGridView1.RowTemplate = vsDataGridViewRow1;
            this.vsDataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.vsDataGridView1.SeuilBasculeBeforeAfter = ((short)(50));
            this.vsDataGridView1.ShowFrozenSeparationLine = true;
            this.vsDataGridView1.Size = new System.Drawing.Size(240, 254);
            this.vsDataGridView1.SortString = "";
            this.vsDataGridView1.TabIndex = 0;
            this.vsDataGridView1.TitleFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            // 
            // lbl_Lib_Taches
            // 
            this.lbl_Lib_Taches.AutoSize = true;
            this.lbl_Lib_Taches.Location = new System.Drawing.Point(12, 9);
            this.lbl_Lib_Taches.Name = "lbl_Lib_Taches";
            this.lbl_Lib_Taches.Size = new System.Drawing.Size(84, 13);
            this.lbl_Lib_Taches.TabIndex = 2;
            this.lbl_Lib_Taches.Text = "Liste des tâches";
            // 
            // frm_Detail_Traitement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(944, 301);
            this.Controls.Add(this.lbl_Lib_Taches);
            this.Controls.Add(this.vsDataGridView1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frm_Detail_Traitement";
            this.Text = "Détail d\'un traitement";
            ((System.ComponentModel.ISupportInitialize)(this.vsDataGridView1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
	}
}
