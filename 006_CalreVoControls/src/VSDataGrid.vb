' Extends the WinForms DataGrid with its own multi-row selection, type-ahead search on a column,
' header drag to reorder columns, printing with break and report totals, and export of the bound
' rows to Excel through COM automation, OpenOffice through its service manager, an .xlsx file
' through ClosedXML, CSV and a length-prefixed text format. Selection lives in a Boolean array
' indexed by row; the mouse handlers and the Select family update it, and SetRowBrushes reads it
' when cells are painted. Printing and every export first call InitDataTable, which stores the
' source table, its rows and the active table style in the m_Printing fields. All later helpers
' read those fields, so none of them may run before it. Column styles of type
' VSDataGridTextBoxColumn decide what is printed or exported: GetColumnStyle skips zero-width
' ones, GetColumnStyleExportVisible also skips those not marked ExportVisible, and long exports
' report progress through ProcessingStep, whose handlers can cancel.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection

Public Class VSDataGrid
Inherits DataGrid

  ''' <summary>
  ''' Sets the default row height, the default column width and the French progress labels.
  ''' FindFirstChar(-1) turns the type-ahead search off: m_CurrentFindFieldIndex starts at 0, -1
  ''' differs from it, so the search column becomes -1 and the search position is reset to -1.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    Me.PreferredRowHeight = 15
    Me.PreferredColumnWidth = 50
    m_ExportStartStepMessage = "Création tableau"
    m_ExportWriteStepMessage = "Ecriture..."
    m_ExportLinesStepMessage = "...lignes"
    m_Export_ZeroValueVisible = True
    FindFirstChar(-1)
  End Sub

  ''' <summary>
  ''' One flag per row index of the bound list, True when the row is selected. It starts empty
  ''' (upper bound -1). Only SetMultiRowSelectionToArrayIfNeeded resizes it, and only upward, so
  ''' indexes past the upper bound read as unselected through the default property.
  ''' </summary>
  Private m_MultiRowSelection() As Boolean = New Boolean(-1) {}
  ''' <summary>
  ''' Anchor row set by plain, Shift and right clicks, by double-clicks and by Select. Shift-click
  ''' selects from here to the clicked row. -1 means no anchor, and a Shift-click then acts like a
  ''' plain click.
  ''' </summary>
  Private firstClickRowSelection As Integer = -1
  Private m_RowSelectionBackColor As Color = Color.White
  Private m_RowSelectionForeColor As Color = Color.LightBlue

  Private multiRowMultiSelection As Boolean = True
  Private multiRowAlternateColor As Boolean = False
  Private multiRowColumnMoving As Boolean = False

  ''' <summary>
  ''' Created once while the control is constructed, handed out by the Graphics property and
  ''' disposed in Dispose.
  ''' </summary>
  Private m_Graphics As System.Drawing.Graphics = Me.CreateGraphics()

  ''' <summary>
  ''' These brushes are created together on the first SetRowBrushes call and reused for every cell
  ''' after that. multiRowBrushesSet records that they exist, so Dispose frees them only then.
  ''' </summary>
  Private m_SelectionBackColorBrush As Brush
  Private m_SelectionForeColorBrush As Brush

  Private m_RowSelectionBackColorBrush As Brush
  Private m_RowSelectionForeColorBrush As Brush

  Private m_BackColorBrush As Brush
  Private m_AlternatingBackColorBrush As Brush
  Private m_ForeColorBrush As Brush

  Private multiRowBrushesSet As Boolean = False
  ''' <summary>
  ''' Set by OnMouseDown for clicks it handles itself. While it is True, OnMouseUp skips the base
  ''' handler.
  ''' </summary>
  Private m_NextIsNotPadding As Boolean = False
  Private m_BreakChanged As Boolean = False
  ''' <summary>
  ''' Rectangle around the mouse-down point; moving inside it does not start a drag, and Empty means
  ''' no drag is armed. m_DragStart holds what was under the mouse when it was pressed.
  ''' </summary>
  Private m_MinDragSize As Rectangle = Rectangle.Empty
  Private m_DragSize As Size = SystemInformation.DragSize
  Private m_DragStart As VSGridDragEventArgs = Nothing

  ''' <summary>
  ''' Origin of the screen working area, captured when a drag starts; OnQueryContinueDrag subtracts
  ''' it from the mouse position.
  ''' </summary>
  Private m_FormPosition As Point

  ''' <summary>
  ''' Grid column the type-ahead search reads (-1 disables it), followed by the row of the last
  ''' match and the last character typed.
  ''' </summary>
  Private m_CurrentFindFieldIndex As Integer
  Private m_SearchIndex As Integer
  Private m_SearchChar As Char
  Private m_ExportStartStepMessage As String = ""
  Private m_ExportLinesStepMessage As String = ""
  Private m_ExportWriteStepMessage As String = ""
  Private m_ExportColumnHeaders As Boolean = True
  ''' <summary>
  ''' -1 fits column widths on all exported rows, 0 skips fitting, and a positive N fits on roughly
  ''' the first N rows only.
  ''' </summary>
  Private m_ExportAutoFitRows As Integer = -1

  ' PRINTING vars
  Private m_PrintingDataTableStyle As System.Windows.Forms.DataGridTableStyle
  ''' <summary>
  ''' Set by InitDataTable together with m_PrintingDataTableStyle: the source table and its rows in
  ''' the order the grid shows them.
  ''' </summary>
  Private m_PrintingDataTable As System.Data.DataTable
  Private m_PrintingDataRows As System.Data.DataRow()
  ''' <summary>
  ''' Page event arguments of the print call in progress; every render helper draws on its Graphics.
  ''' </summary>
  Private m_PrintingInfo As PrintPageEventArgs
  ''' <summary>
  ''' Left edge of the printed frame and right edge of the last printed column; separator lines run
  ''' between the two.
  ''' </summary>
  Private m_PrintingFrameX As Integer = 0
  Private m_PrintingEndX As Integer = 0
  ''' <summary>
  ''' Next vertical position to draw at; each render step adds the height it used.
  ''' </summary>
  Private m_PrintingCurrentYPrint As Integer = 0
  ''' <summary>
  ''' Row index the next page starts from. Together with m_Export_PageNumber it carries over between
  ''' PrintPage calls, and both are reset to 0 after the last page or by InitPrint.
  ''' </summary>
  Private m_PrintingFirstRowIndex As Integer = 0
  Private m_Export_PageNumber As Integer = 0
  ''' <summary>
  ''' Margin bounds divided by the print scale. Headers and cells are clipped to this area, and rows
  ''' stop at its bottom.
  ''' </summary>
  Private m_PrintingPageBounds As System.Drawing.Rectangle
  ''' <summary>
  ''' True only while PrintFrame runs; SetRowBrushes then paints every row in normal colours.
  ''' </summary>
  Private m_PrintingIsMultiPage As Boolean = False
  ''' <summary>
  ''' Running totals, one slot per column-style index: the report sum over all printed rows, and the
  ''' break sum, which is reset after each break footer is printed.
  ''' </summary>
  Private m_PrintingReportSum As Double()
  Private m_PrintingBreakSum As Double()
  Private m_PrintingReportSumCompute As Boolean = False
  Private m_PrintingBreakSumCompute As Boolean = False
  Private m_PrintingReportSumText As String = ""
  Private m_PrintingBreakSumText As String = ""
  ''' <summary>
  ''' Mapping name of the break column, followed by the value of the current group and the value of
  ''' the group just closed, which the break footer label shows.
  ''' </summary>
  Private m_PrintingBreakMappingName As String = ""
  Private m_PrintingBreakNewValue As String = ""
  Private m_PrintingBreakOldValue As String = ""
  Private m_PrintingBreakEnabled As Boolean = False
  ''' <summary>
  ''' Text naming the step in progress; export error messages include it so the failing step and
  ''' cell can be identified.
  ''' </summary>
  Private m_ExportCurrentAction As String = ""
  Private m_Date_Rapport As String = ""
  Private m_Export_ZeroValueVisible As Boolean
  ''' <summary>
  ''' Computed columns that join-header sorting added to the view's table; Dispose removes them
  ''' again.
  ''' </summary>
  Private m_RelationFieldHandlerCreatedColumns As New List(Of String)

  '-----------------------------------
  '  AJOUTS DE MÉTHODES SUPPLÉMENTAIRES
  '-----------------------------------

  Public Overloads Sub Dispose()
    ' Only a source whose type is exactly DataView is cleaned up. The columns OnMouseDown added
    ' for join sorting are removed from its table when they are still present and the collection
    ' allows the removal.
    If Me.DataSource IsNot Nothing Then
      If Me.DataSource.GetType() Is GetType(DataView) Then
        Dim objDataView As DataView = CType(Me.DataSource, DataView)
        For Each column As String In m_RelationFieldHandlerCreatedColumns
          If objDataView.Table.Columns.Contains(column) Then
            If objDataView.Table.Columns.CanRemove(objDataView.Table.Columns(column)) Then
              objDataView.Table.Columns.Remove(column)
            End If
          End If
        Next
      End If
    End If
    ' The brushes exist only after the first SetRowBrushes call, hence the flag check.
    If multiRowBrushesSet Then
      If Not (m_SelectionBackColorBrush Is Nothing) Then m_SelectionBackColorBrush.Dispose()
      If Not (m_SelectionForeColorBrush Is Nothing) Then m_SelectionForeColorBrush.Dispose()
      If Not (m_RowSelectionBackColorBrush Is Nothing) Then m_RowSelectionBackColorBrush.Dispose()
      If Not (m_RowSelectionForeColorBrush Is Nothing) Then m_RowSelectionForeColorBrush.Dispose()
      If Not (m_BackColorBrush Is Nothing) Then m_BackColorBrush.Dispose()
      If Not (m_AlternatingBackColorBrush Is Nothing) Then m_AlternatingBackColorBrush.Dispose()
      If Not (m_ForeColorBrush Is Nothing) Then m_ForeColorBrush.Dispose()
    End If
    If Not (m_Graphics Is Nothing) Then m_Graphics.Dispose()
  End Sub

  ''' <summary>
  ''' Number of rows of the grid's source (0 without a source); the columns read it to know the
  ''' last row.
  ''' </summary>
  Friend ReadOnly Property m_RowCount() As Integer
    Get
      ' The count comes from the CurrencyManager the BindingContext holds for this DataSource and
      ' DataMember pair.
      If Me.DataSource Is Nothing Then Return 0
      Return CType(Me.BindingContext(Me.DataSource, Me.DataMember), CurrencyManager).Count
    End Get
  End Property

  Public ReadOnly Property FirstVisibleRow() As Integer
    Get
      Dim myfirstrow As Integer = 0

      Try
        ' Reads a non-public field by reflection on the runtime type. Any failure, including a
        ' field that cannot be found, makes the property return -1.
        Dim membervalue As FieldInfo = Me.GetType().GetField("firstRowOnScreen", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.GetField)
        myfirstrow = CInt(membervalue.GetValue(Me))
      Catch e As Exception
        myfirstrow = -1
      End Try

      Return myfirstrow
    End Get
  End Property

  <Category("Couleurs")> _
  <Description("Indique la couleur d'arrière-plan des lignes sélectionnées.")> _
  <DefaultValue(GetType(System.Drawing.Color), "White")> _
  Public Property RowSelectionBackColor() As Color
    Get
      Return m_RowSelectionBackColor
    End Get
    Set(ByVal Value As Color)
      m_RowSelectionBackColor = Value
    End Set
  End Property

  <Category("Couleurs")> _
  <Description("Indique la couleur du texte dans les lignes sélectionnées.")> _
  <DefaultValue(GetType(System.Drawing.Color), "LightBlue")> _
  Public Property RowSelectionForeColor() As Color
    Get
      Return m_RowSelectionForeColor
    End Get
    Set(ByVal Value As Color)
      m_RowSelectionForeColor = Value
    End Set
  End Property

  <Category("Couleurs")> _
  <Description("Utilise la couleur de fond alternée.")> _
  <DefaultValue(False)> _
  Public Property UseAlternateColor() As Boolean
    Get
      ' When this is on, odd row indexes get the alternating back colour, both on screen and on
      ' paper.
      Return multiRowAlternateColor
    End Get
    Set(ByVal Value As Boolean)
      multiRowAlternateColor = Value
    End Set
  End Property

  <Browsable(False)> _
  Default Public Property MultiRowSelection(ByVal Index As Integer) As Boolean
    Get
      ' Out-of-range indexes read as False, and writes to them are ignored with no event. The
      ' setter never grows the array, unlike Select and SelectRange.
      If Index > -1 And Index <= m_MultiRowSelection.GetUpperBound(0) Then
        Return m_MultiRowSelection(Index)
      Else
        Return False
      End If
    End Get
    Set(ByVal Value As Boolean)
      If Index > -1 And Index <= m_MultiRowSelection.GetUpperBound(0) Then
        m_MultiRowSelection(Index) = Value
        RaiseEvent SelectionChanged()
      End If
    End Set
  End Property

  <Browsable(False)> _
  Public Shadows Property CurrentRowIndex() As Integer
    Get
      Return MyBase.CurrentRowIndex
    End Get
    Set(ByVal Value As Integer)
      ' Setting the value goes through Select, which checks the row against the source, marks the
      ' row selected and moves the anchor. An out-of-range value is ignored.
      [Select](Value)
    End Set
  End Property

  <Browsable(False)> _
  <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property CurrentYPrint() As Integer
    Get
      ' After a print call, the Y position just below the last thing drawn.
      Return m_PrintingCurrentYPrint
    End Get
  End Property

  <Category("Comportement")> _
  <Description("Autorise ou non la sélection de plusieurs lignes.")> _
  <DefaultValue(True)> _
  Public Property RowSelectionEnabled() As Boolean
    Get
      ' When this is False, clicks and Select leave the selection array alone and SelectRange does
      ' nothing.
      Return multiRowMultiSelection
    End Get
    Set(ByVal Value As Boolean)
      multiRowMultiSelection = Value
    End Set
  End Property

  <Category("Comportement")> _
  <Description("Autorise ou non le déplacement de colonnes.")> _
  <DefaultValue(False)> _
  Public Property AllowColumnMoving() As Boolean
    Get
      ' MoveColumn does nothing while this is False, so dropping one header on another is ignored.
      Return multiRowColumnMoving
    End Get
    Set(ByVal Value As Boolean)
      multiRowColumnMoving = Value
    End Set
  End Property

  <Category("Impression")> _
  <Description("Date du rapport.")> _
  <DefaultValue("")> _
  Public Property Date_Rapport() As String
    Get
      ' Report date text; the spreadsheet exports write it near the top when it is not blank or
      ' white space.
      Return m_Date_Rapport
    End Get
    Set(ByVal Value As String)
      m_Date_Rapport = Value
    End Set
  End Property

  <Browsable(False)> _
  Public Property ExportZeroValueVisible() As Boolean
    Get
      ' When this is False, numeric zeros are left blank in the visible Excel export and in the
      ' ClosedXML export.
      Return m_Export_ZeroValueVisible
    End Get
    Set(ByVal Value As Boolean)
      m_Export_ZeroValueVisible = Value
    End Set
  End Property

  <Category("Impression")> _
  <DefaultValue(False)> _
  <Description("Imprime les totaux.")> _
  Public Property ReportSumPrinted() As Boolean
    Get
      ' Turns on the report-total footer printed after the last row. Totals only accumulate while
      ' it is on.
      Return m_PrintingReportSumCompute
    End Get
    Set(ByVal Value As Boolean)
      m_PrintingReportSumCompute = Value
    End Set
  End Property

  <Category("Impression")> _
  <DefaultValue(False)> _
  <Description("Imprime les sous-totaux par rupture.")> _
  Public Property BreakSumPrinted() As Boolean
    Get
      ' Turns on the footer printed at each change of the break column. Break totals only
      ' accumulate while it is on.
      Return m_PrintingBreakSumCompute
    End Get
    Set(ByVal Value As Boolean)
      m_PrintingBreakSumCompute = Value
    End Set
  End Property

  <Category("Impression")> _
  <DefaultValue("")> _
  <Description("MappingName de la colonne de rupture.")> _
  Public Property BreakMappingName() As String
    Get
      Return m_PrintingBreakMappingName
    End Get
    Set(ByVal Value As String)
      m_PrintingBreakMappingName = Value
      ' Any non-empty name turns break handling on for printing; an empty name turns it off.
      m_PrintingBreakEnabled = m_PrintingBreakMappingName.Length > 0
    End Set
  End Property

  <Category("Impression")> _
  <DefaultValue("")> _
  <Description("Libellé des sous-totaux de rupture.")> _
  Public Property BreakSumText() As String
    Get
      Return m_PrintingBreakSumText
    End Get
    Set(ByVal Value As String)
      m_PrintingBreakSumText = Value
    End Set
  End Property

  <Category("Impression")> _
  <DefaultValue("")> _
  <Description("Libellé du total général.")> _
  Public Property ReportSumText() As String
    Get
      Return m_PrintingReportSumText
    End Get
    Set(ByVal Value As String)
      m_PrintingReportSumText = Value
    End Set
  End Property

  <Category("Export")> _
  <DefaultValue(-1)> _
  <Description("Nombre de lignes max pour le calcul largeur colonnes (-1=toutes;0=pas de calcul).")> _
  Public Property ExportAutoFitRows() As Integer
    Get
      Return m_ExportAutoFitRows
    End Get
    Set(ByVal Value As Integer)
      ' Values below -1 are ignored, and the previous setting stays.
      If Value >= -1 Then
        m_ExportAutoFitRows = Value
      End If
    End Set
  End Property

  <Browsable(False)> _
  <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property Graphics() As System.Drawing.Graphics
    Get
      Return m_Graphics
    End Get
  End Property

  <Browsable(False)> _
  Public Property ExportStartStepMessage() As String
    Get
      Return m_ExportStartStepMessage
    End Get
    Set(ByVal Value As String)
      m_ExportStartStepMessage = Value
    End Set
  End Property

  <Browsable(False)> _
  Public Property ExportWriteStepMessage() As String
    Get
      Return m_ExportWriteStepMessage
    End Get
    Set(ByVal Value As String)
      m_ExportWriteStepMessage = Value
    End Set
  End Property

  <Browsable(False)> _
  Public Property ExportLinesStepMessage() As String
    Get
      ' During export, $x and $y in this text are replaced by the first and last row of each block
      ' of 100 rows.
      Return m_ExportLinesStepMessage
    End Get
    Set(ByVal Value As String)
      m_ExportLinesStepMessage = Value
    End Set
  End Property

  <Browsable(False)> _
  Public Property ExportColumnHeaders() As Boolean
    Get
      ' Read only by the CSV export, which writes a header line when this is True.
      Return m_ExportColumnHeaders
    End Get
    Set(ByVal Value As Boolean)
      m_ExportColumnHeaders = Value
    End Set
  End Property

  <Browsable(False)> _
  Public ReadOnly Property AllColumnsWidth() As Integer
    Get
      Dim allColsWidth As Integer = 0
      ' Adds up the widths of all column styles of the first table style; zero-width styles add
      ' nothing.
      For i As Integer = 0 To TableStyles(0).GridColumnStyles.Count - 1
        allColsWidth += TableStyles(0).GridColumnStyles(i).Width
      Next

      Return allColsWidth
    End Get
  End Property

  <Browsable(False)> _
  Public ReadOnly Property AllRowsHeight() As Integer
    Get
      ' Three extra rows' worth of height are added to the row count: 10 rows at a preferred
      ' height of 15 give 15 * 13 = 195.
      Return TableStyles(0).PreferredRowHeight * (GetRowsCount() + 3)
    End Get
  End Property

  ''' <summary>
  ''' Raised by RaiseProcessingStep with a percentage and a message; a handler that sets Cancel
  ''' stops the export.
  ''' </summary>
  Public Event ProcessingStep As VSProcessingStepEventHandler

  '-----------------------------------
  '  AJOUTS DE MÉTHODES SUPPLÉMENTAIRES POUR COMPORTEMENT MULTIROWSELECT
  '-----------------------------------
  'Sélection d'une ligne (resynchronise CurrentRowIndex et se place dessus alors visible dans le grid, simule un Click)
  Public Overloads Sub [Select](ByVal Row As Integer)
    Dim dtName As String
    ' A row beyond the source's last row is ignored without an event. A DataSet source with no
    ' resolvable table name is treated the same way.
    If TypeOf Me.DataSource Is DataView Then
      If CType(Me.DataSource, DataView).Count - 1 < Row Then Return
    ElseIf TypeOf Me.DataSource Is DataTable Then
      If CType(Me.DataSource, DataTable).Rows.Count - 1 < Row Then Return
    ElseIf TypeOf Me.DataSource Is DataSet Then
      dtName = GetCurrentTableName()
      If dtName.Length = 0 OrElse CType(Me.DataSource, DataSet).Tables(dtName).Rows.Count - 1 < Row Then Return
    End If
    ' If the base grid rejects the row, nothing else changes and no event is raised.
    Try
      MyBase.CurrentRowIndex = Row
    Catch
      Return
    End Try
    ' The row is added to the selection without clearing other rows. Callers that want a single
    ' selected row call UnSelectAllRows first, as FindCurrentChar does.
    If multiRowMultiSelection Then
      SetMultiRowSelectionToArrayIfNeeded(Row)
      m_MultiRowSelection(Row) = True
    End If
    firstClickRowSelection = Row
    RaiseEvent SelectionChanged()
  End Sub

  'Sélection d'un intervalle (resynchronise CurrentRowIndex et se place dessus alors visible dans le grid, simule un Click)
  Public Sub SelectRange(ByVal StartRow As Integer, ByVal EndRow As Integer)
    Dim rowAdded As Boolean = False
    ' A negative index or disabled multi-selection leaves everything unchanged and raises no
    ' event. When EndRow is before StartRow, only StartRow is selected: (5, 2) selects row 5.
    If StartRow >= 0 And EndRow >= 0 And multiRowMultiSelection Then
      If EndRow < StartRow Then EndRow = StartRow
      SetMultiRowSelectionToArrayIfNeeded(EndRow)
      For myIndex As Integer = StartRow To EndRow
        If Not m_MultiRowSelection(myIndex) Then
          m_MultiRowSelection(myIndex) = True
          rowAdded = True
        End If
      Next
      ' The grid repaints only when at least one row changed state, but SelectionChanged is raised
      ' either way.
      If rowAdded Then
        Me.Invalidate()
      End If
      RaiseEvent SelectionChanged()
    End If
  End Sub

  Public Sub UnSelect(ByVal Row As Integer)
    Dim rowsubstracted As Boolean = False
    ' Growing the array first lets a row never seen before be unselected without an index error.
    ' The anchor is cleared, so the next Shift-click acts like a plain click.
    SetMultiRowSelectionToArrayIfNeeded(Row)
    If m_MultiRowSelection(Row) Then
      m_MultiRowSelection(Row) = False
      rowsubstracted = True
    End If

    firstClickRowSelection = -1
    If rowsubstracted Then
      Me.Invalidate()
    End If
    RaiseEvent SelectionChanged()
  End Sub

  Public Sub UnselectRemovedRow(ByVal RowIndex As Integer)
    ' Keeps the selection aligned after a row is deleted from the source. The removed row's flag
    ' is cleared, and every selected row after it moves up one index. With rows 2, 5 and 7
    ' selected, removing row 5 leaves rows 2 and 6 selected.
    Dim firstIndex As Integer = GetSelection_FirstRowIndex()
    Dim lastIndex As Integer = GetSelection_LastRowIndex()

    SetMultiRowSelectionToArrayIfNeeded(RowIndex)
    If m_MultiRowSelection(RowIndex) Then
      m_MultiRowSelection(RowIndex) = False
    End If

    ' Only rows up to the last selected one need shifting; when RowIndex is at or past it, nothing
    ' moves.
    If RowIndex < lastIndex Then
      For i As Integer = RowIndex + 1 To lastIndex
        If m_MultiRowSelection(i) Then
          m_MultiRowSelection(i) = False
          m_MultiRowSelection(i - 1) = True
        End If
      Next
    End If

    Me.Invalidate()
    RaiseEvent SelectionChanged()
  End Sub

  Public Sub UnSelectAllRows()
    Dim rowsubstracted As Boolean = False
    ' Clears every flag but keeps the array size; the anchor is cleared too.
    For myIndex As Integer = 0 To m_MultiRowSelection.GetUpperBound(0)
      If m_MultiRowSelection(myIndex) Then
        m_MultiRowSelection(myIndex) = False
        rowsubstracted = True
      End If
    Next
    firstClickRowSelection = -1
    If rowsubstracted Then
      Me.Invalidate()
    End If
    RaiseEvent SelectionChanged()
  End Sub

  Public Function GetSelection_FirstRowIndex() As Integer
    Dim returnIndex As Integer = -1
    ' An empty array gives -1; otherwise the scan runs upward and returns the lowest selected
    ' index.
    If m_MultiRowSelection.GetUpperBound(0) > -1 Then
      For myIndex As Integer = 0 To m_MultiRowSelection.GetUpperBound(0)
        If m_MultiRowSelection(myIndex) Then
          returnIndex = myIndex
          Exit For
        End If
      Next
    End If
    Return returnIndex
  End Function

  Public Function GetSelection_LastRowIndex() As Integer
    Dim returnIndex As Integer = -1
    If m_MultiRowSelection.GetUpperBound(0) > -1 Then
      ' Scans down from the top of the array, so the highest selected index is returned, or -1
      ' when no row is selected.
      For myIndex As Integer = m_MultiRowSelection.GetUpperBound(0) To 0 Step -1
        If m_MultiRowSelection(myIndex) Then
          returnIndex = myIndex
          Exit For
        End If
      Next
    End If
    Return returnIndex
  End Function

  Public Function GetSelection_PrevRowIndex(ByVal Index As Integer) As Integer
    Dim returnIndex As Integer = -1
    ' Searches strictly below Index. An Index past the end of the array is pulled back to one past
    ' the upper bound, so the scan starts at the last slot, and an Index of 0 or less returns -1.
    ' With rows 1 and 4 selected, Index 4 returns 1.
    If Index > 0 Then
      If Index > m_MultiRowSelection.GetUpperBound(0) + 1 Then Index = m_MultiRowSelection.GetUpperBound(0) + 1
      For myIndex As Integer = Index - 1 To 0 Step -1
        If m_MultiRowSelection(myIndex) Then
          returnIndex = myIndex
          Exit For
        End If
      Next
    End If
    Return returnIndex
  End Function

  Public Function GetSelection_NextRowIndex(ByVal Index As Integer) As Integer
    Dim returnIndex As Integer = -1

    ' Searches strictly above Index. -1 is allowed, so GetSelection_NextRowIndex(-1) finds the
    ' first selected row, and an Index at or past the upper bound returns -1. With rows 1 and 4
    ' selected, Index 1 returns 4.
    If Index >= -1 And Index < m_MultiRowSelection.GetUpperBound(0) Then
      For myIndex As Integer = Index + 1 To m_MultiRowSelection.GetUpperBound(0)
        If m_MultiRowSelection(myIndex) Then
          returnIndex = myIndex
          Exit For
        End If
      Next
    End If
    Return returnIndex
  End Function

  ''' <summary>
  ''' Counts the True flags over the whole array; an empty array gives 0.
  ''' </summary>
  Public Function GetSelection_Count() As Integer
    Dim returnIndex As Integer = 0
    If m_MultiRowSelection.GetUpperBound(0) > -1 Then
      For myIndex As Integer = 0 To m_MultiRowSelection.GetUpperBound(0)
        If m_MultiRowSelection(myIndex) Then
          returnIndex += 1
        End If
      Next
    End If
    Return returnIndex
  End Function

  Public Sub SetRowBrushes(ByVal e As VSFormatCellEventArgs)
    ' The brushes are built once, from the colours in force at the first call, and reused
    ' afterwards; later colour changes do not rebuild them.
    If Not multiRowBrushesSet Then
      m_SelectionBackColorBrush = New SolidBrush(SelectionBackColor)
      m_SelectionForeColorBrush = New SolidBrush(SelectionForeColor)

      m_RowSelectionBackColorBrush = New SolidBrush(m_RowSelectionBackColor)
      m_RowSelectionForeColorBrush = New SolidBrush(m_RowSelectionForeColor)

      m_BackColorBrush = New SolidBrush(Me.BackColor)
      m_AlternatingBackColorBrush = New SolidBrush(Me.AlternatingBackColor)
      m_ForeColorBrush = New SolidBrush(Me.ForeColor)
      multiRowBrushesSet = True
    End If
    ' While printing, every row gets normal colours, alternating on odd rows when
    ' UseAlternateColor is on, so the selection never shows on paper.
    If m_PrintingIsMultiPage Then
      e.RowState = eDataGridRowState.Normal
      e.BackBrush = CType(IIf(multiRowAlternateColor AndAlso e.Row Mod 2 = 1, m_AlternatingBackColorBrush, m_BackColorBrush), Brush)
      e.ForeBrush = m_ForeColorBrush
    Else
      ' For screen painting the first matching case wins: with e.Table at 0, the base grid's
      ' current row; with e.Table above 0, the anchor row; then rows flagged in the array (read
      ' through the default property, so unknown rows count as unselected); then normal colours.
      ' With alternation on, row 3 alternates and row 4 does not.
      If e.Table = 0 AndAlso MyBase.CurrentRowIndex = e.Row Then
        e.RowState = eDataGridRowState.Current
        e.BackBrush = m_SelectionBackColorBrush
        e.ForeBrush = m_SelectionForeColorBrush
      ElseIf e.Table > 0 AndAlso e.Row = firstClickRowSelection Then
        e.RowState = eDataGridRowState.Current
        e.BackBrush = m_SelectionBackColorBrush
        e.ForeBrush = m_SelectionForeColorBrush
      ElseIf Me(e.Row) Then
        e.RowState = eDataGridRowState.Selected
        e.BackBrush = m_RowSelectionBackColorBrush
        e.ForeBrush = m_RowSelectionForeColorBrush
      Else
        e.RowState = eDataGridRowState.Normal
        e.BackBrush = CType(IIf(multiRowAlternateColor AndAlso e.Row Mod 2 = 1, m_AlternatingBackColorBrush, m_BackColorBrush), Brush)
        e.ForeBrush = m_ForeColorBrush
      End If
    End If
  End Sub

  Public Sub CalcAutosize()

    ' For each table style, the free width of the control is split evenly among columns marked
    ' Autosize. Free width is the control width minus the row header width when row headers show,
    ' minus the widths of all other columns, minus 21 more. A column whose MinWidth is at least
    ' the even share takes MinWidth and leaves the pool, and the share is recomputed for the rest
    ' until a pass fixes no column.
    For Each ts As DataGridTableStyle In TableStyles

      Dim autosizeColumns As New List(Of VSDataGridTextBoxColumn)

      Dim totalWidth = 0

      Dim justOk As Boolean = True

      If ts.RowHeadersVisible Then
        totalWidth += RowHeaderWidth
      End If

      For Each cs As DataGridColumnStyle In ts.GridColumnStyles

        If TypeOf cs Is VSDataGridTextBoxColumn Then

          Dim autosizeColumn As VSDataGridTextBoxColumn = CType(cs, VSDataGridTextBoxColumn)
          If autosizeColumn.Autosize Then
            autosizeColumns.Add(autosizeColumn)
          Else
            totalWidth += cs.Width
          End If

        Else
          totalWidth += cs.Width
        End If

      Next

      Dim Left = Me.Width - totalWidth - 21

      ' Example: width 400, fixed columns totalling 100, no row headers, so Left = 279. Autosize
      ' columns with MinWidth 150 and 30 get a share of 139. The first takes 150 and Left drops to
      ' 129; the second takes 139 and stays in the pool. On the next pass the share is 129 and no
      ' column is fixed, so the loop ends with widths 150 and 129.
      While justOk AndAlso autosizeColumns.Count > 0 AndAlso Left > 0

        Dim newSize = Left \ autosizeColumns.Count

        Dim cpAutosizeColumns As New List(Of VSDataGridTextBoxColumn)
        cpAutosizeColumns.AddRange(autosizeColumns)

        autosizeColumns = New List(Of VSDataGridTextBoxColumn)
        justOk = False

        For Each col In cpAutosizeColumns

          If col.MinWidth >= newSize Then
            col.Width = col.MinWidth
            Left -= col.MinWidth
            justOk = True
          Else
            col.Width = newSize
            autosizeColumns.Add(col)
          End If

        Next

      End While

      ' When Left ends below zero, because space was short from the start or MinWidth columns used
      ' it up, each remaining autosize column with a positive MinWidth falls back to that
      ' MinWidth.
      If autosizeColumns.Count > 0 AndAlso Left < 0 Then
        For Each col In autosizeColumns
          If col.MinWidth > 0 Then
            col.Width = col.MinWidth
          End If
        Next
      End If

    Next

  End Sub

  ' PRINTING
  Public Sub PrintPage(ByVal e As PrintPageEventArgs)
    ' Prints the grid as a multi-page report from the top-left corner of the margins. Call it from
    ' each PrintPage event and rely on e.HasMorePages; p_MaxLines plays no part in multi-page
    ' mode.
    PrintFrame(e, New Point(e.MarginBounds.X, e.MarginBounds.Y), 0, True, 1.0F)
  End Sub

  Public Sub PrintFrame(ByVal e As PrintPageEventArgs, ByVal p_Location As Point, ByVal p_MaxLines As Integer)
    ' Prints a single frame at p_Location without a page number, ending at the row with index
    ' p_MaxLines - 1. Page overflow or a break can end it earlier.
    PrintFrame(e, p_Location, p_MaxLines, False, 1.0F)
  End Sub

  Public Sub PrintPage(ByVal e As PrintPageEventArgs, ByVal p_Echelle As Single)
    ' p_Echelle scales the layout area: the margin bounds are divided by it, so 0.5 lays rows and
    ' columns out against twice the width and height.
    PrintFrame(e, New Point(e.MarginBounds.X, e.MarginBounds.Y), 0, True, p_Echelle)
  End Sub

  Public Sub PrintFrame(ByVal e As PrintPageEventArgs, ByVal p_Location As Point, ByVal p_MaxLines As Integer, ByVal p_Echelle As Single)
    PrintFrame(e, p_Location, p_MaxLines, False, p_Echelle)
  End Sub

  Public Sub InitPrint()
    ' Makes the next print restart at the first row and page 1; needed when an earlier print
    ' stopped before its last page.
    m_PrintingFirstRowIndex = 0
    m_Export_PageNumber = 0
  End Sub

  Public Function GetCurrentTableName() As String
    Dim myTable As String = ""
    Try
      ' The list name comes from the ITypedList of the CurrencyManager's list; for a DataSet
      ' source it names the table shown. Any failure leaves an empty string, which callers treat
      ' as "no table".
      myTable = CType(CType(Me.BindingContext(Me.DataSource, Me.DataMember), CurrencyManager).List, ITypedList).GetListName(Nothing)
    Catch ex As System.Exception
      ' ce cas peut se produire lorsqu'un DataGrid est connecté
      ' à un dataset mais qu'aucune table n'est définie (pendant la conception)
    End Try
    Return myTable
  End Function

#Region " METHODES PRIVEES DE LA GRILLE"
  ''' <summary>
  ''' Grows the array so RowIndex can be addressed, keeping existing flags and clearing the new
  ''' slots. It never shrinks the array, and a RowIndex within the current size changes nothing.
  ''' </summary>
  Private Sub SetMultiRowSelectionToArrayIfNeeded(ByVal RowIndex As Integer)
    'multirow selection redim the array
    Dim myUpperBound As Integer = m_MultiRowSelection.GetUpperBound(0)
    If RowIndex > myUpperBound Then
      ReDim Preserve m_MultiRowSelection(RowIndex)
      For myIndex As Integer = myUpperBound + 1 To RowIndex
        m_MultiRowSelection(myIndex) = False
      Next
    End If
  End Sub

  Friend Function GetRowsCount() As Integer
    Dim dtName As String = ""
    Dim nbrows As Integer = 0
    ' Counts rows of the source itself: the visible rows of a DataView, all rows of a DataTable,
    ' or all rows of the named table of a DataSet. Any other source, or a DataSet with no table
    ' name, gives 0.
    If TypeOf Me.DataSource Is DataView Then
      nbrows = CType(Me.DataSource, DataView).Count
    ElseIf TypeOf Me.DataSource Is DataTable Then
      nbrows = CType(Me.DataSource, DataTable).Rows.Count
    ElseIf TypeOf Me.DataSource Is DataSet Then
      dtName = GetCurrentTableName()
      If dtName.Length > 0 Then nbrows = CType(Me.DataSource, DataSet).Tables(dtName).Rows.Count
    End If
    Return nbrows
  End Function

  Private Function GetColumnStyle(ByVal Index As Integer) As VSDataGridTextBoxColumn
    Dim getCS As VSDataGridTextBoxColumn = Nothing
    ' Only columns wider than 0 and of type VSDataGridTextBoxColumn can be printed; anything else
    ' returns Nothing, which callers use to skip the column. Needs m_PrintingDataTableStyle, which
    ' InitDataTable sets.
    If m_PrintingDataTableStyle.GridColumnStyles(Index).Width > 0 Then
      If TypeOf m_PrintingDataTableStyle.GridColumnStyles(Index) Is VSDataGridTextBoxColumn Then
        getCS = CType(m_PrintingDataTableStyle.GridColumnStyles(Index), VSDataGridTextBoxColumn)
      End If
    End If
    Return getCS
  End Function

  Private Function GetColumnStyleExportVisible(ByVal Index As Integer) As VSDataGridTextBoxColumn
    Dim getCS As VSDataGridTextBoxColumn
    Dim unfilteredCS As VSDataGridTextBoxColumn = GetColumnStyle(Index)
    ' Narrows further to columns marked ExportVisible. Every export uses this filter, so the same
    ' columns appear in headers, formats and data.
    If Not unfilteredCS Is Nothing AndAlso unfilteredCS.ExportVisible Then
      getCS = unfilteredCS
    Else
      getCS = Nothing
    End If
    Return getCS
  End Function

  Friend Function GetColumnCount() As Integer
    Dim nbColumns As Integer = 0
    ' Counts the exported columns; the spreadsheet exports halve this count to place the caption.
    For myIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      If GetColumnStyleExportVisible(myIndex) IsNot Nothing Then nbColumns += 1
    Next
    Return nbColumns
  End Function

  Private Function GetRangeText(ByVal p_ColumnIndex As Integer, ByVal p_ColumnStyle As VSDataGridTextBoxColumn, ByVal p_Invariant As Boolean) As String
    ' Builds the spreadsheet number format for a column from its type, with invariant or
    ' current-culture separators. With '.' and ',' and 2 decimal digits, a Decimal column gets
    ' #,##0.00;[Red]-#,##0.00;0.00 and an Integer column #,##0;[Red]-#,##0.
    Dim myRangeText As String = ""
    m_ExportCurrentAction = "Récupération format Cellule, Colonne=" & CStr(p_ColumnIndex)

    Dim p_SystemDecimalSeparator, p_SystemThousandSeparator As String
    If p_Invariant Then
      p_SystemDecimalSeparator = System.Globalization.NumberFormatInfo.InvariantInfo.NumberDecimalSeparator
      p_SystemThousandSeparator = System.Globalization.NumberFormatInfo.InvariantInfo.NumberGroupSeparator
    Else
      p_SystemDecimalSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
      p_SystemThousandSeparator = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
    End If
    Dim myIntegerFormat As String = "#" & p_SystemThousandSeparator & "##0;[Red]-#" & p_SystemThousandSeparator & "##0"

    ' Types without a case here, Boolean among them, give an empty format. Dates use the column's
    ' ExportFormat as it stands, and minute spans use a format whose hour count can pass 24.
    Select Case p_ColumnStyle.ColumnType
      Case eTextBoxColumnType.String
        myRangeText = "@"
      Case eTextBoxColumnType.Integer
        myRangeText = myIntegerFormat
      Case eTextBoxColumnType.Decimal
        If p_ColumnStyle.DecimalDigits > 0 Then
          ' StrDup repeats "0" DecimalDigits times, so 3 digits with a comma decimal separator
          ' give ,000.
          Dim myDecimalDigitsExceed As String = p_SystemDecimalSeparator & StrDup(p_ColumnStyle.DecimalDigits, "0")
          myRangeText = "#" & p_SystemThousandSeparator & "##0" & myDecimalDigitsExceed & ";[Red]-#" & p_SystemThousandSeparator & "##0" & myDecimalDigitsExceed & ";0" & myDecimalDigitsExceed
        Else
          myRangeText = myIntegerFormat
        End If
      Case eTextBoxColumnType.Pourcent
        If p_ColumnStyle.DecimalDigits > 0 Then
          ' Percent formats expect the value already divided by 100, as GetRangeData does: 0.125
          ' shows as 12.5% with one digit.
          myRangeText = "0" & p_SystemDecimalSeparator & StrDup(p_ColumnStyle.DecimalDigits, "0") & "%"
        Else
          myRangeText = "0%"
        End If
      Case eTextBoxColumnType.Date, eTextBoxColumnType.DateTime
        myRangeText = p_ColumnStyle.ExportFormat
      Case eTextBoxColumnType.MinTimeSpan
        myRangeText = "[h]:mm"
    End Select

    Return myRangeText
  End Function

  Private Function GetOpenOfficeFormat(ByVal p_ColumnIndex As Integer, ByVal p_ColumnStyle As VSDataGridTextBoxColumn) As String
    ' Gives format strings for the ClosedXML export. The decimal point is always '.', the group
    ' separator comes from the current culture, and strings get an empty format. With 2 digits and
    ' ',' as group separator, a Decimal column gets #,##0.00.
    Dim myOpenOfficeFormat As String = ""

    Dim p_SystemDecimalSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
    Dim p_SystemThousandSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator

    Dim myIntegerFormat As String = "#" & p_SystemThousandSeparator & "##0"

    m_ExportCurrentAction = "Calcul Format Cellule Excel, Colonne=" & CStr(p_ColumnIndex)
    Select Case p_ColumnStyle.ColumnType
      Case eTextBoxColumnType.String
        myOpenOfficeFormat = ""
      Case eTextBoxColumnType.Integer
        myOpenOfficeFormat = myIntegerFormat
      Case eTextBoxColumnType.Decimal
        If p_ColumnStyle.DecimalDigits > 0 Then
          Dim myDecimalDigits As String = "." & StrDup(p_ColumnStyle.DecimalDigits, "0")
          myOpenOfficeFormat = "#" & p_SystemThousandSeparator & "##0" & myDecimalDigits
        Else
          myOpenOfficeFormat = myIntegerFormat
        End If
      Case eTextBoxColumnType.Pourcent
        If p_ColumnStyle.DecimalDigits > 0 Then
          myOpenOfficeFormat = "0." & StrDup(p_ColumnStyle.DecimalDigits, "0") & " %"
        Else
          myOpenOfficeFormat = "0 %"
        End If
      Case eTextBoxColumnType.Date
        myOpenOfficeFormat = p_ColumnStyle.ExportFormat
      ' Both time-span types get the text Time as their format.
      Case eTextBoxColumnType.MinTimeSpan, eTextBoxColumnType.IntTimeSpan
        myOpenOfficeFormat = "Time"
    End Select

    Return myOpenOfficeFormat
  End Function

  Private Function GetRangeData(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer, ByVal p_ColumnStyle As VSDataGridTextBoxColumn, ByRef p_IsDate As Boolean) As Object
    Dim myRangeData As Object
    Dim tempValue As Integer
    Dim tempDouble As Double
    Dim myPeriod As Date

    ' Returns one cell's value ready for a spreadsheet, reading row p_RowIndex of
    ' m_PrintingDataRows, so rows come in the order InitDataTable captured. p_IsDate comes back
    ' True only for date columns whose cell is left empty.
    m_ExportCurrentAction = "Lecture Donnée=" & CStr(p_RowIndex) & " " & CStr(p_ColumnIndex) & " " & m_PrintingDataTableStyle.GridColumnStyles(p_ColumnIndex).MappingName
    p_IsDate = False

    Dim myDataRow As DataRow = CType(m_PrintingDataRows.GetValue(p_RowIndex), DataRow)
    myRangeData = GetDataTableValue(myDataRow, p_ColumnIndex)
    ' A null becomes an empty string, so the conversions below see a String and leave it empty.
    If IsDBNull(myRangeData) Then
      myRangeData = ""
    End If

    ' A date equal to the column's MinDate, or a value that is not a date at all, becomes empty.
    ' With an ExportFormat the Date itself is returned for the sheet to format; otherwise the
    ' value becomes text in the column's display Format.
    If p_ColumnStyle.ColumnType = eTextBoxColumnType.Date OrElse p_ColumnStyle.ColumnType = eTextBoxColumnType.DateTime Then
      If IsDate(myRangeData) Then
        myPeriod = CDate(myRangeData)
        If myPeriod = p_ColumnStyle.MinDate Then
          myRangeData = ""
          p_IsDate = True
        ElseIf Not String.IsNullOrEmpty(p_ColumnStyle.ExportFormat) Then
          myRangeData = myPeriod
        Else
          myRangeData = Format(myPeriod, p_ColumnStyle.Format)
        End If
      Else
        myRangeData = ""
        p_IsDate = True
      End If
    ElseIf p_ColumnStyle.ColumnType = eTextBoxColumnType.MinTimeSpan Then
      ' Minutes become a fraction of a day, the unit spreadsheet time formats work in: 90 becomes
      ' 0.0625. Values whose TypeCode lies from Int16 through Decimal are divided directly; other
      ' values only when their text parses as a whole number.
      Select Case Type.GetTypeCode(myRangeData.GetType())
        Case TypeCode.Int16 To TypeCode.Decimal
          myRangeData = myRangeData / 1440
        Case TypeCode.String
          If Integer.TryParse(CStr(myRangeData), tempValue) Then
            myRangeData = tempValue / 1440
          End If
        Case Else
          If Integer.TryParse(CStr(myRangeData), tempValue) Then
            myRangeData = tempValue / 1440
          End If
      End Select
    ElseIf p_ColumnStyle.ColumnType = eTextBoxColumnType.Pourcent Then
      ' Percent values are divided by 100 so that a percent format shows them correctly: 12.5
      ' becomes 0.125. Text is divided only when it parses as a Double.
      Select Case Type.GetTypeCode(myRangeData.GetType())
        Case TypeCode.Int16 To TypeCode.Decimal
          myRangeData = myRangeData / 100
        Case TypeCode.String
          If Double.TryParse(CStr(myRangeData), tempDouble) Then
            myRangeData = myRangeData / 100
          End If
        Case Else
          If Double.TryParse(CStr(myRangeData), tempDouble) Then
            myRangeData = myRangeData / 100
          End If
      End Select
    ElseIf p_ColumnStyle.ColumnType = eTextBoxColumnType.Boolean Then
      myRangeData = CBool(myRangeData)
    End If

    ' The value is added to the action text so that an error message names the cell; a value whose
    ' ToString fails is reported as such.
    Try
      m_ExportCurrentAction &= " => Situation, Valeur=" & myRangeData.ToString
    Catch
      m_ExportCurrentAction &= " => Situation, Erreur get Valeur"
    End Try

    Return myRangeData
  End Function

  Private Function GetDataTableValue(ByRef p_DataRow As DataRow, ByVal p_ColumnIndex As Integer) As Object
    Dim myData As Object
    Try
      ' Join columns read ParentField from the row's parent found through RelationName, and give
      ' an empty string when there is no parent. Other columns read the row by MappingName. Any
      ' failure, such as a missing column, also gives an empty string, so a bad cell prints or
      ' exports as empty instead of throwing here.
      If TypeOf m_PrintingDataTableStyle.GridColumnStyles(p_ColumnIndex) Is VSDataGridJoinTextBoxColumn Then
        Dim myParentDataRow As DataRow
        ' The loop body runs once: it either exits with a parent row or returns.
        While 60 < 75
          myParentDataRow = p_DataRow.GetParentRow(CType(m_PrintingDataTableStyle.GridColumnStyles(p_ColumnIndex), VSDataGridJoinTextBoxColumn).RelationName)
          If Not myParentDataRow Is Nothing Then
            Exit While
          Else
            Return String.Empty
          End If
        End While

        myData = myParentDataRow(CType(m_PrintingDataTableStyle.GridColumnStyles(p_ColumnIndex), VSDataGridJoinTextBoxColumn).ParentField)
      Else
        myData = p_DataRow(m_PrintingDataTableStyle.GridColumnStyles(p_ColumnIndex).MappingName)
      End If
    Catch
      myData = String.Empty
    End Try

    Return myData
  End Function

  Private Function DataFieldsEqual(ByVal p_Field1 As Object, ByVal p_Field2 As Object) As Boolean
    ' Two nulls are equal and a null never equals a value. Otherwise the late-bound = comparison
    ' decides, so an Integer 1 and a Double 1.0 compare equal.
    If p_Field1 Is DBNull.Value And p_Field2 Is DBNull.Value Then
      Return True
    ElseIf p_Field1 Is DBNull.Value Or p_Field2 Is DBNull.Value Then
      Return False
    Else
      Return (p_Field1 = p_Field2)
    End If
  End Function

  Private Function ConvertIntToHexString(ByVal Value As UInteger, ByVal TotalLength As Byte) As String
    ' Returns upper-case hex padded with zeros to TotalLength digits: 10 with length 2 gives 0A. A
    ' value that needs more digits, such as 256 with length 2, throws instead of being cut.
    If Value >= Math.Pow(16, TotalLength) Then
      Throw (New Exception("Valeur " & CStr(Value) & " hors limites"))
    Else
      Return Value.ToString("X").PadLeft(TotalLength, "0"c)
    End If
  End Function

  Private Function RaiseProcessingStep(ByVal Percent As Integer, Optional ByVal Column As String = "") As Boolean
    ' The Static keeps the last non-empty message, so a call made with a percentage only reuses
    ' it. Returns False when a handler set Cancel, which every caller treats as a request to stop.
    Static lastColumn As String = ""
    If Column.Length > 0 Then
      lastColumn = Column
    End If

    Dim myEvent As VSProcessingStepEventArgs
    myEvent = New VSProcessingStepEventArgs(Percent, lastColumn)
    RaiseEvent ProcessingStep(Me, myEvent)
    Return Not myEvent.Cancel
  End Function

  Private Sub UpdateTableStyles()
    Dim myTable, myIndexColumn As Integer
    ' Asks every VSDataGridTextBoxColumn in every table style to refresh its style; other column
    ' styles are left alone. Called after data source changes, header clicks and join sorting.
    For myTable = 0 To Me.TableStyles.Count - 1
      For myIndexColumn = 0 To Me.TableStyles(myTable).GridColumnStyles.Count - 1
        If TypeOf Me.TableStyles(myTable).GridColumnStyles(myIndexColumn) Is VSDataGridTextBoxColumn Then
          CType(Me.TableStyles(myTable).GridColumnStyles(myIndexColumn), VSDataGridTextBoxColumn).RefreshColumnStyle()
        End If
      Next
    Next
  End Sub

  Public Sub Refresh_Columns()
    ' Public entry point to the same column-style refresh.
    UpdateTableStyles()
  End Sub

  Private Sub MoveColumn(ByVal FromColumn As Integer, ByVal ToColumn As Integer, ByVal NewX As Integer)
    ' Rebuilds the current table style with column FromColumn moved to position ToColumn. Only the
    ' table-style properties copied below carry over to the new style; the column style objects
    ' themselves are reused as they are.
    If Me.AllowColumnMoving Then
      If FromColumn <> ToColumn Then
        Dim objCurrentTableStyleName As String = GetCurrentTableName()
        Dim objFromTableStyle As DataGridTableStyle
        ' Without a resolvable table name, the first table style is used, as for DataView and
        ' DataTable sources.
        If objCurrentTableStyleName.Length = 0 Then
          objFromTableStyle = Me.TableStyles.Item(0)
        Else
          objFromTableStyle = Me.TableStyles.Item(objCurrentTableStyleName)
        End If
        Dim objToTableStyle As New DataGridTableStyle

        objToTableStyle.MappingName = objFromTableStyle.MappingName
        objToTableStyle.ReadOnly = objFromTableStyle.ReadOnly
        objToTableStyle.RowHeadersVisible = objFromTableStyle.RowHeadersVisible
        objToTableStyle.AllowSorting = objFromTableStyle.AllowSorting
        objToTableStyle.BackColor = objFromTableStyle.BackColor
        objToTableStyle.ForeColor = objFromTableStyle.ForeColor
        objToTableStyle.GridLineColor = objFromTableStyle.GridLineColor
        objToTableStyle.GridLineStyle = objFromTableStyle.GridLineStyle
        objToTableStyle.HeaderBackColor = objFromTableStyle.HeaderBackColor
        objToTableStyle.HeaderForeColor = objFromTableStyle.HeaderForeColor
        objToTableStyle.HeaderFont = objFromTableStyle.HeaderFont
        objToTableStyle.PreferredColumnWidth = objFromTableStyle.PreferredColumnWidth
        objToTableStyle.PreferredRowHeight = objFromTableStyle.PreferredRowHeight

        Dim myDataSource, myDataMember As Object
        Dim objToColumn As Integer = -1
        ' Moving left puts the moved column just before the target, moving right just after it,
        ' and every VS column gets its new position in ColumnOrder. With A B C D, moving 0 to 2
        ' gives B C A D, and moving 3 to 1 gives A D B C.
        For objFromColumn As Integer = 0 To objFromTableStyle.GridColumnStyles.Count - 1
          If objFromColumn = ToColumn AndAlso ToColumn < FromColumn Then
            objToColumn += 1
            If TypeOf objFromTableStyle.GridColumnStyles.Item(FromColumn) Is VSDataGridTextBoxColumn Then
              CType(objFromTableStyle.GridColumnStyles.Item(FromColumn), VSDataGridTextBoxColumn).ColumnOrder = objToColumn
            End If
            objToTableStyle.GridColumnStyles.Add(objFromTableStyle.GridColumnStyles.Item(FromColumn))
          End If
          If objFromColumn <> FromColumn Then
            objToColumn += 1
            If TypeOf objFromTableStyle.GridColumnStyles.Item(objFromColumn) Is VSDataGridTextBoxColumn Then
              CType(objFromTableStyle.GridColumnStyles.Item(objFromColumn), VSDataGridTextBoxColumn).ColumnOrder = objToColumn
            End If
            objToTableStyle.GridColumnStyles.Add(objFromTableStyle.GridColumnStyles.Item(objFromColumn))
          End If
          If objFromColumn = ToColumn AndAlso FromColumn < ToColumn Then
            objToColumn += 1
            If TypeOf objFromTableStyle.GridColumnStyles.Item(FromColumn) Is VSDataGridTextBoxColumn Then
              CType(objFromTableStyle.GridColumnStyles.Item(FromColumn), VSDataGridTextBoxColumn).ColumnOrder = objToColumn
            End If
            objToTableStyle.GridColumnStyles.Add(objFromTableStyle.GridColumnStyles.Item(FromColumn))
          End If
        Next

        ' The grid is unbound while the old style is replaced, then rebound to the same source and
        ' member, so the new column order is used when it binds again.
        myDataSource = Me.DataSource
        myDataMember = Me.DataMember
        Me.DataSource = Nothing
        Me.DataMember = Nothing

        Me.TableStyles.Remove(objFromTableStyle)
        Me.TableStyles.Add(objToTableStyle)

        Me.DataSource = myDataSource
        Me.DataMember = CStr(myDataMember)

        ' The event reports the original indexes, with 0 as the third argument.
        RaiseEvent ColumnMoved(Me, New VSGridColumnMovedEventArgs(FromColumn, ToColumn, 0))

      End If
    End If
  End Sub
#End Region

#Region " GESTION DU FIND"
  Private Sub FindFirstChar(ByVal p_CurrentFindFieldIndex As Integer)
    ' Choosing another search column restarts the scan from the top. The remembered character is
    ' reset to a space in every case; OnKeyPress never passes a space, so the next key always
    ' starts a fresh scan.
    If p_CurrentFindFieldIndex <> m_CurrentFindFieldIndex Then
      m_SearchIndex = -1
      m_CurrentFindFieldIndex = p_CurrentFindFieldIndex
    End If
    m_SearchChar = " "c
  End Sub

  Private Sub FindCurrentChar(ByVal p_SearchChar As Char)
    ' Type-ahead on the current search column: finds the next row whose text starts with the typed
    ' character, ignoring case for letters, wraps round to the top, and makes that row the only
    ' selected one. Typing the same key again moves to the following match.
    If m_CurrentFindFieldIndex <> -1 Then
      If Char.IsLetter(p_SearchChar) Then
        p_SearchChar = Char.ToLower(p_SearchChar)
      End If

      ' A different character restarts the scan from before the first row.
      If p_SearchChar <> m_SearchChar Then
        m_SearchIndex = -1
        m_SearchChar = p_SearchChar
      End If

      Dim myNbRows As Integer
      myNbRows = GetRowsCount()

      Dim myIndexFind As Integer = -1

      ' 1. Search starting from current index
      If m_SearchIndex < myNbRows - 1 Then
        ' With apple, banana and avocado in the column, typing a selects row 0, a second a selects
        ' row 2, and a third wraps back to row 0. Null cells are skipped.
        For i As Integer = m_SearchIndex + 1 To myNbRows - 1
          If Not IsDBNull(MyBase.Item(i, m_CurrentFindFieldIndex)) AndAlso CStr(MyBase.Item(i, m_CurrentFindFieldIndex)).ToLower.StartsWith(CStr(p_SearchChar)) Then
            myIndexFind = i
            Exit For
          End If
        Next
      End If

      ' 2. If not found, start from first row
      If myIndexFind = -1 AndAlso m_SearchIndex > 0 Then
        ' The wrap-around covers only rows before the last match, so that row stays selected when
        ' nothing else matches.
        For i As Integer = 0 To m_SearchIndex - 1
          If Not IsDBNull(MyBase.Item(i, m_CurrentFindFieldIndex)) AndAlso CStr(MyBase.Item(i, m_CurrentFindFieldIndex)).ToLower.StartsWith(CStr(p_SearchChar)) Then
            myIndexFind = i
            Exit For
          End If
        Next
      End If

      ' When nothing matches, the selection and the search position stay as they were.
      If myIndexFind > -1 Then
        m_SearchIndex = myIndexFind
        UnSelectAllRows()
        [Select](myIndexFind)
      End If
    End If
  End Sub
#End Region

#Region " GESTION DE L'IMPRESSION"
  Private Function InitDataTable() As Boolean
    ' For a DataView, the table is a copy made by ToTable in view order, and the rows come from
    ' the underlying table with the view's filter, sort and row-state filter, so both follow what
    ' the grid shows. DataTable sources use all their rows; DataSet sources use the named table
    ' and the table style mapped to that name. Returns False when there is no usable source, and
    ' callers then write or print nothing.
    If TypeOf Me.DataSource Is DataView Then
      m_PrintingDataTable = CType(Me.DataSource, DataView).ToTable
      m_PrintingDataRows = CType(Me.DataSource, DataView).Table.Select(CType(Me.DataSource, DataView).RowFilter, CType(Me.DataSource, DataView).Sort, CType(Me.DataSource, DataView).RowStateFilter)
      m_PrintingDataTableStyle = Me.TableStyles(0)
    ElseIf TypeOf Me.DataSource Is DataTable Then
      m_PrintingDataTable = CType(Me.DataSource, DataTable)
      m_PrintingDataRows = CType(Me.DataSource, DataTable).Select("", "")
      m_PrintingDataTableStyle = Me.TableStyles(0)
    ElseIf TypeOf Me.DataSource Is DataSet Then
      If GetCurrentTableName().Length = 0 Then Return False
      m_PrintingDataTable = CType(Me.DataSource, DataSet).Tables(GetCurrentTableName())
      m_PrintingDataRows = CType(Me.DataSource, DataSet).Tables(GetCurrentTableName()).Select("", "")
      m_PrintingDataTableStyle = Me.TableStyles(GetCurrentTableName())
    Else
      Return False
    End If
    Return True
  End Function

  ' PRINTING
  Private Sub PrintFrame(ByVal e As PrintPageEventArgs, ByVal p_Location As Point, ByVal p_MaxLines As Integer, ByVal p_IsMultiPage As Boolean, ByVal p_Echelle As Single)
    Dim myRowIndex, myNbRows As Integer
    Dim myBreakNewValue As String = ""

    ' Draws one page or frame: caption and headers, then rows from m_PrintingFirstRowIndex on. It
    ' stops at the last row, at a change in the break column, at the page bottom, or in frame mode
    ' at the row with index p_MaxLines - 1. Where it stopped is stored in m_PrintingFirstRowIndex
    ' and e.HasMorePages for the next call, and the break and total footers follow.
    myNbRows = GetRowsCount()
    If InitDataTable() Then
      m_PrintingInfo = e
      m_PrintingFrameX = p_Location.X
      m_PrintingCurrentYPrint = p_Location.Y
      ' Set for any print call, frame or page, so row painting uses normal colours until the frame
      ' is done.
      m_PrintingIsMultiPage = True
      m_BreakChanged = False
      Dim myMarginBounds As Rectangle = m_PrintingInfo.MarginBounds
      ' With 600 x 900 margins and a scale of 0.5, the layout area is 1200 x 1800 from the same
      ' top-left corner.
      m_PrintingPageBounds = New Rectangle(myMarginBounds.X, myMarginBounds.Y, _
        CInt(myMarginBounds.Width / p_Echelle), CInt(myMarginBounds.Height / p_Echelle))

      ' Only the first page of a print resets the totals and takes the first break value from the
      ' first table row, so sums and break tracking carry across pages.
      If m_PrintingFirstRowIndex = 0 Then
        ReDim m_PrintingReportSum(m_PrintingDataTableStyle.GridColumnStyles.Count - 1)
        ReDim m_PrintingBreakSum(m_PrintingDataTableStyle.GridColumnStyles.Count - 1)

        For colIndex As Integer = 0 To m_PrintingReportSum.GetUpperBound(0)
          m_PrintingReportSum(colIndex) = 0
          m_PrintingBreakSum(colIndex) = 0
        Next

        If m_PrintingBreakEnabled AndAlso myNbRows > 0 Then
          If IsDBNull(m_PrintingDataTable.Rows(0).Item(m_PrintingBreakMappingName)) Then
            m_PrintingBreakNewValue = ""
          Else
            m_PrintingBreakNewValue = m_PrintingDataTable.Rows(0).Item(m_PrintingBreakMappingName).ToString
          End If
        Else
          m_PrintingBreakNewValue = ""
        End If
        m_PrintingBreakOldValue = ""
      End If

      RenderColumnHeaders(p_IsMultiPage)

      For myRowIndex = m_PrintingFirstRowIndex To myNbRows - 1
        DrawDataRow(m_PrintingDataRows(myRowIndex), myRowIndex)
        ' With a solid grid line style, a separator line is drawn under each row.
        If m_PrintingDataTableStyle.GridLineStyle = DataGridLineStyle.Solid Then RenderFooterRow()

        ' In frame mode the frame ends at the row with index p_MaxLines - 1. A value of 0 never
        ' matches, so only page overflow or a break can end the frame.
        If Not p_IsMultiPage AndAlso myRowIndex = p_MaxLines - 1 Then Exit For

        ' Breaks and page overflow are checked only while more rows follow, so HasMorePages is
        ' never set here after the last row.
        If myRowIndex < myNbRows - 1 Then
          If m_PrintingBreakEnabled Then
            If IsDBNull(m_PrintingDataTable.Rows(myRowIndex + 1).Item(m_PrintingBreakMappingName)) Then
              myBreakNewValue = ""
            Else
              myBreakNewValue = m_PrintingDataTable.Rows(myRowIndex + 1).Item(m_PrintingBreakMappingName).ToString
            End If

            ' A change in the break column, ignoring case, ends the page, so each group starts on
            ' a new page. The closed group's value moves to m_PrintingBreakOldValue for its
            ' footer.
            If String.Compare(m_PrintingBreakNewValue, myBreakNewValue, True) <> 0 Then
              m_BreakChanged = True
              m_PrintingBreakOldValue = m_PrintingBreakNewValue
              m_PrintingBreakNewValue = myBreakNewValue
              e.HasMorePages = True
              m_PrintingFirstRowIndex = myRowIndex + 1
              Exit For
            End If
          End If

          ' The check runs after a row is drawn, so the row that crosses the bottom is still
          ' printed on this page.
          If m_PrintingCurrentYPrint > m_PrintingPageBounds.Bottom Then
            e.HasMorePages = True
            m_PrintingFirstRowIndex = myRowIndex + 1
            Exit For
          End If
        End If
      Next

      ' The break footer is printed on the page that closes the group.
      If m_BreakChanged AndAlso m_PrintingBreakSumCompute Then RenderFooterBreak()

      ' On the last page, the final group's footer and the report total follow. The counters are
      ' then reset, so the next print starts at row 0 and page 1.
      If Not e.HasMorePages Then
        If m_PrintingBreakSumCompute Then
          m_PrintingBreakOldValue = m_PrintingBreakNewValue
          RenderFooterBreak()
        End If
        If m_PrintingReportSumCompute Then RenderFooterReport()
        m_PrintingFirstRowIndex = 0
        m_Export_PageNumber = 0
      End If
      m_PrintingIsMultiPage = False
    End If
  End Sub

  Private Sub RenderColumnHeaders(ByVal p_IsMultiPages As Boolean)
    Dim myHeaderRectangle As New Rectangle
    Dim myLargestCellHeight As Integer = 0
    Dim myAdaptSizedCell As Boolean
    Dim myPageString As String
    Dim myPen As New Pen(Color.Black)
    Dim myStringFormat As New StringFormat
    Dim myBrush As New SolidBrush(Color.Black)

    ' The caption spans the printable width, centred on one line of the caption font.
    myHeaderRectangle.X = m_PrintingFrameX
    myHeaderRectangle.Y = m_PrintingCurrentYPrint
    myHeaderRectangle.Width = m_PrintingPageBounds.Width
    myHeaderRectangle.Height = CInt(Me.CaptionFont.GetHeight(m_PrintingInfo.Graphics))

    myStringFormat.Alignment = StringAlignment.Center
    myStringFormat.LineAlignment = StringAlignment.Center
    myStringFormat.Trimming = StringTrimming.EllipsisCharacter
    myStringFormat.FormatFlags = StringFormatFlags.NoWrap

    m_PrintingInfo.Graphics.DrawString(Me.CaptionText, Me.CaptionFont, myBrush, myHeaderRectangle, myStringFormat)

    ' Multi-page prints add the page number at the right of the caption line and leave three
    ' caption heights before the headers; frames leave one caption height plus 3.
    If p_IsMultiPages Then
      m_Export_PageNumber += 1
      myPageString = "Page : " & m_Export_PageNumber.ToString
      myStringFormat.Alignment = StringAlignment.Far
      m_PrintingInfo.Graphics.DrawString(myPageString, Me.CaptionFont, myBrush, myHeaderRectangle, myStringFormat)

      m_PrintingCurrentYPrint += myHeaderRectangle.Height * 3
    Else
      m_PrintingCurrentYPrint += myHeaderRectangle.Height + 3
    End If

    ' re-initialising the top left to set up for the column headers
    myHeaderRectangle.X = m_PrintingFrameX
    myHeaderRectangle.Y = m_PrintingCurrentYPrint
    myHeaderRectangle.Width = 0
    myHeaderRectangle.Height = 0
    ' Headers
    For i As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      ' we print the headers only for columns we are interested in (width > 0)
      If m_PrintingDataTableStyle.GridColumnStyles(i).Width > 0 AndAlso TypeOf m_PrintingDataTableStyle.GridColumnStyles(i) Is VSDataGridTextBoxColumn Then
        ' Headers run left to right from the frame edge. A column starting past the right edge
        ' stops the loop, and a column crossing it is narrowed to fit and is the last one drawn.
        ' With the right edge at 800, a column at 760 of width 100 prints 40 wide.
        myHeaderRectangle.X += myHeaderRectangle.Width
        myAdaptSizedCell = False
        If myHeaderRectangle.X > m_PrintingPageBounds.Right Then
          Exit For
        Else
          myHeaderRectangle.Width = m_PrintingDataTableStyle.GridColumnStyles(i).Width
        End If
        If (myHeaderRectangle.X + myHeaderRectangle.Width) > m_PrintingPageBounds.Right Then
          myHeaderRectangle.Width = m_PrintingPageBounds.Right - myHeaderRectangle.X
          myAdaptSizedCell = True
        End If

        If TypeOf m_PrintingDataTableStyle.GridColumnStyles(i) Is VSDataGridTextBoxColumn Then
          CType(m_PrintingDataTableStyle.GridColumnStyles(i), VSDataGridTextBoxColumn).PrintHeader(m_PrintingInfo.Graphics, myHeaderRectangle, MyBase.Font)
        End If

        ' Gérer les cellules trop hautes
        If myHeaderRectangle.Height > myLargestCellHeight Then myLargestCellHeight = myHeaderRectangle.Height
        If myAdaptSizedCell Then Exit For
      End If
    Next

    ' Y moves down by the tallest header rectangle as it stands after PrintHeader.
    m_PrintingCurrentYPrint += myLargestCellHeight

    ' End of the last printed column, limited to the printable width
    myHeaderRectangle.X += myHeaderRectangle.Width
    If myHeaderRectangle.X > m_PrintingPageBounds.Right Then
      myHeaderRectangle.X = m_PrintingPageBounds.Right
    End If

    ' Right edge of the printed columns. RenderFooterRow draws its lines up to it, so it must be
    ' set before any row separator is drawn.
    m_PrintingEndX = myHeaderRectangle.X

    RenderFooterRow()
    myPen.Dispose()
    myBrush.Dispose()
  End Sub

  Private Sub RenderFooterRow()
    ' Draws a line across the printed columns at the current Y, then moves down 3 units.
    Dim myPen As New Pen(Color.Black)
    m_PrintingInfo.Graphics.DrawLine(myPen, m_PrintingFrameX, m_PrintingCurrentYPrint, m_PrintingEndX, m_PrintingCurrentYPrint)
    m_PrintingCurrentYPrint += 3
  End Sub

  Private Sub DrawDataRow(ByVal p_DataRow As DataRow, ByVal p_RowIndex As Integer)
    Dim myStringRectangle As Rectangle
    myStringRectangle = New Rectangle
    Dim myLargestCellHeight As Integer = 0

    myStringRectangle.X = m_PrintingFrameX
    myStringRectangle.Y = m_PrintingCurrentYPrint
    myStringRectangle.Width = 0
    myStringRectangle.Height = 0

    Dim myAdaptSizedCell As Boolean
    ' Uses the same column walk and clipping as the headers, so cells line up under them.
    For i As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      ' we print only the columns we are interested in (width > 0)
      If Not GetColumnStyle(i) Is Nothing Then

        myStringRectangle.X += myStringRectangle.Width
        myAdaptSizedCell = False
        If myStringRectangle.X > m_PrintingPageBounds.Right Then
          Exit For
        Else
          myStringRectangle.Width = m_PrintingDataTableStyle.GridColumnStyles(i).Width
        End If
        If (myStringRectangle.X + myStringRectangle.Width) > m_PrintingPageBounds.Right Then
          myStringRectangle.Width = m_PrintingPageBounds.Right - myStringRectangle.X
          myAdaptSizedCell = True
        End If

        Dim myValue As Object = GetDataTableValue(p_DataRow, i)
        Dim myCS As VSDataGridTextBoxColumn = CType(m_PrintingDataTableStyle.GridColumnStyles(i), VSDataGridTextBoxColumn)
        myCS.PrintCell(m_PrintingInfo.Graphics, myStringRectangle, myValue, p_RowIndex)
        ' Summable columns add the cell to the running totals through Val, which reads the leading
        ' number in the value's text: 12.5 adds 12.5, and text with no leading number adds 0.
        If myCS.SumVisible And Not IsDBNull(myValue) Then
          If m_PrintingReportSumCompute Then m_PrintingReportSum(i) += Val(myValue)
          If m_PrintingBreakSumCompute Then m_PrintingBreakSum(i) += Val(myValue)
        End If

        ' Gérer les cellules trop hautes
        If myStringRectangle.Height > myLargestCellHeight Then myLargestCellHeight = myStringRectangle.Height
        If myAdaptSizedCell Then Exit For
      End If
    Next

    ' The row's height is that of the tallest cell rectangle after PrintCell.
    m_PrintingCurrentYPrint += myLargestCellHeight
  End Sub

  Private Sub RenderFooterBreak()
    Dim myStringFormat As New StringFormat
    Dim myBrush As New SolidBrush(Color.Black)
    Dim myStringRectangle As Rectangle
    myStringRectangle = New Rectangle
    Dim myDataTableColumnStyle As VSDataGridTextBoxColumn
    Dim myLargestCellHeight As Integer = 0

    ' Prints a separator, then an optional label naming the closed group, then each summed
    ' column's break total on the same line. Those totals are then reset to 0 for the next group.
    RenderFooterRow()

    If m_PrintingBreakSumText.Length > 0 Then
      myStringRectangle.X = m_PrintingFrameX
      myStringRectangle.Y = m_PrintingCurrentYPrint
      myStringRectangle.Width = m_PrintingPageBounds.Width
      myStringRectangle.Height = CInt(CaptionFont.GetHeight(m_PrintingInfo.Graphics))

      myStringFormat.Alignment = StringAlignment.Near
      myStringFormat.LineAlignment = StringAlignment.Near
      myStringFormat.Trimming = StringTrimming.EllipsisCharacter
      myStringFormat.FormatFlags = StringFormatFlags.NoWrap

      ' m_PrintingBreakOldValue names the group just closed, since m_PrintingBreakNewValue already
      ' holds the next one.
      m_PrintingInfo.Graphics.DrawString(m_PrintingBreakSumText & " - " & m_PrintingBreakOldValue, HeaderFont, myBrush, myStringRectangle, myStringFormat)

      myLargestCellHeight = myStringRectangle.Height
    End If

    myStringRectangle.X = m_PrintingFrameX
    myStringRectangle.Y = m_PrintingCurrentYPrint
    myStringRectangle.Width = 0
    myStringRectangle.Height = 0

    ' Footers
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      ' we print only the columns we are interested in (width > 0)
      If Not GetColumnStyle(colIndex) Is Nothing Then

        myStringRectangle.X += myStringRectangle.Width
        If myStringRectangle.X > m_PrintingPageBounds.Right Then
          Exit For
        Else
          myStringRectangle.Width = m_PrintingDataTableStyle.GridColumnStyles(colIndex).Width
        End If
        If (myStringRectangle.X + myStringRectangle.Width) > m_PrintingPageBounds.Right Then
          myStringRectangle.Width = m_PrintingPageBounds.Right - myStringRectangle.X
        End If

        If TypeOf m_PrintingDataTableStyle.GridColumnStyles(colIndex) Is VSDataGridTextBoxColumn Then
          myDataTableColumnStyle = CType(m_PrintingDataTableStyle.GridColumnStyles(colIndex), VSDataGridTextBoxColumn)
          If myDataTableColumnStyle.SumVisible Then
            myDataTableColumnStyle.PrintCell(m_PrintingInfo.Graphics, myStringRectangle, m_PrintingBreakSum(colIndex), 0)
            m_PrintingBreakSum(colIndex) = 0
          End If

          ' Gérer les cellules trop hautes
          If myStringRectangle.Height > myLargestCellHeight Then myLargestCellHeight = myStringRectangle.Height
        End If

      End If
    Next

    m_PrintingCurrentYPrint += myLargestCellHeight
    myBrush.Dispose()
  End Sub

  Private Sub RenderFooterReport()
    Dim myStringFormat As New StringFormat
    Dim myBrush As New SolidBrush(Color.Black)
    Dim myStringRectangle As Rectangle
    myStringRectangle = New Rectangle
    Dim myDataTableColumnStyle As VSDataGridTextBoxColumn
    Dim myLargestCellHeight As Integer = 0

    ' Same layout as the break footer, but with the report totals, which are not reset; PrintFrame
    ' prints it once, after the last row.
    RenderFooterRow()

    If m_PrintingReportSumText.Length > 0 Then
      myStringRectangle.X = m_PrintingFrameX
      myStringRectangle.Y = m_PrintingCurrentYPrint
      myStringRectangle.Width = m_PrintingPageBounds.Width
      myStringRectangle.Height = CInt(CaptionFont.GetHeight(m_PrintingInfo.Graphics))

      myStringFormat.Alignment = StringAlignment.Near
      myStringFormat.LineAlignment = StringAlignment.Near
      myStringFormat.Trimming = StringTrimming.EllipsisCharacter
      myStringFormat.FormatFlags = StringFormatFlags.NoWrap

      m_PrintingInfo.Graphics.DrawString(m_PrintingReportSumText, HeaderFont, myBrush, myStringRectangle, myStringFormat)

      myLargestCellHeight = myStringRectangle.Height
    End If

    myStringRectangle.X = m_PrintingFrameX
    myStringRectangle.Y = m_PrintingCurrentYPrint
    myStringRectangle.Width = 0
    myStringRectangle.Height = 0

    ' Footers
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      ' we print only the columns we are interested in (width > 0)
      If Not GetColumnStyle(colIndex) Is Nothing Then

        myStringRectangle.X += myStringRectangle.Width
        If myStringRectangle.X > m_PrintingPageBounds.Right Then
          Exit For
        Else
          myStringRectangle.Width = m_PrintingDataTableStyle.GridColumnStyles(colIndex).Width
        End If
        If (myStringRectangle.X + myStringRectangle.Width) > m_PrintingPageBounds.Right Then
          myStringRectangle.Width = m_PrintingPageBounds.Right - myStringRectangle.X
        End If

        If TypeOf m_PrintingDataTableStyle.GridColumnStyles(colIndex) Is VSDataGridTextBoxColumn Then
          myDataTableColumnStyle = CType(m_PrintingDataTableStyle.GridColumnStyles(colIndex), VSDataGridTextBoxColumn)
          If myDataTableColumnStyle.SumVisible Then
            myDataTableColumnStyle.PrintCell(m_PrintingInfo.Graphics, myStringRectangle, m_PrintingReportSum(colIndex), 0)
          End If

          ' Gérer les cellules trop hautes
          If myStringRectangle.Height > myLargestCellHeight Then myLargestCellHeight = myStringRectangle.Height
        End If

      End If
    Next

    m_PrintingCurrentYPrint += myLargestCellHeight
    myBrush.Dispose()
  End Sub
#End Region

#Region " Export données de la grille vers Excel"
  Public Sub ExportExcel()
    ' Opens the rows in a visible Excel workbook. Errors are shown in a message box, and the
    ' result is not returned.
    ExportExcel_Common(0, "")
  End Sub

  Public Function ExportExcelData(ByVal p_Fichier As String) As Boolean
    ' Writes the rows to p_Fichier through Excel. Returns False on errors, and True on success or
    ' when a ProcessingStep handler cancels.
    Return ExportExcel_Common(1, p_Fichier)
  End Function

  Private Function ExportExcel_Common(ByVal p_ActionNumber As Byte, ByVal p_FileName As String) As Boolean
    ' p_ActionNumber = 0 -> Excel affiché
    ' p_ActionNumber = 1 -> Données enregistrées dans un fichier
    Dim myExcel_Application As Object = Nothing
    Dim myExcel_Workbook As Object = Nothing
    Dim myExcel_Sheet As Object = Nothing
    Dim myVSCTL_Titre As String = "VSDataGrid Excel"
    Dim myExcelCreated As Boolean = False
    Dim myExcelShow As Boolean = False
    Dim myExcelSave As Boolean = False
    Dim itsOk As Boolean = False
    Dim myForceQuit As Boolean = False

    m_ExportCurrentAction = "Déclaration variables"

    ' A cancel at the first step returns True, the same as success. The 256-column limit counts
    ' every column style of the table style, whether it is exported or not.
    If Not RaiseProcessingStep(5, m_ExportStartStepMessage) Then
      myForceQuit = True
      Return True
    ElseIf Not InitDataTable() Then
      Return False
    ElseIf m_PrintingDataTableStyle.GridColumnStyles.Count > 256 Then
      MsgBox("Le nombre de colonnes dépasse la limite d'Excel (256).", MsgBoxStyle.Critical, myVSCTL_Titre)
      Return False
    Else
      Cursor.Current = Cursors.WaitCursor

      m_ExportCurrentAction = "Créer ou reprendre Application Excel"
      Try
        ' An Excel instance that is already running is reused. Otherwise a new one is started, and
        ' myExcelCreated marks it, so only an instance started here is quit later.
        myExcel_Application = GetObject(, "Excel.Application")
      Catch
        Try
          myExcel_Application = CreateObject("Excel.Application")
          myExcelCreated = True
        Catch
          myExcel_Application = Nothing
          Cursor.Current = Cursors.Default
          MsgBox("Excel n'est pas disponible sur ce poste.", MsgBoxStyle.Critical, myVSCTL_Titre)
          Return False
        End Try
      End Try

      Try
        m_ExportCurrentAction = "Masquer Application Excel"
        ' Excel is hidden and kept from the user while the sheet is filled.
        myExcel_Application.Visible = False
        m_ExportCurrentAction = "Désactiver contrôle utilisateur Excel"
        myExcel_Application.UserControl = False
        m_ExportCurrentAction = "Créer classeur Excel"
        myExcel_Workbook = myExcel_Application.Workbooks.Add
        myExcel_Sheet = myExcel_Workbook.Worksheets(1)
        myExcel_Sheet.Name = "Page1"

        ' Action 0 fills the sheet with formats and borders for display, and action 1 with the
        ' layout used for saved files. A cancel inside the fill returns True, and the Finally
        ' block still closes the workbook.
        Select Case p_ActionNumber
          Case 0 ' Excel affiché
            If Not GetDataTableExcel_Data(myExcel_Sheet) Then
              myForceQuit = True
              Return True
            End If
            myExcelShow = True
          Case 1 ' Données enregistrées
            If Not GetDataTableExcelData_Data(myExcel_Sheet) Then
              myForceQuit = True
              Return True
            End If
            myExcelSave = True
        End Select

        If myExcelSave AndAlso Not String.IsNullOrEmpty(p_FileName) Then
          m_ExportCurrentAction = "Enregistrement classeur Excel"
          If Not RaiseProcessingStep(95, m_ExportWriteStepMessage) Then
            myForceQuit = True
            Return True
          End If
          ' An existing file is deleted first so that SaveAs does not stop on it. In save mode an
          ' empty file name skips saving, and the workbook is then closed unsaved.
          If File.Exists(p_FileName) Then
            File.Delete(p_FileName)
          End If
          myExcel_Workbook.SaveAs(p_FileName)
        End If

        itsOk = True
      Catch ex As System.Exception
        ' m_ExportCurrentAction names the step that failed.
        MsgBox("Erreur " & m_ExportCurrentAction & Chr(13) & ex.Message, MsgBoxStyle.Critical, myVSCTL_Titre)
      Finally
        Try
          ' On cancel, the workbook is closed unsaved and Excel is quit only if this call started
          ' it; otherwise the running instance is handed back to the user. Display mode shows
          ' Excel and returns control to the user, and save mode closes the workbook. Errors here
          ' are ignored, so the COM release below always runs.
          If myForceQuit Then
            myExcel_Workbook.Close(False)
            If myExcelCreated Then
              myExcel_Application.Quit()
            Else
              myExcel_Application.Visible = True
              myExcel_Application.UserControl = True
            End If
          ElseIf myExcelShow Then
            m_ExportCurrentAction = "Afficher Application Excel"
            myExcel_Application.Visible = True
            myExcel_Application.UserControl = True
            If myExcel_Application.WindowState = 2 Then
              myExcel_Application.WindowState = 0
            End If
          Else
            myExcel_Workbook.Close(False)
            If myExcelCreated Then
              myExcel_Application.Quit()
            End If
          End If
        Catch
        End Try

        ' COM references are released sheet first, then workbook, then application, whatever
        ' happened above; only COM objects have a reference to release.
        If Not (myExcel_Sheet Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myExcel_Sheet) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myExcel_Sheet)
          myExcel_Sheet = Nothing
        End If

        If Not (myExcel_Workbook Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myExcel_Workbook) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myExcel_Workbook)
          myExcel_Workbook = Nothing
        End If

        If Not (myExcel_Application Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myExcel_Application) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myExcel_Application)
          myExcel_Application = Nothing
        End If

        Cursor.Current = Cursors.Default
      End Try

      ' False after a caught error, True otherwise.
      Return itsOk
    End If
  End Function

  Private Function GetDataTableExcel_Data(ByVal p_Sheet As Object) As Boolean
    Dim myCell As Object
    Dim myRowIndex, myNumberOfRows As Integer
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myNumberOfColumns As Integer = 1
    Dim myLastColumnIndex As Integer
    Dim myRowResultCurrentIndex As Integer = 3
    Dim p_SystemDecimalSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
    Dim myLastRowIndex As Integer
    Dim p_SystemThousandSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
    Dim myIntegerFormat As String = "#" & p_SystemThousandSeparator & "##0;[Red]-#" & p_SystemThousandSeparator & "##0"
    Dim myHeaderBackColor As Color
    Dim myCellRange As String
    Dim myCellValue As Object
    Dim myPercent As Integer
    Dim myStepMessage As String
    Dim myCellIsDate As Boolean = False
    Dim myEnd As Integer

    ' Layout: caption in row 1, report date in row 2, headers in row 3 and data from row 4, so the
    ' last data row is the row count plus 3.
    m_ExportCurrentAction = "Préparation données Début"

    myNumberOfRows = GetRowsCount()
    myLastRowIndex = myNumberOfRows + myRowResultCurrentIndex

    'Largeur colonne intitulé et colonne identifiant la ligne
    myNumberOfColumns = CInt(Math.Ceiling(GetColumnCount() / 2))

    ' The caption goes in the middle exported column, rounded up: with 5 exported columns it lands
    ' in column 3.
    myCell = p_Sheet.Cells(1, myNumberOfColumns)
    myCell.Value = Me.CaptionText
    myCell.Font.Bold = True
    myCell.WrapText = False
    myCell.HorizontalAlignment = -4108

    If Not String.IsNullOrWhiteSpace(m_Date_Rapport) Then
      myCell = p_Sheet.Cells(2, 1)
      myCell.Value = m_Date_Rapport
      myCell.Font.Bold = True
      myCell.WrapText = False
    End If

    m_ExportCurrentAction = "Libellé colonnes"

    ' Libellés des colonnes
    myNumberOfColumns = 0
    ' Only exported columns are written, packed to the left, so the sheet column is a running
    ' count and not the column-style index.
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myNumberOfColumns += 1
        p_Sheet.Cells(myRowResultCurrentIndex, myNumberOfColumns).Value = m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText
      End If
    Next
    myLastColumnIndex = myNumberOfColumns

    m_ExportCurrentAction = "Style colonnes"
    ' The header row gets the grid's header back colour, which RGB turns into the integer the
    ' Excel object model takes, and text format so titles stay as typed.
    myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex, 1, myRowResultCurrentIndex, myLastColumnIndex)
    myCell = p_Sheet.Range(myCellRange)
    myHeaderBackColor = Me.HeaderBackColor
    myCell.Interior.Color = RGB(myHeaderBackColor.R, myHeaderBackColor.G, myHeaderBackColor.B)
    myCell.NumberFormat = "@"
    For myBorderIndex As Integer = 7 To 10
      myCell.Borders(myBorderIndex).LineStyle = 1
      myCell.Borders(myBorderIndex).Weight = -4138
    Next
    If myLastColumnIndex > 1 Then
      myCell.Borders(11).LineStyle = 1
      myCell.Borders(11).Weight = -4138
    End If

    ' Format cell
    myNumberOfColumns = 0
    ' Number formats are set per data column before any data is written, using the current
    ' culture's separators. Date columns keep Excel's own format, and a format Excel rejects is
    ' ignored so the export goes on.
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myNumberOfColumns += 1
        myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, myNumberOfColumns, myLastRowIndex, myNumberOfColumns)
        myCell = p_Sheet.Range(myCellRange)
        Try
          If myColumnStyle.ColumnType <> eTextBoxColumnType.Date AndAlso myColumnStyle.ColumnType <> eTextBoxColumnType.DateTime Then
            myCell.NumberFormatLocal = GetRangeText(colIndex, myColumnStyle, False)
          End If
        Catch ex As System.Exception
          Dim myError As String = ex.Message
        End Try
      End If
    Next

    m_ExportCurrentAction = "Transfert données"

    ' Boucle de transfert des données
    For myRowIndex = 0 To myNumberOfRows - 1

      ' Traiter statut de la ligne
      If myRowIndex Mod 100 = 0 Then
        ' Every 100 rows, progress moves between 10 and 90 percent, and $x and $y in the message
        ' become the first and last row of the block: row 200 of 1000 reports 26 percent with 201
        ' and 300.
        myPercent = CInt(10 + Math.Floor(CDbl(myRowIndex) / CDbl(myNumberOfRows) * 80))
        myStepMessage = m_ExportLinesStepMessage.Replace("$x", CStr(myRowIndex + 1))
        myStepMessage = myStepMessage.Replace("$y", CStr(Math.Min(myRowIndex + 100, myNumberOfRows)))
        ' A cancel here returns False, which ExportExcel_Common turns into a True result after
        ' closing the workbook.
        If Not RaiseProcessingStep(myPercent, myStepMessage) Then Return False
      End If

      myNumberOfColumns = 0
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then

          myCellValue = GetRangeData(myRowIndex, colIndex, myColumnStyle, myCellIsDate)
          myNumberOfColumns += 1

          ' Enregistrer Valeur
          If IsNumericValue(myCellValue) Then
            ' With ExportZeroValueVisible off, numeric zeros leave the cell blank. Values that are
            ' not numbers, including the empty text that stands for nulls, are always written.
            If m_Export_ZeroValueVisible OrElse Not m_Export_ZeroValueVisible AndAlso myCellValue <> 0 Then
              p_Sheet.Cells(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).Value = myCellValue
            End If
          Else
            p_Sheet.Cells(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).Value = myCellValue
          End If

        End If
      Next

    Next

    m_ExportCurrentAction = "Bordures"

    ' Borders go around the data block. Inner lines appear only when the grid's line style is
    ' solid: vertical ones when there is more than one column, horizontal ones when there is more
    ' than one row.
    myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, 1, myLastRowIndex, myLastColumnIndex)
    myCell = p_Sheet.Range(myCellRange)
    For myBorderIndex As Integer = 7 To 10
      myCell.Borders(myBorderIndex).LineStyle = 1
      myCell.Borders(myBorderIndex).Weight = -4138
    Next

    If m_PrintingDataTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
      If myLastColumnIndex > 1 Then
        myCell.Borders(11).LineStyle = 1
        myCell.Borders(11).Weight = 2
      End If
      If myNumberOfRows > 1 Then
        myCell.Borders(12).LineStyle = 1
        myCell.Borders(12).Weight = 1
      End If
    End If

    ' With ExportAutoFitRows = 50 and more than 50 rows, only rows 1 to 52 decide each width:
    ' caption, date, headers and the first 49 data rows. A value of -1, or a list no longer than
    ' the limit, fits whole columns.
    If m_ExportAutoFitRows <> 0 Then
      myEnd = myRowResultCurrentIndex + m_ExportAutoFitRows - 1

      myNumberOfColumns = 0
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          m_ExportCurrentAction = "Largeur auto Colonne=" & CStr(colIndex)
          myNumberOfColumns += 1
          If m_ExportAutoFitRows = -1 OrElse myNumberOfRows <= m_ExportAutoFitRows Then
            p_Sheet.Cells(1, myNumberOfColumns).EntireColumn.AutoFit()
          Else
            myCellRange = f_Excel_GetRangeText(1, myNumberOfColumns, myEnd, myNumberOfColumns)
            myCell = p_Sheet.Range(myCellRange)
            myCell.Columns.AutoFit()
          End If
        End If
      Next
    End If

    myCell = Nothing
    Return True
  End Function

  Private Function IsNumericValue(ByVal p_Value As Object) As Boolean
    ' True only for the listed integer types, Decimal and Double; callers use it to apply the zero
    ' rule to numbers only.
    Dim myType As Type = p_Value.GetType()
    If myType = GetType(Integer) OrElse myType = GetType(Decimal) OrElse (myType = GetType(Long) OrElse myType = GetType(Double) OrElse myType = GetType(Short) OrElse myType = GetType(Integer) OrElse myType = GetType(Long) OrElse myType = GetType(UShort) OrElse myType = GetType(UInteger) OrElse myType = GetType(ULong) OrElse myType = GetType(Byte) OrElse myType = GetType(SByte)) Then
      Return True
    Else
      Return False
    End If
  End Function

  Private Function GetDataTableExcelData_Data(ByVal p_Sheet As Object) As Boolean
    Dim myCell, myRange As Object
    Dim myRowIndex, myNumberOfRows As Integer
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myNumberOfColumns As Integer = 1
    Dim myLastColumnIndex As Integer
    Dim myRowResultCurrentIndex As Integer = 4
    Dim myLastRowIndex As Integer
    Dim p_SystemDecimalSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
    Dim p_SystemThousandSeparator As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator
    Dim myIntegerFormat As String = "#" & p_SystemThousandSeparator & "##0;[Red]-#" & p_SystemThousandSeparator & "##0"
    Dim myCellRange As String
    Dim myCellValue As Object
    Dim myDecimalFormat, myDecimalDigits As String
    Dim myPeriod As Date
    Dim myPercent As Integer
    Dim myStepMessage As String

    m_ExportCurrentAction = "Préparation données Début"
    ' Saved-file layout: headers in row 4, or row 5 when there is a caption, with data right
    ' below. Rows are read from m_PrintingDataTable in its own row order and written through
    ' Value2, without the zero rule.
    myNumberOfRows = GetRowsCount()

    If Not CaptionText.Equals("") Then
      myRowResultCurrentIndex += 1
      p_Sheet.Range(f_Excel_GetRangeText(1, 2, 1, m_PrintingDataTableStyle.GridColumnStyles.Count - 1)).Merge()
      myCell = p_Sheet.Cells(1, 1)
      myCell.Value = CaptionText
      myCell.Font.Bold = True
      myCell.HorizontalAlignment = -4108
      myRange = p_Sheet.Range(f_Excel_GetRangeText(1, 2, 1, m_PrintingDataTableStyle.GridColumnStyles.Count - 1))
      For myBorderIndex As Integer = 7 To 10
        myRange.Borders(myBorderIndex).LineStyle = 1
        myRange.Borders(myBorderIndex).Weight = -4138
      Next
    End If

    If Not String.IsNullOrWhiteSpace(m_Date_Rapport) Then
      p_Sheet.Range(f_Excel_GetRangeText(2, 2, 1, m_PrintingDataTableStyle.GridColumnStyles.Count - 1)).Merge()
      myCell = p_Sheet.Cells(1, 2)
      myCell.Value = m_Date_Rapport
      myCell.Font.Bold = True
      myCell.HorizontalAlignment = -4108
    End If

    myLastRowIndex = myNumberOfRows + myRowResultCurrentIndex

    m_ExportCurrentAction = "Libellé colonnes"
    myNumberOfColumns = 0
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myNumberOfColumns += 1
        p_Sheet.Cells(myRowResultCurrentIndex, myNumberOfColumns).Value2 = m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText
      End If
    Next
    myLastColumnIndex = myNumberOfColumns

    myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex, 1, myRowResultCurrentIndex, myLastColumnIndex)
    myRange = p_Sheet.Range(myCellRange)
    myRange.NumberFormat = "@"

    myNumberOfColumns = 0
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        m_ExportCurrentAction = "Format Colonne=" & CStr(colIndex)
        myNumberOfColumns += 1
        myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, myNumberOfColumns, myLastRowIndex, myNumberOfColumns)
        myRange = p_Sheet.Range(myCellRange)
        ' Formats use the current culture's separators. Date columns are realigned and take the
        ' column's ExportFormat when one is set, and types without a case keep Excel's default
        ' format.
        Select Case myColumnStyle.ColumnType
          Case eTextBoxColumnType.String
            myRange.NumberFormatLocal = "@"
          Case eTextBoxColumnType.Integer
            myRange.NumberFormatLocal = myIntegerFormat
          Case eTextBoxColumnType.Decimal
            If myColumnStyle.DecimalDigits > 0 Then
              myDecimalDigits = p_SystemDecimalSeparator & StrDup(myColumnStyle.DecimalDigits, "0")
              myDecimalFormat = "#" & p_SystemThousandSeparator & "##0" & myDecimalDigits & ";[Red]-#" & p_SystemThousandSeparator & "##0" & myDecimalDigits & ";0" & myDecimalDigits
              myRange.NumberFormatLocal = myDecimalFormat
            Else
              myRange.NumberFormatLocal = myIntegerFormat
            End If
          Case eTextBoxColumnType.Pourcent
            If myColumnStyle.DecimalDigits > 0 Then
              myRange.NumberFormatLocal = "0" & p_SystemDecimalSeparator & StrDup(myColumnStyle.DecimalDigits, "0") & "%"
            Else
              myRange.NumberFormatLocal = "0%"
            End If
          Case eTextBoxColumnType.Date
            myRange.HorizontalAlignment = -4131
            If Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
              myRange.NumberFormatLocal = myColumnStyle.ExportFormat
            End If
        End Select
      End If
    Next

    m_ExportCurrentAction = "Transfert données"
    For myRowIndex = 0 To myNumberOfRows - 1
      If myRowIndex Mod 100 = 0 Then
        myPercent = CInt(10 + Math.Floor(CDbl(myRowIndex) / CDbl(myNumberOfRows) * 80))
        myStepMessage = m_ExportLinesStepMessage.Replace("$x", CStr(myRowIndex + 1))
        myStepMessage = myStepMessage.Replace("$y", CStr(Math.Min(myRowIndex + 100, myNumberOfRows)))
        If Not RaiseProcessingStep(myPercent, myStepMessage) Then Return False
      End If

      myNumberOfColumns = 0
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          m_ExportCurrentAction = "Lecture Donnée=" & CStr(myRowIndex) & " " & CStr(colIndex)
          Dim myDataRow As DataRow = m_PrintingDataTable.Rows(myRowIndex)
          myCellValue = GetDataTableValue(myDataRow, colIndex)
          ' Dates follow the same MinDate and ExportFormat rules as GetRangeData. Percents are
          ' divided by 100 as read and booleans are converted, with no parsing of text.
          If myColumnStyle.ColumnType = eTextBoxColumnType.Date Then
            If IsDate(myCellValue) Then
              myPeriod = CDate(myCellValue)
              If myPeriod = myColumnStyle.MinDate Then
                myCellValue = ""
              ElseIf Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
                myCellValue = myPeriod
              Else
                myCellValue = Format(myPeriod, myColumnStyle.Format)
              End If
            Else
              myCellValue = ""
            End If
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Pourcent Then
            myCellValue = myCellValue / 100
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Boolean Then
            myCellValue = CBool(myCellValue)
          End If
          myNumberOfColumns += 1
          p_Sheet.Cells(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).Value2 = myCellValue
        End If
      Next
    Next

    myRange = Nothing
    Return True
  End Function

  Public Shared Function f_Excel_GetRangeText(ByVal p_Cell1_Row As Integer, ByVal p_Cell1_Column As Integer, ByVal p_Cell2_Row As Integer, ByVal p_Cell2_Column As Integer) As String
    ' Builds an A1-style range from 1-based row and column numbers: (3, 1, 3, 4) gives A3:D3.
    Return f_Excel_ColumnNumber_2_Letter(p_Cell1_Column) & p_Cell1_Row.ToString & ":" & f_Excel_ColumnNumber_2_Letter(p_Cell2_Column) & p_Cell2_Row.ToString
  End Function

  Public Shared Function f_Excel_ColumnNumber_2_Letter(ByVal p_ColumnNumber As Integer) As String
    Dim myModulo As Integer
    Dim myLetters As String = ""
    ' Letters work like base 26 without a zero digit: subtracting 1 before each step makes 26 give
    ' Z and 27 give AA. Tracing 28: (27 mod 26) = 1 gives B, then 27 \ 26 = 1 gives A, so the
    ' result is AB. An input of 0 gives an empty string.
    While p_ColumnNumber <> 0
      myModulo = (p_ColumnNumber - 1) Mod 26
      p_ColumnNumber = (p_ColumnNumber - 1) \ 26
      myLetters = Chr(65 + myModulo) & myLetters
    End While
    Return myLetters
  End Function
#End Region

#Region " Export données de la grille vers OpenOffice"
  Public Sub ExportOpenOffice()
    ' Opens the rows in a visible OpenOffice Calc document; errors are shown in a message box.
    ExportOpenOffice_Common(0, "")
  End Sub

  Private Function ExportOpenOffice_Common(ByVal p_ActionNumber As Byte, ByVal p_FileName As String) As Boolean
    ' p_ActionNumber = 0 -> Document affiché
    ' p_ActionNumber = 1 -> Document enregistré
    Dim myFile_Application As Object = Nothing
    Dim myFile_Desktop As Object = Nothing
    Dim myFile_Document As Object = Nothing
    Dim myFile_Sheet As Object = Nothing
    Dim myVSCTL_Titre As String = "VSDataGrid OpenOffice"
    Dim myNbCreated As Boolean = False
    Dim myNbShow As Boolean = False
    Dim myNbSave As Boolean = False
    Dim myProcessOk As Boolean = False
    Dim myForceDestroy As Boolean = False
    Dim myArgs As Object() = Nothing

    m_ExportCurrentAction = "Déclaration variables"

    ' A cancel at the first step returns True, as in the Excel export.
    If Not RaiseProcessingStep(5, m_ExportStartStepMessage) Then
      myForceDestroy = True
      Return True
    ElseIf Not InitDataTable() Then
      Return False
    Else
      Cursor.Current = Cursors.WaitCursor

      m_ExportCurrentAction = "Créer Application OpenOffice"
      Try
        ' When the OpenOffice service manager cannot be created on this machine, a message is
        ' shown and False is returned.
        myFile_Application = CreateObject("com.sun.star.ServiceManager")
        myNbCreated = True
      Catch
        myFile_Application = Nothing
        Cursor.Current = Cursors.Default
        MsgBox("OpenOffice n'est pas disponible sur ce poste.", MsgBoxStyle.Critical, myVSCTL_Titre)
        Return False
      End Try

      Try
        m_ExportCurrentAction = "Créer ou reprendre Interface file OpenOffice"
        myFile_Desktop = myFile_Application.createInstance("com.sun.star.frame.Desktop")

        m_ExportCurrentAction = "Créer document OpenOffice"
        ' The new Calc document is loaded with the Hidden property, so it stays out of sight while
        ' it is filled, and lockControllers holds back screen updates until unlockControllers.
        ReDim myArgs(0)
        myArgs(0) = myFile_Application.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
        myArgs(0).Name = "Hidden"
        myArgs(0).Value = True
        myFile_Document = myFile_Desktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, myArgs)
        myFile_Sheet = myFile_Document.getSheets().getByIndex(0)
        myFile_Sheet.Name = "Page1"
        myFile_Document.lockControllers()

        ' Action 0 fills the sheet and shows the document afterwards.
        Select Case p_ActionNumber
          Case 0 ' Document affiché
            If Not ExportOpenOffice_Data(myFile_Application, myFile_Document, myFile_Sheet) Then
              myForceDestroy = True
              Return True
            End If
            myNbShow = True
          Case 1 ' Document enregistré
            myNbSave = True
        End Select

        If myNbSave AndAlso Not String.IsNullOrEmpty(p_FileName) Then
          m_ExportCurrentAction = "Enregistrement document OpenOffice"
          If Not RaiseProcessingStep(95, m_ExportWriteStepMessage) Then
            myForceDestroy = True
            Return True
          End If
          ' An existing file is deleted first; storeToURL receives p_FileName as it was given.
          If File.Exists(p_FileName) Then
            File.Delete(p_FileName)
          End If
          myFile_Document.storeToURL(p_FileName)
        End If

        myProcessOk = True
      Catch ex As System.Exception
        MsgBox("Erreur " & m_ExportCurrentAction, MsgBoxStyle.Critical, myVSCTL_Titre)
      Finally
        Try
          ' On cancel, the document is disposed and the desktop is terminated. Display mode makes
          ' the window visible and releases the controller lock; otherwise the document is
          ' disposed. Errors here are ignored, so the release below always runs.
          If myForceDestroy Then
            myFile_Document.dispose()
            If myNbCreated Then
              myFile_Desktop.terminate()
            Else
              myFile_Document.getCurrentController().getFrame().getContainerWindow().setVisible(True)
              myFile_Document.unlockControllers()
            End If
          ElseIf myNbShow Then
            m_ExportCurrentAction = "Afficher document OpenOffice"
            myFile_Document.getCurrentController().getFrame().getContainerWindow().setVisible(True)
            myFile_Document.unlockControllers()
          Else
            myFile_Document.dispose()
            If myNbCreated Then
              myFile_Desktop.terminate()
            End If
          End If
        Catch
        End Try

        ' References are released sheet, document, desktop, then service manager, whatever
        ' happened above; only COM objects have a reference to release.
        If Not (myFile_Sheet Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myFile_Sheet) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myFile_Sheet)
          myFile_Sheet = Nothing
        End If

        If Not (myFile_Document Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myFile_Document) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myFile_Document)
          myFile_Document = Nothing
        End If

        If Not (myFile_Desktop Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myFile_Desktop) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myFile_Desktop)
          myFile_Desktop = Nothing
        End If

        If Not (myFile_Application Is Nothing) AndAlso System.Runtime.InteropServices.Marshal.IsComObject(myFile_Application) Then
          System.Runtime.InteropServices.Marshal.ReleaseComObject(myFile_Application)
          myFile_Application = Nothing
        End If

        Cursor.Current = Cursors.Default
      End Try

      Return myProcessOk
    End If
  End Function

  Private Function ExportOpenOffice_Data(ByVal p_ServiceManager As Object, ByVal p_Document As Object, ByVal p_Sheet As Object) As Boolean
    Dim myColumns As Object = Nothing
    Dim myCell, myCellRange As Object
    Dim myRangeText As String
    Dim myRowIndex, myNumberOfRows As Integer
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myColumnIndex As Integer = 1
    Dim myLastColumnIndex As Integer
    Dim myRowResultCurrentIndex As Integer = 3
    Dim myLastRowIndex As Integer
    Dim myCultureName, myDecimalSeparator, myThousandSeparator As String
    Dim myThinBorderLine As Object = Nothing
    Dim myThickBorderLine As Object = Nothing
    Dim myDataBorder As Object = Nothing
    Dim myHeaderBorder As Object = Nothing
    Dim myCellValue As Object
    Dim myIntValue As Integer
    Dim myDoubleValue As Double
    Dim myFormatString, myDecimalDigits As String
    Dim myPeriod As Date
    Dim myTextFormatKey As Integer = -1
    Dim myIntegerFormatKey As Integer = -1
    Dim myPercent As Integer
    Dim myStepMessage As String

    ' Layout matches the visible Excel export: caption in row 1, headers in row 3 and data from
    ' row 4. The sheet API is zero-based, so getCellByPosition(c, r) addresses the 1-based cell (c
    ' + 1, r + 1) that the range names use.
    m_ExportCurrentAction = "Préparation données Début"
    myColumns = p_Sheet.Columns
    myCultureName = System.Globalization.CultureInfo.CurrentCulture.Name
    ' The separators come from a culture built without user overrides, so the formats use that
    ' culture's standard separators.
    Dim myCulture As New System.Globalization.CultureInfo(myCultureName, False)
    myDecimalSeparator = myCulture.NumberFormat.NumberDecimalSeparator
    myThousandSeparator = myCulture.NumberFormat.NumberGroupSeparator
    myFormatString = "#" & myThousandSeparator & "##0;[RED]-#" & myThousandSeparator & "##0"
    ' Format strings become document format keys: once here for integers and text, and per column
    ' below.
    myIntegerFormatKey = GetOpenOfficeNumberFormat(p_Document, myFormatString)
    myTextFormatKey = GetOpenOfficeNumberFormat(p_Document, "@")

    ' Two border lines that differ only in outer width. The data block uses the wider one outside
    ' and the thinner one inside; the header uses the wider one throughout.
    myThinBorderLine = p_ServiceManager.Bridge_GetStruct("com.sun.star.table.BorderLine")
    myThickBorderLine = p_ServiceManager.Bridge_GetStruct("com.sun.star.table.BorderLine")

    With myThinBorderLine
      .Color = 0
      .InnerLineWidth = 0
      .OuterLineWidth = 40
      .LineDistance = 0
    End With

    With myThickBorderLine
      .Color = 0
      .InnerLineWidth = 0
      .OuterLineWidth = 60
      .LineDistance = 0
    End With

    myDataBorder = p_ServiceManager.Bridge_GetStruct("com.sun.star.table.TableBorder")
    With myDataBorder
      .TopLine = myThickBorderLine
      .IsTopLineValid = True
      .BottomLine = myThickBorderLine
      .IsBottomLineValid = True
      .LeftLine = myThickBorderLine
      .IsLeftLineValid = True
      .RightLine = myThickBorderLine
      .IsRightLineValid = True
      .HorizontalLine = myThinBorderLine
      .IsHorizontalLineValid = True
      .VerticalLine = myThinBorderLine
      .IsVerticalLineValid = True
    End With

    myHeaderBorder = p_ServiceManager.Bridge_GetStruct("com.sun.star.table.TableBorder")
    With myHeaderBorder
      .TopLine = myThickBorderLine
      .IsTopLineValid = True
      .BottomLine = myThickBorderLine
      .IsBottomLineValid = True
      .LeftLine = myThickBorderLine
      .IsLeftLineValid = True
      .RightLine = myThickBorderLine
      .IsRightLineValid = True
      .VerticalLine = myThickBorderLine
      .IsVerticalLineValid = True
    End With

    myNumberOfRows = GetRowsCount()
    myLastRowIndex = myNumberOfRows + myRowResultCurrentIndex

    'Largeur colonne intitulé et colonne identifiant la ligne
    myColumnIndex = CInt(Math.Ceiling(GetColumnCount() / 2))

    ' Zero-based column ceil(exported / 2) - 1 on row 0 is the same cell the Excel export uses for
    ' the caption.
    myCell = p_Sheet.getCellByPosition(myColumnIndex - 1, 0)
    myCell.NumberFormat = myTextFormatKey
    myCell.[String] = Me.CaptionText
    myCell.CharWeight = 150
    myCell.HoriJustify = 2
    myCell.IsTextWrapped = False

    m_ExportCurrentAction = "Libellé colonnes"
    myColumnIndex = -1
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myColumnIndex += 1
        ' Zero-based row myRowResultCurrentIndex - 1 is sheet row 3.
        myCell = p_Sheet.getCellByPosition(myColumnIndex, myRowResultCurrentIndex - 1)
        myCell.NumberFormat = myTextFormatKey
        myCell.[String] = m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText
      End If
    Next
    ' myColumnIndex ends as the zero-based last column, so adding 1 gives the 1-based count used
    ' in range names.
    myLastColumnIndex = myColumnIndex + 1

    m_ExportCurrentAction = "Style colonnes"
    ' Range names reuse the Excel helper because the A1 notation is the same.
    myRangeText = f_Excel_GetRangeText(myRowResultCurrentIndex, 1, myRowResultCurrentIndex, myLastColumnIndex)
    myCellRange = p_Sheet.getCellRangeByName(myRangeText)
    myCellRange.CellBackColor = f_OpenOffice_Color_to_Integer(Me.HeaderBackColor)
    myCellRange.NumberFormat = myTextFormatKey
    myCellRange.TableBorder = myHeaderBorder

    myColumnIndex = -1
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        m_ExportCurrentAction = "Format Colonne=" & CStr(colIndex)
        myColumnIndex += 1
        myRangeText = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, myColumnIndex + 1, myLastRowIndex, myColumnIndex + 1)
        myCellRange = p_Sheet.getCellRangeByName(myRangeText)
        Select Case myColumnStyle.ColumnType
          Case eTextBoxColumnType.String
            myCellRange.NumberFormat = myTextFormatKey
          Case eTextBoxColumnType.Integer
            myCellRange.NumberFormat = myIntegerFormatKey
          Case eTextBoxColumnType.Decimal
            If myColumnStyle.DecimalDigits > 0 Then
              myDecimalDigits = myDecimalSeparator & StrDup(myColumnStyle.DecimalDigits, "0")
              myFormatString = "#" & myThousandSeparator & "##0" & myDecimalDigits & ";[RED]-#" & myThousandSeparator & "##0" & myDecimalDigits & ";0" & myDecimalDigits
              myCellRange.NumberFormat = GetOpenOfficeNumberFormat(p_Document, myFormatString)
            Else
              myCellRange.NumberFormat = myIntegerFormatKey
            End If
          Case eTextBoxColumnType.Pourcent
            If myColumnStyle.DecimalDigits > 0 Then
              myFormatString = "0" & myDecimalSeparator & StrDup(myColumnStyle.DecimalDigits, "0") & "%"
            Else
              myFormatString = "0%"
            End If
            myCellRange.NumberFormat = GetOpenOfficeNumberFormat(p_Document, myFormatString)
          Case eTextBoxColumnType.Date
            myCellRange.HoriJustify = 1
            If Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
              myCellRange.NumberFormat = GetOpenOfficeNumberFormat(p_Document, myColumnStyle.ExportFormat)
            Else
              myCellRange.NumberFormat = myTextFormatKey
            End If
          Case eTextBoxColumnType.MinTimeSpan
            myFormatString = "[HH]:MM"
            myCellRange.NumberFormat = GetOpenOfficeNumberFormat(p_Document, myFormatString)
        End Select
      End If
    Next

    m_ExportCurrentAction = "Transfert données"
    For myRowIndex = 0 To myNumberOfRows - 1
      If myRowIndex Mod 100 = 0 Then
        myPercent = CInt(10 + Math.Floor(CDbl(myRowIndex) / CDbl(myNumberOfRows) * 80))
        myStepMessage = m_ExportLinesStepMessage.Replace("$x", CStr(myRowIndex + 1))
        myStepMessage = myStepMessage.Replace("$y", CStr(Math.Min(myRowIndex + 100, myNumberOfRows)))
        If Not RaiseProcessingStep(myPercent, myStepMessage) Then Return False
      End If

      myColumnIndex = -1
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          myColumnIndex += 1
          m_ExportCurrentAction = "Lecture Donnée=" & CStr(myRowIndex) & " " & CStr(colIndex)
          Dim myDataRow As DataRow = m_PrintingDataTable.Rows(myRowIndex)
          myCellValue = GetDataTableValue(myDataRow, colIndex)
          ' Data row i goes to zero-based row 3 + i, which is sheet row 4 + i and matches the
          ' ranges formatted above.
          myCell = p_Sheet.getCellByPosition(myColumnIndex, myRowResultCurrentIndex + myRowIndex)
          ' Nulls become empty text, and dates follow the same MinDate and ExportFormat rules as
          ' the Excel export.
          If IsDBNull(myCellValue) Then
            myCell.[String] = ""
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Date Then
            If IsDate(myCellValue) Then
              myPeriod = CDate(myCellValue)
              If myPeriod = myColumnStyle.MinDate Then
                myCell.[String] = ""
              ElseIf Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
                myCell.Value = myPeriod
              Else
                myCellValue = Format(myPeriod, myColumnStyle.Format)
                myCell.[String] = CStr(myCellValue)
              End If
            Else
              myCell.[String] = ""
            End If
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.MinTimeSpan Then
            ' Minutes are written only when the value parses as a whole number, percents when it
            ' parses as a number; otherwise the cell stays empty. 90 minutes becomes 0.0625, and
            ' 12.5 percent becomes 0.125.
            If Integer.TryParse(CStr(myCellValue), myIntValue) Then
              myCell.Value = myIntValue / 1440
            End If
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Boolean Then
            myCell.Value = CBool(myCellValue)
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Pourcent Then
            If Double.TryParse(CStr(myCellValue), myDoubleValue) Then
              myCell.Value = myDoubleValue / 100
            End If
          ElseIf myColumnStyle.ColumnType = 0 Then
            myCell.[String] = CStr(myCellValue)
          Else
            myCell.Value = myCellValue
          End If
        End If
      Next
    Next

    m_ExportCurrentAction = "Bordures"
    ' The border struct built above is applied to the whole data block at once.
    myRangeText = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, 1, myLastRowIndex, myLastColumnIndex)
    myCellRange = p_Sheet.getCellRangeByName(myRangeText)
    myCellRange.TableBorder = myDataBorder

    If m_ExportAutoFitRows <> 0 Then
      myColumnIndex = -1
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          myColumnIndex += 1
          m_ExportCurrentAction = "Largeur auto Colonne=" & CStr(colIndex)
          ' OptimalWidth fits each exported column over all its rows; ExportAutoFitRows only
          ' decides whether fitting happens at all.
          myColumns.getByIndex(myColumnIndex).OptimalWidth = True
        End If
      Next
    End If

    myCellRange = Nothing
    myCell = Nothing
    Return True
  End Function

  Private Function GetOpenOfficeNumberFormat(ByVal p_Document As Object, ByVal p_Format As String) As Integer
    ' Remembers the last format and its key, so asking twice in a row for the same format skips
    ' the document lookup. A format the document does not know is added, and if adding fails the
    ' key is -1.
    Static lastFormatKey As Integer = -1
    Static lastFormat As String = ""

    If p_Format = lastFormat Then
      Return lastFormatKey
    Else
      lastFormat = p_Format
      lastFormatKey = CInt(p_Document.NumberFormats.queryKey(p_Format, p_Document.CharLocale, False))
      If lastFormatKey = -1 Then
        Try
          lastFormatKey = CInt(p_Document.NumberFormats.addNew(p_Format, p_Document.CharLocale))
        Catch
          lastFormatKey = -1
        End Try
      End If
      Return lastFormatKey
    End If
  End Function

  Public Shared Function f_OpenOffice_Color_to_Integer(ByVal Color As Color) As Integer
    ' Packs red, green and blue as two hex digits each into 0xRRGGBB, dropping alpha: (255, 128,
    ' 0) gives &H00FF8000, which is 16744448.
    Dim myR As String = CStr(IIf(Color.R <> 0, Color.R.ToString("X"), "0"))
    Dim myG As String = CStr(IIf(Color.G <> 0, Color.G.ToString("X"), "0"))
    Dim myB As String = CStr(IIf(Color.B <> 0, Color.B.ToString("X"), "0"))
    Return CInt("&H00" & myR.PadLeft(2, "0"c) & myG.PadLeft(2, "0"c) & myB.PadLeft(2, "0"c))
  End Function
#End Region

#Region " Export données de la grille vers OpenXML"

  Public Function ExportOpenXML(ByVal p_Path As String) As Boolean
    ' Writes an .xlsx file through ClosedXML. Returns True on success or cancel, and False on
    ' errors or when there is no source.
    Return ExportOpenXML_Common(0, p_Path)
  End Function

  Private Function ExportOpenXML_Common(ByVal p_ActionNumber As Byte, ByVal p_FileName As String) As Boolean
    Dim excelFile As ClosedXML.Excel.XLWorkbook
    Dim excelSheet As ClosedXML.Excel.IXLWorksheet
    Dim myVSCTL_Titre As String = "VSDataGrid OpenXML"
    Dim myProcessOk As Boolean = False
    Dim myForceQuit As Boolean = False

    m_ExportCurrentAction = "Déclaration variables"
    ' A cancel at the first step, during the data loop or before saving returns True; the Finally
    ' block only restores the cursor.
    If Not RaiseProcessingStep(5, m_ExportStartStepMessage) Then
      myForceQuit = True
      Return True
    ElseIf Not InitDataTable() Then
      Return False
    Else
      Cursor.Current = Cursors.WaitCursor
      m_ExportCurrentAction = "Déclaration OpenXML"
      excelFile = New ClosedXML.Excel.XLWorkbook()
      Try
        m_ExportCurrentAction = "Initialisation OpenXML"
        excelSheet = excelFile.Worksheets.Add("Page1")
        Select Case p_ActionNumber
          Case 0
            If Not ExportOpenXML_Data(excelSheet) Then
              myForceQuit = True
              Return True
            End If
        End Select

        m_ExportCurrentAction = "Enregistrement OpenXML"
        If Not RaiseProcessingStep(95, m_ExportWriteStepMessage) Then
          myForceQuit = True
          Return True
        End If

        ' Any existing file at the path is deleted before saving.
        If File.Exists(p_FileName) Then
          File.Delete(p_FileName)
        End If
        excelFile.SaveAs(p_FileName)
        myProcessOk = True
      Catch ex As System.Exception
        MsgBox("Erreur " & m_ExportCurrentAction & Chr(13) & ex.Message, MsgBoxStyle.Critical, myVSCTL_Titre)
      Finally
        Try
          ' rien
        Catch
        End Try
        Cursor.Current = Cursors.Default
      End Try

      Return myProcessOk
    End If
  End Function

  Private Function ExportOpenXML_Data(ByVal oSheet As ClosedXML.Excel.IXLWorksheet) As Boolean
    Dim myRange As ClosedXML.Excel.IXLRange
    Dim myRowIndex, myNumberOfRows As Integer
    Dim myNumberOfColumns As Integer = 1
    Dim myLastColumnIndex As Integer
    Dim myRowResultCurrentIndex As Integer = 4
    Dim myLastRowIndex As Integer
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myCellRange As String
    Dim myCellValue As Object
    Dim myPercent As Integer
    Dim myStepMessage As String
    Dim myCellIsDate As Boolean = False
    Dim myEnd As Integer

    ' Layout: caption in row 1 in the middle column, report date in row 2, headers in row 4 and
    ' data from row 5, so the last data row is the row count plus 4.
    m_ExportCurrentAction = "Préparation données Début"

    myNumberOfRows = GetRowsCount()
    myLastRowIndex = myNumberOfRows + myRowResultCurrentIndex

    'Largeur de la colonne d'intitulé et de la colonne identifiant la ligne
    myNumberOfColumns = CInt(Math.Ceiling(GetColumnCount() / 2))

    With oSheet.Cell(1, myNumberOfColumns)
      .Value = Me.CaptionText
      .Style.Font.SetBold()
      .Style.Alignment.SetWrapText(False)
      .Style.Alignment.SetHorizontal(ClosedXML.Excel.XLAlignmentHorizontalValues.Center)
    End With

    If Not String.IsNullOrWhiteSpace(m_Date_Rapport) Then
      With oSheet.Cell(2, 1)
        .Value = m_Date_Rapport
        .Style.Font.SetBold()
        .Style.Alignment.SetWrapText(False)
        .Style.Alignment.SetHorizontal(ClosedXML.Excel.XLAlignmentHorizontalValues.Left)
      End With
    End If

    m_ExportCurrentAction = "Libellé colonnes"

    ' Libellés des colonnes
    myNumberOfColumns = 0
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myNumberOfColumns += 1
        oSheet.Cell(myRowResultCurrentIndex, myNumberOfColumns).Value = m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText
      End If
    Next
    myLastColumnIndex = myNumberOfColumns

    m_ExportCurrentAction = "Style colonnes"
    myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex, 1, myRowResultCurrentIndex, myLastColumnIndex)
    myRange = oSheet.Range(myCellRange)
    ' Header row: header back colour, text format, and medium borders both outside and between
    ' cells.
    myRange.Style.Fill.SetBackgroundColor(ClosedXML.Excel.XLColor.FromColor(Me.HeaderBackColor))
    myRange.Style.NumberFormat.SetFormat("@")
    myRange.Style.Border.SetOutsideBorder(ClosedXML.Excel.XLBorderStyleValues.Medium)
    myRange.Style.Border.SetInsideBorder(ClosedXML.Excel.XLBorderStyleValues.Medium)

    ' Format cellules
    myNumberOfColumns = 0
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        myNumberOfColumns += 1
        myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, myNumberOfColumns, myLastRowIndex, myNumberOfColumns)
        myRange = oSheet.Range(myCellRange)
        ' Formats come from GetOpenOfficeFormat, not GetRangeText.
        myRange.Style.NumberFormat.SetFormat(GetOpenOfficeFormat(colIndex, myColumnStyle))
      End If
    Next

    m_ExportCurrentAction = "Préparation données Fin"

    ' Boucle de transfert des données
    For myRowIndex = 0 To myNumberOfRows - 1

      ' Traiter statut de la ligne
      If myRowIndex Mod 100 = 0 Then
        myPercent = CInt(10 + Math.Floor(CDbl(myRowIndex) / CDbl(myNumberOfRows) * 80))
        myStepMessage = m_ExportLinesStepMessage.Replace("$x", CStr(myRowIndex + 1))
        myStepMessage = myStepMessage.Replace("$y", CStr(Math.Min(myRowIndex + 100, myNumberOfRows)))
        If Not RaiseProcessingStep(myPercent, myStepMessage) Then Return False
      End If

      myNumberOfColumns = 0
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          myNumberOfColumns += 1
          ' Values come from GetRangeData, so dates, minute spans, percents and booleans arrive
          ' already converted.
          myCellValue = GetRangeData(myRowIndex, colIndex, myColumnStyle, myCellIsDate)

          ' Mode Date, cellule vide en texte
          If myCellIsDate Then
            ' Empty date cells get text format, so the column's number format does not apply to
            ' them.
            oSheet.Cell(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).Style.NumberFormat.SetFormat("@")
          End If

          ' Enregistrer Valeur
          If IsNumericValue(myCellValue) Then
            ' Same zero rule as the Excel export: zeros stay blank when ExportZeroValueVisible is
            ' off.
            If m_Export_ZeroValueVisible OrElse Not m_Export_ZeroValueVisible AndAlso myCellValue <> 0 Then
              oSheet.Cell(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).SetValue(ClosedXML.Excel.XLCellValue.FromObject(myCellValue))
            End If
          Else
            oSheet.Cell(myRowResultCurrentIndex + myRowIndex + 1, myNumberOfColumns).SetValue(ClosedXML.Excel.XLCellValue.FromObject(myCellValue))
          End If
        End If
      Next

    Next

    m_ExportCurrentAction = "Bordures"

    myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, 1, myLastRowIndex, myLastColumnIndex)
    myRange = oSheet.Range(myCellRange)
    ' A medium border goes around the data. With a solid grid line style, hair lines go between
    ' cells when there are several rows, and thin right borders go on exported columns when there
    ' are several columns.
    myRange.Style.Border.SetOutsideBorder(ClosedXML.Excel.XLBorderStyleValues.Medium)

    If m_PrintingDataTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
      If myNumberOfRows > 1 Then
        myRange.Style.Border.SetInsideBorder(ClosedXML.Excel.XLBorderStyleValues.Hair)
      End If
      If myLastColumnIndex > 1 Then
        myNumberOfColumns = 0
        ' The loop stops one short of the last column style, so that style gets no right border
        ' here.
        For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 2
          myColumnStyle = GetColumnStyleExportVisible(colIndex)
          If Not myColumnStyle Is Nothing Then
            myNumberOfColumns += 1
            myCellRange = f_Excel_GetRangeText(myRowResultCurrentIndex + 1, myNumberOfColumns, myLastRowIndex, myNumberOfColumns)
            myRange = oSheet.Range(myCellRange)
            myRange.Style.Border.SetRightBorder(ClosedXML.Excel.XLBorderStyleValues.Thin)
          End If
        Next
      End If
    End If

    If m_ExportAutoFitRows <> 0 Then
      ' With ExportAutoFitRows = 50 and more rows, widths are fitted on rows 1 to 53: caption,
      ' date, the empty row 3, headers and the first 49 data rows.
      myEnd = myRowResultCurrentIndex + m_ExportAutoFitRows - 1
      myNumberOfColumns = 0
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          m_ExportCurrentAction = "Largeur auto Colonne=" & CStr(colIndex)
          myNumberOfColumns += 1
          If m_ExportAutoFitRows = -1 OrElse myNumberOfRows <= m_ExportAutoFitRows Then
            oSheet.Cell(1, myNumberOfColumns).WorksheetColumn().AdjustToContents()
          Else
            oSheet.Cell(1, myNumberOfColumns).WorksheetColumn().AdjustToContents(1, myEnd)
          End If
        End If
      Next
    End If

    myRange = Nothing
    Return True
  End Function

#End Region

#Region " Export données de la grille vers fichier CSV"

  Public Function ExportCSV(ByVal p_Path As String, ByVal p_Separator As String) As Boolean
    ' Writes the rows to a CSV file with the given separator. The writer is opened here, and
    ' ExportCSV_Common closes it on every path.
    Return ExportCSV_Common(p_Path, New VSCtlCSVStreamWriter(p_Path, p_Separator))
  End Function

  Public Function ExportCSV(ByVal p_Path As String, ByVal p_Separator As String, ByVal p_DecimalPointIsComma As Boolean) As Boolean
    ' p_DecimalPointIsComma is passed on to the writer.
    Return ExportCSV_Common(p_Path, New VSCtlCSVStreamWriter(p_Path, p_Separator, p_DecimalPointIsComma))
  End Function

  Private Function ExportCSV_Common(ByVal p_Path As String, ByRef p_CSVStreamWriter As VSCtlCSVStreamWriter) As Boolean
    Dim itsOk As Boolean = False
    Dim myVSCTL_Titre As String = "VSDataGrid CSV"

    ' Early exits close the writer before returning: a cancel at the first step returns True, and
    ' a missing source returns False.
    If Not RaiseProcessingStep(5, m_ExportStartStepMessage) Then
      p_CSVStreamWriter.Close()
      Return True
    ElseIf Not InitDataTable() Then
      p_CSVStreamWriter.Close()
      Return False
    Else
      Cursor.Current = Cursors.WaitCursor

      Try
        If Not GetDataTableCSV_Data(p_CSVStreamWriter) Then
          Return True
        End If

        If Not RaiseProcessingStep(95, m_ExportWriteStepMessage) Then
          Return True
        End If

        ' Close runs here after every row is written, and in Finally otherwise.
        p_CSVStreamWriter.Close()
        itsOk = True
      Catch ex As System.Exception
        MsgBox("Erreur " & ex.Message, MsgBoxStyle.Critical, myVSCTL_Titre)
      Finally
        If Not itsOk Then
          Try
            p_CSVStreamWriter.Close()
          Catch
          End Try
        End If
        Cursor.Current = Cursors.Default
      End Try

      Return itsOk
    End If
  End Function

  Private Function GetDataTableCSV_Data(ByRef p_CSVStreamWriter As VSCtlCSVStreamWriter) As Boolean
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myRowIndex, myNumberOfRows As Integer
    Dim myCellValue As Object
    Dim intval As Integer
    Dim dblval As Double
    Dim myPeriod As Date
    Dim myPercent As Integer
    Dim myStepMessage As String

    ' When ExportColumnHeaders is on, a header line of exported column titles is written. NewLine
    ' is called before each data row, so the rows follow the header.
    If m_ExportColumnHeaders Then
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        ' we export the headers only for the exported columns
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          p_CSVStreamWriter.AddValue(m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText)
        End If
      Next
    End If

    myNumberOfRows = GetRowsCount()
    For myRowIndex = 0 To myNumberOfRows - 1
      ' Traiter statut de la ligne
      If myRowIndex Mod 100 = 0 Then
        myPercent = CInt(10 + Math.Floor(CDbl(myRowIndex) / CDbl(myNumberOfRows) * 80))
        myStepMessage = m_ExportLinesStepMessage.Replace("$x", CStr(myRowIndex + 1))
        myStepMessage = myStepMessage.Replace("$y", CStr(Math.Min(myRowIndex + 100, myNumberOfRows)))
        If Not RaiseProcessingStep(myPercent, myStepMessage) Then Return False
      End If

      p_CSVStreamWriter.NewLine()
      For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(colIndex)
        If Not myColumnStyle Is Nothing Then
          Dim myDataRow As DataRow = m_PrintingDataTable.Rows(myRowIndex)
          myCellValue = GetDataTableValue(myDataRow, colIndex)
          If IsDBNull(myCellValue) Then
            myCellValue = ""
          End If
          ' Date cells are passed on as Date values, or as empty text for MinDate and for values
          ' that are not dates.
          If myColumnStyle.ColumnType = eTextBoxColumnType.Date Then
            If IsDate(myCellValue) Then
              myPeriod = CDate(myCellValue)
              If myPeriod = myColumnStyle.MinDate Then
                myCellValue = ""
              Else
                myCellValue = myPeriod
              End If
            Else
              myCellValue = ""
            End If
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.MinTimeSpan Then
            ' Minute spans become fractions of a day and percents are divided by 100, as in
            ' GetRangeData; booleans are written as their text.
            Select Case Type.GetTypeCode(myCellValue.GetType())
              Case TypeCode.Int16 To TypeCode.Decimal
                myCellValue = myCellValue / 1440
              Case TypeCode.String
                If Integer.TryParse(CStr(myCellValue), intval) Then
                  myCellValue = intval / 1440
                End If
              Case Else
                If Integer.TryParse(CStr(myCellValue), intval) Then
                  myCellValue = intval / 1440
                End If
            End Select
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Pourcent Then
            Select Case Type.GetTypeCode(myCellValue.GetType())
              Case TypeCode.Int16 To TypeCode.Decimal
                myCellValue = myCellValue / 100
              Case TypeCode.String
                If Double.TryParse(CStr(myCellValue), dblval) Then
                  myCellValue = myCellValue / 100
                End If
              Case Else
                If Double.TryParse(CStr(myCellValue), dblval) Then
                  myCellValue = myCellValue / 100
                End If
            End Select
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Boolean Then
            myCellValue = CBool(myCellValue).ToString
          End If
          p_CSVStreamWriter.AddValue(myCellValue)
        End If
      Next

    Next

    Return True

  End Function

#End Region

#Region " Export métier"
  Public Function ExportVMCColumns() As List(Of String)
    Dim myVMCColumns As New List(Of String)
    Dim colTitle, colType As String
    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim NbLibelleColonnes As Integer = 1
    ' Builds one definition per exported column: C for strings, N for integers, N or P followed by
    ' the decimal digits in hex for decimals and percents (12 digits give NC), D plus any
    ' ExportFormat for dates, and B for any other type. Returns an empty list when there is no
    ' source.
    If Not InitDataTable() Then
      Return myVMCColumns
    End If

    NbLibelleColonnes = 0
    For colIndex As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
      myColumnStyle = GetColumnStyleExportVisible(colIndex)
      If Not myColumnStyle Is Nothing Then
        NbLibelleColonnes += 1
        colTitle = m_PrintingDataTableStyle.GridColumnStyles(colIndex).HeaderText
        Select Case myColumnStyle.ColumnType
          Case eTextBoxColumnType.String
            colType = "C"
          Case eTextBoxColumnType.Integer
            colType = "N"
          Case eTextBoxColumnType.Decimal
            colType = "N" & myColumnStyle.DecimalDigits.ToString("X")
          Case eTextBoxColumnType.Pourcent
            colType = "P" & myColumnStyle.DecimalDigits.ToString("X")
          Case eTextBoxColumnType.Date
            If Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
              colType = "D" & myColumnStyle.ExportFormat
            Else
              colType = "D"
            End If
          Case Else
            colType = "B"
        End Select
        myVMCColumns.Add(ExportVMCColumn_GetColumnDef(colTitle, colType))
      End If
    Next
    Return myVMCColumns
  End Function

  Public Function ExportVMCData() As List(Of String)
    Dim myVMCData As New List(Of String)
    If Not InitDataTable() Then
      Return myVMCData
    End If

    Dim myColumnStyle As VSDataGridTextBoxColumn
    Dim myCellValue As Object
    Dim myCellValueString, myLigneMotif As String
    Dim myPeriod As Date
    ' Builds one string per row from the exported cells, each as a length-prefixed field. Cells
    ' are read by MappingName straight from m_PrintingDataTable, in its own row order.
    For RowsIx As Integer = 0 To GetRowsCount() - 1
      myLigneMotif = ""
      For ColumnsIx As Integer = 0 To m_PrintingDataTableStyle.GridColumnStyles.Count - 1
        myColumnStyle = GetColumnStyleExportVisible(ColumnsIx)
        If Not myColumnStyle Is Nothing Then
          myCellValue = m_PrintingDataTable.Rows(RowsIx).Item(m_PrintingDataTableStyle.GridColumnStyles(ColumnsIx).MappingName)
          If IsDBNull(myCellValue) Then
            myCellValueString = ""
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Integer Then
            ' Integers become at least four upper-case hex digits: 255 gives 00FF. Decimals get
            ' DecimalDigits places with '.' as separator, so 3.14159 with 2 digits gives 3.14.
            myCellValueString = CInt(myCellValue).ToString("X4")
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Decimal Then
            myCellValueString = CDbl(myCellValue).ToString("0." & StrDup(myColumnStyle.DecimalDigits, "0"c), System.Globalization.CultureInfo.InvariantCulture)
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Date Then
            If IsDate(myCellValue) Then
              myPeriod = CDate(myCellValue)
              If myPeriod = myColumnStyle.MinDate Then
                myCellValueString = ""
              ElseIf Not String.IsNullOrEmpty(myColumnStyle.ExportFormat) Then
                myCellValueString = CStr(myPeriod)
              Else
                myCellValueString = Format(myPeriod, myColumnStyle.Format)
              End If
            Else
              myCellValueString = ""
            End If
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Pourcent Then
            ' Percents are divided by 100 and written with two decimals in the invariant culture:
            ' 25 gives 0.25.
            myCellValue = myCellValue / 100
            myCellValueString = CDbl(myCellValue).ToString("F", System.Globalization.CultureInfo.InvariantCulture)
          ElseIf myColumnStyle.ColumnType = eTextBoxColumnType.Boolean Then
            myCellValue = CBool(myCellValue)
            myCellValueString = myCellValue.ToString
          Else
            myCellValueString = myCellValue.ToString
          End If
          myLigneMotif += ExportVMCData_GetField(myCellValueString)
        End If
      Next
      myVMCData.Add(myLigneMotif)
    Next
    Return myVMCData
  End Function

  Private Function ExportVMCColumn_GetColumnDef(ByVal p_Titre As String, ByVal p_Type As String) As String
    ' Layout: Separateur and the FormatLongueur text, the title length as four hex digits, the
    ' title, the type length as two hex digits, the type, then Separateur and FormatLongueur
    ' again. A title Nom with type C gives Chr(0), X2, 0003, Nom, 01, C, Chr(0), X2.
    Const Separateur As String = Chr(0)
    Const FormatLongueur As String = "X2"
    Const FormatLongueurTitre As String = "X4"

    Dim myColumn As String = Separateur & FormatLongueur
    myColumn += p_Titre.Length.ToString(FormatLongueurTitre)
    myColumn += p_Titre
    myColumn += p_Type.Length.ToString(FormatLongueur)
    myColumn += p_Type
    myColumn += Separateur
    myColumn += FormatLongueur
    Return myColumn
  End Function

  Private Function ExportVMCData_GetField(ByVal p_ChampValeur As String) As String
    Dim myLongueurString As String
    ' Prefixes a field with its length. Up to 255 characters the length is two hex digits (5 gives
    ' 05, 255 gives FF); longer values get Chr(255) followed by six hex digits, so 300 gives
    ' Chr(255) and 00012C.
    Dim myLongueur As Integer = p_ChampValeur.Length
    If myLongueur > 255 Then
      myLongueurString = Chr(255) & myLongueur.ToString("X6")
    Else
      myLongueurString = ConvertIntToHexString(CUInt(myLongueur), 2)
    End If
    myLongueurString += p_ChampValeur
    Return myLongueurString
  End Function
#End Region

#Region " VSDataGrid Events"

  ''' <summary>
  ''' DoubleClick and DragDrop hide the base events with grid-specific arguments; the mouse and drag
  ''' overrides below raise them.
  ''' </summary>
  Public Shadows Event DoubleClick As VSCellPositionEventHandler
  Public Event BackgroundDoubleClick()
  Public Event BackgroundRightClick As VSCellPositionEventHandler
  Public Event RightClick As VSCellPositionEventHandler
  Public Event LeftClick As VSCellPositionEventHandler
  Public Event ColumnHeaderLeftClick As VSCellPositionEventHandler
  Public Event ColumnHeaderRightClick As VSCellPositionEventHandler
  ''' <summary>
  ''' Raised by the selection methods and by clicks, also when no flag actually changed.
  ''' </summary>
  Public Event SelectionChanged()

  Public Shadows Event DragDrop As VSGridDragEventHandler
  Public Event ColumnMoved As VSGridColumnMovedEventHandler

#End Region

#Region " WinForm Events"
  Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

    ' Each press first disarms any pending drag. Left and right presses are then handled by
    ' hit-test area. Cell clicks skip the base handler, except a plain left single click, and
    ' m_NextIsNotPadding then makes OnMouseUp skip the base handler too.
    m_MinDragSize = Rectangle.Empty
    m_DragStart = Nothing

    If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
      Dim objHitTestInfo As HitTestInfo = HitTest(e.X, e.Y)
      Dim strCellValue As String
      Select Case objHitTestInfo.Type
        Case HitTestType.ColumnHeader
          ' Clicking a header makes that column the type-ahead column.
          FindFirstChar(objHitTestInfo.Column)
          If e.Button = MouseButtons.Left And e.Clicks = 1 Then
            ' Drag Drop

            ' Remember the point where the mouse down occurred. The DragSize indicates
            ' the size that the mouse can move before a drag event should be started.
            m_MinDragSize = New Rectangle(New Point(CInt(e.X - m_DragSize.Width / 2), CInt(e.Y - m_DragSize.Height / 2)), m_DragSize)

            ' Create a VSGridDragEventArgs to remember which row, column, and cell was clicked
            m_DragStart = New VSGridDragEventArgs(Me, objHitTestInfo.Row, objHitTestInfo.Column, objHitTestInfo.Type, "")

            ' A click on a join column header sorts the view on the parent field
            If TableStyles.Item(0).GridColumnStyles.Item(objHitTestInfo.Column).GetType Is GetType(VSDataGridJoinTextBoxColumn) Then
              ' To sort by a join column, a computed column named Relation.Field with the
              ' expression Parent(Relation).Field is added once to the view's table and recorded
              ' for Dispose; sorting on it orders rows by the parent value.
              Dim myJoinColumn As VSDataGridJoinTextBoxColumn = CType(TableStyles.Item(0).GridColumnStyles.Item(objHitTestInfo.Column), VSDataGridJoinTextBoxColumn)
              If DataSource.GetType Is GetType(DataView) Then
                With CType(DataSource, DataView)
                  If .Table.Columns(myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName) Is Nothing Then
                    .Table.Columns.Add(myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName, myJoinColumn.ParentField.DataType, "Parent(" & myJoinColumn.RelationName & ")." & myJoinColumn.ParentField.ColumnName)
                    m_RelationFieldHandlerCreatedColumns.Add(myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName)
                  End If
                  ' Clicking the same join header again toggles the order: ascending becomes DESC
                  ' and DESC becomes ascending. Any other current sort switches to ascending on
                  ' this column.
                  If .Sort.Contains(myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName) Then
                    If Not .Sort.Contains("DESC") Then
                      .Sort = myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName & " DESC"
                    Else
                      .Sort = myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName
                    End If
                  Else
                    .Sort = myJoinColumn.RelationName & "." & myJoinColumn.ParentField.ColumnName
                  End If
                End With
              End If

              ' Returning here skips ColumnHeaderLeftClick and the base mouse-down handler.
              UpdateTableStyles()
              Return
            Else
              RaiseEvent ColumnHeaderLeftClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))
            End If
          ElseIf e.Button = MouseButtons.Right And e.Clicks = 1 Then

            RaiseEvent ColumnHeaderRightClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))

          End If

          m_NextIsNotPadding = False

          MyBase.OnMouseDown(e)

        Case HitTestType.Cell

          FindFirstChar(objHitTestInfo.Column)
          m_NextIsNotPadding = True

          ' The grid's own selection is reset and moved to the clicked cell and row before the
          ' array is updated, and the array grows to cover the row.
          ResetSelection()
          Me.CurrentCell = New DataGridCell(objHitTestInfo.Row, objHitTestInfo.Column)
          MyBase.Select(objHitTestInfo.Row)

          SetMultiRowSelectionToArrayIfNeeded(objHitTestInfo.Row)

          If e.Button = MouseButtons.Left Then
            If e.Clicks = 2 Then
              ' A double-click only moves the anchor and raises DoubleClick; the selection array
              ' is left unchanged.
              firstClickRowSelection = objHitTestInfo.Row

              RaiseEvent DoubleClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))

            ElseIf e.Clicks = 1 Then

              ' Traitement standard du clic : RowSelection
              If multiRowMultiSelection Then
                ' Ctrl toggles the clicked row. Shift with an anchor selects every row between
                ' anchor and click, both included, in either direction: anchor 7 and click 3
                ' selects rows 3 to 7. Shift keeps rows already selected, and a plain click leaves
                ' only this row selected.
                If (ModifierKeys And Keys.Control) = Keys.Control Then
                  m_MultiRowSelection(objHitTestInfo.Row) = Not m_MultiRowSelection(objHitTestInfo.Row)
                ElseIf (ModifierKeys And Keys.Shift) = Keys.Shift _
                    AndAlso firstClickRowSelection > -1 Then
                  'lignes associées au critère shift pour inclure toutes les lignes entre firstClickRowSelection et objHitTestInfo.Row
                  If firstClickRowSelection < objHitTestInfo.Row Then
                    For myIndex As Integer = firstClickRowSelection To objHitTestInfo.Row
                      m_MultiRowSelection(myIndex) = True
                    Next
                  Else
                    For myIndex As Integer = firstClickRowSelection To objHitTestInfo.Row Step -1
                      m_MultiRowSelection(myIndex) = True
                    Next
                  End If
                  Me.Invalidate()
                Else
                  UnSelectAllRows()

                  m_MultiRowSelection(objHitTestInfo.Row) = True
                End If
              End If

              ' Drag Drop

              ' Remember the point where the mouse down occurred. The DragSize indicates
              ' the size that the mouse can move before a drag event should be started.
              m_MinDragSize = New Rectangle(New Point(CInt(e.X - m_DragSize.Width / 2), CInt(e.Y - m_DragSize.Height / 2)), m_DragSize)

              ' Create a VSGridDragEventArgs to remember which row, column, and cell was clicked
              If IsDBNull(MyBase.Item(objHitTestInfo.Row, objHitTestInfo.Column)) Then
                strCellValue = ""
              Else
                strCellValue = MyBase.Item(objHitTestInfo.Row, objHitTestInfo.Column).ToString
              End If
              m_DragStart = New VSGridDragEventArgs(Me, objHitTestInfo.Row, objHitTestInfo.Column, objHitTestInfo.Type, strCellValue)

              ' Every single left click, Shift included, moves the anchor to the clicked row.
              firstClickRowSelection = objHitTestInfo.Row

              MyBase.OnMouseDown(e)

              RaiseEvent LeftClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))
              RaiseEvent SelectionChanged()
            End If
          ElseIf e.Clicks = 1 Then

            ' Traitement standard du clic : RowSelection
            If multiRowMultiSelection AndAlso Not m_MultiRowSelection(objHitTestInfo.Row) Then
              UnSelectAllRows()

              m_MultiRowSelection(objHitTestInfo.Row) = True
            End If

            firstClickRowSelection = objHitTestInfo.Row

            RaiseEvent RightClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))
            RaiseEvent SelectionChanged()
          End If

        Case HitTestType.None

          ' Clicks on empty background turn type-ahead off.
          FindFirstChar(-1)

          If e.Button = MouseButtons.Left And e.Clicks = 2 Then
            m_NextIsNotPadding = True
            RaiseEvent BackgroundDoubleClick()
          ElseIf e.Button = MouseButtons.Right And e.Clicks = 1 Then
            m_NextIsNotPadding = True
            RaiseEvent BackgroundRightClick(Me, New VSCellPositionEventArgs(objHitTestInfo.Row, objHitTestInfo.Column, e.X, e.Y))
          Else
            ' Comportement de clic gauche ordinaire et de contrôle
            m_NextIsNotPadding = False
            MyBase.OnMouseDown(e)
          End If

        Case Else

          FindFirstChar(-1)
          m_NextIsNotPadding = False
          MyBase.OnMouseDown(e)

      End Select
    Else
      m_NextIsNotPadding = False
      MyBase.OnMouseDown(e)
    End If

  End Sub

  Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    ' The base handler is skipped after clicks this grid handled itself, and any armed drag is
    ' dropped on release.
    If Not m_NextIsNotPadding Then
      MyBase.OnMouseUp(e)
    End If
    m_MinDragSize = Rectangle.Empty
    m_DragStart = Nothing
  End Sub

  Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseMove(e)

    ' A drag starts once the left button, pressed on a header or a cell, moves outside the
    ' DragSize rectangle centred on the press point. With a 4 x 4 size and a press at (100, 50)
    ' the rectangle covers x 98 to 101, so moving to x 103 starts the drag.
    If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
      If m_MinDragSize <> Rectangle.Empty Then
        If Not m_MinDragSize.Contains(e.X, e.Y) Then
          ' Remember the Topleft of the WorkingArea so that we can compute the
          ' relative position of the MousePosition.
          m_FormPosition = SystemInformation.WorkingArea.Location

          ' DoDragDrop runs the whole drag before it returns.
          Me.DoDragDrop(m_DragStart, DragDropEffects.All)
        End If
      End If
    End If

  End Sub

  Protected Overrides Sub OnQueryContinueDrag(ByVal e As System.Windows.Forms.QueryContinueDragEventArgs)
    MyBase.OnQueryContinueDrag(e)
    ' Cancel the drag when the mouse leaves the form
    Dim objForm As Form = Me.FindForm

    ' The mouse position, shifted by the working-area origin saved when the drag began, is
    ' compared with the form's desktop bounds; outside them the drag is cancelled and disarmed.
    If (((System.Windows.Forms.Control.MousePosition.X - m_FormPosition.X) < objForm.DesktopBounds.Left) _
      Or ((System.Windows.Forms.Control.MousePosition.X - m_FormPosition.X) > objForm.DesktopBounds.Right) _
      Or ((System.Windows.Forms.Control.MousePosition.Y - m_FormPosition.Y) < objForm.DesktopBounds.Top) _
      Or ((System.Windows.Forms.Control.MousePosition.Y - m_FormPosition.Y) > objForm.DesktopBounds.Bottom)) Then
      e.Action = DragAction.Cancel
      m_MinDragSize = Rectangle.Empty
      m_DragStart = Nothing
    End If
  End Sub

  Protected Overrides Sub OnDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
    MyBase.OnDragOver(e)
    ' Only data carrying VSGridDragEventArgs is accepted, and only as a move.
    If e.Data.GetDataPresent(GetType(VSGridDragEventArgs)) = False Then
      e.Effect = DragDropEffects.None
    Else
      ' Allow the Data to be Moved.
      e.Effect = DragDropEffects.Move
    End If
  End Sub

  Protected Overrides Sub OnDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
    MyBase.OnDragDrop(e)
    If e.Data.GetDataPresent(GetType(VSGridDragEventArgs)) = False Then
      e.Effect = DragDropEffects.None

    Else
      Dim objDragStart As VSGridDragEventArgs = CType(e.Data.GetData(GetType(VSGridDragEventArgs)), VSGridDragEventArgs)

      ' Locate the cell where the drop occurred.
      Dim objDropInfo As VSGridDragEventArgs
      ' e.X and e.Y are screen coordinates; PointToClient turns them into grid coordinates for
      ' HitTest.
      Dim ptScreen As Point = Me.PointToClient(New Point(e.X, e.Y))
      Dim objHitTestInfo As HitTestInfo = HitTest(ptScreen)

      ' Handle the column movement
      If objHitTestInfo.Type = HitTestType.ColumnHeader Then
        ' A header dropped on a header of the same grid moves the column. Header drops coming from
        ' another grid or from a cell do nothing.
        If objDragStart.Grid Is Me AndAlso objDragStart.HitType = HitTestType.ColumnHeader Then
          'objDragStart.Column => column to move
          'objHitTestInfo.Column => column where the one to be moved will move
          MoveColumn(objDragStart.Column, objHitTestInfo.Column, ptScreen.X)
        End If
      Else
        Dim StrCellValue As String
        ' Any other drop reports both start and target through DragDrop, when the effect is Move.
        ' The target carries the cell's text, or empty text for nulls and for places that are not
        ' cells.
        If objHitTestInfo.Type = HitTestType.Cell AndAlso Not IsDBNull(MyBase.Item(objHitTestInfo.Row, objHitTestInfo.Column)) Then
          StrCellValue = CStr(MyBase.Item(objHitTestInfo.Row, objHitTestInfo.Column))
        Else
          StrCellValue = ""
        End If
        ' Create a VSGridDragEventArgs to remember which row, column, and cell the drop happened on.
        objDropInfo = New VSGridDragEventArgs(Me, objHitTestInfo.Row, objHitTestInfo.Column, objHitTestInfo.Type, StrCellValue)
        ' Handle the end of the DragDrop
        If e.Effect = DragDropEffects.Move Then
          RaiseEvent DragDrop(objDragStart, objDropInfo)
        End If
      End If
    End If

  End Sub

  Protected Overrides Sub OnEnter(ByVal e As EventArgs)
    MyBase.OnEnter(e)
    ' Gaining focus turns type-ahead off until a header or cell is clicked.
    m_CurrentFindFieldIndex = -1
  End Sub

  Protected Overrides Sub OnKeyPress(ByVal kpe As KeyPressEventArgs)
    MyBase.OnKeyPress(kpe)
    ' Letters, digits, punctuation and symbols feed the type-ahead search after the base grid has
    ' handled the key; spaces and control keys do not.
    If Char.IsLetterOrDigit(kpe.KeyChar) OrElse Char.IsPunctuation(kpe.KeyChar) OrElse Char.IsSymbol(kpe.KeyChar) Then
      FindCurrentChar(kpe.KeyChar)
    End If
  End Sub
#End Region

#Region " VSDataGrid Handlers"
  Private Sub VSDataGrid_ColumnHeaderLeftClick(ByVal sender As Object, ByVal e As VSCellPositionEventArgs) Handles Me.ColumnHeaderLeftClick
    ' Header clicks refresh every column style.
    UpdateTableStyles()
  End Sub

  Private Sub VSDataGrid_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataSourceChanged
    ' A new data source refreshes the column styles.
    UpdateTableStyles()
  End Sub

  Private Sub VSDataGrid_Navigation(ByVal sender As Object, ByVal e As System.Windows.Forms.NavigateEventArgs) Handles MyBase.Navigate
    ' Navigating to another table clears the selection, since its row indexes belonged to the
    ' previous list.
    UnSelectAllRows()
  End Sub
#End Region

End Class
