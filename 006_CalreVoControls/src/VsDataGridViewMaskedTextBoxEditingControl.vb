Public Class VsDataGridViewMaskedTextBoxEditingControl
	Inherits MaskedTextBox
	Implements IDataGridViewEditingControl
	Protected rowIndex As Integer
	Protected dataGridView As System.Windows.Forms.DataGridView
	Protected valueChanged As Boolean = False

	Public Sub New()
		' Ce control n'est jamais return par la constante tab
		Me.TabStop = False
	End Sub

	''' <summary>
	''' Every text change, including one made through EditingControlFormattedValue, marks the
	''' current cell dirty.
	''' </summary>
	Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
		MyBase.OnTextChanged(e)

		' Signaler au grid que la valeur de la cellule à été modifée.
		NotifyDataGridViewOfValueChange()
	End Sub

	Private Sub NotifyDataGridViewOfValueChange()
		valueChanged = True
		' EditingControlDataGridView must be set before any text change, or a
		' NullReferenceException is thrown.
		dataGridView.NotifyCurrentCellDirty(True)
	End Sub

	Private Shared Function GetTextAlign(ByVal p_Alignment As DataGridViewContentAlignment) As HorizontalAlignment
		Dim _HA As HorizontalAlignment

		' The vertical part of the alignment is dropped, and NotSet maps to Left.
		Select Case p_Alignment
			Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
				_HA = HorizontalAlignment.Left
			Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
				_HA = HorizontalAlignment.Center
			Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
				_HA = HorizontalAlignment.Right
			Case Else
				_HA = HorizontalAlignment.Left
		End Select
		Return _HA
	End Function

#Region "Implémentation de IDataGridViewEditingControl"

	Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
		Get
			Return Cursors.[IBeam]
		End Get
	End Property

	Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
		Get
			Return Me.dataGridView
		End Get
		Set(ByVal value As DataGridView)
			Me.dataGridView = value
		End Set
	End Property

	' Implements the IDataGridViewEditingControl. EditingControlFormattedValue
	' property.
	Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
		Get
			Return Me.Text
		End Get
		Set(ByVal value As Object)
			' A Nothing value throws on ToString. The text change has already notified the grid
			' once through OnTextChanged.
			Me.Text = value.ToString()
			NotifyDataGridViewOfValueChange()
		End Set
	End Property

	Public Overridable Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
		Return Me.Text
	End Function

	Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey

		' Modifiers are masked off, so Shift+Left is handled like Left.
		Select Case keyData And Keys.KeyCode
			Case Keys.Left
				' If the selection is empty and at the beginning of the
				' text box, the grid decides. Otherwise, the control processes the key.
				If Me.SelectionLength = 0 AndAlso Me.SelectionStart = 0 Then
					Exit Select
				Else
					Return True
				End If

			' Up and Down have no case body and fall through to the final return.
			Case Keys.Up
			' This action causes leaving the cell
			Case Keys.Right
				' If the selection is empty and at the end of the text box,
				' the grid decides. Otherwise, the control processes the key.
				If Me.SelectionLength = 0 AndAlso Me.SelectionStart = Me.Text.Length Then
					Exit Select
				Else
					Return True
				End If

			Case Keys.Down
			' This action causes leaving the cell
			Case Keys.PageDown, Keys.PageUp
				' If the value has been modified, the control processes the key.
				If valueChanged Then
					Return True
				Else
					Exit Select
				End If

			Case Keys.Home, Keys.[End]
				' If the whole text is selected, the grid decides. Otherwise,
				' the control processes the key.
				If Me.SelectionLength = Me.Text.Length Then
					Exit Select
				Else
					Return True
				End If

			Case Keys.Delete
				' Checks to see if the end of the selection is before
				' the end of the text box. If so, the control processes the key.
				If Me.SelectionLength > 0 OrElse Me.SelectionStart < Me.Text.Length Then
					Return True
				Else
					Exit Select
				End If
		End Select

		' For any other key, the control takes it only when the grid does not want it.
		Return Not dataGridViewWantsInputKey
	End Function

	' Implements the IDataGridViewEditingControl.
	' PrepareEditingControlForEdit method.
	Public Sub PrepareEditingControlForEdit(ByVal selectAll__1 As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
		If selectAll__1 Then
			Me.SelectAll()
		Else
			' Without select-all, the caret is placed after the last character.
			Me.SelectionStart = Me.Text.Length
		End If
	End Sub

	' Implements the IDataGridViewEditingControl.
	' RepositionEditingControlOnValueChange property.
	Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
		Get
			' The control keeps its position and size when the value changes.
			Return False
		End Get
	End Property

	' Implements the IDataGridViewEditingControl.
	' EditingControlRowIndex property.
	Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
		Get
			Return rowIndex
		End Get
		Set(ByVal value As Integer)
			rowIndex = value
		End Set
	End Property
	' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
	Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
		Me.Font = dataGridViewCellStyle.Font
		Me.ForeColor = dataGridViewCellStyle.ForeColor
		Me.BackColor = dataGridViewCellStyle.BackColor
		Me.TextAlign = GetTextAlign(dataGridViewCellStyle.Alignment)
	End Sub

	Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
		Get
			Return valueChanged
		End Get
		Set(ByVal value As Boolean)
			' The grid resets this flag through this property after it commits the value.
			valueChanged = value
		End Set
	End Property

#End Region

End Class
