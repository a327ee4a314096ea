Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Text cell whose display format and editor data type follow the owning column's ValueType. Units,
''' thousands separators and zero display are read from the owning VSDataGridViewColumn.
''' </summary>
Public Class VsDataGridViewTextBoxCell
    Inherits VsDataGridViewCell

    Public Sub New()
        MyBase.New()
        ' The format starts empty. InitializeEditingControl sets it once the column's value type
        ' is known.
        Style.Format = ""
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer,
        ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' EditType returns VsDataGridViewTextBoxEditingControl, so the grid's editing control is
        ' expected to be of that type here.
        Dim ctl As VsDataGridViewTextBoxEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewTextBoxEditingControl)

        ' --------------------------------------------------------------------------------------------------------------------------------------
        Select Case ValueType
            ' Single uses the decimal editor, as GetFormattedValue displays it through the
            ' decimal branch.
            Case GetType(Int32), GetType(Byte), GetType(Int16)
                ctl.BoxDataType = eTextBoxDataType.Integer
                Me.Style.Format = "0"

            Case GetType(Decimal), GetType(Single), GetType(Double)
                ctl.BoxDataType = eTextBoxDataType.Decimal
                Me.Style.Format = "0.00"

            Case GetType(TimeSpan)
                ctl.BoxDataType = eTextBoxDataType.MinTimeSpan
                ' The backslash escapes the colon in a TimeSpan custom format. A span of 3 min 7 s
                ' shows as "03:07"; "mm" is the minutes component only, so hours are not shown.
                Me.Style.Format = "mm\:ss"

            Case Else
                ctl.BoxDataType = eTextBoxDataType.String
        End Select

        ' -------------------------------------------------------------------
        If Not IsDBNull(Me.Value) Then
            ctl.BoxText = Me.Value
        Else
            ctl.BoxText = String.Empty
        End If

        ' The editor spans the full column width, starting at the cell's left edge.
        ctl.BoxWidth = OwningColumn.Width
        ctl.BoxLeft = 0

    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(VsDataGridViewTextBoxEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            ' The cell falls back to String when it is not yet in a column, as happens for a
            ' template cell.
            If Not OwningColumn Is Nothing Then
                Return OwningColumn.ValueType
            Else
                Return GetType(String)
            End If
        End Get
    End Property

    ''' <summary>
    ''' New rows start with an empty string, even in numeric columns.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return String.Empty
        End Get
    End Property

    ' FORMATAGE TEXT BOX AVEC UNITE A GAUCHE ET A DROITE DE LA VALEUR
    ''' <summary>
    ''' Permet de formater la présentation de la valeur d'une cellule
    ''' </summary>
    ''' <param name="value">Valeur du dataSource</param>
    ''' <param name="rowIndex">Index de la ligne</param>
    ''' <param name="cellStyle">Style de la cellule (DataGridView)</param>
    ''' <param name="valueTypeConverter">Conversion de type pour passer la valeur du dataSource à la valeur du DataGridView</param>
    ''' <param name="formattedValueTypeConverter">Conversion de type pour passer la valeur du DataGridView à la valeur du DataSource</param>
    ''' <param name="context">Contexte d'exécution de l'action qui déclanche la demande de formatage</param>
    ''' <returns>La valeur mise en forme pour le DataGridView</returns>
    Protected Overrides Function GetFormattedValue(ByVal value As Object,
                                                   ByVal rowIndex As Integer,
                                                   ByRef cellStyle As DataGridViewCellStyle,
                                                   ByVal valueTypeConverter As TypeConverter,
                                                   ByVal formattedValueTypeConverter As TypeConverter,
                                                   ByVal context As DataGridViewDataErrorContexts) As Object
        Select Case ValueType
            ' The column's LeftUnit and RightUnit must not be Nothing, because .Length is read on
            ' both. An empty string adds no unit.
            Case GetType(Int32), GetType(Byte), GetType(Int16)
                Dim t_Str_FormatCol As String = "0"
                ' CELLULES AVEC UNITÉS A GAUCHE OU A DROITE (les unités sont définies dans la colonne)
                Dim t_Col As VSDataGridViewColumn = OwningColumn
                If t_Col.LeftUnit.Length > 0 Then
                    t_Str_FormatCol = """" & t_Col.LeftUnit &
                        " """ & t_Str_FormatCol
                End If

                If t_Col.RightUnit.Length > 0 Then
                    t_Str_FormatCol &= " " & t_Col.RightUnit & """"
                End If
                ' ----------------------------------------------
                If OwningColumn.ZeroValue = eTextBoxZero.ZeroYesHide OrElse
                    OwningColumn.ZeroValue = 0 Then
                    ' ----------------------------------------------

                    If IsDBNull(value) OrElse String.Empty.Equals(value) Then
                        Return String.Empty
                    Else
                        Return CInt(value).ToString(t_Str_FormatCol)
                    End If

                    ' -------------------------------------------------------------------------------------
                Else
                    ' In the other zero modes, DBNull is shown as a formatted 0.
                    Return CInt(IIf(IsDBNull(value), 0, value)).ToString(t_Str_FormatCol)
                End If
                ' -------------------------------------------------------------------------------------

            Case GetType(Decimal), GetType(Single), GetType(Double), GetType(Int64)
                Dim t_Str_FormatCol As String = String.Empty
                Dim t_Col As VSDataGridViewColumn = OwningColumn
                If t_Col.ThousandsVisible Then
                    t_Str_FormatCol = "#,##0.".PadRight(t_Col.DecimalDigits + 6, "0"c)
                Else
                    t_Str_FormatCol = "0.".PadRight(t_Col.DecimalDigits + 2, "0"c)
                End If

                ' CELLULES AVEC UNITÉS A GAUCHE OU A DROITE (les unités sont définies dans la colonne)
                If t_Col.LeftUnit.Length > 0 Then
                    t_Str_FormatCol = """" & t_Col.LeftUnit &
                        " """ & t_Str_FormatCol
                End If

                If t_Col.RightUnit.Length > 0 Then
                    t_Str_FormatCol &= " " & t_Col.RightUnit & """"
                End If
                ' ----------------------------------------------

                If OwningColumn.ZeroValue = eTextBoxZero.ZeroYesHide OrElse
                    OwningColumn.ZeroValue = 0 Then
                    ' ----------------------------------------------

                    If IsDBNull(value) OrElse String.Empty.Equals(value) Then
                        Return String.Empty
                    Else
                        Return CDec(value).ToString(t_Str_FormatCol)
                    End If

                    ' -------------------------------------------------------------------------------------
                Else
                    Return CDec(IIf(IsDBNull(value), 0, value)).ToString(t_Str_FormatCol)
                    ' -------------------------------------------------------------------------------------
                End If
                ' -------------------------------------------------------------------------------------

            Case GetType(TimeSpan)
                Style.Format = "mm\:ss"
                If IsDBNull(value) OrElse String.Empty.Equals(value) Then
                    Return String.Format("", Style.Format)
                Else
                    Return DirectCast(value, TimeSpan).ToString(Style.Format)
                End If

            ' Other value types are passed back unformatted.
            Case Else
                Return value
        End Select

    End Function

End Class

Public Class VsDataGridViewTextBoxColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewTextBoxCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' This accepts Nothing, or a cell whose type is VsDataGridViewTextBoxCell or one of
            ' its derived types. Any other cell type fails this test and
            ' throws.
            If value IsNot Nothing AndAlso
                Not GetType(VsDataGridViewTextBoxCell).IsAssignableFrom(
                value.GetType()) Then
                Throw New InvalidCastException("Must be a VsDataGridViewTextBoxCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
