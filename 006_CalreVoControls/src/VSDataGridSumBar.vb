' Shows a strip of read-only total boxes directly under a VSDataGrid, one box per text column of
' the grid's first table style, each lined up with its column above. Setting DataGrid unhooks the
' old grid, then rebuilds the boxes through f_Reset and f_DrawGrid. Those two methods also
' subscribe to the grid's Resize and ColumnMoved events and to each text column's LocationChanged
' and WidthChanged events. The handlers keep m_SumBox in step with the column order and keep each
' box's left edge and width matched to its column. Calculate fills the boxes from SUM expressions
' over the grid's DataView, DataTable or DataSet table, so it has to run again after the data or
' the boxes change.
Imports System.Runtime.CompilerServices


Public Class VSDataGridSumBar
  Inherits System.Windows.Forms.UserControl

  Private components As System.ComponentModel.IContainer
  ''' <summary>
  ''' Grid whose first table style drives the boxes; Nothing means the bar holds no boxes.
  ''' </summary>
  Private f_DataGrid As VSDataGrid
  ''' <summary>
  ''' One slot per column style of the grid's first table style, in display order. Slots for columns
  ''' that are not VSDataGridTextBoxColumn stay Nothing, so every loop checks for Nothing. The array
  ''' is empty when there is no grid or no columns.
  ''' </summary>
  Private m_SumBox() As VSTextBox
  Private m_MakeSum As Boolean
  ''' <summary>
  ''' Set to True only while SetSumText writes a box's text.
  ''' </summary>
  Private iscalculated As Boolean = False
  ''' <summary>
  ''' The colors are copied into each box when it is created, so a change affects only boxes built
  ''' by the next f_DrawGrid.
  ''' </summary>
  Private m_SumBackColor As Color
  Private m_SumForeColor As Color
  Private Const NOTHINGSELECTED As String = " (?)"
  '#######################################################################################

  Public Sub New()
    MyBase.New()

    ' New_ini sets the 312 by 32 size first; New_own then sets the fixed height of 23 and the
    ' default colors.
    Call New_ini()
    Call New_own()
  End Sub

  '#######################################################################################

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    ' Only the components container is disposed here; the sum boxes are child controls in Controls
    ' and are handled by the base Dispose.
    If disposing Then
      If Not (Me.components Is Nothing) Then
        Me.components.Dispose()
      End If
    End If

    MyBase.Dispose(disposing)
  End Sub

  '#######################################################################################

  <System.Diagnostics.DebuggerStepThrough()> Private Sub New_ini()

    Me.Name = "VSDataGridSumBar"
    Me.Size = New System.Drawing.Size(312, 32)
  End Sub

  '#######################################################################################

  Private Sub New_own()

    ' All painting goes through WM_PAINT into a buffer, which avoids flicker while many boxes are
    ' repositioned.
    Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
    ControlStyles.DoubleBuffer Or _
    ControlStyles.UserPaint, True)

    ' set height
    Me.Height = 23

    ' diese Methode des Controls berechnen und ein Array erzeugen
    ' einsetzen
    Me.m_SumBox = {}
    ' The bar's height is fixed at 23 here and again in each resize handler.
    Me.m_MakeSum = False

    m_SumBackColor = Color.LemonChiffon
    m_SumForeColor = Color.Black
  End Sub

  '#######################################################################################

  <ComponentModel.DefaultValue(GetType(VSDataGrid), Nothing)>
  Public Property DataGrid() As VSDataGrid
    Set(ByVal value As VSDataGrid)
      ' Handlers are removed only when a different grid replaces the old one. Reassigning the same
      ' grid keeps them, and the remove-then-add in f_DrawGrid keeps them from doubling.
      If Me.f_DataGrid IsNot Nothing AndAlso Me.f_DataGrid IsNot value Then
        RemoveHandler Me.f_DataGrid.Resize, AddressOf f_OnDataGridResize
        RemoveHandler Me.f_DataGrid.ColumnMoved, AddressOf Me.f_OnDataGridColumnMoved
        If Me.f_DataGrid.TableStyles.Count > 0 Then
          For Each cs As DataGridColumnStyle In Me.f_DataGrid.TableStyles(0).GridColumnStyles
            Dim tbc As VSDataGridTextBoxColumn = TryCast(cs, VSDataGridTextBoxColumn)
            If tbc IsNot Nothing Then
              RemoveHandler tbc.LocationChanged, AddressOf Me.f_OnColumnLocationChanged
              RemoveHandler tbc.WidthChanged, AddressOf Me.f_OnColumnWidthChanged
            End If
          Next
        End If
      End If
      Me.f_DataGrid = value
      ' With no grid the boxes are removed; otherwise the bar is placed under the new grid and the
      ' boxes are rebuilt.
      If value Is Nothing Then
        Call f_DeleteBoxes()
      Else
        Call f_Reset()
      End If
    End Set
    Get
      DataGrid = Me.f_DataGrid
    End Get
  End Property

  '#######################################################################################

  Default Public ReadOnly Property SumText(ByVal Index As Integer) As String
    Get
      ' Out-of-range indexes and the slots of non-text columns give an empty string instead of
      ' throwing. And evaluates both bounds checks, then AndAlso guards the element read.
      If Index >= 0 And Index <= Me.m_SumBox.GetUpperBound(0) AndAlso Me.m_SumBox(Index) IsNot Nothing Then
        SumText = Me.m_SumBox(Index).BoxText
      Else
        SumText = ""
      End If
    End Get
  End Property

  '#######################################################################################

  Public Sub SetSumText(ByVal index As Integer, ByVal Text As String)
    If index >= 0 And index <= Me.m_SumBox.GetUpperBound(0) AndAlso Me.m_SumBox(index) IsNot Nothing Then
      Me.iscalculated = True
      Me.m_SumBox(index).BoxText = Text
      Me.iscalculated = False
    End If
  End Sub
  '#######################################################################################

  <ComponentModel.DefaultValue(GetType(Color), "LemonChiffon")>
  Public Property SumBackColor() As Color
    Set(ByVal value As Color)
      Me.m_SumBackColor = value
    End Set
    Get
      SumBackColor = Me.m_SumBackColor
    End Get
  End Property

  '#######################################################################################

  <ComponentModel.DefaultValue(GetType(Color), "Black")>
  Public Property SumForeColor() As Color
    Set(ByVal value As Color)
      Me.m_SumForeColor = value
    End Set
    Get
      SumForeColor = Me.m_SumForeColor
    End Get
  End Property

  '#######################################################################################

  Private Sub f_DeleteBoxes()
    Dim i As Integer
    ' remove childs
    For i = 0 To Me.m_SumBox.GetUpperBound(0)
      ' Each box is taken out of Controls before it is disposed, so the bar keeps no disposed
      ' child.
      If Me.m_SumBox(i) IsNot Nothing Then
        Me.Controls.Remove(Me.m_SumBox(i))
        Me.m_SumBox(i).Dispose()
        Me.m_SumBox(i) = Nothing
      End If
    Next

    ' make em new
    Me.m_SumBox = {}

  End Sub

  '#######################################################################################

  Private Function f_MakeSum() As Boolean
    ' Sums are possible only when the grid exists and its first table style has at least one
    ' column style. Every entry point checks this before touching TableStyles(0).
    If Me.f_DataGrid Is Nothing Then
      Return False
    ElseIf Me.f_DataGrid.TableStyles.Count = 0 Then
      Return False
    Else
      Return Me.f_DataGrid.TableStyles(0).GridColumnStyles.Count > 0
    End If
  End Function

  '#######################################################################################

  Private Sub f_Reset()
    ' Places the bar under the grid before the boxes are rebuilt; any old boxes still present are
    ' resized too.
    Call f_OnColumnWidthChanged(Me, New System.EventArgs)

    ' now remove all subclasses
    Call f_DeleteBoxes()

    ' draw the grid new
    If Me.f_MakeSum() Then
      Call f_DrawGrid()
    End If
  End Sub

  '#######################################################################################

  Private Sub f_DrawGrid()
    Dim tablestyle As DataGridTableStyle
    Dim datagridcolumnstyle As DataGridColumnStyle
    Dim i As Integer
    Dim actleft As Integer
    Dim tbx As VSTextBox

    ' now remove all
    Call f_DeleteBoxes()

    If Me.f_MakeSum() Then

      ' get tablestyle
      tablestyle = Me.f_DataGrid.TableStyles(0)

      ' insert new ones
      ReDim Me.m_SumBox(tablestyle.GridColumnStyles.Count - 1)

      ' get the first column
      actleft = 0
      ' actleft adds up the widths of all column styles, text or not, so each box starts where its
      ' column starts. Example: widths 100 and 60 give box 0 Left 2 and Width 99, and box 1 Left
      ' 102 and Width 59.
      For i = 0 To tablestyle.GridColumnStyles.Count - 1
        datagridcolumnstyle = tablestyle.GridColumnStyles(i)
        If TypeOf datagridcolumnstyle Is VSDataGridTextBoxColumn Then
          Call f_insertTextBox(i, CType(datagridcolumnstyle, VSDataGridTextBoxColumn), actleft)
        End If
        actleft += datagridcolumnstyle.Width
      Next i
      ' Removing before adding leaves one subscription per event, however often the grid is
      ' redrawn.
      RemoveHandler Me.f_DataGrid.Resize, AddressOf f_OnDataGridResize
      RemoveHandler Me.f_DataGrid.ColumnMoved, AddressOf Me.f_OnDataGridColumnMoved

      AddHandler Me.f_DataGrid.Resize, AddressOf f_OnDataGridResize
      AddHandler Me.f_DataGrid.ColumnMoved, AddressOf Me.f_OnDataGridColumnMoved
    End If
  End Sub

  '#######################################################################################

  Private Sub f_insertTextBox(ByVal ix As Integer, ByVal gds_tb As VSDataGridTextBoxColumn, ByVal actleft As Integer)

    ' get the tablestyle and build arrays
    Me.m_SumBox(ix) = New VSTextBox

    With Me.m_SumBox(ix)
      ' Tag holds the column name to sum only when the column shows a sum; Calculate skips boxes
      ' whose Tag is empty.
      .Tag = IIf(gds_tb.SumVisible, gds_tb.MappingName, "")
      .Visible = gds_tb.SumVisible
      ' The 2 pixel offset here and the width one less than the column leave a border gap between
      ' neighbouring boxes.
      .Left = actleft + 2              ' size substracted on left object
      .Top = 2
      ' size to 1 less in each direction for boder
      .Width = gds_tb.Width - 1
      .BoxWidth = .Width
      .Height = Me.Height
      .BoxRoBackColor = m_SumBackColor
      .BoxRoForeColor = m_SumForeColor
      .ReadOnly = True

      ' A non-empty sum-specific unit text takes precedence over the column's own unit.
      If gds_tb.SumLeftText.Length > 0 Then
        .LeftUnit = gds_tb.SumLeftText
      Else
        .LeftUnit = gds_tb.LeftUnit
      End If

      If gds_tb.SumRightText.Length > 0 Then
        .RightUnit = gds_tb.SumRightText
      Else
        .RightUnit = gds_tb.RightUnit
      End If

      .DecimalDigits = gds_tb.DecimalDigits
      .ThousandsVisible = gds_tb.ThousandsVisible
      .ZeroValue = eTextBoxZero.ZeroYes

      ' Integer and MinTimeSpan columns keep their type; every other column type is summed as
      ' Decimal.
      Select Case gds_tb.ColumnType
        Case eTextBoxColumnType.Integer : .BoxDataType = eTextBoxDataType.Integer
        Case eTextBoxColumnType.MinTimeSpan : .BoxDataType = eTextBoxDataType.MinTimeSpan
        Case Else : .BoxDataType = eTextBoxDataType.Decimal
      End Select

      ' Maps the column's StringAlignment to the box alignment; Near and any other value become
      ' Left.
      Select Case gds_tb.TextAlignment
        Case StringAlignment.Center : .TextAlign = HorizontalAlignment.Center
        Case StringAlignment.Far : .TextAlign = HorizontalAlignment.Right
        Case Else : .TextAlign = HorizontalAlignment.Left
      End Select

      ' Placeholder shown until Calculate sets a value.
      .BoxText = " (?)"
    End With    ' textbox

    ' add to control
    Me.Controls.Add(Me.m_SumBox(ix))

    ' add to events
    RemoveHandler gds_tb.LocationChanged, AddressOf Me.f_OnColumnLocationChanged
    ' Remove-then-add per column keeps one handler even when boxes are rebuilt for the same
    ' columns.
    RemoveHandler gds_tb.WidthChanged, AddressOf Me.f_OnColumnWidthChanged
    AddHandler gds_tb.LocationChanged, AddressOf Me.f_OnColumnLocationChanged
    AddHandler gds_tb.WidthChanged, AddressOf Me.f_OnColumnWidthChanged

  End Sub

  '#######################################################################################

  Public Overrides Sub Refresh()
    MyBase.Refresh()
    ' f_DrawGrid rebuilds every box, so sums set by Calculate fall back to the placeholder until
    ' Calculate runs again.
    Call f_DrawGrid()
  End Sub

  '#######################################################################################

  Public Sub Calculate()

    Dim datat As DataTable                ' used for datatabel
    Dim table As String = ""
    Dim compute As String
    Dim where As String = ""
    Dim RetVal As Object
    Dim m_DataView As DataView
    Dim m_DataSet As DataSet
    Dim i As Integer

    If Not Me.f_MakeSum() Then
      Exit Sub
    End If

    ' check, if first list have tabele and fields
    If (TypeOf Me.f_DataGrid.DataSource Is DataView) Then
      ' get the dataview
      m_DataView = CType(Me.f_DataGrid.DataSource, DataView)
      ' A DataView contributes its RowFilter, so the sums cover only the rows the view passes.
      datat = m_DataView.Table
      where = m_DataView.RowFilter
    ElseIf (TypeOf Me.f_DataGrid.DataSource Is DataTable) Then
      ' no filter allowed, wo use only datatable
      datat = CType(Me.f_DataGrid.DataSource, DataTable)
      where = ""
    ElseIf (TypeOf Me.f_DataGrid.DataSource Is DataSet) Then
      ' get the name of the current table
      table = Me.f_DataGrid.GetCurrentTableName
      If table.Length <= 0 Then
        Exit Sub
      End If
      m_DataSet = CType(Me.f_DataGrid.DataSource, DataSet)
      datat = m_DataSet.Tables(table)
      where = ""
    Else
      ' Any other data source leaves the boxes unchanged.
      Exit Sub
    End If

    For i = 0 To Me.m_SumBox.GetUpperBound(0)
      ' nothingselected
      If Me.m_SumBox(i) IsNot Nothing AndAlso Not (String.IsNullOrEmpty(CStr(Me.m_SumBox(i).Tag))) Then

        ' Example: a box tagged Amount runs DataTable.Compute with SUM(Amount) and the filter.
        ' When no rows match, Compute returns DBNull, which is shown as 0.
        compute = "SUM(" & Me.m_SumBox(i).Tag & ")"
        RetVal = datat.Compute(compute, where)

        If IsDBNull(RetVal) Then
          Me.m_SumBox(i).SetValue(0)
        Else
          Me.m_SumBox(i).SetValue(RetVal)
        End If

        Me.m_SumBox(i).Refresh()
      End If
    Next i

  End Sub    ' public sum

  '#######################################################################################

  Private Sub f_OnDataGridResize(ByVal Sender As Object, ByVal e As EventArgs)
    ' Keeps the bar as wide as the grid and directly under its bottom edge.
    Me.Width = Me.f_DataGrid.Width
    Me.Height = 23        ' now fixed
    Me.Top = Me.f_DataGrid.Top + Me.f_DataGrid.Height
    Me.Left = Me.f_DataGrid.Left
  End Sub

  '#######################################################################################

  Public Sub f_OnDataGridColumnMoved(ByVal Sender As Object, ByVal e As VSGridColumnMovedEventArgs)

    Dim NewSumBox() As VSTextBox
    Dim newindex As Integer = -1
    Dim i As Integer

    ' only, if gds
    If Not Me.f_MakeSum() Then
      Exit Sub
    End If

    ' build a new array
    ReDim NewSumBox(Me.f_DataGrid.TableStyles(0).GridColumnStyles.Count - 1)
    ' Rebuilds m_SumBox so the moved box leaves ColumnIndex and lands at NewIndex, while the
    ' others keep their order. Example with boxes A, B, C, D: ColumnIndex 3 and NewIndex 1 give A,
    ' D, B, C; ColumnIndex 0 and NewIndex 2 give B, C, A, D.
    For i = 0 To Me.m_SumBox.GetUpperBound(0)

      ' before changing
      If i = e.NewIndex _
      AndAlso e.NewIndex < e.ColumnIndex Then
        newindex += 1
        NewSumBox(newindex) = Me.m_SumBox(e.ColumnIndex)
      End If

      ' change old
      If i <> e.ColumnIndex Then
        newindex += 1
        NewSumBox(newindex) = Me.m_SumBox(i)
      End If

      ' after changing
      If i = e.NewIndex _
      AndAlso e.ColumnIndex < e.NewIndex Then
        newindex += 1
        NewSumBox(newindex) = Me.m_SumBox(e.ColumnIndex)
      End If

    Next i

    Me.m_SumBox = NewSumBox
    ' The boxes are then repositioned from the column styles, and the sums are recomputed.
    Call f_OnColumnWidthChanged(Me, New EventArgs)

    Me.Calculate()

  End Sub

  '#######################################################################################

  Public Sub f_OnColumnLocationChanged(ByVal Sender As Object, ByVal e As VSGridColumnMovedEventArgs)

    Dim datagridcolumnstyle As DataGridColumnStyle
    Dim actleft As Integer
    Dim i As Integer
    Dim tablestyle As DataGridTableStyle

    ' only if string
    If Not Me.f_MakeSum() Then
      Exit Sub
    End If

    ' get tablestyle
    tablestyle = Me.f_DataGrid.TableStyles(0)

    ' Sender's Width is read late-bound; the moved column's box goes to the column's new left
    ' edge, e.Left.
    With Me.m_SumBox(e.ColumnIndex)
      ' size to 1 less in each direction for boder
      .Left = e.Left + 2
      .Width = Sender.Width - 1
      .BoxWidth = .Width
    End With

    ' change all left of it
    actleft = e.Left
    ' Walks left from the moved column, subtracting widths. Example: e.Left 200 and a width of 80
    ' for the column before it give that box Left 122 and Width 79.
    For i = e.ColumnIndex - 1 To 0 Step -1
      ' get the size of each style
      datagridcolumnstyle = tablestyle.GridColumnStyles(i)
      actleft -= datagridcolumnstyle.Width
      If TypeOf datagridcolumnstyle Is VSDataGridTextBoxColumn Then
        With Me.m_SumBox(i)
          .Left = actleft + 2   ' size substracted on left object
          .Width = datagridcolumnstyle.Width - 1
          .BoxWidth = .Width
        End With
      End If
    Next i

    ' change all on the right
    actleft = e.Left + Sender.Width
    ' To the right of the moved column, positions grow from its right edge, e.Left plus its width.
    For i = e.ColumnIndex + 1 To tablestyle.GridColumnStyles.Count - 1
      ' get the size of each style
      datagridcolumnstyle = tablestyle.GridColumnStyles(i)
      If TypeOf datagridcolumnstyle Is VSDataGridTextBoxColumn Then
        With Me.m_SumBox(i)
          .Left = actleft + 2   ' size substracted on left object
          .Width = datagridcolumnstyle.Width - 1
          .BoxWidth = .Width
        End With
      End If
      actleft += datagridcolumnstyle.Width
    Next i

  End Sub

  '#######################################################################################

  Public Sub f_OnColumnWidthChanged(ByVal sender As Object, ByVal e As EventArgs)

    Dim datagridcolumnstyle As DataGridColumnStyle
    Dim i As Integer
    Dim tablestyle As DataGridTableStyle
    Dim actleft As Integer

    ' This part runs even without columns, so f_Reset can use the method just to place the bar
    ' under the grid.
    Me.Width = Me.f_DataGrid.Width
    Me.Height = 23                    ' now fixed
    Me.Top = Me.f_DataGrid.Top + Me.f_DataGrid.Height
    Me.Left = Me.f_DataGrid.Left

    If Not Me.f_MakeSum() Then
      Exit Sub
    End If

    ' get tablestyle
    tablestyle = Me.f_DataGrid.TableStyles(0)

    ' get the first column
    actleft = CType(tablestyle.GridColumnStyles(0), VSDataGridTextBoxColumn).Left

    ' Positions start from the Left of column 0, so column 0 must be a VSDataGridTextBoxColumn
    ' or the cast above throws. Text columns without a box at their index are skipped.
    For i = 0 To tablestyle.GridColumnStyles.Count - 1
      datagridcolumnstyle = tablestyle.GridColumnStyles(i)
      ' A box is sized only when its column is a text column, the array reaches that index and the
      ' slot holds a box.
      If (TypeOf datagridcolumnstyle Is VSDataGridTextBoxColumn) AndAlso i <= Me.m_SumBox.GetUpperBound(0) AndAlso Me.m_SumBox(i) IsNot Nothing Then
        Me.m_SumBox(i).Width = datagridcolumnstyle.Width - 1
        Me.m_SumBox(i).BoxWidth = Me.m_SumBox(i).Width
        Me.m_SumBox(i).Left = actleft + 2    ' size substracted on left objects
        Me.m_SumBox(i).Height = Me.Height
      End If
      actleft += datagridcolumnstyle.Width
    Next i

  End Sub    ' public sum

End Class
