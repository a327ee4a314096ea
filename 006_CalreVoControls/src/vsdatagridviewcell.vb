' Extends the grid's text box cell with custom painting and click behaviour for the VSDataGridView
' grid and its VSDataGridViewColumn columns. Paint copies the incoming style and lets the grid
' adjust it through getCellFormat. It can then recolor the background from a bound data field or a
' gradient, hand the remaining parts to the base painter, and overlay copy marks, custom borders,
' drag-and-drop lines, the frozen-column separator and a corner text. A click calls Bascule, which
' cycles the value through the column's list or flips a boolean. GetValue can substitute a value
' from a parent data row, and SetValue wraps the base store with the grid's Modification_Cellule
' and Valide_Modification unless a paste is running.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

''' <summary>
''' Cell of the VsDataGridView grid
''' </summary>
Public Class VsDataGridViewCell
    Inherits System.Windows.Forms.DataGridViewTextBoxCell


#Region "Déclaration"
    ''' <summary>
    ''' Image list cached for the cell; the ImageList getter re-reads it from the owning column
    ''' whenever one exists.
    ''' </summary>
    Private _ListeImage As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Set by OnClick, cleared by OnEnter and OnLeave, and exposed through Clicked.
    ''' </summary>
    Private cliquee As Boolean = False
    Private _copied As Boolean = False
    Private _typeCopy As eDataGridViewTypeSelection
    ''' <summary>
    ''' Marks the cell as the copy reference; Paint draws its green corner only while Copied is also
    ''' True.
    ''' </summary>
    Private _copyReference As Boolean = False
    ''' <summary>
    ''' Bit mask of the sides drawn with the dashed copy border: 1 right, 2 top, 4 left, 8 bottom.
    ''' </summary>
    Private _copyBorderStyle As Int32
    Private _ImageSup As Object = Nothing
    Private _TextSup As Object = Nothing
    Private _active As Boolean = False
    ''' <summary>
    ''' When both this mode and the color below have values, unselected cells are filled with a
    ''' gradient from the formatted back color to that color.
    ''' </summary>
    Private _gradiant As Nullable(Of LinearGradientMode) = Nothing
    Private _gradiantColor As Nullable(Of Color) = Nothing
    Private _TexteComplement As String = String.Empty
    Private _AdvancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedCellBorderStyle = DataGridViewAdvancedCellBorderStyle.InsetDouble
    Private _BorderStyle As System.Windows.Forms.DataGridViewCellBorderStyle = DataGridViewCellBorderStyle.None
    ''' <summary>
    ''' Border3DSide flags for the custom solid border; 0 leaves the border to the base painter.
    ''' </summary>
    Private _Border As Windows.Forms.Border3DSide = 0
    Private _BorderColor As Color = color.black
#End Region


    Public Sub New()
        ' Takes the column's image list when the cell is already attached to a column; the
        ' ImageList getter repeats this on every read.
        If OwningColumn IsNot Nothing Then
            _ListeImage = OwningColumn.ListeImage
        End If
    End Sub

    ''' <summary>
    ''' La propriété VsDataGridView permet de retourner la datagridview à laquelle appartient la
    ''' la cellule
    ''' </summary>
    Public ReadOnly Property VsDataGridView() As VSDataGridView
        Get
            ' DirectCast throws if the grid is of another type and returns Nothing when the cell
            ' belongs to no grid.
            Return DirectCast(MyBase.DataGridView, VSDataGridView)
        End Get
    End Property

    ''' <summary>
    ''' ImageList Propriety Set or Get the ImageList for the specific column
    ''' </summary>
    Public Property ImageList() As System.Windows.Forms.ImageList
        Get
            ' Because the list is refreshed on each read, a value given to the setter is replaced
            ' by the column's list whenever the cell has an owning column.
            If OwningColumn IsNot Nothing Then
                _ListeImage = OwningColumn.ListeImage
            End If
            Return _ListeImage
        End Get
        Set(ByVal value As System.Windows.Forms.ImageList)
            _ListeImage = value
        End Set
    End Property

    ''' <summary>
    ''' La propriété <c>OwningColumn</c> permet de retourner la colonne à laquelle appartient la cellule
    ''' </summary>
    Public Shadows ReadOnly Property OwningColumn() As VSDataGridViewColumn
        Get
            ' The cast throws if the owning column is not a VSDataGridViewColumn.
            Return DirectCast(MyBase.OwningColumn, VSDataGridViewColumn)
        End Get

    End Property

    ''' <summary>
    ''' The clicked cell's property
    ''' </summary>
    Public ReadOnly Property Clicked() As Boolean
        Get
            Return cliquee
        End Get
    End Property

    ''' <summary>
    ''' Indicates if the cell is copied
    ''' </summary>
    ''' <value>
    ''' <para>True : the cell is copied</para>
    ''' <para>False : the cell is not copied</para>
    ''' </value>
    ''' <returns>
    ''' <para>True : the cell is copied</para>
    ''' <para>False : the cell is not copied</para>
    ''' </returns>
    Public Property Copied() As Boolean
        Get
            Return _copied
        End Get
        Set(ByVal value As Boolean)
            _copied = value
            ' Clearing the copy also clears the reference flag, so setting Copied back to True
            ' later does not bring the green marker back by itself.
            If value = False Then
                _copyReference = value
            End If
            ' Invalidating makes Paint run again, so the dashed border appears or disappears at
            ' once.
            If VsDataGridView IsNot Nothing Then
                VsDataGridView.InvalidateCell(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type of copy
    ''' </summary>
    Public Property Type_Copy() As eDataGridViewTypeSelection
        Get
            Return _typeCopy
        End Get
        Set(ByVal value As eDataGridViewTypeSelection)
            _typeCopy = value
        End Set
    End Property

    ''' <summary>
    ''' Cell is source during If performs a copy or paste
    ''' </summary>
    Public Property CopyReference() As Boolean
        Get
            Return _copyReference
        End Get
        Set(ByVal value As Boolean)
            _copyReference = value
        End Set
    End Property
    Public Property ImageSup() As System.Drawing.Image
        Get
            Return _ImageSup
        End Get
        Set(ByVal value As System.Drawing.Image)
            _ImageSup = value
        End Set
    End Property
    Public Property TextSup() As String
        Get
            Return _TextSup
        End Get
        Set(ByVal value As String)
            _TextSup = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the cell is selected; only a visible cell can be selected
    ''' </summary>
    Public Shadows Property Selected() As Boolean
        Get
            Return MyBase.Selected
        End Get
        Set(ByVal value As Boolean)
            ' A hidden cell keeps its current selection state; since the property is declared
            ' Shadows, a caller holding the cell as a DataGridViewCell reaches the base setter
            ' instead.
            If Me.Visible Then
                MyBase.Selected = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Allows to put the cell background color in gradient
    ''' </summary>
    Public Property Gradiant() As Nullable(Of LinearGradientMode)
        Get
            Return _gradiant
        End Get
        Set(ByVal value As Nullable(Of LinearGradientMode))
            _gradiant = Value
        End Set
    End Property

    ''' <summary>
    ''' Allows to define the color of gradient
    ''' </summary>
    Public Property GradiantColor() As Nullable(Of Color)
        Get
            Return _gradiantColor
        End Get
        Set(ByVal value As Nullable(Of Color))
            _gradiantColor = value
        End Set
    End Property

    ''' <summary>
    ''' Additional text drawn in the bottom right corner of the cell
    ''' </summary>
    Public Property TexteComplement() As String
        Get
            Return _TexteComplement
        End Get
        Set(ByVal value As String)
            _TexteComplement = value
        End Set
    End Property

    ''' <summary>
    ''' Sides of the cell on which the copy border is drawn
    ''' </summary>
    Public Property CopyBorderStyle() As Int32
        Get
            Return _copyBorderStyle
        End Get
        Set(ByVal value As Int32)
            _copyBorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property with a stored value that Paint consults only when Border is
    ''' nonzero.
    ''' </summary>
    Public Shadows Property AdvancedBorderStyle() As System.Windows.Forms.DataGridViewAdvancedCellBorderStyle
        Get
            Return _AdvancedBorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridViewAdvancedCellBorderStyle)
            _AdvancedBorderStyle = value
        End Set
    End Property
    Public Shadows Property BorderStyle() As System.Windows.Forms.DataGridViewCellBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridViewCellBorderStyle)
            _BorderStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Border3DSide flags choosing the sides Paint draws with BorderColor; any nonzero value also
    ''' stops the base painter from drawing its own border.
    ''' </summary>
    Public Property Border() As System.Windows.Forms.Border3DSide
        Get
            Return _Border
        End Get
        Set(ByVal value As System.Windows.Forms.Border3DSide)
            _Border = value
        End Set
    End Property
    Public Property BorderColor() As Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal value As Color)
            _BorderColor = value
        End Set
    End Property

#Region "Override"


    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, _
                                  ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, _
                                  ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        ' Zero-width cells go straight to the base painter and skip all custom drawing.
        If cellBounds.Width <= 0 Then
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            Exit Sub
        End If
        ' Works on a copy, so the colors changed below never reach the grid's shared style object.
        Dim Formater As New DataGridViewCellStyle(cellStyle)
        Dim valeur As Object
        ' Selected cells start from the grid's default selection colors; getCellFormat runs
        ' afterwards and may change them, and the dynamic color below can still override the back
        ' color.
        If (cellState And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
            Formater.BackColor = VsDataGridView.DefaultCellStyle.SelectionBackColor
            Formater.ForeColor = VsDataGridView.DefaultCellStyle.SelectionForeColor
        End If
        ' The grid can adjust the copied style and border for this cell before any column-driven
        ' coloring is applied.
        VsDataGridView.getCellFormat(Me, Me.ColumnIndex, rowIndex, value, Formater, advancedBorderStyle, cellState)

        ' Dynamic columns take their back color from data: either this cell's own value or a named
        ' field of the bound row, read according to the data source type the grid holds.
        If OwningColumn.BackgroundColorType = VSDataGridViewBackGroundColorType.Dynamique Then
            valeur = Nothing
            ' With the Column reference, the cell's own value is treated as the color.
            If OwningColumn.BackgroundColorReference = VSDataGridViewBackGroundColorReference.Column Then
                valeur = Me.DataGridView.Rows(rowIndex).Cells(Me.ColumnIndex).Value
            ElseIf VsDataGridView.Datasource.GetType() Is GetType(DataView) OrElse VsDataGridView.Datasource.GetType().BaseType Is GetType(DataView) Then
                Dim vdv As DataView = DirectCast(VsDataGridView.Datasource, DataView)
                If vdv.Table.Columns.Contains(OwningColumn.BackgroundColorFieldReference) Then
                    ' A non-empty relation name means the field is read from the parent row
                    ' reached through that relation; when there is no parent row, valeur stays
                    ' Nothing.
                    If OwningColumn.BackGroundColorRelationReference.Trim.Length > 0 Then
                        Dim lignePere As DataRow = vdv(rowIndex).Row.GetParentRow(OwningColumn.BackGroundColorRelationReference)
                        If lignePere IsNot Nothing Then
                            valeur = lignePere(OwningColumn.BackgroundColorFieldReference)
                        End If
                    Else
                        ' A row index past the end of the view leaves valeur Nothing.
                        If rowIndex < vdv.Count Then
                            valeur = vdv(rowIndex)(OwningColumn.BackgroundColorFieldReference)
                        End If
                    End If
                Else
                    ' A missing field yields Color.White, which as a Color value matches neither
                    ' conversion branch below, so the back color stays as formatted.
                    valeur = Color.White
                End If
            ElseIf VsDataGridView.Datasource.GetType() Is GetType(DataTable) OrElse VsDataGridView.Datasource.GetType().BaseType Is GetType(DataTable) Then
                Dim dt As DataTable = DirectCast(VsDataGridView.Datasource, DataTable)
                If dt.Columns.Contains(OwningColumn.BackgroundColorFieldReference) Then
                    ' Reads through the table's DefaultView, so rowIndex is taken as a position in
                    ' that view.
                    valeur = dt.DefaultView(rowIndex)(OwningColumn.BackgroundColorFieldReference)
                Else
                    valeur = Color.White
                End If
            ElseIf VsDataGridView.Datasource.GetType() Is GetType(DataSet) OrElse VsDataGridView.Datasource.GetType().BaseType Is GetType(DataSet) Then
                Dim ds As DataSet = DirectCast(VsDataGridView.Datasource, DataSet)
                ' DataSet sources use the table named by the grid's DataMember, and the relation
                ' must exist among that table's parent relations before it is followed.
                If ds.Tables(VsDataGridView.DataMember).Columns.Contains(OwningColumn.BackgroundColorFieldReference) Then
                    If OwningColumn.BackGroundColorRelationReference.Trim.Length > 0 Then
                        If ds.Tables(VsDataGridView.DataMember).ParentRelations(OwningColumn.BackGroundColorRelationReference) IsNot Nothing Then
                            Dim lignePere As DataRow = ds.Tables(VsDataGridView.DataMember).Rows(rowIndex).GetParentRow(OwningColumn.BackGroundColorRelationReference)
                            If lignePere IsNot Nothing Then
                                valeur = lignePere(OwningColumn.BackgroundColorFieldReference)
                            End If
                        End If
                    Else
                        ' Without a relation, the field is read from the table's Rows collection
                        ' at rowIndex.
                        valeur = DirectCast(Me.DataGridView.DataSource, DataSet).Tables(Me.DataGridView.DataMember).Rows(rowIndex)(OwningColumn.BackgroundColorFieldReference)
                    End If
                Else
                    valeur = Color.White
                End If
            End If

            If Not valeur Is Nothing Then
                Dim typ As Type = valeur.GetType
                Dim c As Color
                ' Integer and Decimal values are taken as ARGB numbers, and values above
                ' Int32.MaxValue are moved into the signed range by subtracting 2^32. For example,
                ' 4294901760 becomes -65536, which FromArgb reads as opaque red.
                If typ Is GetType(Int32) OrElse typ Is GetType(Decimal) OrElse typ Is GetType(Int32) OrElse typ Is GetType(Int64) Then
                    c = Color.FromArgb(CInt(If(CLng(valeur) > Int32.MaxValue, CLng(valeur) - 4294967296L, CLng(valeur))))
                ElseIf typ Is GetType(String) Then
                    ' Strings are resolved as color names through Color.FromName.
                    c = Color.FromName(CStr(valeur))
                End If
                ' An unassigned c is Color.Empty and changes nothing. A zero alpha is raised to
                ' 255 so RGB-only numbers show: 16711680 has alpha 0 and red 255, and becomes
                ' opaque red.
                If Not c.IsEmpty Then
                    If c.A = 0 Then
                        c = Color.FromArgb(255, c)
                    End If
                    Formater.BackColor = c
                End If
            End If
            valeur = Nothing
        End If

        ' Gradients are drawn only for unselected cells, so the selection colors still show.
        If (cellState And DataGridViewElementStates.Selected) <> DataGridViewElementStates.Selected Then
            If Gradiant.HasValue Then
                If GradiantColor.HasValue Then
                    ' The gradient runs from the possibly data-driven back color to GradiantColor,
                    ' in the chosen direction.
                    Dim Brush As New System.Drawing.Drawing2D.LinearGradientBrush(cellBounds, Formater.BackColor, GradiantColor.Value, Gradiant.Value)
                    graphics.FillRectangle(Brush, cellBounds)
                    ' Removing the Background part keeps the base painter from painting over the
                    ' gradient.
                    paintParts -= DataGridViewPaintParts.Background
                    Brush.Dispose()
                End If
            End If
        End If

        ' With a custom border set, the base border is not painted; the lines are drawn after the
        ' base call instead.
        If _Border <> 0 Then
            paintParts -= DataGridViewPaintParts.Border
        End If


        ' The base painter draws the remaining parts, text included, with the adjusted style;
        ' everything after this overlays its output.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, Formater, advancedBorderStyle, paintParts)

        ' Copied cells get a blue dashed outline on the sides chosen by CopyBorderStyle instead of
        ' the custom border; shrinking the rectangle by one pixel keeps the lines inside the cell.
        If _copied Then
            Dim stp As New Pen(Brushes.Blue)
            stp.DashStyle = Drawing2D.DashStyle.Dash
            cellBounds.Inflate(-1, -1)
            ' Each bit selects one side: CopyBorderStyle 6 (2 + 4) draws only the top and left
            ' lines, and 15 draws all four.
            If (_copyBorderStyle And 1) > 0 Then
                graphics.DrawLine(stp, New Point(cellBounds.Right, cellBounds.Top), New Point(cellBounds.Right, cellBounds.Bottom))
            End If
            If (_copyBorderStyle And 2) > 0 Then
                graphics.DrawLine(stp, New Point(cellBounds.Right, cellBounds.Top), New Point(cellBounds.Left, cellBounds.Top))
            End If
            If (_copyBorderStyle And 4) > 0 Then
                graphics.DrawLine(stp, New Point(cellBounds.Left, cellBounds.Top), New Point(cellBounds.Left, cellBounds.Bottom))
            End If
            If (_copyBorderStyle And 8) > 0 Then
                graphics.DrawLine(stp, New Point(cellBounds.Right, cellBounds.Bottom), New Point(cellBounds.Left, cellBounds.Bottom))
            End If
            ' The copy reference cell also gets a filled green triangle, 5 pixels along each leg,
            ' in its top-right corner.
            If _copyReference Then
                Using gpt As New GraphicsPath
                    gpt.AddPolygon(
                            {New Point(cellBounds.Right - 5, cellBounds.Top), New Point(cellBounds.Right, cellBounds.Top),
                             New Point(cellBounds.Right, cellBounds.Top + 5), New Point(cellBounds.Right - 5, cellBounds.Top)})
                    graphics.FillPath(Brushes.Green, gpt)
                End Using
            End If
            stp.Dispose()
            stp = Nothing
        Else
            ' The custom solid border in BorderColor is drawn only when the cell is not showing a
            ' copy outline.
            If _Border <> 0 Then
                Dim foreb As New SolidBrush(_BorderColor)
                Dim Pens As New Pen(foreb)
                Pens.DashStyle = DashStyle.Solid
                If _AdvancedBorderStyle <> Windows.Forms.DataGridViewAdvancedCellBorderStyle.NotSet Then
                    Select Case _AdvancedBorderStyle
                        Case Windows.Forms.DataGridViewAdvancedCellBorderStyle.None

                        Case Windows.Forms.DataGridViewAdvancedCellBorderStyle.Single

                        Case Windows.Forms.DataGridViewAdvancedCellBorderStyle.Inset

                        Case Windows.Forms.DataGridViewAdvancedCellBorderStyle.InsetDouble

                        Case Windows.Forms.DataGridViewAdvancedCellBorderStyle.Outset

                    End Select
                ElseIf _BorderStyle <> Windows.Forms.DataGridViewCellBorderStyle.None Then
                    Select Case _BorderStyle
                        Case Windows.Forms.DataGridViewCellBorderStyle.Single

                        Case Windows.Forms.DataGridViewCellBorderStyle.Raised

                        Case Windows.Forms.DataGridViewCellBorderStyle.Sunken

                    End Select

                End If

                ' Border3DSide values are bit flags, so each side is tested separately; the right
                ' edge uses Right - 1 so the line stays inside the cell's bounds.
                If (CInt(_Border) And Windows.Forms.Border3DSide.Right) > 0 OrElse _Border = Windows.Forms.Border3DSide.All Then
                    graphics.DrawLine(Pens, New Point(cellBounds.Right - 1, cellBounds.Top), New Point(cellBounds.Right - 1, cellBounds.Bottom))
                End If
                If (CInt(_Border) And Windows.Forms.Border3DSide.Top) > 0 OrElse _Border = Windows.Forms.Border3DSide.All Then
                    graphics.DrawLine(Pens, New Point(cellBounds.Right - 1, cellBounds.Top), New Point(cellBounds.Left, cellBounds.Top))
                End If
                If (CInt(_Border) And Windows.Forms.Border3DSide.Left) > 0 OrElse _Border = Windows.Forms.Border3DSide.All Then
                    graphics.DrawLine(Pens, New Point(cellBounds.Left, cellBounds.Top), New Point(cellBounds.Left, cellBounds.Bottom))
                End If
                If (CInt(_Border) And Windows.Forms.Border3DSide.Bottom) > 0 OrElse _Border = Windows.Forms.Border3DSide.All Then
                    graphics.DrawLine(Pens, New Point(cellBounds.Right - 1, cellBounds.Bottom), New Point(cellBounds.Left, cellBounds.Bottom))
                End If
                Pens.Dispose()
                foreb.Dispose()
                Pens = Nothing
                foreb = Nothing

            End If
        End If

        ' During a drag the grid marks a target row, and its cells draw a 2-pixel line on the top
        ' edge when dropping before it, or on the bottom edge otherwise, in the matching color.
        If rowIndex = VsDataGridView.RowIndexDrop Then
            If VsDataGridView.DropBeforeLine Then
                Using stp As New Pen(VsDataGridView.DropBeforeLineColor, 2.0F)
                    graphics.DrawLine(stp, cellBounds.Left, cellBounds.Top - 1, cellBounds.Right, cellBounds.Top - 1)
                End Using
            Else
                Using stp As New Pen(VsDataGridView.DropAfterLineColor, 2.0F)
                    graphics.DrawLine(stp, cellBounds.Left, cellBounds.Bottom - 1, cellBounds.Right, cellBounds.Bottom - 1)
                End Using
            End If

        ElseIf rowIndex = DataGridView.RowCount - 1 Then
            ' On the last row, a target index one past the end means dropping after all rows, so
            ' the line goes on this row's bottom edge whichever color applies.
            If VsDataGridView.RowIndexDrop = rowIndex + 1 Then
                If VsDataGridView.DropBeforeLine Then
                    Using stp As New Pen(VsDataGridView.DropBeforeLineColor, 2.0F)
                        graphics.DrawLine(stp, cellBounds.Left, cellBounds.Bottom - 1, cellBounds.Right, cellBounds.Bottom - 1)
                    End Using
                Else
                    Using stp As New Pen(VsDataGridView.DropAfterLineColor, 2.0F)
                        graphics.DrawLine(stp, cellBounds.Left, cellBounds.Bottom - 1, cellBounds.Right, cellBounds.Bottom - 1)
                    End Using
                End If
            End If
        End If

        ' When this column is frozen and the next visible column is not, the cell lies on the
        ' frozen boundary and draws the separator along its right edge with the grid's color and
        ' width.
        If VsDataGridView.ShowFrozenSeparationLine AndAlso VsDataGridView.Columns(Me.ColumnIndex).Frozen Then
            Dim cnext As VSDataGridViewColumn = VsDataGridView.Columns.GetNextVisibleColumn(Me.ColumnIndex)
            If cnext IsNot Nothing AndAlso Not cnext.Frozen Then
                Using stp2 As New Pen(VsDataGridView.FrozenSeparationLineColor, VsDataGridView.FrozenSeparationLineWidth)
                    graphics.DrawLine(stp2, cellBounds.Right - 1, cellBounds.Top, cellBounds.Right - 1, cellBounds.Bottom)
                End Using
            End If
        End If

        ' The extra text is measured with the cell font and drawn so that its bottom-right corner
        ' meets the cell's; blank or whitespace-only text is skipped.
        If Not String.IsNullOrWhiteSpace(_TexteComplement) Then
            Dim largeurtexte, hauteurtexte As SizeF
            Dim zsf As New StringFormat
            largeurtexte = graphics.MeasureString(_TexteComplement, Formater.Font)
            ' A single measurement supplies both the width and the height.
            hauteurtexte = largeurtexte
            zsf.Alignment = StringAlignment.Near
            Using sb As New SolidBrush(Formater.ForeColor)
                graphics.DrawString(_TexteComplement, Formater.Font, sb, CSng(cellBounds.Right - largeurtexte.Width), CSng(cellBounds.Bottom - hauteurtexte.Height), zsf)
            End Using
            zsf.Dispose()
        End If
        If Formater IsNot Nothing Then
            Formater = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Advances the value when the cell is writable, the column enables it, and either the cell is
    ''' selected and not editing, or the grid selects full rows and the current row is selected with
    ''' this column's cell not editing. In VB, AndAlso binds tighter than OrElse, which produces
    ''' that grouping.
    ''' </summary>
    Public Sub Bascule()
        If Not [ReadOnly] Then
            If Selected AndAlso Not IsInEditMode OrElse VsDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect AndAlso (Not VsDataGridView.CurrentRow Is Nothing AndAlso VsDataGridView.CurrentRow.Selected AndAlso Not VsDataGridView.CurrentRow.Cells(OwningColumn.Index).IsInEditMode) Then
                If OwningColumn.Bascule Then
                    ' With a non-empty list, the current value's position is found and
                    ' GetNextIndexList picks the following position; that item's Code, converted
                    ' to the cell's ValueType, becomes the new value.
                    If OwningColumn.List IsNot Nothing AndAlso OwningColumn.List.Count > 0 Then
                        Dim position As Integer
                        ' RowIndex -1 marks a shared cell, so the change is applied to the current
                        ' row's cell in this column.
                        If RowIndex = -1 Then
                            position = OwningColumn.FindIndexList(VsDataGridView.CurrentRow.Cells(OwningColumn.Index).Value)
                            position = OwningColumn.GetNextIndexList(position)
                            VsDataGridView.CurrentRow.Cells(OwningColumn.Index).Value = Convert.ChangeType(OwningColumn.List.Item(position).Code, ValueType)
                        Else
                            position = OwningColumn.FindIndexList(Value)
                            position = OwningColumn.GetNextIndexList(position)
                            Value = Convert.ChangeType(OwningColumn.List.Item(position).Code, ValueType)
                        End If
                    ElseIf OwningColumn.ColumnType = eTextBoxColumnType.Boolean Then
                        If RowIndex = -1 Then
                            VsDataGridView.CurrentRow.Cells(OwningColumn.Index).Value = Not VsDataGridView.CurrentRow.Cells(OwningColumn.Index).Value
                        Else
                            Value = Not Value
                        End If

                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' While the grid is suspended, clicks are ignored entirely, base handling included; otherwise
    ''' the value is advanced before the base click runs, and Clicked becomes True.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Not VsDataGridView.Suspended Then
            Bascule()
            If Not cliquee Then
                cliquee = True
            End If
            MyBase.OnClick(e)
        End If
    End Sub


    ''' <summary>
    ''' Returns the raw value unchanged, so no formatting, type conversion or null substitution from
    ''' cellStyle is applied.
    ''' </summary>
    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        Dim os As Boolean = OwningColumn.RelationActive
        Return value
    End Function


    ''' <summary>
    ''' A shared row index of -1 yields Nothing, and relation-enabled columns show a parent-row
    ''' field instead of the stored value.
    ''' </summary>
    Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
        If rowIndex <> -1 Then
            If OwningColumn.RelationActive Then
                Return GetRelationValue(rowIndex)
            Else
                Return MyBase.GetValue(rowIndex)
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Leaving the cell resets the clicked and active flags before the base handling runs.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        cliquee = False
        _active = False
        MyBase.OnLeave(rowIndex, throughMouseClick)
    End Sub


    ''' <summary>
    ''' Entering also resets the clicked flag, so Clicked reflects only clicks made since the cell
    ''' was entered.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        cliquee = False
        MyBase.OnEnter(rowIndex, throughMouseClick)
    End Sub


    ''' <summary>
    ''' Each store is wrapped by the grid's Modification_Cellule before and Valide_Modification
    ''' after, except while PasteInProgress is set or the cell has no grid.
    ''' </summary>
    Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        If VsDataGridView IsNot Nothing Then
            If Not VsDataGridView.PasteInProgress Then
                VsDataGridView.Modification_Cellule(Me)
            End If
        End If
        Dim lui As Object = MyBase.SetValue(rowIndex, value)
        If VsDataGridView IsNot Nothing Then
            If Not VsDataGridView.PasteInProgress Then
                VsDataGridView.Valide_Modification()
            End If
        End If
        Return lui
    End Function
    ''' <summary>
    ''' A read-only row makes the cell read-only. If reading OwningRow throws, the exception is
    ''' swallowed and the base value is used; the setter writes only the cell's own flag.
    ''' </summary>
    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Try
                If OwningRow.ReadOnly Then
                    Return True
                End If
            Catch ex As Exception
            End Try
            Return MyBase.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            MyBase.ReadOnly = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Follows the column's RelationName from the bound item's late-bound Row to its parent row and
    ''' returns the ColumnRelationName field. With no bound item it returns Nothing, and any
    ''' exception, including a missing parent row, returns the text #Erreur! as the value.
    ''' </summary>
    Private Function GetRelationValue(ByVal rowIndex As Integer) As Object
        GetRelationValue = Nothing
        Try
            Dim row As DataGridViewRow = VsDataGridView(rowIndex)
            If row.DataBoundItem IsNot Nothing Then
                With OwningColumn
                    Return row.DataBoundItem.Row.GetParentRow(.RelationName)(.ColumnRelationName)
                End With
            End If
        Catch
            GetRelationValue = "#Erreur!"
        End Try
    End Function

End Class
