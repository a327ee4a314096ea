' Draws and prints one DataGrid text-box column, turning raw cell values into display text or
' icons according to the column's type and formatting options. Paint and PrintCell first raise
' CellFormat so handlers can adjust brushes, font, image index or drawing mode, then either draw
' an ImageList image, defer to the base column, or call OwnerDraw. OwnerDraw picks a Format_*
' helper by column type, and each helper lazily builds a shared FormatString through
' cmu_Get_Format. Boolean cells use icons loaded once from the assembly resources, chosen by the
' grid's line style at first draw.
Imports System.Resources

Public Class VSDataGridTextBoxColumn
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' Raised at the start of every Paint and PrintCell, before anything is drawn; handlers can
    ''' change the event args, and the fields they read afterwards (BackBrush, ForeBrush, TextFont,
    ''' ImageIndex, UseBaseClassDrawing, ValueVisible, RowState) decide what is drawn.
    ''' </summary>
    Public Event CellFormat As VSFormatCellEventHandler
    ''' <summary>
    ''' Raised by Paint only when the cell's X position differs from the one recorded at the
    ''' previous paint.
    ''' </summary>
    Public Event LocationChanged As VSGridColumnMovedEventHandler

    ''' <summary>
    ''' Copied into every VSFormatCellEventArgs so handlers know which table the cell belongs to; it
    ''' stays 0 when the single-argument constructor is used.
    ''' </summary>
    Private cmu_Table As Integer = 0

    Public Sub New(ByVal Table As Integer, ByVal Column As Integer)
        ' Chains to the other constructor first, so every default is set before the table index is
        ' stored.
        Me.New(Column)
        cmu_Table = Table
    End Sub

    Public Sub New(ByVal p_ColumnIndex As Integer)
        MyBase.New()
        ' Columns start read-only, so Edit does nothing until a caller clears ReadOnly.
        MyBase.ReadOnly = True
        Me.cmu_ColumnIndex = p_ColumnIndex
        Me.cmu_ColumnType = eTextBoxColumnType.String
        Me.cmu_ImageList = Nothing

        'Ajouter ces lignes en plus pour ajouter le StringFormat
        _StringFormat = New StringFormat
        ' Shared by every OwnerDraw call; TextAlignment and LineAlignment write straight into it,
        ' so changes apply from the next paint.
        With _StringFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With
        ' Defaults are zeros hidden for Integer and Decimal cells and two decimal digits.
        cmu_ZeroValue = eTextBoxZero.ZeroYesHide
        IntDecimals = 2
        cmu_Left = 0
        ' Nothing for a Date is its default value, so Format_Date hides only that value until
        ' MinDate is set.
        cmu_MinDate = Nothing
    End Sub

    Private cmu_ImageList As ImageList

    Public Property ImageList() As ImageList
        Get
            Return cmu_ImageList
        End Get
        Set(ByVal Value As ImageList)
            cmu_ImageList = Value
        End Set
    End Property
    Private cmu_ColumnType As eTextBoxColumnType
    Public Property ColumnType() As eTextBoxColumnType
        Get
            Return cmu_ColumnType
        End Get
        Set(ByVal Value As eTextBoxColumnType)
            cmu_ColumnType = Value
        End Set
    End Property

    Private cmu_ColumnIndex As Integer
    ''' <summary>
    ''' Returns the index given at construction; the same value travels in every CellFormat and
    ''' LocationChanged event.
    ''' </summary>
    Friend Property ColumnOrder() As Integer
        Get
            Return cmu_ColumnIndex
        End Get
        Set(ByVal Value As Integer)
            cmu_ColumnIndex = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the data type also overwrites ColumnType, so a ColumnType set earlier is lost, while
    ''' one set afterwards wins.
    ''' </summary>
    Public Property DataColumnType() As Type
        Get
            Return cmu_ColumnDataType
        End Get
        Set(ByVal Value As Type)
            cmu_ColumnDataType = Value

            If Value Is GetType(Boolean) Then
                cmu_ColumnType = eTextBoxColumnType.Boolean
            ElseIf Value Is GetType(Byte) Then
                cmu_ColumnType = eTextBoxColumnType.Integer
            ElseIf Value Is GetType(Integer) Then
                cmu_ColumnType = eTextBoxColumnType.Integer
            ElseIf Value Is GetType(Int16) Then
                cmu_ColumnType = eTextBoxColumnType.Integer
            ElseIf Value Is GetType(Int64) Then
                cmu_ColumnType = eTextBoxColumnType.Integer
            ElseIf Value Is GetType(Single) Then
                cmu_ColumnType = eTextBoxColumnType.Decimal
            ElseIf Value Is GetType(Double) Then
                cmu_ColumnType = eTextBoxColumnType.Decimal
            ElseIf Value Is GetType(DateTime) Then
                cmu_ColumnType = eTextBoxColumnType.Date
            Else
                cmu_ColumnType = eTextBoxColumnType.String
            End If
        End Set
    End Property
    Private cmu_ColumnDataType As Type = Nothing

    Private IntDecimals As Integer
    Public Property DecimalDigits() As Integer
        Get
            Return IntDecimals
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 0 to 10 become 0 rather than raising an error; for example 11 or -1
            ' both store 0.
            If Value >= 0 And Value <= 10 Then
                IntDecimals = Value
            Else
                IntDecimals = 0
            End If

        End Set
    End Property

    Private cmu_ZeroValue As eTextBoxZero
    Public Property ZeroValue() As eTextBoxZero
        Get
            Return cmu_ZeroValue
        End Get
        Set(ByVal Value As eTextBoxZero)
            cmu_ZeroValue = Value
        End Set
    End Property

    ''' <summary>
    ''' FormatString is built once and reused while cmu_FormatBuiltIn is True. Only
    ''' ThousandsVisible, LeftUnit, RightUnit and RefreshColumnStyle clear the flag, so changing ColumnType,
    ''' DecimalDigits or Format afterwards keeps the pattern already built.
    ''' </summary>
    Private FormatString As String = ""
    ''' <summary>
    ''' Cleared by the setters that change the unit or thousands parts of the pattern; the next
    ''' Format_* call rebuilds FormatString.
    ''' </summary>
    Private cmu_FormatBuiltIn As Boolean = False

    Private cmu_ThousandsVisible As Boolean = False
    Public Property ThousandsVisible() As Boolean
        Get
            Return cmu_ThousandsVisible
        End Get
        Set(ByVal Value As Boolean)
            cmu_ThousandsVisible = Value
            cmu_FormatBuiltIn = False
        End Set
    End Property

    ''' <summary>
    ''' When True, a DBNull cell is drawn as "#" instead of being formatted by type.
    ''' </summary>
    Protected _DBNullVisible As Boolean = False
    ''' <summary>
    ''' When False, OwnerDraw fills only the background and draws no value.
    ''' </summary>
    Protected _ValueVisible As Boolean = True

    Public Property DBNullVisible() As Boolean
        Get
            Return _DBNullVisible
        End Get
        Set(ByVal Value As Boolean)
            _DBNullVisible = Value
        End Set
    End Property

    Private cmu_FilterVisible As Boolean = True
    Public Property FilterVisible() As Boolean
        Get
            Return cmu_FilterVisible
        End Get
        Set(ByVal Value As Boolean)
            cmu_FilterVisible = Value
        End Set
    End Property

    Private cmu_SumVisible As Boolean = False
    Public Property SumVisible() As Boolean
        Get
            Return cmu_SumVisible
        End Get
        Set(ByVal Value As Boolean)
            cmu_SumVisible = Value
        End Set
    End Property

    Private cmu_SumLeftText As String = ""
    Public Property SumLeftText() As String
        Get
            Return cmu_SumLeftText
        End Get
        Set(ByVal Value As String)
            cmu_SumLeftText = Value
        End Set
    End Property

    Private cmu_SumRightText As String = ""
    Public Property SumRightText() As String
        Get
            Return cmu_SumRightText
        End Get
        Set(ByVal Value As String)
            cmu_SumRightText = Value
        End Set
    End Property

    Private StrLeftUnit As String = ""

    Public Property LeftUnit() As String
        Get
            Return StrLeftUnit
        End Get
        Set(ByVal Value As String)
            StrLeftUnit = Value
            cmu_FormatBuiltIn = False
        End Set
    End Property

    Private StrRightUnit As String = ""
    Public Property RightUnit() As String
        Get
            Return StrRightUnit
        End Get
        Set(ByVal Value As String)
            StrRightUnit = Value
            cmu_FormatBuiltIn = False
        End Set
    End Property
    Protected _StringFormat As StringFormat

    Public Property TextAlignment() As StringAlignment
        Get
            Return _StringFormat.Alignment
        End Get
        Set(ByVal Value As StringAlignment)
            _StringFormat.Alignment = Value
        End Set
    End Property
    Public Property LineAlignment() As StringAlignment
        Get
            Return _StringFormat.LineAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _StringFormat.LineAlignment = Value
        End Set
    End Property

    Private cmu_Autosize As Boolean = False
    Public Property Autosize() As Boolean
        Get
            Return cmu_Autosize
        End Get
        Set(ByVal Value As Boolean)
            cmu_Autosize = Value
        End Set
    End Property

    Private cmu_MinWidth As Integer = 0
    Public Property MinWidth() As Integer
        Get
            Return cmu_MinWidth
        End Get
        Set(ByVal Value As Integer)
            cmu_MinWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the X position of the cell at the last Paint; Paint compares against it to detect a
    ''' moved column.
    ''' </summary>
    Private cmu_Left As Integer
    Public ReadOnly Property Left() As Integer
        Get
            Return cmu_Left
        End Get
    End Property


    Private cmu_MinDate As Date

    Public Property MinDate() As Date
        Get
            Return cmu_MinDate
        End Get
        Set(ByVal Value As Date)
            cmu_MinDate = Value
        End Set
    End Property

    Public Property ValueVisible() As Boolean
        Get
            Return _ValueVisible
        End Get
        Set(ByVal Value As Boolean)
            _ValueVisible = Value
        End Set
    End Property


    Private cmu_ExportFormat As String = ""
    Public Property ExportFormat() As String
        Get
            Return cmu_ExportFormat
        End Get
        Set(ByVal Value As String)
            cmu_ExportFormat = Value
        End Set
    End Property

    Private cmu_ExportVisible As Boolean = True
    Public Property ExportVisible() As Boolean
        Get
            Return cmu_ExportVisible
        End Get
        Set(ByVal Value As Boolean)
            cmu_ExportVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 is the icon for false, 1 for true, 2 for true on the current row; a slot holding
    ''' Nothing means no icon is drawn for that state.
    ''' </summary>
    Private cmu_Thread_Icons(2) As Image
    Private cmu_Icons_Loaded As Boolean = False
    ''' <summary>
    ''' Builds the three Boolean icons from the assembly's resources, converting each Icon to a
    ''' bitmap and disposing the Icon right after.
    ''' </summary>
    Private Sub cmu_Load_Icons()
        Const cmu_ResourceString_Big As String = "VSCtl10.DataGridBool20.ico"
        'Charger les ressources
        Dim oResourceManager As New System.Resources.ResourceManager("VSCtl10Ressources.RessourcesText", Me.GetType.Assembly)
        Dim Bmp As Icon

        ' With solid grid lines slot 0 stays Nothing, so false cells show no icon; other line
        ' styles load a separate false icon.
        If Me.DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
            'Seuls les grosses icones existent
            cmu_Thread_Icons(0) = Nothing
            Bmp = CType(oResourceManager.GetObject(cmu_ResourceString_Big), Icon)
            If Bmp Is Nothing Then
                cmu_Thread_Icons(1) = Nothing
            Else
                cmu_Thread_Icons(1) = Bmp.ToBitmap
                Bmp.Dispose()
            End If
            Bmp = CType(oResourceManager.GetObject("VSCtl10.DataGridBool20_Select g.ico"), Icon)
            If Bmp Is Nothing Then
                cmu_Thread_Icons(2) = Nothing
            Else
                cmu_Thread_Icons(2) = Bmp.ToBitmap
                Bmp.Dispose()
            End If
        Else
            Bmp = CType(oResourceManager.GetObject("VSCtl10.DataGridBool19.ico"), Icon)
            If Bmp Is Nothing Then
                cmu_Thread_Icons(0) = Nothing
            Else
                cmu_Thread_Icons(0) = Bmp.ToBitmap
                Bmp.Dispose()
            End If
            Bmp = CType(oResourceManager.GetObject("VSCtl10.DataGridBool16_Green checkmark .ico"), Icon)
            If Bmp Is Nothing Then
                cmu_Thread_Icons(1) = Nothing
            Else
                cmu_Thread_Icons(1) = Bmp.ToBitmap
                Bmp.Dispose()
            End If
            Bmp = CType(oResourceManager.GetObject("VSCtl10.DataGridBool16_Red cross.ico"), Icon)
            If Bmp Is Nothing Then
                cmu_Thread_Icons(2) = Nothing
            Else
                cmu_Thread_Icons(2) = Bmp.ToBitmap
                Bmp.Dispose()
            End If
        End If
        ' Loading happens only once, so a later change of GridLineStyle does not swap the icon
        ' set.
        cmu_Icons_Loaded = True
    End Sub

    ''' <summary>
    ''' Sets the built flag first, then derives the pattern: a non-empty base Format property is
    ''' used as is, otherwise the pattern comes from ColumnType, ThousandsVisible, units and
    ''' DecimalDigits.
    ''' </summary>
    Private Sub cmu_Get_Format()
        cmu_FormatBuiltIn = True
        If Format.Length > 0 Then
            FormatString = Me.Format
        Else
            Select Case cmu_ColumnType
                Case eTextBoxColumnType.Integer
                    ' For example 1500 gives "1,500" with the thousands pattern and "1500"
                    ' without, the group separator following the current culture.
                    If ThousandsVisible Then
                        FormatString = "#,##0"
                    Else
                        FormatString = "###0"
                    End If
                    If LeftUnit.Length > 0 Then
                        ' Single quotes make the unit a literal in the .NET custom format; with
                        ' LeftUnit "x" the value 1500 shows as "x 1,500".
                        FormatString = "'" + LeftUnit + "' " + FormatString
                    End If
                    If RightUnit.Length > 0 Then
                        ' With RightUnit "kg" the pattern ends in "' kg'", so 1500 shows as "1,500
                        ' kg".
                        FormatString += "' " + RightUnit + "'"
                    End If

                ' With the default of two decimals the pattern stays "###0.00", so 12.3 shows as
                ' "12.30".
                Case eTextBoxColumnType.Decimal, eTextBoxColumnType.Pourcent
                    If ThousandsVisible Then
                        FormatString = "#,##0.00".PadRight(IntDecimals + 4, "0"c)
                    Else
                        FormatString = "###0.00".PadRight(IntDecimals + 2, "0"c)
                    End If
                    If LeftUnit.Length > 0 Then
                        FormatString = "'" + LeftUnit + "' " + FormatString
                    End If
                    If RightUnit.Length > 0 Then
                        FormatString += "' " + RightUnit + "'"
                    End If

                Case eTextBoxColumnType.Date
                    ' The slash in a .NET custom date pattern is replaced by the current culture's
                    ' date separator.
                    FormatString = "dd/MM/yyyy"
                Case eTextBoxColumnType.DateTime
                    FormatString = "dd/MM/yyyy HH:mm"
                Case Else
                    ' An empty pattern makes ToString fall back to the default formatting, and
                    ' Format_MinTimeSpan switches to its own hours and minutes text.
                    FormatString = ""
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns "" for non-numeric text or for zero when zeros are hidden, otherwise the integer
    ''' formatted with FormatString.
    ''' </summary>
    Private Function Format_Int(ByVal Value As String) As String
        If Not cmu_FormatBuiltIn Then cmu_Get_Format()
        Try
            If IsNumeric(Value) Then
                ' CInt rounds to the nearest even integer, so "2.5" becomes 2; text too large for
                ' an Integer throws and the Catch returns "0".
                Dim Tmp As Integer = CInt(Value)
                If Tmp = 0 AndAlso cmu_ZeroValue = eTextBoxZero.ZeroYesHide Then
                    Return ""
                Else
                    Return Tmp.ToString(FormatString)
                End If
            Else
                Return ""
            End If
        Catch
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Same rules as Format_Int but on a Decimal, so fractions keep their digits; a failed
    ''' conversion returns "0.00".
    ''' </summary>
    Private Function Format_Decimal(ByVal Value As String) As String
        If Not cmu_FormatBuiltIn Then cmu_Get_Format()
        Try
            If IsNumeric(Value) Then
                Dim Tmp As Decimal = CDec(Value)
                If Tmp = 0 AndAlso cmu_ZeroValue = eTextBoxZero.ZeroYesHide Then
                    Return ""
                Else
                    Return Tmp.ToString(FormatString)
                End If
            Else
                Return ""
            End If
        Catch
            Return "0.00"
        End Try
    End Function

    ''' <summary>
    ''' Non-date text and a date equal to MinDate both give an empty cell.
    ''' </summary>
    Private Function Format_Date(ByVal Value As String) As String
        If Not cmu_FormatBuiltIn Then cmu_Get_Format()
        If IsDate(Value) Then
            Dim Tmp As Date = CDate(Value)
            If Tmp = cmu_MinDate Then
                Return ""
            Else
                Return Tmp.ToString(FormatString)
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Treats the number as minutes; when no pattern is set, 125 gives TotalHours 2.08 floored to 2
    ''' and Minutes 5, so the cell shows "2h05".
    ''' </summary>
    Private Function Format_MinTimeSpan(ByVal Value As String) As String
        If Not cmu_FormatBuiltIn Then cmu_Get_Format()
        Try
            If IsNumeric(Value) Then
                Dim Tmp As Decimal = CDec(Value)
                If Tmp = 0 AndAlso cmu_ZeroValue = eTextBoxZero.ZeroYesHide Then
                    Return ""
                Else
                    Dim ts As TimeSpan = TimeSpan.FromMinutes(Tmp)
                    If FormatString.Trim().Length > 0 Then
                        ' A user pattern is used as a composite format with the TimeSpan as
                        ' argument 0.
                        Return String.Format(FormatString, ts)
                    Else
                        Return Math.Floor(ts.TotalHours).ToString() & "h" & ts.Minutes.ToString().PadLeft(2, "0"c)
                    End If
                End If
            Else
                Return ""
            End If
        Catch
            Return "0h00"
        End Try
    End Function

    ''' <summary>
    ''' Fills the background first so a hidden value still leaves a painted cell, then draws text or
    ''' an icon chosen by ColumnType; types not matched draw nothing.
    ''' </summary>
    Friend Overridable Sub OwnerDraw(ByVal g As Graphics, ByVal e As VSFormatCellEventArgs, ByVal p_CellBounds As Rectangle, ByVal p_CellValue As Object)
        'Affecter l'arrière plan
        g.FillRectangle(e.BackBrush, p_CellBounds)
        If Not _ValueVisible Then Exit Sub
        'Affecter la valeur
        If e.ValueVisible Then
            If _DBNullVisible AndAlso IsDBNull(p_CellValue) Then
                g.DrawString("#", e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
            Else
                Select Case cmu_ColumnType
                    Case eTextBoxColumnType.String
                        g.DrawString(p_CellValue.ToString, e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.Text
                        g.DrawString(p_CellValue.ToString, e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.Integer
                        g.DrawString(Format_Int(p_CellValue.ToString), e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.Decimal, eTextBoxColumnType.Pourcent
                        g.DrawString(Format_Decimal(p_CellValue.ToString), e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.Date, eTextBoxColumnType.DateTime
                        g.DrawString(Format_Date(p_CellValue.ToString), e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.MinTimeSpan
                        g.DrawString(Format_MinTimeSpan(p_CellValue.ToString), e.TextFont, e.ForeBrush, p_CellBounds, _StringFormat)
                    Case eTextBoxColumnType.Boolean
                        If Not cmu_Icons_Loaded Then cmu_Load_Icons()
                        Dim imgrect As Rectangle
                        ' The 16-pixel icon is centred horizontally; a 40-pixel-wide cell puts it
                        ' 12 pixels in from the left edge, at the top of the cell.
                        imgrect = New Rectangle(p_CellBounds.X + (p_CellBounds.Width - 16) \ 2, p_CellBounds.Y, 16, 16)
                        Dim BoolVal As Integer
                        'On a un problème avec les valeurs stockant un boolean avec des -1 et 0 !
                        If TypeOf (p_CellValue) Is String Then
                            Dim SVal As String = CType(p_CellValue, String)
                            If SVal.ToLower = "false" Then
                                BoolVal = 0
                            ElseIf SVal.ToLower = "true" Then
                                BoolVal = 1
                            Else
                                'C'est censé renvoyer un true
                                BoolVal = CInt(Math.Abs(Val(p_CellValue)))
                            End If
                        Else
                            If IsDBNull(p_CellValue) Then
                                BoolVal = 0
                            Else
                                BoolVal = CInt(Math.Abs(Val(p_CellValue)))
                            End If
                        End If
                        ' A true value on the current row uses the third icon.
                        If BoolVal = 1 And e.RowState = eDataGridRowState.Current Then BoolVal = 2

                        If cmu_Thread_Icons(BoolVal) IsNot Nothing Then
                            'Affecter l'image
                            g.DrawImage(cmu_Thread_Icons(BoolVal), imgrect)
                        End If
                    Case Else
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the header text centred in black; because the bounds are passed ByRef, the caller
    ''' receives the height set from the column's FontHeight.
    ''' </summary>
    Public Sub PrintHeader(ByVal g As Graphics, ByRef p_HeaderBounds As Rectangle, ByVal p_HeaderFont As Font)
        Dim BackBrush As New SolidBrush(Color.Black)
        'Affecter le Label
        Dim Value As Object
        Dim StrFormat As New StringFormat
        Value = Me.HeaderText
        ' The height is set before drawing so the string is laid out in a rectangle of that
        ' height.
        p_HeaderBounds.Height = Me.FontHeight
        StrFormat.Alignment = StringAlignment.Center
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormat.Trimming = StringTrimming.EllipsisCharacter
        StrFormat.FormatFlags = StringFormatFlags.NoWrap
        g.DrawString(Value.ToString, p_HeaderFont, BackBrush, p_HeaderBounds, StrFormat)
        BackBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Prints one cell with a white background and black text, raising CellFormat first so printed
    ''' cells follow the same handlers as painted ones.
    ''' </summary>
    Public Sub PrintCell(ByVal g As Graphics, ByRef p_CellBounds As Rectangle, ByVal p_CellValue As Object, ByVal p_RowNum As Integer)
        Dim BackBrush As New SolidBrush(Color.White)
        Dim ForeBrush As New SolidBrush(Color.Black)
        Dim EA As New VSFormatCellEventArgs(cmu_Table, cmu_ColumnIndex, p_RowNum, Me.DataGridTableStyle.DataGrid.Font, BackBrush, ForeBrush)
        RaiseEvent CellFormat(Me, EA)
        ' The caller gets back, through the ByRef bounds, a height taken from the font the handler
        ' left in the args.
        p_CellBounds.Height = CInt(EA.TextFont.GetHeight(g))
        ' When a valid image index is set the image alone is printed; the cell's text and
        ' background are skipped.
        If Me.cmu_ImageList IsNot Nothing AndAlso (Not IsDBNull(EA.ImageIndex)) Then
            If EA.ImageIndex > -1 AndAlso EA.ImageIndex < cmu_ImageList.Images.Count Then
                Dim Bmp As Image
                Dim imgrect As Rectangle
                Bmp = cmu_ImageList.Images(EA.ImageIndex)
                imgrect = New Rectangle(p_CellBounds.X, p_CellBounds.Y, Bmp.Size.Width, p_CellBounds.Height)
                g.DrawImage(Bmp, imgrect)
            End If
        Else
            OwnerDraw(g, EA, p_CellBounds, p_CellValue)
        End If
        ' A font put in the args by a handler is disposed here after use, so handlers must hand
        ' over a font this method may dispose; the grid's own font is left alone.
        If EA.TextFont IsNot Me.DataGridTableStyle.DataGrid.Font Then
            EA.TextFont.Dispose()
        End If
        BackBrush.Dispose()
        ForeBrush.Dispose()
    End Sub

    ''' <summary>
    ''' The grid's ReadOnly argument is ignored and False is passed down; only this column's own
    ''' ReadOnly setting can block editing.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal Source As CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        If Not MyBase.ReadOnly Then
            'Il a déjà été testé collone par collone depuis VSDataGrid
            MyBase.Edit(Source, Rownum, Bounds, False, InstantText, CellIsVisible)
        End If
    End Sub

    ''' <summary>
    ''' Makes the column build its format again from its current settings and repaints it.
    ''' </summary>
    Friend Sub RefreshColumnStyle()
        cmu_FormatBuiltIn = False
        Invalidate()
    End Sub

    Friend Overridable Sub BaseDraw()

    End Sub

    ''' <summary>
    ''' Raises CellFormat, records the column position, then draws an image, the base column's text
    ''' or OwnerDraw output depending on the args.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backbrush As Brush, ByVal forebrush As Brush, ByVal alignToRight As Boolean)
        Dim EA As New VSFormatCellEventArgs(cmu_Table, cmu_ColumnIndex, rowNum, Me.DataGridTableStyle.DataGrid.Font, backbrush, forebrush)
        RaiseEvent CellFormat(Me, EA)

        ' The first paint at any X other than 0 raises the event, since cmu_Left starts at 0;
        ' later paints raise it only when the column moves.
        If cmu_Left <> bounds.X Then
            cmu_Left = bounds.X
            ' The column index is passed as both the old and new index, with the new X position.
            Dim e2 As New VSGridColumnMovedEventArgs(cmu_ColumnIndex, cmu_ColumnIndex, bounds.X)
            RaiseEvent LocationChanged(Me, e2)
        Else
            cmu_Left = bounds.X
        End If
        ' An image cell draws the image at the left and fills the rest of the cell with the
        ' handler's brush; no text is drawn in this branch.
        If Me.cmu_ImageList IsNot Nothing AndAlso (Not IsDBNull(EA.ImageIndex)) Then

            If EA.ImageIndex > -1 AndAlso EA.ImageIndex < cmu_ImageList.Images.Count Then
                Dim Bmp As Image
                Dim imgrect As Rectangle
                Bmp = cmu_ImageList.Images(EA.ImageIndex)

                imgrect = New Rectangle(bounds.X, bounds.Y, Bmp.Size.Width, bounds.Height)
                ' The image background uses the grid's brush when base drawing is requested,
                ' otherwise the brush from the args.
                If EA.UseBaseClassDrawing Then
                    'Affecter l'arrière plan (propriétés du field)
                    g.FillRectangle(backbrush, imgrect)
                Else
                    'Affecter l'arrière plan (propriétés du Celleventargs)
                    g.FillRectangle(EA.BackBrush, imgrect)
                End If
                'Affecter l'image
                g.DrawImage(Bmp, imgrect)
                ' Moving the left edge past the image keeps the fill below from painting over it.
                bounds.X += imgrect.Width
                bounds.Width -= imgrect.Width
            End If
            g.FillRectangle(EA.BackBrush, bounds)
        Else
            ' Without an image, the handler chooses between the grid's standard text drawing and
            ' this class's type-based drawing.
            If EA.UseBaseClassDrawing Then
                MyBase.Paint(g, bounds, source, rowNum, backbrush, forebrush, alignToRight)
            Else
                ' The value is read from the data source at this row so OwnerDraw can format it by
                ' type.
                OwnerDraw(g, EA, bounds, GetColumnValueAtRow(source, rowNum))
            End If
        End If

        ' Same font ownership rule as PrintCell: a font supplied by a handler is disposed after
        ' the paint.
        If EA.TextFont IsNot Me.DataGridTableStyle.DataGrid.Font Then
            EA.TextFont.Dispose()
        End If
    End Sub

End Class
