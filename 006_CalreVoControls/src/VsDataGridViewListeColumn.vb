''' <summary>
''' Editor of a list cell (eDataGridViewTypeSaisie.Liste): a drop-down list, closed to free input,
''' of the column's items; its value is the key (Code) of the chosen item.
''' </summary>
Public Class VsDataGridViewListeEditingControl
    Inherits VsDataGridViewComboBoxEditingControl

    Public Sub New()
        MyBase.New()
        Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>Key (Code) of the chosen item.</summary>
    Public ReadOnly Property SelectedKey() As Object
        Get
            Return Me.SelectedValue
        End Get
    End Property
End Class

''' <summary>
''' Cell of a list column: shows the Libelle of the item whose Code is its value, and is edited
''' through a VsDataGridViewListeEditingControl.
''' </summary>
Public Class VsDataGridViewListeCell
    Inherits VsDataGridViewCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewListeEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim ctl As VsDataGridViewListeEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewListeEditingControl)
        If ctl.Column <> Me.OwningColumn.Index Then
            ctl.Column = Me.OwningColumn.Index
            ctl.Liste = VsDataGridView.getEditControlDataList(Me.OwningColumn.Index, rowIndex)
        End If
        ctl.SetSelectedValue()
    End Sub

    ''' <summary>The value kept is the key of the chosen item (an empty string with none).</summary>
    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
        Dim ctl As VsDataGridViewListeEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewListeEditingControl)
        If ctl Is Nothing OrElse ctl.SelectedKey Is Nothing Then Return String.Empty
        Return ctl.SelectedKey
    End Function

    ''' <summary>Shows the Libelle of the item whose Code is the value; the value itself when no item has it.</summary>
    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        If value Is Nothing OrElse IsDBNull(value) Then Return String.Empty
        If VsDataGridView IsNot Nothing AndAlso OwningColumn IsNot Nothing AndAlso rowIndex >= 0 Then
            For Each l_Item As VSDataGridViewItemDataSource In VsDataGridView.getEditControlDataList(OwningColumn.Index, rowIndex)
                If l_Item.Code IsNot Nothing AndAlso l_Item.Code.ToString() = value.ToString() Then Return l_Item.Libelle
            Next
        End If
        Return value.ToString()
    End Function
End Class

''' <summary>Column whose cells are chosen in a list (AddColumn with eDataGridViewTypeSaisie.Liste).</summary>
Public Class VsDataGridViewListeColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewListeCell())
    End Sub
End Class
