/*
 * Builds a dialog that shows every source of the configuration's environment in a grid and lets
 * the user choose which of them are linked. The caller constructs the form with a configuration
 * and then calls Formulaire_Configurer. That call creates the SOURCES table, binds the grid to it,
 * and fills one row per environment source, marking the rows already linked. A cell-change handler
 * keeps exactly one row ticked in grid column 1. After the dialog closes,
 * Configuration_Selectionnee and Source_Principale read the ticked rows back from the same
 * DataSet.
 */
using AppConnect.Classes;
using AppConnect.Sources;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

using CalreVo.Controls;

namespace WelvoMex
{
    /// <summary>
    /// Formulaire de choix d'une configuration
    /// </summary>
    public class frm_LierSourceConfiguration : Form
    {
        #region Attributs Privés
        // ----------------------------------------------
        // Attributs Privés
        // ----------------------------------------------
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Configuration given to the constructor; PourchargerData reads its environment, its
        /// linked sources and its principal link, and stops without loading rows when it is null.
        /// </summary>
        private claConfiguration m_Configuration = null;
        /// <summary>
        /// Only DataSetting assigns this, so both public properties need Formulaire_Configurer to
        /// have run first, otherwise dsSources is still null.
        /// </summary>
        private DataSet dsSources = null;
        /// <summary>
        /// Re-entrancy flag: the handler writes into other cells, each write raises
        /// CellValueChanged again, and this flag makes those nested calls return at once.
        /// </summary>
        private Boolean IsInEventHandlerCheckBox = false;

        #endregion

        #region Contructeurs
        // ----------------------------------------------
        // Contructeurs
        // ----------------------------------------------
        public frm_LierSourceConfiguration(claConfiguration p_Config)
        {
            InitializeComponent();
            // Only stores the configuration; nothing is built or loaded until
            // Formulaire_Configurer is called.
            this.m_Configuration = p_Config;
        }

        #endregion

        #region Attributs/Propriétés Publics
        // ----------------------------------------------
        // Attributs/Propriétés Publics
        // ----------------------------------------------
        #endregion

        #region Méthodes Publiques
        // ----------------------------------------------
        // Méthodes Publiques
        // ----------------------------------------------
        /// <summary>
        /// Affichage des données dans la dataGride
        /// </summary>
        public Boolean Formulaire_Configurer()
        {
            // Constitution du datatable et datagrid view
            while (true)
            {
                // DataSetting must run first because DatagridSetting binds the grid to dsSources
                // and PourchargerData fills its SOURCES table.
                DataSetting();
                DatagridSetting();
                // Returns true only when rows were loaded; a missing configuration, a missing
                // environment or an empty source list gives false.
                if (PourchargerData())
                {
                    return true;
                }
                break;
            }

            return false;
        }

        /// <summary>
        /// Chargement des données
        /// </summary>
        private Boolean PourchargerData()
        {
            Boolean l_Retour = false;
            // The SOURCES table is the one just created by DataSetting, so it starts empty on each
            // call.
            DataTable l_DataTable = dsSources.Tables["SOURCES"];
            while (true)
            {
                if (m_Configuration == null) { break; }
                claEnvironnement l_Environnement = m_Configuration.getEnvironnement();
                if (l_Environnement == null) { break; }
                // An empty source list warns the user and leaves the method with false, so the
                // caller knows not to show the form.
                if (l_Environnement.Liste_Sources.getListe_Sources().Count == 0)
                {
                    MessageBox.Show(this, "La liste des sources liées est vide. Impossible d'établir une configuration suivant ce paramétrage, veuillez la corrigée et renoyer le formulaire.", "Direct Planning", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                    break;
                }
                foreach (claSource l_Source in l_Environnement.Liste_Sources.getListe_Sources())
                {
                    System.Data.DataRow dr = l_DataTable.NewRow();
                    // Every row starts unticked and becomes ticked below only when a linked source
                    // has the same number.
                    dr["COCHEE"] = false;
                    claSourceLiee l_Liaison = m_Configuration.getSourceLieePrincipale();
                    // With no principal link, SOURCEPRINC is left as DBNull rather than false.
                    if (l_Liaison != null) dr["SOURCEPRINC"] = (l_Liaison.Numero == l_Source.Numero);
                    dr["LIBELLE"] = l_Source.Libelle;
                    dr["NUMSOURCE"] = l_Source.Numero;
                    // Example: with sources 1, 2 and 3, linked sources 2 and 3, and principal link
                    // 3, this gives rows (1, unticked), (2, ticked) and (3, ticked, SOURCEPRINC
                    // true).
                    foreach (claSourceLiee l_itemLien in m_Configuration.Liste_Sources_Liees)
                    {
                        if (l_itemLien.Numero == l_Source.Numero)
                        {
                            dr["COCHEE"] = true;
                            break;
                        }
                    }
                    l_DataTable.Rows.Add(dr);
                }
                // The result becomes true only after every source has been added as a row.
                l_Retour = true;
                break;
            }
            return l_Retour;
        }

        /// <summary>
        /// Configuration dataset
        /// </summary>
        private void DataSetting()
        {
            DataTable l_DataTable = new DataTable("SOURCES");
            dsSources = new DataSet("SOURCES");
            dsSources.Tables.Add(l_DataTable);
            // The column names are the keys used by PourchargerData, DatagridSetting and both
            // public properties, so a rename must be made in all of them.
            System.Data.DataColumn clm = l_DataTable.Columns.Add("COCHEE", System.Type.GetType("System.Boolean"));
            l_DataTable.Columns.Add("SOURCEPRINC", System.Type.GetType("System.Boolean"));
            // NUMSOURCE is typed Int16, so the properties unbox it with an (Int16) cast.
            l_DataTable.Columns.Add("NUMSOURCE", System.Type.GetType("System.Int16"));
            l_DataTable.Columns.Add("LIBELLE", System.Type.GetType("System.String"));
        }

        /// <summary>
        /// Configuration grid
        /// </summary>
        private void DatagridSetting()
        {
            CalreVo.Controls.VSDataGridViewColumn clmNumSource = Grid_Data.AddColumn("NUMSOURCE", "NUMSOURCE", CalreVo.Controls.eTextBoxColumnType.Integer, CalreVo.Controls.eDataGridViewTypeSaisie.Standard, 70, false, null, 0);
            // clmCochee first points at the NUMSOURCE column, so the three settings that follow
            // apply to that column before the variable is reused for COCHEE.
            CalreVo.Controls.VSDataGridViewColumn clmCochee = clmNumSource;
            clmCochee.ReadOnly = false;
            clmCochee.Bascule = true;
            clmCochee.EditOnSelect = true;
            clmCochee = Grid_Data.AddColumn("COCHEE", "COCHEE", CalreVo.Controls.eTextBoxColumnType.Boolean, CalreVo.Controls.eDataGridViewTypeSaisie.Standard, 70, false, null, 0);
            clmCochee.ReadOnly = false;
            clmCochee.Bascule = true;
            clmCochee.EditOnSelect = true;
            clmCochee = Grid_Data.AddColumn("LIBELLE", "LIBELLE", CalreVo.Controls.eTextBoxColumnType.String, 150, true, null);
            clmCochee.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            // SOURCEPRINC is bound with width 0 and hidden, so it is kept in the data without
            // being shown.
            clmCochee = Grid_Data.AddColumn("SOURCEPRINC", "SOURCEPRINC", CalreVo.Controls.eTextBoxColumnType.Boolean, 0, true, null);
            clmCochee.Visible = false;
            // The grid is bound to the DataSet and its SOURCES member, so edits in the grid end up
            // in the DataRows that the properties read.
            Grid_Data.Datasource = dsSources;
            Grid_Data.DataMember = "SOURCES";
            // Overrides the ReadOnly = true set in InitializeComponent.
            Grid_Data.ReadOnly = false;
        }

        #endregion

        #region Méthodes Privées
        // ----------------------------------------------
        // Méthodes Privées
        // ----------------------------------------------
        /// <summary>
        /// Fermeture du formulaire après validation OK
        /// </summary>
        private void btn_Ok_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Fermeture du formulaire après validation Annuler
        /// </summary>
        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Touche pressée sur le formulaire
        /// </summary>
        private void Grid_Data_KeyDown(object sender, KeyEventArgs e)
        {
            // Wired to the form's KeyDown with KeyPreview on, so Escape cancels even while the
            // grid has focus.
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = System.Windows.Forms.DialogResult.Cancel;
                Close();
            }
        }

        /// <summary>
        /// Si check click ? Les autres à faux
        /// </summary>
        private void Grid_Data_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (IsInEventHandlerCheckBox == true) { return; }
            IsInEventHandlerCheckBox = true;
            while (true)
            {
                // Only changes in grid column 1 are handled; every other column is ignored.
                if (e.ColumnIndex != 1) break;
                // Ticking a row clears column 1 in every other row, so at most one row stays
                // ticked.
                if (System.Convert.ToBoolean(Grid_Data.Rows[e.RowIndex].Cells[e.ColumnIndex].Value))
                {
                    for (int i = 0; i < Grid_Data.Rows.Count; i++)
                    {
                        if (i != e.RowIndex)
                        {
                            Grid_Data.Rows[i].Cells[e.ColumnIndex].Value = false;
                        }
                    }
                }
                else
                {
                    // Unticking a row ticks it again, so the user cannot end up with no row
                    // ticked.
                    Grid_Data.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = true;
                }
                break;
            }
            // The flag is cleared after the writes, so the next change made by the user is handled
            // again.
            IsInEventHandlerCheckBox = false;
        }


        /// <summary>
        /// Liste des numéros des sources cochées
        /// </summary>
        public List<Int16> Configuration_Selectionnee
        {
            get
            {
                List<Int16> l_Liste = new List<Int16>();
                foreach (DataRow dr in dsSources.Tables["SOURCES"].Rows)
                {
                    // COCHEE is never DBNull, because PourchargerData sets it on every row, so
                    // this direct cast does not fail on loaded rows.
                    if ((Boolean)dr["COCHEE"])
                    {
                        l_Liste.Add((Int16)dr["NUMSOURCE"]);
                    }
                }	
                return l_Liste;
            }
        }

        /// <summary>
        /// Numéro de la source principale
        /// </summary>
        public Int16 Source_Principale
        {
            get
            {
                // Stays -1 when no row is ticked or the table is empty.
                Int16 l_Retour = -1;
                foreach (DataRow dr in dsSources.Tables["SOURCES"].Rows)
                {
                    // Takes the NUMSOURCE of the first ticked row in table order; the SOURCEPRINC
                    // column is not read here.
                    if ((Boolean)dr["COCHEE"] == false) continue;
                    l_Retour = (Int16)dr["NUMSOURCE"];
                    break;
                }
                return l_Retour;
            }
        }

        /// <summary>
        /// Surcharge de la méthode d'origine
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components is only disposed when disposing is true and it has been created.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            CalreVo.Controls.VSDataGridViewRow dataGridViewRow1 = new CalreVo.Controls.VSDataGridViewRow();
            CalreVo.Controls.VSDataGridViewRowHeaderCell dataGridViewRowHeaderCell1 = new CalreVo.Controls.VSDataGridViewRowHeaderCell();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.btn_Ok = new System.Windows.Forms.Button();
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.Grid_Data = new CalreVo.Controls.VSDataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.Grid_Data)).BeginInit();
            this.SuspendLayout();
            // 
            // btn_Ok
            // 
            this.btn_Ok.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Ok.CausesValidation = false;
            this.btn_Ok.Location = new System.Drawing.Point(434, 151);
            this.btn_Ok.Name = "btn_Ok";
            this.btn_Ok.Size = new System.Drawing.Size(75, 23);
            this.btn_Ok.TabIndex = 1;
            this.btn_Ok.Text = "OK";
            this.btn_Ok.UseVisualStyleBackColor = true;
            this.btn_Ok.Click += new System.EventHandler(this.btn_Ok_Click);
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btn_Cancel.CausesValidation = false;
            this.btn_Cancel.Location = new System.Drawing.Point(353, 151);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(75, 23);
            this.btn_Cancel.TabIndex = 2;
            this.btn_Cancel.Text = "Annuler";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            this.btn_Cancel.Click += new System.EventHandler(this.btn_Annuler_Click);
            // 
            // Grid_Data
            // 
            this.Grid_Data.ActivateColumnSelectionOnClick = false;
            this.Grid_Data.ActivateEnhancedCopyMode = false;
            this.Grid_Data.ActiveDropBefore = false;
            this.Grid_Data.AllowGridManageCopyPasteCut = false;
            this.Grid_Data.AllowGridManageHeaderRightClick = true;
            this.Grid_Data.AllowUserToAddRows = false;
            this.Grid_Data.AllowUserToChangeEditionMode = false;
            this.Grid_Data.AllowUserToDeleteRows = false;
            this.Grid_Data.AllowUserToResizeRows = false;
            this.Grid_Data.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.Grid_Data.AutomaticSelectionOnRightClick = false;
            this.Grid_Data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.Grid_Data.BreakSumPrinted = false;
            this.Grid_Data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.Grid_Data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Grid_Data.DataGridViewSumBar = null;
            this.Grid_Data.Datasource = null;
            this.Grid_Data.DisplayCopyOriginCell = false;
            this.Grid_Data.DropAfterLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))));
            this.Grid_Data.DropBeforeLineColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0)))));
            this.Grid_Data.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this.Grid_Data.Export_Sum_Values = false;
            this.Grid_Data.FilterBar = null;
            this.Grid_Data.FirstDisplayedScrollingRowIndex = -1;
            this.Grid_Data.FrozenSeparationLineColor = System.Drawing.Color.Blue;
            this.Grid_Data.FrozenSeparationLineWidth = ((short)(2));
            this.Grid_Data.Location = new System.Drawing.Point(12, 12);
            this.Grid_Data.Name = "Grid_Data";
            this.Grid_Data.PermanentFilter = "";
            this.Grid_Data.PrintRowHeaders = true;
            this.Grid_Data.ReadOnly = true;
            this.Grid_Data.ReportSumPrinted = false;
            dataGridViewRow1.Copied = false;
            dataGridViewRowHeaderCell1.ErrorText = "";
            dataGridViewRowHeaderCell1.Style = dataGridViewCellStyle1;
            dataGridViewRowHeaderCell1.Value = null;
            dataGridViewRowHeaderCell1.ValueType = typeof(object);
            dataGridViewRow1.HeaderCell = dataGridViewRowHeaderCell1;
            this.Grid_Data.RowTemplate = dataGridViewRow1;
            this.Grid_Data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.Grid_Data.SeuilBasculeBeforeAfter = ((short)(50));
            this.Grid_Data.ShowFrozenSeparationLine = true;
            this.Grid_Data.Size = new System.Drawing.Size(497, 129);
            this.Grid_Data.SortString = "";
            this.Grid_Data.TabIndex = 3;
            this.Grid_Data.TitleFont = new System.Drawing.Font("Verdana", 8.25F);
            this.Grid_Data.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.Grid_Data_CellValueChanged);
            // 
            // frm_LierSourceConfiguration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(521, 186);
            this.Controls.Add(this.Grid_Data);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.btn_Ok);
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(537, 224);
            this.Name = "frm_LierSourceConfiguration";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Mettre à jour une configuration";
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Grid_Data_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.Grid_Data)).EndInit();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Grid built in InitializeComponent; its columns and data source are added later by
        /// DatagridSetting.
        /// </summary>
        private CalreVo.Controls.VSDataGridView Grid_Data;

        private System.Windows.Forms.Button btn_Ok;

        private System.Windows.Forms.Button btn_Cancel;
        #endregion
    }
}
