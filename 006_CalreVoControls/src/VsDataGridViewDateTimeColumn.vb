''' <summary>
''' Cell of a date, time or duration column: edited through a VsDataGridViewDateTimeEditingControl
''' set to a date, a date and time, or a time after the column's ColumnType; a duration
''' (TimeSpan, or Integer minutes for IntTimeSpan) is edited as a time of day on 1/1/1900, the
''' date the box keeps times on.
''' </summary>
Public Class VsDataGridViewDateTimeCell
    Inherits VsDataGridViewCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewDateTimeEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            If OwningColumn IsNot Nothing Then Return OwningColumn.ValueType
            Return GetType(DateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return DBNull.Value
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim ctl As VsDataGridViewDateTimeEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewDateTimeEditingControl)
        If ctl Is Nothing Then Exit Sub

        Select Case OwningColumn.ColumnType
            Case eTextBoxColumnType.Date
                ctl.BoxDataType = eDateTimeBoxDataType.Date
            Case eTextBoxColumnType.DateTime
                ctl.BoxDataType = eDateTimeBoxDataType.DateTime
            Case Else
                ctl.BoxDataType = eDateTimeBoxDataType.Time
        End Select

        Dim l_Value As Object = Me.Value
        If l_Value Is Nothing OrElse IsDBNull(l_Value) Then
            ctl.BoxDate = #1/1/1900#
        ElseIf TypeOf l_Value Is Date Then
            ctl.BoxDate = CDate(l_Value)
        ElseIf TypeOf l_Value Is TimeSpan Then
            ctl.BoxDate = #1/1/1900#.Add(CType(l_Value, TimeSpan))
        Else
            ctl.BoxDate = #1/1/1900#.AddMinutes(CDbl(l_Value))
        End If
        ctl.BoxWidth = OwningColumn.Width
        ctl.BoxLeft = 0
    End Sub
End Class

''' <summary>Column of dates, date-times and durations (see AddColumn).</summary>
Public Class VsDataGridViewDateTimeColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewDateTimeCell())
    End Sub
End Class
