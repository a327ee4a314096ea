''' <summary>
''' Combo box hosted by a VSDataGridView to edit a list cell: it shows the Libelle of the items of
''' the column's list (VSDataGridViewItemDataSource) and gives back their Code.
''' </summary>
Public Class VsDataGridViewComboBoxEditingControl
    Inherits ComboBox
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Row of the cell being edited, set by the grid through EditingControlRowIndex; while it is -1
    ''' SetSelectedValue reads no cell value.
    ''' </summary>
    Protected _rowIndex As Integer = -1
    ''' <summary>
    ''' Set through EditingControlDataGridView; the CType there means only a VSDataGridView can host
    ''' this control, since any other grid makes the cast throw.
    ''' </summary>
    Protected dataGridView As VSDataGridView
    ''' <summary>
    ''' Set to True by NotifyChanged on every text or selection change; the grid reads and resets it
    ''' through EditingControlValueChanged.
    ''' </summary>
    Protected valueChanged As Boolean
    Protected _columnIndex As Integer = -1
    ''' <summary>
    ''' Bound as the DataSource by the Liste setter and searched by SetSelectedValue by position, so
    ''' index i of this list is item i of the combo.
    ''' </summary>
    Private m_Liste As List(Of VSDataGridViewItemDataSource)

    ''' <summary>Index of the column whose list is loaded; -1 before the first edit.</summary>
    Public Property Column() As Integer
        Get
            Return _columnIndex
        End Get
        Set(ByVal Value As Integer)
            _columnIndex = Value
        End Set
    End Property

    ''' <summary>The items offered; the combo shows their Libelle and its value is their Code.</summary>
    Public Property Liste() As List(Of VSDataGridViewItemDataSource)
        Get
            Return m_Liste
        End Get
        Set(ByVal value As List(Of VSDataGridViewItemDataSource))
            m_Liste = value
            ' Clearing the DataSource before the members change means the new member names are
            ' never applied to the old list; binding the new list last makes the combo read
            ' Libelle and Code from its items.
            Me.DataSource = Nothing
            Me.DisplayMember = "Libelle"
            Me.ValueMember = "Code"
            Me.DataSource = m_Liste
        End Set
    End Property

    ''' <summary>Code of the selected item (Nothing when none is selected).</summary>
    Public ReadOnly Property SelectedCode() As Object
        Get
            Return Me.SelectedValue
        End Get
    End Property

    ''' <summary>Selects the item whose Code is the value of the cell being edited (none if no item has it).</summary>
    Public Sub SetSelectedValue()
        Dim l_Value As Object = Nothing
        ' All four checks must hold before the cell is read; the row count test keeps a row index
        ' left over from a removed row from going out of range.
        If dataGridView IsNot Nothing AndAlso _rowIndex >= 0 AndAlso _columnIndex >= 0 AndAlso _rowIndex < dataGridView.Rows.Count Then
            l_Value = dataGridView.Rows(_rowIndex).Cells(_columnIndex).Value
        End If
        ' Cleared first so that when the value is missing or matches no item, nothing stays
        ' selected from the previous edit.
        Me.SelectedIndex = -1
        If m_Liste Is Nothing OrElse l_Value Is Nothing OrElse IsDBNull(l_Value) Then Exit Sub
        For i As Integer = 0 To m_Liste.Count - 1
            ' Codes are compared as text, so an Integer Code 5 matches a cell value "5"; when two
            ' items share a Code the first one is selected.
            If m_Liste(i).Code IsNot Nothing AndAlso m_Liste(i).Code.ToString() = l_Value.ToString() Then
                Me.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.Default
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridView
        End Get
        Set(ByVal Value As DataGridView)
            ' Throws InvalidCastException for a grid that is not a VSDataGridView.
            dataGridView = CType(Value, VSDataGridView)
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As Object)
            ' A Nothing value leaves the current text unchanged.
            If Value IsNot Nothing Then Me.Text = Value.ToString()
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueChanged
        End Get
        Set(ByVal Value As Boolean)
            valueChanged = Value
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal Value As Integer)
            _rowIndex = Value
        End Set
    End Property

    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The grid does not move or resize the control when its value changes.
            Return False
        End Get
    End Property

    Public Overridable Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with KeyCode drops the modifiers, so Shift+Down is kept by the combo just as
        ' Down is; every other key goes to the grid whatever dataGridViewWantsInputKey says.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Down, Keys.Up, Keys.PageUp, Keys.PageDown
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' A DropDownList has no editable text, so only the editable styles select their text.
        If selectAll AndAlso Me.DropDownStyle <> ComboBoxStyle.DropDownList Then Me.SelectAll()
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        NotifyChanged()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        NotifyChanged()
    End Sub

    Private Sub NotifyChanged()
        valueChanged = True
        ' The cell is marked dirty only while this control is the grid's active editor; changes
        ' made at any other time, such as binding a new list, set valueChanged but leave the cell
        ' clean.
        If dataGridView IsNot Nothing AndAlso dataGridView.EditingControl Is Me Then dataGridView.NotifyCurrentCellDirty(True)
    End Sub
End Class
