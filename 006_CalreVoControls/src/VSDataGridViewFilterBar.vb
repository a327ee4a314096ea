Imports System.ComponentModel

'*******************************************************************************************************
'* DataGridView FilterBar. Provides a filter interface on top of any DG
'*******************************************************************************************************

Partial Public Class VSDataGridViewFilterBar
    Inherits UserControl

#Region "Public Events"
    '*******************************************************************************************************
    'Public Events definition
    '*******************************************************************************************************

    'Filter Change propagation event (part 1). Allows a consumer control to atempt to prevent the
    'filter from being set to a new value

    Public Event FilterChanging As CancelEventHandler

    '*******************************************************************************************************
    'Filter Changed propagation event (part 2). Allows a consumer control to know when a new filter has been set
    'As a side effect, the user interface will be in sync with the actual filter.

    Public Event FilterChanged As EventHandler

#End Region

#Region "Private variables"
    '*******************************************************************************************************
    'Private variables
    '*******************************************************************************************************

    'Array of user-editable filter boxes
    Private FilterTextBox() As VSFilterTextBox

    'Active Filter Setting
    Private mFilter As String

    'Filter Syntax Error flag
    Private mSyntaxError As Boolean

    'Reference to the grid being filtered
    Private mDataGridView As VSDataGridView

    'Embedding handling flag
    Private mInsertionPending As Boolean = False

    'Text Field Edit Flag (Private)
    Private mFilterModified As Boolean = False

    'Force Refresh on keypress
    Private mKeySensitive As Boolean = False

    'Do not fire filter value change event if Data is in memory
    Private mGestion_Entity As Boolean

    ''' <summary>
    ''' Last known text of each box, with the same length and index as FilterTextBox. In
    ''' Gestion_Entity mode it is used to tell whether a box really changed.
    ''' </summary>
    Private m_nb_filtre() As String

#End Region

#Region "Constants"
    '*******************************************************************************************************
    'Constants
    '*******************************************************************************************************
    Private Const RELATION_MEMBER As String = " (?)"

#End Region

#Region "Constructure / Destructor"
    '*******************************************************************************************************
    'Constructor
    '*******************************************************************************************************
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'initialise the component
        InitComponent()
    End Sub

#End Region

#Region "Private Properties"
    '*******************************************************************************************************
    'Private Methods
    '*******************************************************************************************************
    Private Sub InitComponent()
        'Init default UI Configuration
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.Height = 24

        'Init member variables
        ReDim FilterTextBox(-1)
        ReDim m_nb_filtre(-1)
        mFilter = ""
        mSyntaxError = False
        mGestion_Entity = False

    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Setting a grid builds one box per column; setting Nothing removes and disposes every box.
    ''' </summary>
    Public Property DataGridView() As CalreVo.Controls.VSDataGridView
        Get
            Return mDataGridView
        End Get
        Set(ByVal value As CalreVo.Controls.VSDataGridView)
            If mDataGridView IsNot Nothing Then
                RemoveHandler mDataGridView.Resize, AddressOf Form_Resize
                RemoveHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnDataGridColumnMoved
                RemoveHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnColumnWidthChanged
                RemoveHandler mDataGridView.Scroll, AddressOf f_OnScroll
                RemoveHandler mDataGridView.ColumnWidthChanged, AddressOf f_OnColumnWidthChanged
            End If
            mDataGridView = value
            If value Is Nothing Then
                ClearControlObjects()
            Else
                BuildControlObjects()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The last expression built or applied. It is empty or Nothing when no box holds a filter.
    ''' </summary>
    Public ReadOnly Property Filter() As String
        Get
            Return mFilter
        End Get
    End Property

    Public Overloads ReadOnly Property FilterText(ByVal Index As Integer) As String
        Get
            If (Index >= 0 And Index <= FilterTextBox.GetUpperBound(0)) AndAlso FilterTextBox(Index) IsNot Nothing Then
                Return FilterTextBox(Index).BoxText
            Else
                Return ""
            End If
        End Get
    End Property

    Public Sub SetFilterText(ByVal index As Integer, ByVal Text As String)
        If index >= 0 And index <= FilterTextBox.GetUpperBound(0) Then
            If FilterTextBox(index) IsNot Nothing AndAlso FilterTextBox(index).Visible Then
                ' mInsertionPending makes FilterValidated ignore this programmatic change.
                ' m_nb_filtre is kept in step so a later validation does not report it as new. No
                ' filter is rebuilt here; call BuildFilter afterwards. Hidden boxes are left
                ' untouched.
                mInsertionPending = True
                FilterTextBox(index).BoxText = Text
                m_nb_filtre(index) = Text
                mInsertionPending = False
                mFilterModified = False
            End If
        End If
    End Sub

    Public Sub BuildFilter()
        ' In Gestion_Entity mode only FilterChanged is raised. No filter expression is built and
        ' the grid is not filtered by this bar.
        If mGestion_Entity Then
            RaiseEvent FilterChanged(Me, EventArgs.Empty)
        Else
            CheckForNewFilter()
        End If
    End Sub

    Public Property BtnBackColor() As Color
        Get
            Return btn_ClearFilters.BackColor
        End Get
        Set(ByVal value As Color)
            btn_ClearFilters.BackColor = value
        End Set
    End Property

    Public Property BtnVisible() As Boolean
        Get
            Return btn_ClearFilters.Visible
        End Get
        Set(ByVal value As Boolean)
            btn_ClearFilters.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' When True, each key release in a text box rebuilds the filter immediately instead of waiting
    ''' for validation.
    ''' </summary>
    Public Property KeySensitive() As Boolean
        Get
            Return mKeySensitive
        End Get
        Set(ByVal value As Boolean)
            mKeySensitive = value
        End Set
    End Property

    Public ReadOnly Property SyntaxError() As Boolean
        Get
            Return mSyntaxError
        End Get
    End Property

    ''' <summary>
    ''' When True, the bar reports changes through FilterChanged and leaves the filtering to the
    ''' caller.
    ''' </summary>
    Public Property Gestion_Entity() As Boolean
        Get
            Return mGestion_Entity
        End Get
        Set(ByVal value As Boolean)
            mGestion_Entity = value
        End Set
    End Property

#End Region

#Region "Ancillary methods"
    '*******************************************************************************************************
    'Ancillary methods
    '*******************************************************************************************************

    Private Sub ClearControlObjects()
        Dim Index As Integer

        'Unbind all event handlers
        For Index = 0 To FilterTextBox.GetUpperBound(0)
            ' Handlers are detached before the box is disposed, so a disposed box never calls back
            ' into the bar.
            If FilterTextBox(Index) IsNot Nothing Then
                RemoveHandler FilterTextBox(Index).KeyUp, AddressOf FilterKeyUp
                RemoveHandler FilterTextBox(Index).Validated, AddressOf FilterValidated
                Me.Controls.Remove(FilterTextBox(Index))
                FilterTextBox(Index).Dispose()
                FilterTextBox(Index) = Nothing
            End If
        Next
        ' Both arrays are emptied together; they must always have the same length.
        ReDim FilterTextBox(-1)

        ReDim m_nb_filtre(-1)

        mFilter = ""
        mSyntaxError = False
        mFilterModified = False
    End Sub

    Private Function DataGridViewHasAtLeastOneColumn() As Boolean
        Return mDataGridView IsNot Nothing AndAlso mDataGridView.Columns.Count > 0
    End Function

    Private Sub BuildControlObjects()

        'Reset The Control Array
        Call Form_Resize(Me, New EventArgs)
        ' Form_Resize has just set Height to 23, which new boxes copy through Me.Height.
        ClearControlObjects()

        If DataGridViewHasAtLeastOneColumn() Then
            'Init ADO objects
            CreateAtTimeOfBuild()

            If mDataGridView IsNot Nothing Then
                ' The grid is given a reference back to this bar only when at least one column
                ' exists.
                mDataGridView.FilterBar = Me
            End If
        End If
    End Sub

    Private Sub CreateAtTimeOfBuild()
        'If error, prevent the create to avoid a huge explosion
        On Error Resume Next
        Dim i As Integer

        'Reset The Control Array
        ClearControlObjects()

        'Load FilterBar with grid at time of creation
        If DataGridViewHasAtLeastOneColumn() Then
            'Init arrays
            If Not mDataGridView Is Nothing Then
                ReDim FilterTextBox(mDataGridView.Columns.Count - 1)
                ReDim m_nb_filtre(mDataGridView.Columns.Count - 1)
                Dim PosicionAcumulada As Integer = 0
                For i = 0 To mDataGridView.Columns.Count - 1
                    If TypeOf mDataGridView.Columns(i) Is VSDataGridViewColumn Then
                        ' Boxes exist only for VSDataGridViewColumn entries, and they keep the
                        ' grid column index. Other slots stay Nothing, but their widths still
                        ' count toward the position. For example, widths 100 and 80 with a scroll
                        ' offset of 30 put the second box at Left 100 - 30 + 2 = 72.
                        CreateNewFilterBox(i, mDataGridView.Columns(i), PosicionAcumulada - mDataGridView.HorizontalScrollingOffset)
                    End If
                    PosicionAcumulada = PosicionAcumulada + mDataGridView.Columns(i).Width
                Next i
                Form_Resize(Me, New EventArgs)
            End If

            'Reinit status flags
            mFilter = vbNullString
            mSyntaxError = False
            mFilterModified = False

            ' Do the resize unhandling
            RemoveHandler mDataGridView.Resize, AddressOf Form_Resize
            ' Handlers are detached before being attached again, so repeated builds never attach
            ' them twice.
            RemoveHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnDataGridColumnMoved
            RemoveHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnColumnWidthChanged
            AddHandler mDataGridView.Resize, AddressOf Form_Resize
            AddHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnDataGridColumnMoved
            AddHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnColumnWidthChanged
        End If
    End Sub

    Private Sub CreateNewFilterBox(ByVal c As Integer, ByVal col As CalreVo.Controls.VSDataGridViewColumn, ByVal PosicionAcumulada As Integer)
        FilterTextBox(c) = New VSFilterTextBox
        m_nb_filtre(c) = String.Empty
        With FilterTextBox(c)
            .ColumnName = col.DataPropertyName
            .ColumnType = col.ColumnType
            .Left = PosicionAcumulada + 2
            .Top = 2
            .Width = col.Width - 1
            .Height = Me.Height
            .BoxWidth = .Width
            If col.RelationActive Then
                .SetRelation(col.RelationName, col.ColumnRelationName)
            End If
            ' Tag holds the column index. FilterValidated uses it to find this box's last known
            ' text in m_nb_filtre.
            .Tag = c
        End With

        AddHandler FilterTextBox(c).KeyUp, AddressOf FilterKeyUp
        AddHandler FilterTextBox(c).Validated, AddressOf FilterValidated
        Me.Controls.Add(FilterTextBox(c))

        ' These handlers are detached before being attached, so there is exactly one subscription
        ' however many columns are built. Removing a handler that is not attached does nothing.
        RemoveHandler mDataGridView.Scroll, AddressOf f_OnScroll
        RemoveHandler mDataGridView.ColumnWidthChanged, AddressOf f_OnColumnWidthChanged
        RemoveHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnColumnWidthChanged
        AddHandler mDataGridView.Scroll, AddressOf f_OnScroll
        AddHandler mDataGridView.ColumnWidthChanged, AddressOf f_OnColumnWidthChanged
        AddHandler mDataGridView.ColumnDisplayIndexChanged, AddressOf f_OnColumnWidthChanged
    End Sub

    Private Function UpdateFilterCase(ByVal ctlProc As Object) As Boolean
        'No Processing
        Dim ctl As VSFilterTextBox
        UpdateFilterCase = False

        'Text Control
        If TypeOf ctlProc Is VSFilterTextBox Then
            ctl = CType(ctlProc, VSFilterTextBox)

            'Only for text
            If ctl.ColumnType = eFilterTextBoxColumnType.Text Then
                ctl.Validate()
                Return True
            End If
        End If
    End Function

    Private Sub CheckForNewFilter()
        '*******************************************************************************************************
        'Purpose: Perform the current user interface actions that will result in setting
        '         a filter: Reading each filter box, parsing syntax of all fields, assembling
        '         the filter statement, assigning to the linked DataGridView
        '         and firing the Filter Changed event
        'Inputs:  None.
        '*******************************************************************************************************

        Dim Index As Integer
        Dim FilterVerif As String
        Dim liste As System.Collections.Generic.List(Of String) = New Collections.Generic.List(Of String)

        'Remember the previous filter
        FilterVerif = mFilter

        'Reset local variables
        mFilter = vbNullString
        mSyntaxError = False
        mFilterModified = False

        'Only parse something if the Header Cell Array is defined
        If Not DataGridViewHasAtLeastOneColumn() Then
            Exit Sub
        End If

        'Get the NUMBER of columns to look for
        If mDataGridView Is Nothing Then
            Exit Sub
        End If

        'Parse a filter on each column
        For Index = 0 To mDataGridView.Columns.Count - 1
            'If not a valid column, do not proceed
            If TypeOf mDataGridView.Columns(Index) Is VSDataGridViewColumn Then
                If FilterTextBox(Index).BoxText.Length > 0 Then
                    ' A single failing box marks the whole bar in error. In that case no filter is
                    ' composed, no event is raised, the grid keeps its previous filter and mFilter
                    ' stays empty.
                    If FilterTextBox(Index).BuildFilter Then
                        'If we have something, keep it
                        If FilterTextBox(Index).Filter.Length > 0 Then
                            liste.Add(FilterTextBox(Index).Filter)
                        End If
                    Else
                        'If we encounter a syntax error, remember it
                        mSyntaxError = True
                    End If
                End If
            End If
        Next 'Index

        'If there are no syntactic errors, compose the filter expression
        If Not mSyntaxError Then
            'Compose filter expression
            'If more than one filter was created, parenthesize the restriction
            If liste.Count > 0 Then
                ' A single filter is used as is. Several are joined, so "A" and "B" give "( A AND
                ' B )". With none, mFilter stays Nothing.
                If liste.Count = 1 Then
                    mFilter = liste.Item(0)
                Else
                    mFilter = "( " & String.Join(" AND ", liste.ToArray) & " )"
                End If
            End If

            'Only if the filter has actually changed...
            If FilterVerif <> mFilter Then
                'Fire filter changing event advertising that thhe filter has changed
                Dim eCancelEventArgs As CancelEventArgs = New System.ComponentModel.CancelEventArgs
                ' VB string comparison treats Nothing and "" as equal, so going from "" to Nothing
                ' is not reported as a change.
                RaiseEvent FilterChanging(Me, eCancelEventArgs)

                ' When a handler cancels, the grid is not updated and FilterChanged is not raised,
                ' but Filter already returns the new expression.
                If Not eCancelEventArgs.Cancel Then
                    'Report changes to the grid
                    mDataGridView.SetFilter(Filter)

                    'Fire filter changed event
                    RaiseEvent FilterChanged(Me, New EventArgs)
                End If
            End If
        End If
    End Sub

#End Region

#Region "Public Methods"
    '*******************************************************************************************************
    'Public Methods
    '*******************************************************************************************************

    Public Overrides Sub Refresh()
        ' Every box is recreated, so typed text is lost and mFilter is reset. The grid's current
        ' filter is left as it is.
        MyBase.Refresh()

        'Reload our FilterBarproxy
        CreateAtTimeOfBuild()
    End Sub

    Public Sub Clear()
        Dim i As Integer

        'Erase all filter fields
        For i = 0 To FilterTextBox.Length - 1
            SetFilterText(i, String.Empty)
        Next i

        'Erase the filters
        mFilter = String.Empty
    End Sub

    Public Property Filters() As IDictionary(Of Integer, String)
        Get
            Dim retVal As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            For Index As Integer = 0 To FilterTextBox.Length - 1
                retVal.Add(Index, FilterText(Index))
            Next
            Return retVal
        End Get
        Set(ByVal value As IDictionary(Of Integer, String))
            ' The setter is ignored unless the count equals the number of boxes. Keys are read as
            ' 0 to n-1.
            If Not value Is Nothing AndAlso value.Count = FilterTextBox.Length Then
                For Index As Integer = 0 To FilterTextBox.Length - 1
                    SetFilterText(Index, value(Index))
                Next
            End If
        End Set
    End Property

#End Region

#Region "Event Handlers"
    '*******************************************************************************************************
    'Event Handlers
    '*******************************************************************************************************

    'FilterBox Changes Event
    Private Sub FilterKeyUp(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        mFilterModified = True
        'Force Resolve of the filter on keyup to catch to and from
        If mKeySensitive Then
            ' Only text type boxes trigger a rebuild on key release. The rebuild runs even in
            ' Gestion_Entity mode.
            If UpdateFilterCase(Sender) Then
                CheckForNewFilter()
            End If
        End If
    End Sub

    Private Sub FilterValidated(ByVal Sender As Object, ByVal e As EventArgs)

        If Not mInsertionPending Then

            If mGestion_Entity Then
                ' FilterChanged is raised only when the text differs from the last one seen for
                ' this column. In this mode the caller refreshes the grid.
                If (m_nb_filtre(CInt(CType(Sender, VSTextBox).Tag)) <> CType(Sender, VSTextBox).BoxText) Then

                    m_nb_filtre(CInt(CType(Sender, VSTextBox).Tag)) = CType(Sender, VSTextBox).BoxText
                    'RefreshGrid effectuer par le controle appellant
                    RaiseEvent FilterChanged(Me, System.EventArgs.Empty)

                End If
            Else
                CheckForNewFilter()
            End If
        End If
    End Sub
    Private Sub Form_Resize(ByVal Sender As Object, ByVal e As System.EventArgs)
        If Not mDataGridView Is Nothing Then
            ' The bar sits directly above the grid with the same width. For example, a grid Top of
            ' 100 puts the bar at Top 77. The clear button sits at the right edge.
            Me.Width = mDataGridView.Width
            Me.Height = 23
            Me.Top = mDataGridView.Top - Me.Height
            Me.Left = mDataGridView.Left
            Me.btn_ClearFilters.Width = 20
            Me.btn_ClearFilters.Height = 20
            Me.btn_ClearFilters.Top = 2
            Me.btn_ClearFilters.Left = Me.Width - 20
        End If
    End Sub

    Public Sub f_OnDataGridColumnMoved(ByVal Sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
    End Sub

    Public Sub f_OnScroll(ByVal Sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        ScrollGrid()
    End Sub

    Private Sub ScrollGrid()
        Dim ConsumedOffset As Integer
        Dim VisibleOffset As Integer
        Dim column As VSDataGridViewColumn

        'column exist before
        If Not mDataGridView Is Nothing Then
            'Reset
            ConsumedOffset = 0
            VisibleOffset = 0

            'Deduct row headers if needed
            If mDataGridView.RowHeadersVisible Then
                ConsumedOffset = mDataGridView.RowHeadersWidth
            End If

            'Every column contributes its width to the screen offset. The filter boxes
            'are adjusted to be placed in the area that the real columns display.
            For Each column In mDataGridView.getColumnsByDisplayOrder
                If column.Visible = True And column.Frozen = True Then
                    ' Frozen columns do not scroll, so their boxes are laid out from the row
                    ' header edge with no scrolling offset.
                    FilterTextBox(column.Index).Left = ConsumedOffset
                    FilterTextBox(column.Index).Width = mDataGridView.Columns(column.Index).Width - 1
                    FilterTextBox(column.Index).BoxWidth = FilterTextBox(column.Index).Width
                    ConsumedOffset = ConsumedOffset + mDataGridView.Columns(column.Index).Width
                End If
            Next 'column

            VisibleOffset = ConsumedOffset
            For Each column In mDataGridView.getColumnsByDisplayOrder
                ' Visibility is recomputed on every pass: a box shows only when its column is
                ' visible and allows filtering. The checks below may still hide it.
                FilterTextBox(column.Index).Visible = column.FilterVisible AndAlso column.Visible
                If column.Visible = True And column.Frozen = False Then
                    ' Non frozen columns follow the grid's horizontal scroll, so they are shifted
                    ' left by the scrolling offset.
                    FilterTextBox(column.Index).Left = ConsumedOffset - mDataGridView.HorizontalScrollingOffset
                    FilterTextBox(column.Index).BoxWidth = mDataGridView.Columns(column.Index).Width - 1
                    ' A box that has slid partly under the frozen area is clipped at its left
                    ' edge. For example, VisibleOffset 150 and a box at Left 120 with width 99
                    ' gives BoxWidth 69 at Left 150.
                    FilterTextBox(column.Index).Width = FilterTextBox(column.Index).BoxWidth

                    'Stop at offset limit (freezed columns)
                    If FilterTextBox(column.Index).Left <= VisibleOffset Then
                        FilterTextBox(column.Index).BoxWidth -= (VisibleOffset - FilterTextBox(column.Index).Left)
                        FilterTextBox(column.Index).Width = FilterTextBox(column.Index).BoxWidth
                        FilterTextBox(column.Index).Left = VisibleOffset
                    End If

                    'Hide
                    If FilterTextBox(column.Index).Right <= VisibleOffset Then
                        FilterTextBox(column.Index).Visible = False
                    End If

                    ConsumedOffset = ConsumedOffset + mDataGridView.Columns(column.Index).Width
                End If
            Next 'column
        End If

    End Sub

    Public Sub f_OnColumnWidthChanged(ByVal Sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Not mDataGridView Is Nothing Then
            'Force specific vertical dimensions
            Me.Width = mDataGridView.Width
            Me.Height = 23
            Me.Top = mDataGridView.Top - Me.Height
            Me.Left = mDataGridView.Left

            'We cannot have expore filters textboxs without a datagridview and Columns beacause the VSFilterTextBox Column is needed.
            If DataGridViewHasAtLeastOneColumn() Then
                ScrollGrid()
            End If
        End If
    End Sub
#End Region

#Region "Clear  Filters Button"
    Private Sub btn_ClearFilters_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btn_ClearFilters.Click
        Dim Index As Integer
        Dim CancelEventArgs As CancelEventArgs

        'Erase all filter fields
        For Index = 0 To FilterTextBox.GetUpperBound(0)
            ' Every box is cleared, hidden ones included, but m_nb_filtre is not updated. The
            ' events below fire even if no filter was set.
            If FilterTextBox(Index) IsNot Nothing Then
                FilterTextBox(Index).BoxText = ""
            End If
        Next

        'Initialize filter
        mFilter = ""
        mSyntaxError = False
        mFilterModified = True

        'Create Cancel Event Arguments
        CancelEventArgs = New CancelEventArgs

        'Fire filter changing event advertising that thhe filter has changed
        RaiseEvent FilterChanging(Me, CancelEventArgs)

        'If event not cancelled
        If Not CancelEventArgs.Cancel Then
            'Report changes to the grid
            If mDataGridView IsNot Nothing Then
                ' Filter is empty at this point, so the grid is unfiltered.
                mDataGridView.SetFilter(Filter)
            End If

            'Fire filter changed event
            RaiseEvent FilterChanged(Me, New EventArgs)
        End If
    End Sub

#End Region

End Class
