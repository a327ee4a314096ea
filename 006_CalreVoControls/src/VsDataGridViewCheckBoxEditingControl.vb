''' <summary>
''' CheckBox used as the grid's in-cell editor for VsDataGridViewCheckBoxCell. The grid supplies the
''' hosting DataGridView and the row through the interface properties. Every Checked change, whether
''' from the user or from the cell setting it, writes Checked straight into the grid's current cell
''' and calls NotifyCurrentCellDirty through HandleValueChanged. EditingControlDataGridView must
''' therefore be set before Checked first changes. The formatted value is always the Boolean
''' Checked, and only the font and colours of the cell style are applied.
''' </summary>
Public Class VsDataGridViewCheckBoxEditingControl
    Inherits CheckBox
    Implements IDataGridViewEditingControl

    Public Sub New()

        ' Configure base CheckBox control
        Padding = New Padding(2, 0, 0, 0)
    End Sub


#Region "IDataGridViewEditingControl implementation"


    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

    Protected rowIndex As Integer
    Protected dataGridView As DataGridView
    Protected valueChanged As Boolean = False


    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridView
        End Get
        Set(ByVal value As DataGridView)
            dataGridView = value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Checked
        End Get
        Set(ByVal value As Object)
            ' Setting Checked may already run OnCheckedChanged, which calls HandleValueChanged.
            ' The explicit call afterwards marks the cell dirty even when the value did not
            ' change.
            Checked = CBool(value)
            HandleValueChanged()
        End Set
    End Property

    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndex
        End Get
        Set(ByVal value As Integer)
            rowIndex = value
        End Set
    End Property

    ' Indicates whether the value of the embedded control has 
    ' changed relative to the value of the hosting cell.
    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueChanged
        End Get
        Set(ByVal value As Boolean)
            valueChanged = value
        End Set
    End Property

#End Region


    Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)

        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        MyBase.OnCheckedChanged(e)
        ' The value is written to the current cell at once rather than at commit, so the cell
        ' reflects each click immediately.
        dataGridView.CurrentCell.Value = Checked
        HandleValueChanged()

    End Sub

    Public Overridable Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Checked
    End Function

    Private Sub HandleValueChanged()

        valueChanged = True
        dataGridView.NotifyCurrentCellDirty(True)

    End Sub


    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the CheckBox handle the keys listed.
        Select Case key And Keys.KeyCode
            ' Arrow, Home, End and page keys stay with the check box and return True. Every other
            ' key returns False, and dataGridViewWantsInputKey is not consulted.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.[End], Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                Return False
        End Select
    End Function


    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Font = dataGridViewCellStyle.Font
        ForeColor = dataGridViewCellStyle.ForeColor
        BackColor = dataGridViewCellStyle.BackColor

    End Sub
End Class
