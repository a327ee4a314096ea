' A DataGridView row header cell that, besides its normal header, draws the values of a sorted set
' of attached columns side by side inside the header, each in its own box. On the grid's first
' displayed scrolling row it also draws those columns' names in the band just above the cell.
' Clicks are routed to the owning VSDataGridView's row selection methods depending on Ctrl or
' Shift. A hover flag set on mouse move switches Paint to a gradient background, and the three
' Unshares overrides clear it. Paint raises the grid's OnCellHeaderFormating once for the whole
' header (column index -1) and once per attached column so handlers can restyle each part before
' it is drawn; GetPreferredSize and Paint share the same layout of 15 px plus width + 3 per
' column.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class VSDataGridViewRowHeaderCell
    Inherits DataGridViewRowHeaderCell

    ''' <summary>
    ''' Attached columns keyed by display order; SortedList enumerates by ascending key, so the key
    ''' alone decides left-to-right position in the header.
    ''' </summary>
    Private mc_Columns As SortedList(Of Int16, VSDataGridViewColumn) = New SortedList(Of Int16, VSDataGridViewColumn)
    ''' <summary>
    ''' Hover flag: set on the first mouse move over an unshared row, cleared by the Unshares
    ''' overrides, and read by Paint to choose the gradient background.
    ''' </summary>
    Private mb_MouseMove As Boolean = False

    '#Region " Constructor "
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the source's list reference rather than copying its entries, so the clone and the
    ''' source share one column list. The border settings are not carried over and start at their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByRef p_Clone As VSDataGridViewRowHeaderCell)
        Me.New()
        mc_Columns = p_Clone.List
    End Sub

    ''' <summary>
    ''' Clears the shared list, so every clone made from this cell loses its columns too.
    ''' </summary>
    Public Sub Dispose()
        mc_Columns.Clear()
    End Sub

    '#End Region

    '#Region " Properties "
    Private Default_AdvancedBorderStyle As DataGridViewAdvancedCellBorderStyle = DataGridViewAdvancedCellBorderStyle.InsetDouble
    ''' <summary>
    ''' Only consulted by Paint when AdvancedBorderStyle is zero.
    ''' </summary>
    Private Default_BorderStyle As DataGridViewCellBorderStyle = DataGridViewCellBorderStyle.None
    ''' <summary>
    ''' Nothing gives the enum value 0, so by default Paint skips the custom border entirely.
    ''' </summary>
    Private Default_Border As Border3DSide = Nothing
    ''' <summary>
    ''' Color of the pen used for the custom border edges.
    ''' </summary>
    Private Default_BorderColor As Color = Color.Black

    ''' <summary>
    ''' Narrowing conversion of the base DataGridView to VSDataGridView; it fails if the cell sits
    ''' in another kind of grid.
    ''' </summary>
    Public ReadOnly Property VsDataGridView() As VSDataGridView
        Get
            Return DataGridView
        End Get
    End Property

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the owning row is not a VSDataGridViewRow; a cell
    ''' with no owning row yields Nothing.
    ''' </summary>
    Public ReadOnly Property OwningRow() As VSDataGridViewRow
        Get
            Return DirectCast(MyBase.OwningRow, VSDataGridViewRow)
        End Get
    End Property

    ''' <summary>
    ''' Same live list as List; changes made through either affect this cell and its clones.
    ''' </summary>
    Public ReadOnly Property Columns() As SortedList(Of Int16, VSDataGridViewColumn)
        Get
            Return mc_Columns
        End Get
    End Property

    ''' <summary>
    ''' These four properties only store values; Paint reads the backing fields directly.
    ''' </summary>
    Public Property AdvancedBorderStyle() As DataGridViewAdvancedCellBorderStyle
        Get
            Return Default_AdvancedBorderStyle
        End Get
        Set(ByVal Value As DataGridViewAdvancedCellBorderStyle)
            Default_AdvancedBorderStyle = Value
        End Set
    End Property

    Public Property BorderStyle() As DataGridViewCellBorderStyle
        Get
            Return Default_BorderStyle
        End Get
        Set(ByVal Value As DataGridViewCellBorderStyle)
            Default_BorderStyle = Value
        End Set
    End Property

    Public Property Border() As Border3DSide
        Get
            Return Default_Border
        End Get
        Set(ByVal Value As Border3DSide)
            Default_Border = Value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return Default_BorderColor
        End Get
        Set(ByVal Value As Color)
            Default_BorderColor = Value
        End Set
    End Property

    '#End Region

    '#Region " Méthodes "
    Protected Overrides Sub OnClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        MyBase.OnClick(e)

        ' Key state is read when the handler runs. Ctrl toggles this row in the selection, Shift
        ' selects a range ending at this row, and a plain click makes this row the only selection.
        If My.Computer.Keyboard.CtrlKeyDown Then
            ' si ligne est déjà sélectonnée, alors on la déselectionne, 
            ' sinon on sauve la dernière et la nouvelle position
            If OwningRow.Selected Then
                VsDataGridView.RowSelectionRemove(OwningRow.Index)
            Else
                VsDataGridView.RowSelectionAdd(OwningRow.Index)
            End If
        ElseIf My.Computer.Keyboard.ShiftKeyDown Then
            VsDataGridView.RowSelectionRange(OwningRow.Index, False)
        Else
            VsDataGridView.RowSelectionChange(OwningRow.Index)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnDoubleClick(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.OnMouseMove(e)

        ' Invalidates only once per hover so repeated moves do not trigger repeated repaints.
        ' RowIndex is -1 for a shared row, which has no single row to invalidate.
        If Not mb_MouseMove Then
            If RowIndex > -1 Then
                mb_MouseMove = True
                VsDataGridView.InvalidateRow(RowIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of these overrides clears the hover flag so the next OnMouseMove sets it again and
    ''' repaints; the return value is left to the base class.
    ''' </summary>
    Protected Overrides Function MouseLeaveUnsharesRow(ByVal rowIndex As Int32) As Boolean
        mb_MouseMove = False
        Return MyBase.MouseLeaveUnsharesRow(rowIndex)
    End Function

    Protected Overrides Function MouseMoveUnsharesRow(ByVal e As DataGridViewCellMouseEventArgs) As Boolean
        mb_MouseMove = False
        Return MyBase.MouseMoveUnsharesRow(e)
    End Function

    Protected Overrides Function MouseEnterUnsharesRow(ByVal rowIndex As Int32) As Boolean
        mb_MouseMove = False
        Return MyBase.MouseEnterUnsharesRow(rowIndex)
    End Function

    Public ReadOnly Property List() As SortedList(Of Int16, VSDataGridViewColumn)
        Get
            Return mc_Columns
        End Get
    End Property

    ''' <summary>
    ''' Used by the grid when it copies a header cell; the copy shares this cell's column list
    ''' through the constructor.
    ''' </summary>
    Public Overrides Function Clone() As Object
        'return a copy of the cell
        Return New VSDataGridViewRowHeaderCell(Me)
    End Function

    ''' <summary>
    ''' Keeps the base height and, when columns are attached, replaces the width. For example,
    ''' columns 40 and 60 wide give 15 + 43 + 63 = 121. With no columns the base size is returned
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(ByVal graphics As System.Drawing.Graphics, _
            ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
            ByVal rowIndex As Int32, ByVal constraintSize As System.Drawing.Size) As System.Drawing.Size

        Dim int_Width As Int32
        Dim size_Orig As Size = MyBase.GetPreferredSize(graphics, cellStyle, rowIndex, constraintSize)
        int_Width = 15

        If mc_Columns.Count > 0 Then
            For Each c_Col As VSDataGridViewColumn In mc_Columns.Values
                int_Width += c_Col.Width + 3
            Next
            size_Orig.Width = int_Width
        End If

        Return size_Orig
    End Function

    Protected Overrides Function GetSize(ByVal rowIndex As Int32) As System.Drawing.Size
        Return MyBase.GetSize(rowIndex)
    End Function

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, _
        ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, _
        ByVal rowIndex As Int32, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, _
        ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, _
        ByVal cellStyle As DataGridViewCellStyle, _
        ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
        ByVal paintParts As DataGridViewPaintParts)

        'Header top level
        Dim intBoxOffset As Integer = 15

        Dim rectHeader As Rectangle
        ' A private copy of the grid's default row header style; formatting handlers change this
        ' copy, and it is passed to base Paint, so the grid's default style is never altered.
        Dim cs As New DataGridViewCellStyle(VsDataGridView.RowHeadersDefaultCellStyle)

        ' Hover takes precedence over selection: a vertical (90°) gradient from light to darker
        ' blue. The Background part is removed so base Paint does not paint over it.
        If mb_MouseMove Then
            Dim c_Row As Color = Color.FromArgb(227, 247, 255)
            Dim c_Bg As Color = Color.FromArgb(183, 231, 251)
            Using viewportBrushes As System.Drawing.Drawing2D.LinearGradientBrush = New LinearGradientBrush(cellBounds, c_Row, c_Bg, 90.0F)
                graphics.FillRectangle(viewportBrushes, cellBounds)
            End Using
            paintParts = paintParts And Not DataGridViewPaintParts.Background
        End If

        ' A selected row that is not hovered gets a gray fill, and Background is likewise removed
        ' from paintParts.
        If (cellState And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected And Not mb_MouseMove Then
            cs.BackColor = Color.Gray
            graphics.FillRectangle(Brushes.Gray, cellBounds)
            paintParts = paintParts And Not DataGridViewPaintParts.Background
        End If

        Dim myDgv As VSDataGridView = VsDataGridView
        ' First formatting call, for the header as a whole: column index -1 and an empty value.
        ' Any change the handler makes to cs is used below.
        Dim e As New VSDataGridViewRowHeaderCellFormatEventArg(Me, -1, RowIndex, _
                        String.Empty, cs, advancedBorderStyle, cellState)
        myDgv.OnCellHeaderFormating(e)

        ' Only a plain row (neither selected nor hovered) shows a handler-changed back color; in
        ' the other two cases the fill done above stays.
        If (cellState And DataGridViewElementStates.Selected) <> DataGridViewElementStates.Selected And Not mb_MouseMove Then
            If cs.BackColor <> VsDataGridView.RowHeadersDefaultCellStyle.BackColor Then
                Dim brush As New SolidBrush(cs.BackColor)
                graphics.FillRectangle(brush, cellBounds)
                paintParts = paintParts And Not DataGridViewPaintParts.Background
                brush.Dispose()
            End If
        End If

        ' Base Paint draws the remaining parts, such as borders and the selection glyph, using the
        ' possibly modified style.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, _
                        value, formattedValue, errorText, cs, _
                        advancedBorderStyle, paintParts)

        intBoxOffset = 15
        ' The copy is moved 20 px up so column names land in the band above the row rather than
        ' inside it.
        rectHeader = cellBounds

        ' pour avoir accès au texte des columns headers
        rectHeader.Y -= 20

        If mc_Columns.Count > 0 Then

            Dim int_index As Int32 = 0
            For Each c_Col As VSDataGridViewColumn In mc_Columns.Values
                Dim cs_header As New DataGridViewCellStyle(cs)

                ' Per column: the index is its 0-based position in sorted order, and the value is
                ' this row's cell from that column. Each column gets its own copy of cs, so one
                ' column's changes do not leak into the next.
                e = New VSDataGridViewRowHeaderCellFormatEventArg(Me, int_index, RowIndex, _
                        Me.DataGridView.Rows(RowIndex).Cells(c_Col.Index).Value, cs_header, advancedBorderStyle, cellState)
                myDgv.OnCellHeaderFormating(e)

                ' A box is filled only when the handler changed the back color for this column.
                If cs_header.BackColor <> cs.BackColor Then
                    Dim brush As New SolidBrush(cs_header.BackColor)
                    Dim intCellWidth As Int32 = c_Col.Width + 2
                    ' Clamps the box to the cell. For example, with X = 0, offset 15 and a column
                    ' 40 wide, the box would end at 16 + 42 = 58. If the cell is 50 wide,
                    ' intCellWidth becomes 50 - 18 = 32, so the rectangle 34 wide starting at 16
                    ' ends at 50.
                    If ((cellBounds.X + intBoxOffset) + 1) + (c_Col.Width + 2) > cellBounds.Width Then
                        intCellWidth = cellBounds.Width - ((cellBounds.X + intBoxOffset) + 3)
                    End If
                    Dim rect As New Rectangle((cellBounds.X + intBoxOffset) + 1, cellBounds.Y, intCellWidth + 2, cellBounds.Height)
                    graphics.FillRectangle(brush, rect)
                    brush.Dispose()
                End If

                ' Draws this column's separator line and value at the current offset.
                PaintColumnHeaders(graphics, clipBounds, cellBounds, rowIndex, c_Col, intBoxOffset, cs_header)
                ' Names are drawn only on the first displayed scrolling row, since that row lies
                ' directly under the column header band.
                If VsDataGridView.FirstDisplayedScrollingRowIndex = OwningRow.Index Then
                    PaintColumnHeadersText(graphics, clipBounds, rectHeader, rowIndex, c_Col, intBoxOffset)
                End If
                ' Advances by the same width + 3 step that GetPreferredSize uses, keeping boxes
                ' aligned with the preferred width.
                intBoxOffset += c_Col.Width + 3

                int_index += 1
            Next

        End If

        If VsDataGridView.FirstDisplayedScrollingRowIndex = OwningRow.Index Then
            PaintColumnHeadersGroup(graphics, cellBounds)
        End If

        ' A copied row gets a 2 px blue bar on its right edge instead of the custom border.
        If OwningRow.Copied Then
            Using p As Pen = New Pen(Brushes.Blue, 2)
                graphics.DrawLine(p, _
                        New Point(cellBounds.Right - 2, cellBounds.Top), _
                        New Point(cellBounds.Right - 2, cellBounds.Bottom))
            End Using
        ElseIf Default_Border <> Nothing Then
            ' The custom border is drawn only when at least one Border3DSide flag is set.
            Dim b As New SolidBrush(Default_BorderColor)
            Dim p As New Pen(b)
            p.DashStyle = Drawing2D.DashStyle.Solid

            If Default_AdvancedBorderStyle <> Nothing Then
                Select Case Default_AdvancedBorderStyle
                    Case DataGridViewAdvancedCellBorderStyle.Single
                    Case DataGridViewAdvancedCellBorderStyle.None
                    Case DataGridViewAdvancedCellBorderStyle.InsetDouble
                    Case DataGridViewAdvancedCellBorderStyle.Inset
                    Case DataGridViewAdvancedCellBorderStyle.Outset
                End Select
            ElseIf Default_BorderStyle <> DataGridViewCellBorderStyle.None Then
                Select Case Default_BorderStyle
                    Case DataGridViewCellBorderStyle.Single
                    Case DataGridViewCellBorderStyle.Sunken
                    Case DataGridViewCellBorderStyle.Raised
                End Select
            End If

            ' Each edge is drawn when its flag bit is set, and All also matches. Right - 1 and
            ' Bottom are used because a Rectangle's Right is one past its last pixel.
            If ((Default_Border And Border3DSide.Right) > 0) _
                OrElse (Default_Border = Border3DSide.All) Then

                graphics.DrawLine(p, _
                        New Point(cellBounds.Right - 1, cellBounds.Top), _
                        New Point(cellBounds.Right - 1, cellBounds.Bottom))
            End If

            If ((Default_Border And Border3DSide.Top) > 0) _
                OrElse (Default_Border = Border3DSide.All) Then

                graphics.DrawLine(p, _
                        New Point(cellBounds.Right - 1, cellBounds.Top), _
                        New Point(cellBounds.Left, cellBounds.Top))
            End If

            If ((Default_Border And Border3DSide.Left) > 0) _
                OrElse (Default_Border = Border3DSide.All) Then

                graphics.DrawLine(p, _
                        New Point(cellBounds.Left, cellBounds.Top), _
                        New Point(cellBounds.Left, cellBounds.Bottom))
            End If

            If ((Default_Border And Border3DSide.Bottom) > 0) _
                OrElse (Default_Border = Border3DSide.All) Then

                graphics.DrawLine(p, _
                        New Point(cellBounds.Right - 1, cellBounds.Bottom), _
                        New Point(cellBounds.Left, cellBounds.Bottom))
            End If


            ' Pen and brush are created per paint and released here.
            p.Dispose()
            b.Dispose()
            p = Nothing
            b = Nothing
        End If

    End Sub

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
        Return MyBase.ParseFormattedValue(CType(formattedValue, Object), cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function

    '#End Region

    '#Region " Methods "
    Public Sub AddColumn(ByRef p_Col As VSDataGridViewColumn, ByVal p_Order As Int16)
        ' SortedList.Add throws ArgumentException if another column already uses the same order
        ' key.
        mc_Columns.Add(p_Order, p_Col)
    End Sub

    Public Sub RemoveHeaders()
        ' Empties the list shared with any clones.
        mc_Columns.Clear()
    End Sub

    ''' <summary>
    ''' Draws a light gray separator at the box's left edge, then the formatted value vertically
    ''' centered. The Font is rebuilt from family and size only, so any bold or italic is dropped.
    ''' Any exception, from row access or formatting alike, is swallowed and leaves the box without
    ''' text.
    ''' </summary>
    Private Sub PaintColumnHeaders(ByVal Graphic As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal CellB As System.Drawing.Rectangle, ByVal intRow As Integer, ByRef oCol As VSDataGridViewColumn, _
                                    ByVal xoffset As Integer, ByRef p_CellStyle As DataGridViewCellStyle)
        Dim brushFore As New SolidBrush(p_CellStyle.ForeColor)
        Dim listFont As New Font(p_CellStyle.Font.FontFamily, p_CellStyle.Font.Size)

        Try
            ' Centering example: a cell 22 high and text 14 high place the text 4 px below the
            ' cell top.
            Dim ValueText As String = ColumnFormatValue(Me.DataGridView.Rows(intRow).Cells(oCol.Index).Value, oCol)
            Dim fSize As SizeF = _
                    Graphic.MeasureString(ValueText, listFont)

            'Lignes visuelles
            Graphic.DrawLine(Pens.LightGray, CellB.X + xoffset, CellB.Y, CellB.X + xoffset, CellB.Bottom)
            ' Text On Draw
            Graphic.DrawString(ValueText, listFont, brushFore, New Point(CellB.X + xoffset, CellB.Y + ((CellB.Height - fSize.Height) / 2)))

        Catch e As Exception
        Finally
            brushFore.Dispose()
            listFont.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Turns a raw cell value into display text according to the column's ColumnType and ValueType.
    ''' Conversion exceptions propagate to the Try in PaintColumnHeaders, which swallows them.
    ''' </summary>
    Private Function ColumnFormatValue(ByVal p_Value As Object, ByRef p_Col As VSDataGridViewColumn) As String
        Select Case p_Col.ColumnType
            Case eTextBoxColumnType.TimeSpan, eTextBoxColumnType.MinTimeSpan, eTextBoxColumnType.IntTimeSpan
                Dim t_Span As TimeSpan
                Select Case p_Col.ValueType
                    Case GetType(Integer), GetType(Double), GetType(Long), GetType(Int32), GetType(Int16), GetType(Int64)
                        ' Numeric values are read as minutes, so 90 becomes a span of 1 h 30 min,
                        ' formatted with the header cell's style format.
                        t_Span = TimeSpan.FromMinutes(p_Value)
                    Case GetType(TimeSpan)
                        t_Span = DirectCast(p_Value, TimeSpan)
                    Case Else
                        t_Span = TimeSpan.Zero
                End Select

                Return t_Span.ToString(p_Col.GetHeaderCell.Style.Format)

            Case eTextBoxColumnType.Pourcent
                Return String.Format("{0:P}", p_Value)

            Case eTextBoxColumnType.Date, eTextBoxColumnType.DateTime
                Return p_Value.ToString

            Case eTextBoxColumnType.Decimal
                Select Case p_Col.ValueType
                    Case GetType(Integer), GetType(Byte), GetType(Int16), GetType(Int64), GetType(Decimal), GetType(Double), GetType(Single)
                        Dim m_Format As String = String.Empty

                        If p_Col.ThousandsVisible Then
                            ' The mask is padded with zeros after the point, one per decimal
                            ' digit. For example, DecimalDigits 2 turns "###,##0." (length 8) into
                            ' "###,##0.00", and 1234.5 prints as 1,234.50 with the culture's
                            ' separators.
                            m_Format = "###,##0.".PadRight(p_Col.DecimalDigits + 8, "0"c)
                        Else
                            ' The same padding without the group separator: 2 digits gives
                            ' "#####0.00".
                            m_Format = "#####0.".PadRight(p_Col.DecimalDigits + 7, "0"c)
                        End If

                        If p_Col.LeftUnit.Length > 0 Then
                            ' Units are wrapped in double quotes so the custom format prints them
                            ' literally; for example, RightUnit kg gives ###,##0.00 "kg".
                            m_Format = """" & p_Col.LeftUnit & """" & " " & m_Format
                        End If
                        If p_Col.RightUnit.Length > 0 Then
                            m_Format = m_Format & " " & """" & p_Col.RightUnit & """"
                        End If

                        ' For the ZeroYesHide and ZeroYesVisible settings DBNull becomes empty
                        ' text; for any other setting DBNull is shown as 0.
                        If p_Col.ZeroValue = eTextBoxZero.ZeroYesHide OrElse p_Col.ZeroValue = eTextBoxZero.ZeroYesVisible Then
                            If IsDBNull(p_Value) Then
                                Return String.Empty
                            Else
                                Return CType(p_Value, Decimal).ToString(m_Format)
                            End If
                        Else
                            Return CType(IIf(IsDBNull(p_Value), 0, p_Value), Decimal).ToString(m_Format)
                        End If

                    Case Else
                        Return String.Empty
                End Select

            Case eTextBoxColumnType.Integer
                Select Case p_Col.ValueType
                    Case GetType(Integer), GetType(Byte), GetType(Int16), GetType(Int64), GetType(Decimal), GetType(Double), GetType(Single)
                        Dim m_Format As String = "#######0"

                        If p_Col.LeftUnit.Length > 0 Then
                            m_Format = """" & p_Col.LeftUnit & """" & " " & m_Format
                        End If
                        If p_Col.RightUnit.Length > 0 Then
                            m_Format = m_Format & " " & """" & p_Col.RightUnit & """"
                        End If

                        If p_Col.ZeroValue = eTextBoxZero.ZeroYesHide OrElse p_Col.ZeroValue = eTextBoxZero.ZeroYesVisible Then
                            If IsDBNull(p_Value) Then
                                Return String.Empty
                            Else
                                ' CType to Integer rounds fractional values to the nearest even
                                ' integer on ties, so 2.5 prints as 2.
                                Return CType(p_Value, Integer).ToString(m_Format)
                            End If
                        Else
                            Return CType(IIf(IsDBNull(p_Value), 0, p_Value), Integer).ToString(m_Format)
                        End If

                    Case Else
                        Return String.Empty
                End Select

            Case eTextBoxColumnType.Boolean
                Select Case p_Col.ValueType
                    Case GetType(Boolean)
                        Return p_Value.ToString
                    Case GetType(Integer), GetType(Byte), GetType(Int16), GetType(Int64), GetType(Decimal), GetType(Double), GetType(Single)
                        ' For numeric columns, zero shows False and any other value shows True;
                        ' the comparison is late-bound on the Object value.
                        If p_Value = 0 Then
                            Return False.ToString
                        Else
                            Return True.ToString
                        End If
                    Case Else
                        Return p_Value.ToString
                End Select

            Case eTextBoxColumnType.Text, eTextBoxColumnType.String
                Return CType(p_Value, String)

            Case Else
                Return p_Value.ToString
        End Select
    End Function

    ''' <summary>
    ''' Draws a column's name centered in the band above the first displayed row, plus a light gray
    ''' separator down that band. CellB arrives already shifted 20 px up by Paint. Exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub PaintColumnHeadersText(ByVal Graphic As System.Drawing.Graphics, _
                ByVal clipBounds As System.Drawing.Rectangle, _
                ByVal CellB As System.Drawing.Rectangle, _
                ByVal intRow As Integer, ByRef oCol As VSDataGridViewColumn, _
                ByVal xoffset As Integer)
        Dim fSize As SizeF
        Dim y As Integer

        Try
            fSize = Graphic.MeasureString(oCol.Name, Me.DataGridView.RowHeadersDefaultCellStyle.Font)
            ' Text On Draw
            If VsDataGridView.GroupExiste Then
                y = CellB.Y - VsDataGridView.ColumnHeadersHeight() + 50
            Else
                y = CellB.Y

            End If
            ' The three steps center the text between y and CellB.Y + 20, the row's top. Without
            ' groups and with text 14 high: y - (CellB.Y + 20) = -20, then (-20 - 14) / 2 = -17,
            ' so the text starts 17 px above the row top and is centered in the 20 px band. With
            ' groups and ColumnHeadersHeight 60, the upper bound is 30 px above the row top.
            y = y - (CellB.Y + 20)
            y = (y - fSize.Height) / 2
            y = CellB.Y + 20 + y

            'Lignes visuelles
            If VsDataGridView.GroupExiste Then
                ' With groups, the separator starts at the same height as the group line drawn by
                ' PaintColumnHeadersGroup instead of at the top of the 20 px band.
                Graphic.DrawLine(Pens.LightGray, CellB.X + xoffset, CellB.Y - VsDataGridView.ColumnHeadersHeight + 50, CellB.X + xoffset, CellB.Y + 20)
            Else
                Graphic.DrawLine(Pens.LightGray, CellB.X + xoffset, CellB.Y, CellB.X + xoffset, CellB.Y + 20)

            End If
            Graphic.DrawString(oCol.Name, Me.DataGridView.RowHeadersDefaultCellStyle.Font, Brushes.Black, New Point(CellB.X + xoffset + 1, y))
        Catch e As Exception
        End Try

    End Sub

    Private Sub PaintColumnHeadersGroup(ByVal Graphic As System.Drawing.Graphics, ByVal CellB As System.Drawing.Rectangle)
        If VsDataGridView.GroupExiste Then
            ' The horizontal gray line sits ColumnHeadersHeight - 30 above the row top. With
            ' height 60 that is 30 px up, the same height where the name separators start, so it
            ' caps the name band across the header's width.
            Graphic.DrawLine(Pens.Gray, CellB.X, CellB.Y - VsDataGridView.ColumnHeadersHeight + 30, CellB.Right, CellB.Y - VsDataGridView.ColumnHeadersHeight + 30)

        End If

    End Sub
    '#End Region

End Class
