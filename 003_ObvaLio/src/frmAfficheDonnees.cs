/*
 * Shows the tables of a DataSet in a read-only grid, with a combo box to switch between them.
 * Setting Dataset fills the combo with the table names, binds the grid to the first table and
 * builds typed columns for it. Picking a table in the combo rebinds the grid, rebuilds its columns
 * and re-applies the record given through DataRow. With Row_Unique set, the grid is filtered on
 * the record's primary key values; otherwise the grid row whose key matches the record is painted
 * light green. DataRow and Row_Unique take effect only once a Dataset has been assigned.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using ObvaLio.AppLayer;
using CalreVo.Controls;
using CalreVo.Kernel;

namespace ObvaLio
{
public partial class frmAfficheDonnees : Form
{
    public DataSet Dataset
    {
        get => _oDataset;
        set
        {
            _oDataset = value;
            // Assigning null stores the null and leaves the grid and combo as they were.
            f_Definit_Dataset();
        }
    }

    public DataRow DataRow
    {
        get => _oDataRow;
        set
        {
            _oDataRow = value;
            // Set Dataset first; with no Dataset this only stores the record until a table is next
            // selected.
            if (_oDataset != null) f_Definit_Datarow();
        }
    }

    /// <summary>
    ///     If true datarow is the unique row to display
    /// </summary>
    public bool Row_Unique
    {
        get => _blnRowUnique;
        set
        {
            _blnRowUnique = value;
            if (_oDataset != null) f_Definit_Datarow();
        }
    }

    public frmAfficheDonnees()
    {
        InitializeComponent();
        _oDataset = null;
        _blnRowUnique = false;
    }

    /// <summary>
    /// Localization reads the bag, so it must run after _oBag is assigned.
    /// </summary>
    public frmAfficheDonnees(claBag p_oBag, ref AppLayer.ClaAppPlanning p_oplanning) : this()
    {
        _oBag = p_oBag;
        _oPlanning = p_oplanning;
        Formulaire_Localiser();
    }

    /// <summary>
    ///     Charge / traduction dans la langue du formulaire.
    /// </summary>
    private void Formulaire_Localiser()
    {
        // Sets the combo label and the close button caption from the bag's localization service,
        // replacing the designer placeholder "Button1".
        cbo_Table.LabelText = _oBag.Local.GetText(Asy.Id_Res, "_#1253", "Table :");
        btn_Fermer.Text = _oBag.Local.GetText(Asy.Id_Res, "_#0537", "Fermer");
    }

    private void f_Definit_Dataset()
    {
        var oCombo = cbo_Table;
        bool blnPremiereTable = false;
        if (_oDataset == null)
            return;

        grd_Table.SuspendLayout();
        grd_Table.Datasource = _oDataset;
        //Selection de la première table
        foreach (DataTable oDataTable in _oDataset.Tables)
        {
            oCombo.Items.Add(oDataTable.TableName);
            if (!blnPremiereTable)
            {
                // Only the first table is bound. Setting SelectedIndex to 0 normally raises the
                // combo's SelectedIndexChanged, which runs f_Selection_Table and applies any
                // record filter or highlight.
                grd_Table.DataMember = oDataTable.TableName;
                oCombo.SuspendLayout();
                oCombo.SelectedIndex = 0;
                oCombo.ResumeLayout(true);
                _oDataTable = oDataTable;
                blnPremiereTable = true;
            }
        }
        // _oDataTable must already hold the first table here, or no columns are built.
        f_InitialiseColonnes();
        grd_Table.CalcAutosize();
        grd_Table.ResumeLayout(true);
    }

    private void f_Selection_Table()
    {
        foreach (DataTable oDataTable in _oDataset.Tables)
            if (StringType.StrCmp(cbo_Table.SelectedItem.ToString(), oDataTable.TableName, false) == 0)
            {
                _oDataTable = oDataTable;

                grd_Table.SuspendLayout();
                // Clearing DataMember and PermanentFilter before binding the new table drops the
                // previous table's filter. f_Definit_Datarow then rebuilds it for the new table.
                grd_Table.DataMember = string.Empty;
                grd_Table.PermanentFilter = string.Empty;
                grd_Table.DataMember = oDataTable.TableName;
                f_InitialiseColonnes();
                grd_Table.CalcAutosize();
                grd_Table.ResumeLayout(true);
                f_Definit_Datarow();
            }
    }

    /// <summary>
    ///     For the unique datarow only, set the filration.
    /// </summary>
    private void f_Definit_Datarow()
    {
        string strFilter;

        if (_oDataRow == null)
            return;

        // Repaints when the record belongs to the shown table, so CellFormatting recolors its row.
        if (StringType.StrCmp(cbo_Table.SelectedItem.ToString(), _oDataRow.Table.TableName, false) == 0) grd_Table.Refresh();
        if (_blnRowUnique)
        {
            strFilter = string.Empty;
            // The filter has the form "Key = value" per key column, joined by AND. For a key of Id
            // and Code with values 5 and A, it reads "Id = " + Prepare(5) + " AND Code = " +
            // Prepare(A).
            if (StringType.StrCmp(cbo_Table.SelectedItem.ToString(), _oDataRow.Table.TableName, false) == 0)
            {
                foreach (DataColumn column in _oDataTable.PrimaryKey)
                {
                    if (strFilter.Length > 0) strFilter += " AND ";
                    strFilter = strFilter + column.ColumnName + " = " + SqlTools.Prepare(_oDataRow[column.ColumnName]);
                }
            }
            else
            {
                // For another table, only the record's key columns that also exist in the shown
                // table are used. If none match, the filter stays empty and all rows are shown.
                foreach (DataColumn column in _oDataRow.Table.PrimaryKey)
                    if (_oDataTable.Columns.Contains(column.ColumnName))
                    {
                        if (strFilter.Length > 0) strFilter += " AND ";
                        strFilter = strFilter + column.ColumnName + " = " + SqlTools.Prepare(_oDataRow[column.ColumnName]);
                    }
            }

            grd_Table.PermanentFilter = strFilter;
        }
    }


    /// <summary>
    ///     Initialise la grille en fonction de la dataTable.
    /// </summary>
    private void f_InitialiseColonnes()
    {
        DataColumn column;
        Type dataType;

        if (_oDataTable == null)
            return;

        // Clearing first keeps the previous table's columns from staying in the grid.
        grd_Table.Columns.Clear();
        foreach (DataColumn column2 in _oDataTable.Columns)
        {
            column = column2;
            dataType = column.DataType;
            // The five listed numeric types get a Decimal column 100 wide. Strings and any
            // unlisted type, decimal included, get a String column 150 wide. Bool and DateTime get
            // their own column types, 100 wide.
            if (dataType == typeof(int) ||
                dataType == typeof(double) ||
                dataType == typeof(float) ||
                dataType == typeof(short) ||
                dataType == typeof(long))
                grd_Table.AddColumn(column.ColumnName,
                    column.ColumnName,
                    eTextBoxColumnType.Decimal,
                    eDataGridViewTypeSaisie.Standard,
                    100).ReadOnly = true;
            else if (dataType == typeof(string))
                grd_Table.AddColumn(column.ColumnName,
                    column.ColumnName,
                    eTextBoxColumnType.String,
                    eDataGridViewTypeSaisie.Standard,
                    150).ReadOnly = true;
            else if (dataType == typeof(bool))
                grd_Table.AddColumn(column.ColumnName,
                    column.ColumnName,
                    eTextBoxColumnType.Boolean,
                    eDataGridViewTypeSaisie.Standard,
                    100).ReadOnly = true;
            else if (dataType == typeof(DateTime))
                grd_Table.AddColumn(column.ColumnName,
                    column.ColumnName,
                    eTextBoxColumnType.DateTime,
                    eDataGridViewTypeSaisie.Standard,
                    100).ReadOnly = true;
            else
                grd_Table.AddColumn(column.ColumnName,
                    column.ColumnName,
                    eTextBoxColumnType.String,
                    eDataGridViewTypeSaisie.Standard,
                    150).ReadOnly = true;
        }
    }

    /// <summary>
    ///     Event qui permet de colorier le datarow concernée
    /// </summary>
    private void grd_Table_CellFormatting(object sender, VSDataGridViewCellFormatEventArg e)
    {
        // Highlighting is used only when the grid is not already filtered to the record.
        if (_blnRowUnique || _oDataRow == null)
            return;
        var tmpDataRow = ((DataRowView) grd_Table.Rows[e.RowIndex].DataBoundItem).Row;
        var strSource = string.Empty;
        var strComp = string.Empty;
        // When a primary key column of the shown table is missing from the record, nothing is
        // highlighted.
        foreach (DataColumn column in _oDataTable.PrimaryKey)
        {
            if (!_oDataRow.Table.Columns.Contains(column.ColumnName)) return;
            // The key values of the grid row and of the record are concatenated, in the shown
            // table's key order. The two strings are then compared case-sensitively.
            strSource += tmpDataRow[column.ColumnName].ToString();
            strComp += _oDataRow[column.ColumnName].ToString();
        }

        if (StringType.StrCmp(strSource, strComp, false) == 0)
            e.CellStyle.BackColor = Color.LightGreen;
    }

    private void cbo_Table_SelectedIndexChanged(object sender, EventArgs e)
    {
        // Each selection change rebinds the grid to the chosen table.
        f_Selection_Table();
    }

    private void btn_Fermer_Click(object sender, EventArgs e)
    {
        Close();
    }

    private void grd_Table_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
    {
    }
}
}
