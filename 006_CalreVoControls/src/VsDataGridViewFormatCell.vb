Imports System
Imports System.Windows.Forms

''' <summary>
''' Text cell whose editor is VsDataGridViewFormatEditingControl; its value is the format
''' string.
''' </summary>
Public Class VsDataGridViewFormatCell
    Inherits DataGridViewTextBoxCell
    '
    ' Constructors
    '
    Public Sub New()
        MyBase.New()
    End Sub
    '
    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base call runs first so the grid's editing control exists and carries the cell
        ' style before its Text is set.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' EditType names this control's type, so the cast finds it.
        Dim ctl As VsDataGridViewFormatEditingControl = TryCast(Me.DataGridView.EditingControl, VsDataGridViewFormatEditingControl)
        ' Value must be a String or Nothing; any other type makes DirectCast throw. Assigning
        ' Text raises TextChanged, which flags the cell dirty.
        ctl.Text = DirectCast(Me.Value, String)
    End Sub
    '
    ' Property the cell hosting a UserControl
    '
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing contol that 
            ' this cell uses.
            Return GetType(VsDataGridViewFormatEditingControl)
        End Get
    End Property
    '
    ' Property the cell hosting a UserControl
    '
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that this cell 
            ' contains.
            Return GetType(String)
        End Get
    End Property
    '
    ' Property for the default value of a new row
    '
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Use an empty string as the default value.
            Return ""
        End Get
    End Property

End Class
