''' <summary>
''' String grid cell edited through VsDataGridViewComboBoxEditingControl, with Nothing shown as an
''' empty string. When editing begins, InitializeEditingControl decides whether to open the list,
''' refills the control's Liste only when the control moves to another column, and selects the
''' current value. For columns without AllowUserInput it also restricts input to the list.
''' ParseFormattedValue commits the control's SelectedValue, or an empty string when nothing is
''' selected.
''' </summary>
Public Class VsDataGridViewComboBoxCell
    Inherits VsDataGridViewCell


    Public Sub New()
        MyBase.New()
        Me.Style.Format = String.Empty

    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewComboBoxEditingControl)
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

    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object

        If value IsNot Nothing Then
            Return value.ToString()
        Else
            Return String.Empty
        End If

    End Function


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)

        Dim DropDown As Boolean = False


        Dim ctl As VsDataGridViewComboBoxEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)

        ' This is read before base initialization can change the control. While the control's row
        ' index or Column is still -1, the list is opened at the end.
        If ctl.EditingControlRowIndex = -1 OrElse ctl.Column = -1 Then
            DropDown = True
        End If

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ctl = TryCast(DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)

        ' The list is fetched only when the control comes to a different column. Moving to another
        ' row in the same column keeps the earlier list, even though rowIndex is passed to
        ' getEditControlDataList.
        If ctl.Column <> Me.OwningColumn.Index Then
            ctl.Column = Me.OwningColumn.Index
            ctl.Liste = VSDataGridView.getEditControlDataList(Me.OwningColumn.Index, rowIndex)
        End If

        ctl.SetSelectedValue()

        If DropDown Then
            ctl.DroppedDown = True
        End If

        If Not OwningColumn.AllowUserInput Then
            ctl.DropDownStyle = ComboBoxStyle.DropDownList
            ctl.AutoCompleteSource = AutoCompleteSource.ListItems
            ctl.AutoCompleteMode = AutoCompleteMode.Append

            ' When nothing is selected the first list entry is chosen, so Liste must hold at least
            ' one item here.
            If ctl.SelectedValue Is Nothing Then
                ctl.SelectedItem = ctl.Liste(0)
                ctl.Text = ctl.SelectedValue

            End If

        End If

    End Sub

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object

        Dim r As VsDataGridViewComboBoxEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewComboBoxEditingControl)

        ' formattedValue is ignored. Example: an edit that selected nothing commits String.Empty,
        ' which matches DefaultNewRowValue.
        If r.SelectedValue Is Nothing Then
            Return String.Empty
        Else
            Return r.SelectedValue
        End If

    End Function



End Class
