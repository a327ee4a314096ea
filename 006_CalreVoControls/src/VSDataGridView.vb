' A DataGridView subclass that keeps its own data source, filter, column wrapper, selection lists,
' copy and undo helpers and print state alongside the base grid. The constructor first calls
' InitializeProperties and then sets further fields, so any value set in both places ends with the
' later one. Assigning Datasource, DataMember or PermanentFilter calls SetFilter with either the
' filter bar's text or an empty string. PrintGridPage keeps its progress between calls in fields
' (next row, running sums, break values), so the calls for one report must run one after another
' and finish before another report starts. Dispose unhooks handlers and releases what the
' constructor created before calling the base disposal.
Option Explicit On

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.ComponentModel
Imports ClosedXML.Excel
Imports System.Math

Partial Public Class VSDataGridView
  Inherits DataGridView

#Region " Events "
#Region " SortColumn "
  Public Event SortColumn As SortColumnEventHandler
#End Region
#Region " CollerTerminer "
  Public Event CollerTerminer As CollerTerminerEventHandler
#End Region
#End Region
#Region " Declaration de variables "
  ''' <summary>
  ''' Column searched by FindNextRowStartingWith. InitializeProperties sets it to -1, which turns
  ''' the search off.
  ''' </summary>
  Private _FindStringColumn As Integer
#Region " Variable for print "
  ''' <summary>
  ''' Row of the last search match. -1 makes the next search start at row 0.
  ''' </summary>
  Private _FindStringRow As Integer
  ''' <summary>
  ''' Last typed search character, lowered if it is a letter. Typing a different character restarts
  ''' the search from the top.
  ''' </summary>
  Private _FindStringChar As Char
  ''' <summary>
  ''' Print event arguments for the page being laid out, stored at the start of PrintGridPage.
  ''' </summary>
  Private _PrintPageArgs As System.Drawing.Printing.PrintPageEventArgs
  ''' <summary>
  ''' Left edge where printing starts, taken from the X of the point passed to PrintGridPage.
  ''' </summary>
  Private _PrintLeft As Integer = 0
  Private _PrintHeaderRight As Integer = 0
  ''' <summary>
  ''' Vertical print position. PrintGridPage starts it at the passed point's Y and compares it with
  ''' _PrintArea.Bottom to decide when a page is full.
  ''' </summary>
  Private _PrintY As Integer = 0
  ''' <summary>
  ''' Index of the first row of the next page. It is 0 only at the start of a report, which tells
  ''' PrintGridPage to reset the sums and break values.
  ''' </summary>
  Private _PrintNextRow As Integer = 0
  ''' <summary>
  ''' Page counter, reset to 0 when the last page of a report has been printed.
  ''' </summary>
  Private _PrintPageNumber As Integer = 0
  Private _PagePrinting As Boolean = False
  ''' <summary>
  ''' Margin bounds with width and height divided by the zoom, so a zoom below 1 makes the usable
  ''' area larger.
  ''' </summary>
  Private _PrintArea As System.Drawing.Rectangle

#End Region
#Region " Break "
  ''' <summary>
  ''' Per-column subtotals for the current break group, sized to the column count and zeroed at the
  ''' start of a report.
  ''' </summary>
  Private _BreakSums As Double()
  Private _ReportSumPrinted As Boolean = False
  Private _BreakSumPrinted As Boolean = False
  Private _ReportSumText As String = ""
  Private _BreakSumText As String = ""
  Private _BreakMappingName As String = ""
  ''' <summary>
  ''' Break-column value of the group now being printed.
  ''' </summary>
  Private _BreakValue As Object
  ''' <summary>
  ''' Break-column value of the group that just ended, kept so its subtotal can be printed after
  ''' _BreakValue has moved on.
  ''' </summary>
  Private _PreviousBreakValue As Object
  ''' <summary>
  ''' True only while a break mapping name is set and matches a column. PrintGridPage recomputes it
  ''' for each page.
  ''' </summary>
  Private _BreakActive As Boolean = False
  ''' <summary>
  ''' Set when the current page ended because the break value changed, so the page closes with a
  ''' subtotal.
  ''' </summary>
  Private _PageEndedOnBreak As Boolean = False

#End Region
  ''' <summary>
  ''' Per-column grand totals, sized to the column count and zeroed at the start of a report.
  ''' </summary>
  Private _ReportSums As Double()
  Private bgk As String = ""
  Private bgl As String = ""
  Private bgm As String = ""
  Private bgn As String = ""
  Private bgo As Boolean = True
  Private bgp As Integer = -1
  Private bgq As Integer = -1
  Private _Title As String = ""
  Private _SubTitle As String = ""
  Private _Date_Rapport As String = ""
  Private _PrintRowHeaders As Boolean
  Private _TitleFont As Font
  Private _DisplayIndexTable As Integer()
  Private bgx As VSDataGridViewFilterBar
  Private bgy As Integer
  Private _CurrentClickPosition As Drawing.Point
  Private bha As VSDatagridViewHeaderGroupCollection
  Private _DragBox As Rectangle = Rectangle.Empty
  Private _DragSize As Size = SystemInformation.DragSize
  Private _DragEventArgs As VSDataGridViewDragEventArgs = Nothing
  Private _HoveredRow As Integer = -1
  Private bhf As Integer = -1
  Private _ResizingColumn As Boolean
  Private _Groupes As VSDatagridViewHeaderGroupCollection
  ''' <summary>
  ''' Copy state created with the grid. GetCopieEnCours hands it out, and Dispose drops it.
  ''' </summary>
  Private _CopieEnCours As VsDataGridViewCopyCollection
  Private WithEvents _UndoRedo As vsDataGridViewUndoRedoCollection
  ''' <summary>
  ''' Grids linked to this one. Dispose removes this grid's handlers from each of them.
  ''' </summary>
  Private _GrillesAssociees As Collections.Generic.List(Of VSDataGridView)
  Private _AllowUserToChangeEditionMode As Boolean
  Private _ActivateEnhancedCopyMode As Boolean
  Private _AllowGridManageCopyPasteCut As Boolean
  Private _AllowGridManageHeaderRightClick As Boolean
  Private _ActivateColumnSelectionOnClick As Boolean
  Private _PasteInProgress As Boolean
  Private _PermanentFilter As String
  ''' <summary>
  ''' Filter now in effect, exposed read-only through ActualFilter.
  ''' </summary>
  Private _ActualFilter As String
  Private _FilterBar As CalreVo.Controls.VSDataGridViewFilterBar
  ''' <summary>
  ''' The grid's own source reference, separate from the base DataSource property. Its setter
  ''' reapplies the filter and resizes the columns.
  ''' </summary>
  Private _Datasource As Object
  Private _DataMember As String
  ''' <summary>
  ''' Context menu owned by the grid. Its Opening event is wired in the constructor, and Dispose
  ''' disposes it.
  ''' </summary>
  Private WithEvents _ContextMenu As New ContextMenuStrip
  Private _MouseDownGroupe As VSDatagridViewHeaderGroup
  Private bib As Integer
  ' Selected row indices (_SelectedRows), column indices (_SelectedColumns) and cell coordinates (_SelectedCells). Keys come from
  ' ever-increasing counters, so iteration follows the order of selection.
  Private _SelectedRows As SortedList(Of Int32, int32)
  Private _SelectedColumns As SortedList(Of Int32, int32)
  Private _SelectedCells As SortedList(Of Int32, sDataGridViewCellCoordinate)
  ''' <summary>
  ''' Wrapper around the base column collection, returned by the shadowed Columns property.
  ''' </summary>
  Private WithEvents _Columns As VSDataGridViewColumnCollection
  Private WithEvents big As VSDataGridViewColumn
  Private bih As Boolean
  Private bii As Integer
  Private _InMouseDown As Boolean = False
  Private bim As Integer
  Private bin As Integer
  Private bio As Integer
  Private _AutomaticSelectionOnRightClick As Boolean
  Private _DisplayCopyOriginCell, bir As Boolean
  ''' <summary>
  ''' Set True as the first step of Dispose.
  ''' </summary>
  Dim _IsDisposing As Boolean
  Private bit As MouseButtons
  Private _AllowUserToDragCells As Boolean
  Private _AllowUserToDragRowHeaders As Boolean
  Private _AllowDropBetweenRows As Boolean
  Private _ActiveDropBefore As Boolean
  ''' <summary>
  ''' Row-position threshold for choosing drop-before or drop-after. It defaults to 50, and its
  ''' setter only accepts 2 to 98.
  ''' </summary>
  Private _SeuilBasculeBeforeAfter As Short
  Private _LastRightClickCoordinates As sDataGridViewCellCoordinate
  Private _AllowUserToOrderColumns As Boolean
  Private _ShowFrozenSeparationLine As Boolean
  Private _FrozenSeparationLineColor As Color
  Private _FrozenSeparationLineWidth As Short
  Private _DropBeforeLineColor As Color
  Private _DropAfterLineColor As Color
  Private _AllowMultiSelectionByMouseMove As Boolean
  Private _ExportZeroValueVisible As Boolean
  Private _Resizing As Boolean
  Private _ResizingColumnIndex As Integer = -1
  Private _DragColumnIndex As Integer
  Private bkq As Integer = -1
  Private _Export_Sum_Values As Boolean
  Private _DataGridViewSumBar As VSDataGridViewSumBar
  Private _FilterBarIndependante As Boolean
  Private bij As Boolean
  Private bks As Point
#End Region

#Region " Méthodes perso "
  ''' <summary>
  ''' The whole set-up runs inside one Try with an empty Catch, so an exception stops construction
  ''' at the step that threw and no error reaches the caller.
  ''' </summary>
  Public Sub New()
    Try
      InitializeComponent()
      ' Runs before the lines below, so they override some of its values. For example,
      ' ColumnHeadersHeightSizeMode changes from AutoSize to EnableResizing, and the base
      ' AllowUserToOrderColumns changes from True back to False further down.
      InitializeProperties()
      AddHandler EditingControlShowing, AddressOf EditingControlShowingHandler
      AddHandler CellValueChanged, AddressOf CommitCellValueToDataSource
      ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
      ColumnHeadersHeight = 30
      ' The group, undo and copy collections each receive this grid as their owner.
      _Groupes = New VSDatagridViewHeaderGroupCollection(Me)
      _UndoRedo = New vsDataGridViewUndoRedoCollection(Me)
      _CopieEnCours = New VsDataGridViewCopyCollection(Me)
      _PasteInProgress = False
      ' The matching RemoveHandler runs in Dispose, which keeps the scroll bar from calling back
      ' into a disposed grid.
      AddHandler HorizontalScrollBar.Scroll, AddressOf VsDataGridView_Scroll
      _GrillesAssociees = New Collections.Generic.List(Of VSDataGridView)
      _PermanentFilter = String.Empty
      _ActualFilter = String.Empty
      _DataMember = String.Empty
      _SelectedRows = New SortedList(Of Int32, Int32)
      _SelectedColumns = New SortedList(Of Int32, Int32)
      _SelectedCells = New SortedList(Of Int32, sDataGridViewCellCoordinate)
      _Columns = New VSDataGridViewColumnCollection(Me)
      ' Points the wrapper at the base collection, so Columns and MyBase.Columns see the same
      ' columns.
      _Columns.Columns = MyBase.Columns
      bim = 0
      bin = 0
      bio = 0
      _DisplayCopyOriginCell = False
      _AllowGridManageCopyPasteCut = False
      _AllowGridManageHeaderRightClick = True
      _AllowUserToDragCells = False
      _AllowUserToDragRowHeaders = False
      _AllowDropBetweenRows = False
      _PrintRowHeaders = True
      _IsDisposing = False
      _TitleLines = New Collections.Generic.List(Of String)
      ' Read by the OpenOffice export (VSDataGridView.FeuilleOpenOffice.vb).
      _ReportParameterText = ""
      ' Builds the progress text as the progress value, a space, the minimum record number, " - "
      ' and the maximum record number.
      _ProgressBar_ProgressValue_FromRecordCount = _ProgressBar_ProgressValue & " " & gs_RecordNumberMin & " - " & gs_RecordNumberMax
      _Export_Sum_Values = False
      _DataGridViewSumBar = Nothing
      _ResizingColumn = False
      _ActiveDropBefore = False
      ' 50 lies inside the 2 to 98 range that the SeuilBasculeBeforeAfter setter accepts.
      _SeuilBasculeBeforeAfter = 50
      MyBase.AllowUserToOrderColumns = False
      _ShowFrozenSeparationLine = True
      _FrozenSeparationLineWidth = 2
      _FrozenSeparationLineColor = Color.Blue
      InitCursorDragColOK()
      ' Opaque green marks a drop before a row and opaque red marks a drop after it.
      _DropBeforeLineColor = Color.FromArgb(255, 0, 255, 0)
      _DropAfterLineColor = Color.FromArgb(255, 255, 0, 0)
      _AllowMultiSelectionByMouseMove = True
      ' Setting False leaves _AllowMultiSelectionByMouseMove as set just above. Setting True here would clear it.
      AllowDrop = False
      bij = False
      Me.DoubleBuffered = True
      _ExportZeroValueVisible = True
      ' The context menu's Opening event is routed to ContextMenu_Opening for this grid's own menu
      ' handling.
      AddHandler _ContextMenu.Opening, AddressOf ContextMenu_Opening
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Overloads the base Dispose with a parameterless one. Any edit is ended before the source is dropped, and the base
  ''' disposal runs last.
  ''' </summary>
  Public Overloads Sub Dispose()
    ' Set before any other teardown step, so code running during disposal can see that the grid is
    ' going away.
    _IsDisposing = True
    ' Ends any open edit first, so the edit finishes while the data source is still attached.
    If Not CurrentCell Is Nothing Then
      If CurrentCell.IsInEditMode Then
        EndEdit()
      End If
    End If
    ' Goes through the Datasource setter, so SetFilter and AutoSizeColumnWidths run with no source.
    Datasource = Nothing
    _ContextMenu.Dispose()

    ' Groups are cleared before the reference is dropped, so the collection releases its items as
    ' well.
    _Groupes.Clear()
    _Groupes = Nothing
    _CopieEnCours = Nothing
    ' The template was created as a VSDataGridViewRow in InitializeProperties, which is what this
    ' cast relies on.
    DirectCast(Me.RowTemplate, VSDataGridViewRow).Dispose()
    Me.RowTemplate = Nothing
    Dim objGrid As VSDataGridView
    ' Unhooks the association handlers from every linked grid, so they stop calling back into this
    ' grid after it is disposed.
    For Each objGrid In _GrillesAssociees
      RemoveHandler objGrid.AssociationSelectionChanged, AddressOf DeselectionneTout
      RemoveHandler objGrid.AssociationCopyChanged, AddressOf RecupereCopieEnCours
    Next
    _GrillesAssociees.Clear()
    Dim objTemp As Object

    ' Each row is cast to VSDataGridViewRow and disposed. This depends on every row having been
    ' created from the custom row template.
    For Each objTemp In Me.Rows
      DirectCast(objTemp, VSDataGridViewRow).Dispose()
    Next
    ' Me.Columns is the shadowed wrapper, not the base collection.
    Me.Columns.Dispose()
    RemoveHandler EditingControlShowing, AddressOf EditingControlShowingHandler
    RemoveHandler Me.CellValueChanged, AddressOf CommitCellValueToDataSource
    RemoveHandler HorizontalScrollBar.Scroll, AddressOf VsDataGridView_Scroll

    _Datasource = Nothing
    bgx = Nothing

    ' The base disposal runs last, after all the custom state has been released.
    MyBase.Dispose()

  End Sub
  Public Sub InitializeProperties()
    'oct. 2013 - Reproduire les propriétés
    Me.ReadOnly = True
    CellBorderStyle = DataGridViewCellBorderStyle.None
    AutoGenerateColumns = False
    ' Goes through MyBase because SelectionMode is shadowed in this class.
    MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    MultiSelect = True
    AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
    AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
    ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
    AllowUserToResizeRows = False
    AllowUserToResizeColumns = True
    MyBase.AllowUserToOrderColumns = True
    AllowUserToAddRows = False
    AllowUserToDeleteRows = False
    EditMode = DataGridViewEditMode.EditProgrammatically
    DoubleBuffered = True
    _AllowUserToChangeEditionMode = False
    _ActivateEnhancedCopyMode = False
    _TitleFont = Me.Font
    ' -1 turns off the type-ahead search and resets its row and character.
    SetFindStringColumn(-1)

    ' Rows are cloned from this template, which lets the row casts in Dispose and in Rows(index)
    ' succeed.
    RowTemplate = New VSDataGridViewRow()
    TopLeftHeaderCell = New VSDataGridViewTopLeftHeaderCell()
    _ActivateColumnSelectionOnClick = False
  End Sub


#End Region
#Region "Propriétés"
  <Browsable(False)>
  Public Property ExportZeroValueVisible As Boolean
    Get
      Return _ExportZeroValueVisible
    End Get
    Set(ByVal Value As Boolean)
      _ExportZeroValueVisible = Value
    End Set
  End Property
  ''' <summary>
  ''' Turning this on also turns off AllowDrop, while turning it off leaves AllowDrop as it was. The
  ''' AllowDrop setter does the reverse.
  ''' </summary>
  <DefaultValue(True), Description("Active la multi sélection par la souris, mais désactive le drag/drop"), Category("Functionality")> Public Property AllowMultiSelectionByMouseMove() As Boolean
    Get
      Return _AllowMultiSelectionByMouseMove

    End Get
    Set(ByVal Value As Boolean)
      _AllowMultiSelectionByMouseMove = Value
      If Value Then
        Me.AllowDrop = False
      End If
    End Set
  End Property
  <DefaultValue(False), Description("La bar de filtre n'est pas prise en compte par défaut dans le filtre permanent"), Category("Functionality")> Public Property FilterBarIndependante() As Boolean
    Get
      Return _FilterBarIndependante
    End Get
    Set(ByVal Value As Boolean)
      _FilterBarIndependante = Value
    End Set
  End Property

#Region " Proprietes de pinning column "
  ''' <summary>
  ''' Each separation-line setter invalidates the grid so the change is redrawn at once.
  ''' </summary>
  <DefaultValue(False), Description("Affiche une ligne de séparation à la droite des colonnes figées"), Category("Apparence")> Public Property ShowFrozenSeparationLine() As Boolean
    Get
      Return _ShowFrozenSeparationLine
    End Get
    Set(ByVal Value As Boolean)
      _ShowFrozenSeparationLine = Value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(False), Description("Couleur du trait de séparation à la droite des colonnes figées"), Category("Apparence")> Public Property FrozenSeparationLineColor() As Color
    Get
      Return _FrozenSeparationLineColor
    End Get
    Set(ByVal Value As Color)
      _FrozenSeparationLineColor = Value
      Me.Invalidate()
    End Set
  End Property

  <DefaultValue(False), Description("Largeur du trait de séparation à la droite des colonnes figées"), Category("Apparence")> Public Property FrozenSeparationLineWidth() As Short
    Get
      Return _FrozenSeparationLineWidth
    End Get
    Set(ByVal Value As Short)
      _FrozenSeparationLineWidth = Value
      Me.Invalidate()
    End Set
  End Property

  <Description("Largeur du trait de séparation à la droite des colonnes figées"), Category("Apparence")> Public Property DropBeforeLineColor() As Color
    Get
      Return _DropBeforeLineColor
    End Get
    Set(ByVal Value As Color)
      _DropBeforeLineColor = Value
    End Set
  End Property
  <Description("Largeur du trait de séparation à la droite des colonnes figées"), Category("Apparence")> Public Property DropAfterLineColor() As Color
    Get
      Return _DropAfterLineColor
    End Get
    Set(ByVal Value As Color)
      _DropAfterLineColor = Value
    End Set
  End Property
#End Region

#Region " Drag and drop "
  <Description("Active / désactive la gestion du drag des cellules."), Category("Drag and drop"), DefaultValue(False)> Public Property AllowUserToDragCells() As Boolean
    Get
      Return _AllowUserToDragCells
    End Get
    Set(ByVal Value As Boolean)
      _AllowUserToDragCells = Value
    End Set
  End Property

  <Description("Active / désactive la gestion du drag des entetes de ligne."), Category("Drag and drop"), DefaultValue(False)> Public Property AllowUserToDragRowHeaders() As Boolean
    Get
      Return _AllowUserToDragRowHeaders
    End Get
    Set(ByVal Value As Boolean)
      _AllowUserToDragRowHeaders = Value
    End Set
  End Property

  ''' <summary>
  ''' Turning drop on also turns off multi-selection by mouse move, because the two use the same
  ''' mouse gesture.
  ''' </summary>
  <Description("Active / désactive la gestion du drop."), Category("Drag and drop"), DefaultValue(False)> Overloads Property AllowDrop() As Boolean
    Get
      Return MyBase.AllowDrop
    End Get
    Set(ByVal Value As Boolean)
      MyBase.AllowDrop = Value
      If Value Then
        _AllowMultiSelectionByMouseMove = False
      End If
    End Set
  End Property
  <Description("Active / désactive la gestion du drag des entetes de ligne."), Category("Drag and drop"), DefaultValue(False)> Public Property AllowDropBetweenRows() As Boolean
    Get
      Return _AllowDropBetweenRows
    End Get
    Set(ByVal Value As Boolean)
      _AllowDropBetweenRows = Value
    End Set
  End Property

  ''' <summary>
  ''' Stores only this grid's own flag. The base property stays False, as set in the constructor.
  ''' </summary>
  <Description("Active / desactive la gestion des changement d'ordre des colonnes par le drag and drop."), Category("Drag and drop"), DefaultValue(False)> Public Shadows Property AllowUserToOrderColumns() As Boolean
    Get
      Return _AllowUserToOrderColumns
    End Get
    Set(ByVal Value As Boolean)
      _AllowUserToOrderColumns = Value
    End Set
  End Property

#End Region
#Region " Proprietes PRINT "
  <Description("Imprime les entêtes de lignes"), Category("Impression"), DefaultValue("True")> _
      Public Property PrintRowHeaders() As Boolean
    Get
      Return _PrintRowHeaders
    End Get
    Set(ByVal Value As Boolean)
      _PrintRowHeaders = Value
    End Set
  End Property

  <Description("Titre du rapport."), Category("Impression"), DefaultValue("")> _
      Public Property Title() As String
    Get
      Return _Title
    End Get
    Set(ByVal Value As String)
      _Title = Value
    End Set
  End Property
  <Description("Date du rapport."), Category("Impression"), DefaultValue("")> _
        Public Property Date_Rapport() As String
    Get
      Return _Date_Rapport
    End Get
    Set(ByVal Value As String)
      _Date_Rapport = Value
    End Set
  End Property
  <Description("Titre du rapport."), Category("Impression"), DefaultValue("")> _
      Public Property SubTitle() As String
    Get
      Return _SubTitle
    End Get
    Set(ByVal Value As String)
      _SubTitle = Value
    End Set
  End Property

  Public Property Export_Sum_Values() As Boolean
    Get
      Return _Export_Sum_Values
    End Get
    Set(ByVal Value As Boolean)
      _Export_Sum_Values = Value
    End Set
  End Property


  Public Property DataGridViewSumBar As VSDataGridViewSumBar
    Get
      Return _DataGridViewSumBar
    End Get
    Set(ByVal Value As VSDataGridViewSumBar)
      _DataGridViewSumBar = Value
    End Set
  End Property

  <Description("Fonte du titre."), Category("Impression"), DefaultValue("")> _
           Public Property TitleFont() As Font
    Get
      Return _TitleFont
    End Get
    Set(ByVal Value As Font)
      _TitleFont = Value
    End Set
  End Property
  ''' <summary>
  ''' When True, PrintGridPage prints the grand total after the last row of the report.
  ''' </summary>
  <Description("Imprime les totaux."), Category("Impression"), DefaultValue("")> _
        Public Property ReportSumPrinted() As Boolean
    Get
      Return _ReportSumPrinted
    End Get
    Set(ByVal Value As Boolean)
      _ReportSumPrinted = Value
    End Set
  End Property

  ''' <summary>
  ''' When True, PrintGridPage prints a subtotal each time a page ends on a break, and once more for
  ''' the last group.
  ''' </summary>
  <Description("Imprime les sous-totaux par rupture."), Category("Impression"), DefaultValue("")> _
      Public Property BreakSumPrinted() As Boolean
    Get
      Return _BreakSumPrinted
    End Get
    Set(ByVal Value As Boolean)
      _BreakSumPrinted = Value
    End Set
  End Property

  ''' <summary>
  ''' Looked up by name in Columns on each page. A name that matches no column turns break handling
  ''' off.
  ''' </summary>
  <Description("MappingName de la colonne de rupture."), Category("Impression"), DefaultValue("")> _
      Public Property BreakMappingName() As String
    Get
      Return _BreakMappingName
    End Get
    Set(ByVal Value As String)
      _BreakMappingName = Value
    End Set
  End Property

  <Description("Libellé des sous-totaux de rupture."), Category("Impression"), DefaultValue("")> _
      Public Property BreakSumText() As String
    Get
      Return _BreakSumText
    End Get
    Set(ByVal Value As String)
      _BreakSumText = Value
    End Set
  End Property

  <Description("Libellé du total général."), Category("Impression"), DefaultValue("")> _
      Public Property ReportSumText() As String
    Get
      Return _ReportSumText
    End Get
    Set(ByVal Value As String)
      _ReportSumText = Value
    End Set
  End Property

#End Region
  Public ReadOnly Property CurrentClickPosition As Point
    Get
      Return _CurrentClickPosition
    End Get
  End Property
  Public ReadOnly Property LastRightClickCoordinates As sDataGridViewCellCoordinate
    Get
      Return _LastRightClickCoordinates
    End Get
  End Property
  Public ReadOnly Property Groupes As VSDatagridViewHeaderGroupCollection
    Get
      Return _Groupes
    End Get
  End Property
  Friend ReadOnly Property HoveredRow As Integer
    Get
      Return _HoveredRow
    End Get
  End Property
  Friend ReadOnly Property ResizingColumn As Boolean
    Get
      Return _ResizingColumn
    End Get
  End Property

#Region "drop between"
  Public Property ActiveDropBefore As Boolean
    Get
      Return _ActiveDropBefore
    End Get
    Set(value As Boolean)
      _ActiveDropBefore = value
    End Set
  End Property
  ''' <summary>
  ''' Only values from 2 to 98 are stored. Any other value, such as 1 or 99, is ignored and the
  ''' previous threshold stays.
  ''' </summary>
  Public Property SeuilBasculeBeforeAfter As Short
    Get
      Return _SeuilBasculeBeforeAfter
    End Get
    Set(value As Short)
      If value > 1 Then
        If value < 99 Then
          _SeuilBasculeBeforeAfter = value
        End If
      End If
    End Set
  End Property
#End Region

  Public Property AllowUserToChangeEditionMode As Boolean
    Get
      Return _AllowUserToChangeEditionMode
    End Get
    Set(ByVal Value As Boolean)
      _AllowUserToChangeEditionMode = Value
    End Set
  End Property
  Public Property ActivateEnhancedCopyMode As Boolean
    Get
      Return _ActivateEnhancedCopyMode
    End Get
    Set(ByVal Value As Boolean)
      _ActivateEnhancedCopyMode = Value
    End Set
  End Property

  Public Property ActivateColumnSelectionOnClick As Boolean
    Get
      Return _ActivateColumnSelectionOnClick
    End Get
    Set(ByVal Value As Boolean)
      _ActivateColumnSelectionOnClick = Value
    End Set
  End Property
  Public ReadOnly Property PasteInProgress As Boolean
    Get
      Return _PasteInProgress
    End Get
  End Property


  ''' <summary>
  ''' Setting this reapplies the filter at once. With an independent filter bar, SetFilter receives
  ''' an empty string instead of the bar's text.
  ''' </summary>
  Public Property PermanentFilter() As String
    Get
      Return _PermanentFilter
    End Get
    Set(ByVal Value As String)
      _PermanentFilter = Value
      If Not FilterBarIndependante Then
        If Not _FilterBar Is Nothing Then
          Me.SetFilter(_FilterBar.Filter)
        Else
          Me.SetFilter("")
        End If
      Else
        SetFilter("")
      End If

    End Set
  End Property
  Public ReadOnly Property ActualFilter() As String
    Get
      Return _ActualFilter
    End Get
  End Property

  ''' <summary>
  ''' Setting the bar does not reapply the filter. That happens on the next change to Datasource,
  ''' DataMember or PermanentFilter.
  ''' </summary>
  Public Property FilterBar() As VSDataGridViewFilterBar
    Get
      Return _FilterBar
    End Get
    Set(ByVal Value As VSDataGridViewFilterBar)
      _FilterBar = Value
    End Set
  End Property
  ''' <summary>
  ''' Assigning a source reapplies the filter and then calls AutoSizeColumnWidths. Assigning Nothing runs the same
  ''' steps.
  ''' </summary>
  Public Property Datasource As Object
    Get
      Return _Datasource
    End Get
    Set(ByVal Value As Object)
      _Datasource = Value
      If Not _FilterBar Is Nothing Then
        SetFilter(_FilterBar.Filter)
      Else
        Me.SetFilter("")
      End If
      AutoSizeColumnWidths()
    End Set
  End Property
  Public Shadows Property SelectionMode As DataGridViewSelectionMode
    Get
      Return MyBase.SelectionMode
    End Get
    Set(ByVal value As DataGridViewSelectionMode)
      MyBase.SelectionMode = value
    End Set
  End Property
  ''' <summary>
  ''' Typed as Object, so the range checks are late-bound. Values outside 0 to Rows.Count - 1 are
  ''' ignored, and a value that cannot be compared or converted is dropped by the empty Catch.
  ''' </summary>
  Public Shadows Property FirstDisplayedScrollingRowIndex As Object
    Get
      Return MyBase.FirstDisplayedScrollingRowIndex
    End Get
    Set(ByVal value As Object)
      Try
        If value >= 0 Then
          If value < Rows.Count Then
            MyBase.FirstDisplayedScrollingRowIndex = CInt(value)
          End If
        End If
      Catch ex As Exception
      End Try
    End Set
  End Property


  ''' <summary>
  ''' Runs Verifier_MappingName over every column, but only when a source is set.
  ''' </summary>
  Private Sub mappingnameexist()
    If Not _Datasource Is Nothing Then
      Dim objcolumn As VSDataGridViewColumn
      For Each objcolumn In Me.Columns
        Verifier_MappingName(objcolumn)

      Next
    End If
  End Sub
  ''' <summary>
  ''' Finds the source column's data type and copies it into the column's DataColumnType and
  ''' ValueType. Only a DataSet with a non-blank DataMember, a DataTable or a DataView is
  ''' recognised, by exact type, so a class derived from one of these gets no type.
  ''' </summary>
  Private Sub Verifier_MappingName(ByRef col As VSDataGridViewColumn)


    Dim TypeL As Type = Nothing

    Try

      If Not _Datasource Is Nothing Then


        If Not col.DataPropertyName.Trim.Length = 0 Then
          Dim typed As Type = _Datasource.GetType()


          If typed Is GetType(DataSet) Then
            If _DataMember.Trim.Length > 0 Then
              ' A missing table or column throws here, and the empty Catch drops it, leaving the
              ' column unchanged.
              TypeL = DirectCast(_Datasource, DataSet).Tables(_DataMember).Columns(col.DataPropertyName).DataType

            Else
              Return
            End If


          ElseIf typed Is GetType(DataTable) Then
            TypeL = DirectCast(_Datasource, DataTable).Columns(col.DataPropertyName).DataType

          ElseIf typed Is GetType(DataView) Then
            TypeL = DirectCast(_Datasource, DataView).Table.Columns(col.DataPropertyName).DataType
          Else

            TypeL = Nothing

          End If


          If Not TypeL Is Nothing Then
            ' Writes only when the type differs, so repeated checks do not reset ValueType
            ' needlessly.
            If Not col.DataColumnType Is TypeL Then
              col.DataColumnType = TypeL
              col.ValueType = TypeL
            End If
          End If

        End If
      End If

    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' The filter is reapplied only when a source exists and the new member is not blank.
  ''' </summary>
  Public Property DataMember As String
    Get
      Return _DataMember
    End Get
    Set(ByVal Value As String)
      _DataMember = Value
      If Not _Datasource Is Nothing Then
        If _DataMember.Trim.Length > 0 Then
          If Not _FilterBar Is Nothing Then
            SetFilter(_FilterBar.Filter)
          Else
            Me.SetFilter("")
          End If
        End If
      End If
    End Set
  End Property

  Public ReadOnly Property GetCopieEnCours As VsDataGridViewCopyCollection
    Get
      Return _CopieEnCours
    End Get
  End Property

  Public Shadows ReadOnly Property Rows As DataGridViewRowCollection
    Get
      Return MyBase.Rows
    End Get
  End Property
  Public Shadows Property Cursor As Cursor
    Get
      Return MyBase.Cursor
    End Get
    Set(ByVal obj As Cursor)
      MyBase.Cursor = obj
    End Set
  End Property
  ''' <summary>
  ''' Returns Nothing for an index outside the row range instead of throwing. The cast requires
  ''' every row to be a VSDataGridViewRow.
  ''' </summary>
  Public Shadows ReadOnly Property Rows(ByVal p_intRow As Integer) As VSDataGridViewRow
    Get
      If p_intRow > -1 AndAlso p_intRow < MyBase.Rows.Count Then
        Return DirectCast(MyBase.Rows(p_intRow), VSDataGridViewRow)
      Else
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' The getter casts the base template, so the base RowTemplate must be a VSDataGridViewRow.
  ''' </summary>
  Public Shadows Property RowTemplate() As VSDataGridViewRow
    Get
      Return DirectCast(MyBase.RowTemplate, VSDataGridViewRow)
    End Get
    Set(ByVal Value As VSDataGridViewRow)
      MyBase.RowTemplate = Value
    End Set
  End Property

  Public ReadOnly Property CurrentSelectionType() As eDataGridViewTypeSelection
    Get
      Return m_TypeSelection
    End Get
  End Property

  ''' <summary>
  ''' Returns the grid's own list, not a copy, so a change made by the caller changes the grid's
  ''' selection record.
  ''' </summary>
  Public ReadOnly Property CurrentSelectionRows() As SortedList(Of Int32, int32)
    Get
      Return _SelectedRows
    End Get
  End Property


  Public ReadOnly Property CurrentSelectionColumns() As SortedList(Of Int32, int32)
    Get
      Return _SelectedColumns
    End Get
  End Property

  Public ReadOnly Property CurrentSelectionCells() As SortedList(Of Int32, sDataGridViewCellCoordinate)
    Get
      Return _SelectedCells
    End Get
  End Property
  Public ReadOnly Property IsSelectionAvailable() As Boolean
    Get
      Return m_TypeSelection <> eDataGridViewTypeSelection.Aucun
    End Get
  End Property

  Public Shadows ReadOnly Property Columns() As VSDataGridViewColumnCollection
    Get
      Return _Columns
    End Get
  End Property


  Public Property AutomaticSelectionOnRightClick() As Boolean
    Get
      Return _AutomaticSelectionOnRightClick
    End Get
    Set(ByVal Value As Boolean)
      _AutomaticSelectionOnRightClick = Value
    End Set
  End Property
  Public Property DisplayCopyOriginCell() As Boolean
    Get
      Return _DisplayCopyOriginCell

    End Get
    Set(ByVal Value As Boolean)
      _DisplayCopyOriginCell = Value
    End Set
  End Property


  Public Property AllowGridManageCopyPasteCut() As Boolean
    Get
      Return _AllowGridManageCopyPasteCut
    End Get
    Set(ByVal Value As Boolean)
      _AllowGridManageCopyPasteCut = Value
    End Set
  End Property

  Public Property AllowGridManageHeaderRightClick() As Boolean
    Get
      Return _AllowGridManageHeaderRightClick
    End Get
    Set(ByVal Value As Boolean)
      _AllowGridManageHeaderRightClick = Value
    End Set
  End Property

  ''' <summary>
  ''' Adds the widths of the row-header columns when row headers are printed, then the widths of the
  ''' visible grid columns. For example, a 40-wide header plus visible columns of 100 and 120 and a
  ''' hidden 80 gives 260.
  ''' </summary>
  <Browsable(False)> Public ReadOnly Property AllColumnsWidth() As Integer
    Get
      Dim intLarg As Integer = 0


      If _PrintRowHeaders Then

        Dim col As VSDataGridViewColumn
        For Each col In Me.RowTemplate.HeaderCell.Columns.Values
          intLarg += col.Width
        Next
      End If
      Dim i As Integer
      For i = 0 To Columns.Count - 1
        'Ajout de la référence à la propriété visible de la colonne
        If DirectCast(Columns(i), System.Windows.Forms.DataGridViewColumn).Visible Then
          intLarg += Columns(i).Width
        End If
      Next
      Return intLarg
    End Get
  End Property

  ''' <summary>
  ''' Template row height times the rows per page plus 3. For example, 22 pixels and 30 rows give 22
  ''' × 33 = 726.
  ''' </summary>
  <Browsable(False)> Public ReadOnly Property AllRowsHeight() As Integer
    Get
      Return Me.RowTemplate.Height * (RowCountByPage() + 3)
    End Get
  End Property

#Region " Propriétés spéciales (resizing) "
  ReadOnly Property Resizing() As Boolean
    Get
      Return _Resizing
    End Get
  End Property
#End Region
#End Region

#Region "FindString"
  ''' <summary>
  ''' The match row is reset only when the column changes, while the stored character is always
  ''' reset to a space, so the next key starts a fresh search.
  ''' </summary>
  Private Sub SetFindStringColumn(ByVal Value As Int32)
    If Value <> _FindStringColumn Then
      _FindStringRow = -1
      _FindStringColumn = Value
    End If
    _FindStringChar = " "c
  End Sub
  ''' <summary>
  ''' Finds the next row whose value in column _FindStringColumn starts with the typed character. Letters are
  ''' lowered, so the match ignores case. A column of -1 turns the search off.
  ''' </summary>
  Private Sub FindNextRowStartingWith(ByVal Value As Char)
    If _FindStringColumn <> -1 Then
      If Char.IsLetter(Value) Then
        Value = Char.ToLower(Value)
      End If
      If Value <> _FindStringChar Then
        _FindStringRow = -1
        _FindStringChar = Value
      End If
      ' The search scans from the row after the last match to the end, then wraps to rows before
      ' the last match. For example, with matches at rows 2 and 8 and a last match of 6, pressing
      ' the key gives 8, and pressing it again finds nothing after 8 and wraps to 2.
      Dim intMatch As Int32 = -1
      If _FindStringRow < RowCount - 1 Then
        For i As Int32 = _FindStringRow + 1 To RowCount - 1

          ' DBNull cells are skipped. Other values are compared through their lower-cased text.
          If Not IsDBNull(Item(_FindStringColumn, i).Value) Then
            If Item(_FindStringColumn, i).Value.ToString.ToLower.StartsWith(_FindStringChar) Then
              intMatch = i
              Exit For
            End If
          End If
        Next
      End If
      ' The wrap only happens when the last match is above row 0. A last match of 0 or -1 already
      ' covered the whole table in the first loop.
      If intMatch = -1 AndAlso _FindStringRow > 0 Then
        For i As Int32 = 0 To _FindStringRow - 1
          If Not IsDBNull(Item(_FindStringColumn, i).Value) Then
            If Item(_FindStringColumn, i).Value.ToString.ToLower.StartsWith(_FindStringChar) Then
              intMatch = i
              Exit For
            End If
          End If
        Next
      End If
      If intMatch > -1 Then
        _FindStringRow = intMatch
        ' Marks the matching row as selected but does not move the current cell.
        Rows(intMatch).Selected = True
      End If
    End If
  End Sub
#End Region

#Region "Multi selection "
  ''' <summary>
  ''' Clears the selection of an inclusive range given in either order, skipping indices outside the
  ''' rows. For example, (5, 2) clears rows 2 to 5.
  ''' </summary>
  Private Sub DeselectRowRange(ByVal pi_intDeb As Integer, ByVal pi_intFin As Integer)
    If pi_intDeb < pi_intFin Then
      For i As Int32 = pi_intDeb To pi_intFin
        If i >= 0 AndAlso i < Rows.Count Then
          MyBase.Rows(i).Selected = False
        End If
      Next
    ElseIf pi_intDeb = pi_intFin Then
      If pi_intDeb >= 0 AndAlso pi_intDeb < Rows.Count Then
        MyBase.Rows(pi_intDeb).Selected = False
      End If
    Else
      For i As Int32 = pi_intFin To pi_intDeb
        If i >= 0 AndAlso i < Rows.Count Then
          MyBase.Rows(i).Selected = False
        End If
      Next
    End If
  End Sub
  ''' <summary>
  ''' Selects an inclusive range given in either order, skipping indices outside the rows.
  ''' </summary>
  Private Sub SelectRowRange(ByVal pi_intDeb As Integer, ByVal pi_intFin As Integer)
    If pi_intDeb < pi_intFin Then
      For i As Int32 = pi_intDeb To pi_intFin
        If i >= 0 AndAlso i < Rows.Count Then
          MyBase.Rows(i).Selected = True
        End If
      Next
    ElseIf pi_intDeb = pi_intFin Then
      If pi_intDeb >= 0 AndAlso pi_intDeb < Rows.Count Then
        MyBase.Rows(pi_intDeb).Selected = True
      End If
    Else
      For i As Int32 = pi_intFin To pi_intDeb
        If i >= 0 AndAlso i < Rows.Count Then
          MyBase.Rows(i).Selected = True
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Extends a range selection from the anchor (Debut) to a new end (Nouveau), given the previous
  ''' end (Dernier), changing only the rows whose state differs. For example, with anchor 3,
  ''' previous end 7 and new end 5, rows 6 and 7 are cleared and 3 to 5 stay selected. A new end
  ''' outside the rows does nothing.
  ''' </summary>
  Private Sub ExtendRowRangeSelection(ByVal pi_intIndiceNouveau As Int32, ByVal pi_intIndiceDebutZoneSelectionnee As Int32, ByVal pi_intIndiceDernier As Int32)
    If pi_intIndiceNouveau >= 0 AndAlso pi_intIndiceNouveau < Rows.Count Then
      If pi_intIndiceDebutZoneSelectionnee < pi_intIndiceDernier Then
        'Debut < Dernier 
        If pi_intIndiceNouveau < pi_intIndiceDebutZoneSelectionnee Then
          'Nouveau < Debut < Dernier
          SelectRowRange(pi_intIndiceNouveau, pi_intIndiceDebutZoneSelectionnee - 1)
          ' The selection moved past the anchor, so the part on the old side of the anchor, from
          ' anchor + 1 to the previous end, is cleared.
          DeselectRowRange(pi_intIndiceDebutZoneSelectionnee + 1, pi_intIndiceDernier)
        ElseIf pi_intIndiceNouveau = pi_intIndiceDebutZoneSelectionnee Then
          'Nouveau = Debut < Dernier
          DeselectRowRange(pi_intIndiceDebutZoneSelectionnee + 1, pi_intIndiceDernier)
        ElseIf pi_intIndiceNouveau < pi_intIndiceDernier Then
          'Debut < Nouveau < Dernier
          DeselectRowRange(pi_intIndiceNouveau + 1, pi_intIndiceDernier)
        ElseIf pi_intIndiceNouveau <> pi_intIndiceDernier Then
          'Debut < Dernier < Nouveau 
          SelectRowRange(pi_intIndiceDernier + 1, pi_intIndiceNouveau)
          'Dernier = Nouveau --> pas d'opération
        End If
      ElseIf pi_intIndiceDebutZoneSelectionnee = pi_intIndiceDernier Then
        'Debut = Dernier 
        If pi_intIndiceNouveau < pi_intIndiceDebutZoneSelectionnee Then
          'Nouveau < Debut = Dernier
          SelectRowRange(pi_intIndiceNouveau, pi_intIndiceDebutZoneSelectionnee - 1)
        ElseIf pi_intIndiceNouveau <> pi_intIndiceDebutZoneSelectionnee Then
          'Debut = Dernier < Nouveau 
          SelectRowRange(pi_intIndiceDernier + 1, pi_intIndiceNouveau)
          'Dernier = Nouveau --> pas d'opération
        End If
      Else
        ' Dernier < Debut 
        If pi_intIndiceNouveau > pi_intIndiceDebutZoneSelectionnee Then
          ' Dernier < Debut < Nouveau
          SelectRowRange(pi_intIndiceDebutZoneSelectionnee + 1, pi_intIndiceNouveau)
          ' The selection moved past the anchor the other way, so rows from anchor + 1 to the new
          ' end are selected and rows from the previous end to anchor - 1 are cleared.
          DeselectRowRange(pi_intIndiceDernier, pi_intIndiceDebutZoneSelectionnee - 1)
        ElseIf pi_intIndiceNouveau = pi_intIndiceDebutZoneSelectionnee Then
          ' Dernier < Debut = Nouveau
          DeselectRowRange(pi_intIndiceDebutZoneSelectionnee - 1, pi_intIndiceDernier)
        ElseIf pi_intIndiceNouveau < pi_intIndiceDernier Then
          'Nouveau < Dernier < Debut 
          SelectRowRange(pi_intIndiceNouveau, pi_intIndiceDernier - 1)
        ElseIf pi_intIndiceNouveau <> pi_intIndiceDernier Then
          'Dernier < Nouveau < Debut 
          DeselectRowRange(pi_intIndiceDernier, pi_intIndiceNouveau - 1)
        End If

      End If
    End If
  End Sub

  ''' <summary>
  ''' Two DBNull values count as equal, and DBNull against any other value counts as different.
  ''' Anything else is compared with the late-bound =, so "" against DBNull gives False.
  ''' </summary>
  Private Function BreakValuesEqual(ByVal pi_objVal1 As Object, ByVal pi_objVal2 As Object) As Boolean
    If pi_objVal1 Is System.DBNull.Value And pi_objVal2 Is System.DBNull.Value Then
      Return True
    ElseIf pi_objVal1 Is System.DBNull.Value Or pi_objVal2 Is System.DBNull.Value Then
      Return False
    Else
      Return pi_objVal1 = pi_objVal2
    End If
  End Function
#End Region

#Region "Print"
  ''' <summary>
  ''' Prints one page and is called again for each further page. _PrintNextRow holds the first row of the
  ''' coming page and is 0 only at the start of a report, so state carried in fields links one call
  ''' to the next.
  ''' </summary>
  Private Sub PrintGridPage(ByVal Value As System.Drawing.Printing.PrintPageEventArgs, ByVal m_mouse As Point, ByVal ri As Int32, ByVal first As Boolean, ByVal Zoom_seuil As Single)

    ' The point supplies the starting position and ri the row limit for non-first calls.
    ' Zoom_seuil divides the margin size, so 700 × 1000 margins at 0.5 give a 1400 × 2000 area.
    _PrintPageArgs = Value


    _PrintLeft = m_mouse.X
    _PrintY = m_mouse.Y
    ' _PagePrinting stays True while a page is being laid out and is cleared at the end of this method.
    _PagePrinting = True
    _PageEndedOnBreak = False

    _PrintArea = New Rectangle(
                       _PrintPageArgs.MarginBounds.X,
                       _PrintPageArgs.MarginBounds.Y,
                       CInt(_PrintPageArgs.MarginBounds.Width / Zoom_seuil),
                       CInt(_PrintPageArgs.MarginBounds.Height / Zoom_seuil))


    GetDisplayIndexTable()


    ' Break handling is on only when a break mapping name has been set and names a column.
    _BreakActive = _BreakMappingName.Length > 0
    If _BreakActive AndAlso Columns(_BreakMappingName) Is Nothing Then
      _BreakActive = False
    End If


    ' At the start of a report, both sum arrays are sized to the column count and zeroed, and the
    ' break value is taken from row 0 of the break column.
    If _PrintNextRow = 0 Then
      ReDim _ReportSums(Me.Columns.Count - 1)
      ReDim _BreakSums(Me.Columns.Count - 1)
      Dim i As Int32
      For i = 0 To _ReportSums.GetUpperBound(0)
        _ReportSums(i) = 0
        _BreakSums(i) = 0
      Next i
      If _BreakActive AndAlso RowCount > 0 Then
        _BreakValue = Rows(0)(Columns(_BreakMappingName).Index).Value
      Else
        _BreakValue = ""
      End If
      _PreviousBreakValue = ""
    End If


    PrintHeader(first)

    Dim i2 As Int32
    Dim y As Object

    ' Each page resumes at _PrintNextRow, the row after the last one printed on the previous page.
    For i2 = _PrintNextRow To RowCount - 1
      PrintRow(Rows(i2), i2)
      If CellBorderStyle <> DataGridViewCellBorderStyle.None Then
        PrintSeparatorLine()
      End If


      ' When first is False, the loop stops after row ri - 1 without setting HasMorePages.
      If Not first AndAlso i2 = ri - 1 Then
        Exit For
      End If
      ' Break and page-overflow checks are skipped on the last row, because nothing follows it.
      If i2 < RowCount - 1 Then
        If _BreakActive Then
          y = Rows(i2 + 1)(Columns(_BreakMappingName).Index).Value
          ' A change in the break value after this row ends the page. The old value moves to _PreviousBreakValue
          ' and the next page starts at the following row.
          If Not BreakValuesEqual(_BreakValue, y) Then
            _PageEndedOnBreak = True
            _PreviousBreakValue = _BreakValue
            _BreakValue = y
            Value.HasMorePages = True
            _PrintNextRow = i2 + 1
            Exit For
          End If
        End If
        ' _PrintY is the running vertical position. Once it passes the bottom of the scaled area, the
        ' rest goes to a new page.
        If _PrintY > _PrintArea.Bottom Then
          Value.HasMorePages = True
          _PrintNextRow = i2 + 1
          Exit For
        End If
      End If

    Next


    ' A page that ended on a break closes with the subtotal of the group that just ended.
    If _PageEndedOnBreak AndAlso _BreakSumPrinted Then
      PrintBreakSum()

    End If


    ' With no more pages, the final group's subtotal and the grand total are printed. The next-row
    ' index and page counter are then reset to 0, so the next report starts fresh.
    If Not Value.HasMorePages Then

      If _BreakSumPrinted Then
        _PreviousBreakValue = _BreakValue
        PrintBreakSum()
      End If
      If _ReportSumPrinted Then
        PrintReportSum()
      End If
      _PrintNextRow = 0
      _PrintPageNumber = 0

    End If
    _PagePrinting = False

  End Sub
#End Region


End Class
