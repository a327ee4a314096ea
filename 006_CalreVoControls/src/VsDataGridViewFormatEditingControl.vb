Imports System.Drawing
Imports System.Windows.Forms


''' <summary>
''' Format combo hosted by a DataGridView as a cell editor. Every text change calls through
''' dataGridView, so it must be set before Text is assigned.
''' </summary>
Public Class VsDataGridViewFormatEditingControl
    Inherits VsComboBoxFormat
    Implements IDataGridViewEditingControl

    '
    ' Variables
    ' 
    Protected rowIndex As Integer
    Protected dataGridView As DataGridView
    Protected valueChanged As Boolean = False
    '


    '
    ' If we setup the Text property of the control to the Text property
    ' of the cell, then we know the Text has changed if this method gets
    ' called. Therefore, set a flag in the EditingControl so it this
    ' event can be relayed to the DataGridView to process
    '
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        ' The base runs first so TextChanged listeners see the new text before the grid is
        ' told the cell is dirty.
        MyBase.OnTextChanged(e)
        Me.RaiseValueChangedEvent()
    End Sub ' OnTextChanged
    '

    Private Sub RaiseValueChangedEvent()
        valueChanged = True
        dataGridView.NotifyCurrentCellDirty(True)
    End Sub
    '

    '
    ' Implements the IDataGridViewEditingControl.EditingPanelCursor property
    '
    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property
    '
    '
    '
    Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridView
        End Get
        Set(value As System.Windows.Forms.DataGridView)
            dataGridView = value
        End Set
    End Property
    '
    ' Implements the IDataGridViewEditingControl.EditingPanelFormattedValue
    ' property.
    '
    Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(value As Object)
            ' value must not be Nothing, since ToString is called on it. Assigning Text
            ' already runs OnTextChanged, so the call below flags the cell again.
            Me.Text = value.ToString()
            Me.RaiseValueChangedEvent()
        End Set
    End Property
    '
    ' Implements the IDataGridViewEditingControl.GetEditingControlFormattedValue
    ' method.
    '
    Public Overridable Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The context is ignored; the grid always gets the current text, "" when no format is
        ' set.
        Return Me.Text
    End Function
    '
    ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey
    ' method.
    '
    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the ComboBox handle the keys listed.
        Select Case key And Keys.KeyCode
            ' Arrow, Home/End and page keys stay with the combo even when the grid wants them.
            ' Enter, Tab and all other keys go to the grid. Modifiers are masked off first.
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                Return False
        End Select
    End Function
    '
    ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit
    ' method.
    '
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub
    '
    ' Implements the IDataGridViewEditingControl.RepositionEditingControlOnValueChange
    ' property.
    '
    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The control stays where the grid placed it when the text changes.
            Return False
        End Get
    End Property
    '
    ' Implements the IDataGridViewEditingControl.EditingControlRowIndex
    ' property.
    '
    Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndex
        End Get
        Set(value As Integer)
            rowIndex = value
        End Set
    End Property
    '
    ' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    ' method.
    '
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font and colours are taken from the cell style.
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub
    '
    ' Implements the IDataGridViewEditingControl.EditingControlValueChanged
    ' property.
    '
    Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueChanged
        End Get
        Set(value As Boolean)
            valueChanged = value
        End Set
    End Property
End Class
