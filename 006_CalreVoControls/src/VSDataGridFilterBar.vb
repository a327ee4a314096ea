' Builds a strip of filter text boxes that sits directly above a VSDataGrid, with one box for each
' VSDataGridTextBoxColumn in the grid's first table style, and keeps the boxes aligned with their
' columns. Assigning DataGrid unhooks the previous grid and rebuilds the boxes through SetupBoxes
' and FinishSetup. Those routines also subscribe to the grid's Resize and ColumnMoved events and
' to each text column's LocationChanged and WidthChanged events, so later layout changes move the
' boxes. Typing marks the text as changed, and validating a box (or each key-up on string boxes
' when KeySensitive is on) runs UpdateFilter, which ANDs every box's own filter into m_Filter.
' FilterChanged is raised only when that combined string differs from before; the cmt button
' clears every box in one step.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

Public Class VSDataGridFilterBar
    Inherits System.Windows.Forms.UserControl

    Const btnCaption As String = " (?)"

    Private m_DataGrid As VSDataGrid
    ''' <summary>
    ''' Indexed by the column's position in the first table style, so slots for columns that are not
    ''' VSDataGridTextBoxColumn stay Nothing; every loop over it must check for Nothing.
    ''' </summary>
    Private m_FilterBoxes() As VSFilterTextBox
    Private m_Filter As String
    Private m_SyntaxError As Boolean
    ''' <summary>
    ''' Set while code writes a box's text, so that the Validated handler does not start a filter
    ''' rebuild in the middle of the write.
    ''' </summary>
    Private m_FilterUpdateFlag As Boolean = False
    ''' <summary>
    ''' Set on every key-up and cleared whenever the filter is rebuilt or the boxes are recreated;
    ''' Validated rebuilds only while it is set, so leaving an untouched box costs nothing.
    ''' </summary>
    Private m_FilterTextChanged As Boolean = False
    Private m_KeySensitive As Boolean = False

    Public Sub New()

        MyBase.New()
        Call InitializeComponent()

        '----- Set Property Defaults ------

        Call Set_Defaults()

    End Sub

    ''' <summary>
    ''' Raised only when the combined filter string really changes, either from UpdateFilter or from
    ''' the cmt click.
    ''' </summary>
    Public Event FilterChanged()

    Private Sub Set_Defaults()

        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                ControlStyles.DoubleBuffer Or _
                ControlStyles.UserPaint, True)

        Height = 24
        ' ReDim to -1 gives an empty array rather than Nothing, so GetUpperBound(0) returns -1 and
        ' the loops over the boxes run zero times.
        ReDim m_FilterBoxes(-1)
        m_Filter = ""
        m_SyntaxError = False

    End Sub

    <DefaultValue(GetType(VSDataGrid), Nothing)> _
    Public Property DataGrid() As VSDataGrid
        Set(ByVal Value As VSDataGrid)

            ' Handlers are removed only when a different grid is assigned. Reassigning the same
            ' grid still reaches FinishSetup, which removes each handler before adding it, so no
            ' handler ends up subscribed twice.
            If m_DataGrid IsNot Value Then
                DetachGrid()
            End If
            m_DataGrid = Value
            If Value Is Nothing Then
                ClearBoxes()
            Else
                SetupBoxes()
            End If

        End Set
        Get
            Return m_DataGrid
        End Get
    End Property

    ''' <summary>
    ''' Empty when no box has text, and also when any box failed to build its filter.
    ''' </summary>
    ReadOnly Property Filter() As String
        Get
            Filter = m_Filter
        End Get
    End Property

    ReadOnly Property SyntaxError() As Boolean
        Get
            SyntaxError = m_SyntaxError
        End Get
    End Property

    Private Sub ClearBoxes()

        Dim n As Integer

        ' Each box is unhooked, removed and disposed in that order, so a disposed control can no
        ' longer raise KeyUp or Validated into this bar.
        For n = 0 To m_FilterBoxes.GetUpperBound(0)
            If m_FilterBoxes(n) IsNot Nothing Then
                RemoveHandler m_FilterBoxes(n).KeyUp, AddressOf f_OnBoxKeyUp
                RemoveHandler m_FilterBoxes(n).Validated, AddressOf f_OnBoxValidated
                Controls.Remove(m_FilterBoxes(n))
                m_FilterBoxes(n).Dispose()
                m_FilterBoxes(n) = Nothing
            End If
        Next

        ReDim m_FilterBoxes(-1)
        m_Filter = ""
        m_SyntaxError = False

        m_FilterTextChanged = False

    End Sub

    Private Sub DetachGrid()

        If m_DataGrid Is Nothing Then Return

        RemoveHandler m_DataGrid.Resize, AddressOf f_OnResize
        RemoveHandler m_DataGrid.ColumnMoved, AddressOf f_OnDataGridColumnMoved

        ' Only the first table style's text columns were hooked in Create_TextBox, so only those
        ' columns are unhooked here.
        If m_DataGrid.TableStyles.Count > 0 Then
            For Each DGStyle As DataGridColumnStyle In m_DataGrid.TableStyles(0).GridColumnStyles
                If TypeOf DGStyle Is VSDataGridTextBoxColumn Then
                    Dim Col As VSDataGridTextBoxColumn = DirectCast(DGStyle, VSDataGridTextBoxColumn)
                    RemoveHandler Col.LocationChanged, AddressOf f_OnColumnLocationChanged
                    RemoveHandler Col.WidthChanged, AddressOf f_OnColumnWidthChanged
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' True only when a grid is assigned, it has a table style, and the first style has at least
    ''' one column; the layout and filter routines check this because they index TableStyles(0).
    ''' </summary>
    Private Function DataGridSet() As Boolean

        If DataGrid Is Nothing Then
            Return False
        Else
            If DataGrid.TableStyles.Count = 0 Then
                Return False
            ElseIf DataGrid.TableStyles(0).GridColumnStyles.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    Private Sub SetupBoxes()

        ' Reached only from the DataGrid setter with a non-Nothing grid, which f_OnResize needs
        ' because it reads DataGrid.Width and DataGrid.Top.
        f_OnResize(Me, New EventArgs)

        ' If the new grid has no columns, DataGridSet fails below and this call leaves an empty
        ' bar.
        ClearBoxes()

        If DataGridSet() = True Then
            Call FinishSetup()
        End If

    End Sub

    Private Sub FinishSetup()

        Dim StoredPos As Integer
        ClearBoxes()

        If DataGridSet() = True Then

            Dim Tbl As DataGridTableStyle, DGStyle As DataGridColumnStyle
            Dim n As Integer

            Tbl = DataGrid.TableStyles(0)

            ' One slot for each grid column, so a box's index always equals its column's index.
            ReDim m_FilterBoxes(Tbl.GridColumnStyles.Count - 1)

            StoredPos = 0

            For n = 0 To Tbl.GridColumnStyles.Count - 1
                DGStyle = Tbl.GridColumnStyles(n)
                If TypeOf DGStyle Is VSDataGridTextBoxColumn Then
                    Create_TextBox(n, DirectCast(DGStyle, VSDataGridTextBoxColumn), StoredPos)
                End If
                ' Widths of all columns are added, text columns or not, so each box starts at its
                ' column's x offset. For example, widths 80 and 50 put the first three boxes at 2,
                ' 82 and 132 once Create_TextBox adds its 2-pixel offset.
                StoredPos += DGStyle.Width
            Next

            m_Filter = ""
            m_SyntaxError = False

            m_FilterTextChanged = False

            ' Removing before adding keeps exactly one subscription each time FinishSetup runs
            ' again, for example from Refresh.
            RemoveHandler DataGrid.Resize, AddressOf f_OnResize
            RemoveHandler DataGrid.ColumnMoved, AddressOf f_OnDataGridColumnMoved
            AddHandler DataGrid.Resize, AddressOf f_OnResize
            AddHandler DataGrid.ColumnMoved, AddressOf f_OnDataGridColumnMoved

        End If

    End Sub

    Private Sub Create_TextBox(ByVal Index As Integer, ByVal GridCol As VSDataGridTextBoxColumn, _
                ByVal Left As Integer)

        m_FilterBoxes(Index) = New VSFilterTextBox
        With m_FilterBoxes(Index)
            .ColumnName = GridCol.MappingName
            .ColumnType = CType(GridCol.ColumnType, eFilterTextBoxColumnType)
            ' The box sits 2 pixels right of its column and is 1 pixel narrower than it; every
            ' relayout handler below repeats the same arithmetic.
            .Left = Left + 2
            .Top = 2
            .Width = GridCol.Width - 1
            .BoxWidth = .Width
            .Height = Height
            .Autoscaling = False
            .MinDate = GridCol.MinDate
            ' A box is hidden when its column hides either the filter or the values, but it is
            ' still created so that indexes stay aligned.
            .Visible = GridCol.FilterVisible AndAlso GridCol.ValueVisible
            ' This is an exact type check, so only a VSDataGridJoinTextBoxColumn itself passes its
            ' relation name and parent column name to the box.
            If GridCol.GetType Is GetType(VSDataGridJoinTextBoxColumn) Then
                m_FilterBoxes(Index).SetRelation(CType(GridCol, VSDataGridJoinTextBoxColumn).RelationName, CType(GridCol, VSDataGridJoinTextBoxColumn).ParentField.ColumnName)
            End If
        End With

        AddHandler m_FilterBoxes(Index).KeyUp, AddressOf f_OnBoxKeyUp
        AddHandler m_FilterBoxes(Index).Validated, AddressOf f_OnBoxValidated

        Controls.Add(m_FilterBoxes(Index))
        RemoveHandler GridCol.LocationChanged, AddressOf f_OnColumnLocationChanged
        RemoveHandler GridCol.WidthChanged, AddressOf f_OnColumnWidthChanged
        AddHandler GridCol.LocationChanged, AddressOf f_OnColumnLocationChanged
        AddHandler GridCol.WidthChanged, AddressOf f_OnColumnWidthChanged

    End Sub

    ''' <summary>
    ''' Validates only string-typed boxes and reports whether it did, so live key-up filtering
    ''' applies only to string columns.
    ''' </summary>
    Private Function CheckValid(ByVal obj As Object) As Boolean

        Dim Box As VSFilterTextBox
        Dim Checked As Boolean

        Checked = False

        If TypeOf obj Is VSFilterTextBox Then
            Box = DirectCast(obj, VSFilterTextBox)
            If Box.ColumnType = eFilterTextBoxColumnType.String Then
                Box.Validate()
                Checked = True
            End If
        End If

        Return Checked

    End Function

    ''' <summary>
    ''' Rebuilds m_Filter from scratch. Each non-empty box must build its filter successfully; a
    ''' single failure sets m_SyntaxError and leaves m_Filter empty.
    ''' </summary>
    Private Sub UpdateFilter()

        Dim Tbl As DataGridTableStyle
        Dim n As Integer

        Dim PreviousFilter As String
        PreviousFilter = m_Filter

        Dim FilterParts As New List(Of String)

        m_Filter = ""
        m_SyntaxError = False

        m_FilterTextChanged = False

        If DataGridSet() = True Then

            Tbl = DataGrid.TableStyles(0)

            For n = 0 To Tbl.GridColumnStyles.Count - 1

                If TypeOf Tbl.GridColumnStyles(n) Is VSDataGridTextBoxColumn Then
                    If m_FilterBoxes(n).BoxText.Length > 0 Then
                        If m_FilterBoxes(n).BuildFilter() = True Then
                            If m_FilterBoxes(n).Filter.Length > 0 Then
                                FilterParts.Add(m_FilterBoxes(n).Filter)
                            End If
                        Else
                            m_SyntaxError = True
                        End If
                    End If
                End If

            Next

            If Not m_SyntaxError Then

                If FilterParts.Count > 1 Then
                    ' Parts are wrapped and ANDed, so parts A and B give "(A) AND (B)", while a
                    ' single part is used unwrapped.
                    m_Filter = "(" & String.Join(") AND (", FilterParts.ToArray()) & ")"
                ElseIf FilterParts.Count = 1 Then
                    m_Filter = FilterParts.Item(0)
                End If

            End If

            ' The grid's columns are refreshed on every rebuild, whether or not the filter
            ' changed.
            DataGrid.Refresh_Columns()


            ' Compared with the value saved at entry, so edits that yield the same expression do
            ' not notify listeners.
            If PreviousFilter <> m_Filter Then
                RaiseEvent FilterChanged()
            End If

        End If

    End Sub


    ''' <summary>
    ''' Besides repainting, recreates every box from the current columns, which discards the typed
    ''' text and empties m_Filter without raising FilterChanged.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        FinishSetup()
    End Sub

    Private Sub f_OnBoxKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        m_FilterTextChanged = True

        ' With KeySensitive on, string boxes rebuild the filter on every key release instead of
        ' waiting for validation.
        If m_KeySensitive Then
            If CheckValid(sender) = True Then
                UpdateFilter()
            End If
        End If

    End Sub

    Private Sub f_OnBoxValidated(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Skips the rebuild while code is setting text, and also when nothing has been typed since
        ' the last rebuild.
        If m_FilterUpdateFlag = False Then
            If m_FilterTextChanged = True Then
                UpdateFilter()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the bar exactly as wide as the grid and 23 pixels tall, placed directly above it, with
    ''' the 20-pixel cmt control at its right edge.
    ''' </summary>
    Private Sub f_OnResize(ByVal sender As Object, ByVal e As System.EventArgs)

        Width = DataGrid.Width
        Height = 23
        Top = DataGrid.Top - Height
        Left = DataGrid.Left
        cmt.Width = 20
        cmt.Height = 20
        cmt.Top = 2
        cmt.Left = Width - 20

    End Sub

    ''' <summary>
    ''' Reorders the boxes to match a column moved from ColumnIndex to NewIndex. The moved box is
    ''' placed just before position NewIndex when it moves left, or just after it when it moves
    ''' right, and it is skipped at its old slot. For example, boxes A,B,C,D become A,D,B,C when
    ''' index 3 moves to 1, and B,C,A,D when index 0 moves to 2.
    ''' </summary>
    Public Sub f_OnDataGridColumnMoved(ByVal Sender As Object, ByVal e As VSGridColumnMovedEventArgs)

        Dim NewBoxes() As VSFilterTextBox
        Dim NewIndex As Integer = -1

        If DataGridSet() Then
            ReDim NewBoxes(DataGrid.TableStyles(0).GridColumnStyles.Count - 1)
            For n As Integer = 0 To m_FilterBoxes.GetUpperBound(0)
                If n = e.NewIndex AndAlso e.NewIndex < e.ColumnIndex Then
                    NewIndex += 1
                    NewBoxes(NewIndex) = m_FilterBoxes(e.ColumnIndex)
                End If
                If n <> e.ColumnIndex Then
                    NewIndex += 1
                    NewBoxes(NewIndex) = m_FilterBoxes(n)
                End If
                If n = e.NewIndex AndAlso e.ColumnIndex < e.NewIndex Then
                    NewIndex += 1
                    NewBoxes(NewIndex) = m_FilterBoxes(e.ColumnIndex)
                End If
            Next
            ' TabIndex follows the new position so that tabbing still runs left to right.
            For n As Integer = 0 To newboxes.GetUpperBound(0)
                If newboxes(n) IsNot Nothing Then
                    newboxes(n).TabIndex = n
                End If
            Next
            m_FilterBoxes = NewBoxes
            ' A full relayout from the first column places every box for the new column order.
            f_OnColumnWidthChanged(Me, New System.EventArgs) ' Just to get things squared up a little

        End If
    End Sub


    ''' <summary>
    ''' Anchors on the moved column's reported Left and walks outward from it. Columns to the left
    ''' subtract their width before being placed, and columns to the right are placed before their
    ''' width is added. For example, e.Left 100 and a left neighbour of width 60 put that
    ''' neighbour's box at 42.
    ''' </summary>
    Public Sub f_OnColumnLocationChanged(ByVal Sender As Object, ByVal e As VSGridColumnMovedEventArgs)


        If DataGridSet() Then
            Try
                Dim Tbl As DataGridTableStyle
                Dim DGStyle As DataGridColumnStyle
                Dim n As Integer

                Tbl = DataGrid.TableStyles(0)
                Dim Box As VSFilterTextBox
                Dim thisLeft As Integer

                Box = m_FilterBoxes(e.ColumnIndex)
                Box.Left = e.Left + 2
                ' Sender is read late-bound here, so it must expose a Width member.
                Box.Width = Sender.Width - 1
                Box.BoxWidth = Box.Width

                thisLeft = e.Left

                For n = e.ColumnIndex - 1 To 0 Step -1
                    DGStyle = Tbl.GridColumnStyles(n)
                    thisLeft -= DGStyle.Width
                    If TypeOf DGStyle Is VSDataGridTextBoxColumn Then
                        Box = m_FilterBoxes(n)
                        Box.Left = thisLeft + 2
                        Box.Width = DGStyle.Width - 1
                        Box.BoxWidth = Box.Width
                    End If
                Next

                thisLeft = CInt(e.Left + Sender.Width)

                For n = e.ColumnIndex + 1 To Tbl.GridColumnStyles.Count - 1
                    DGStyle = Tbl.GridColumnStyles(n)
                    If TypeOf DGStyle Is VSDataGridTextBoxColumn Then
                        Box = m_FilterBoxes(n)
                        Box.Left = thisLeft + 2
                        Box.Width = DGStyle.Width - 1
                        Box.BoxWidth = Box.Width
                    End If
                    thisLeft += DGStyle.Width
                Next
            Catch ex As Exception
            End Try
        End If

    End Sub

    Public Sub f_OnColumnWidthChanged(ByVal sender As Object, ByVal e As EventArgs)

        Width = DataGrid.Width
        Height = 23
        Top = DataGrid.Top - Height
        Left = DataGrid.Left

        If DataGridSet() Then

            Dim DGStyle As DataGridColumnStyle
            Dim Tbl As DataGridTableStyle
            Dim n As Integer

            Tbl = DataGrid.TableStyles(0)
            Dim Box As VSFilterTextBox
            Dim thisLeft As Integer

            ' Layout starts at the first column's own Left, so the boxes follow the grid's
            ' horizontal position.
            thisLeft = CType(Tbl.GridColumnStyles(0), VSDataGridTextBoxColumn).Left

            For n = 0 To Tbl.GridColumnStyles.Count - 1
                DGStyle = Tbl.GridColumnStyles(n)
                If TypeOf DGStyle Is VSDataGridTextBoxColumn Then
                    Box = m_FilterBoxes(n)
                    Box.Left = thisLeft + 2
                    Box.Width = DGStyle.Width - 1
                    Box.BoxWidth = Box.Width
                    m_FilterBoxes(n).Height = Height
                End If
                ' Non-text columns still advance the running offset, which keeps later boxes under
                ' their own columns.
                thisLeft += DGStyle.Width
            Next
        End If

    End Sub

    Default Public ReadOnly Property FilterText(ByVal Index As Integer) As String
        Get
            ' Indexes out of range and columns without a box return an empty string instead of
            ' throwing.
            If Index >= 0 And Index <= m_FilterBoxes.GetUpperBound(0) AndAlso m_FilterBoxes(Index) IsNot Nothing Then
                Return m_FilterBoxes(Index).BoxText
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writes a box's text without a rebuild and clears the changed flag, so the filter keeps its
    ''' old value until BuildFilter is called.
    ''' </summary>
    Public Sub SetFilterText(ByVal index As Integer, ByVal Text As String)

        If index >= 0 And index <= m_FilterBoxes.GetUpperBound(0) AndAlso m_FilterBoxes(index) IsNot Nothing Then
            m_FilterUpdateFlag = True
            m_FilterBoxes(index).BoxText = Text
            m_FilterUpdateFlag = False
            m_FilterTextChanged = False
        End If

    End Sub

    ''' <summary>
    ''' Passes the value to the box with rebuilds suppressed; unlike SetFilterText, it leaves
    ''' m_FilterTextChanged as it was.
    ''' </summary>
    Public Sub SetDataValue(ByVal index As Integer, ByVal Text As String, Optional ByVal p_EraseIfEquals As Boolean = True)

        If index >= 0 And index <= m_FilterBoxes.GetUpperBound(0) AndAlso m_FilterBoxes(index) IsNot Nothing Then
            m_FilterUpdateFlag = True
            m_FilterBoxes(index).SetDataValue(Text, p_EraseIfEquals)
            m_FilterUpdateFlag = False
        End If

    End Sub


    ''' <summary>
    ''' Public way to force a rebuild, for example after several SetFilterText calls.
    ''' </summary>
    Public Sub BuildFilter()

        UpdateFilter()

    End Sub

    <DefaultValue(GetType(Color), "Gold")> _
    Public Property BtnBackColor() As Color
        Get
            Return cmt.BackColor
        End Get
        Set(ByVal value As Color)
            cmt.BackColor = value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property BtnVisible() As Boolean
        Get
            Return cmt.Visible
        End Get
        Set(ByVal value As Boolean)
            cmt.Visible = value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property KeySensitive() As Boolean
        Get
            Return m_KeySensitive
        End Get
        Set(ByVal value As Boolean)
            m_KeySensitive = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the boxes and the filter directly rather than through UpdateFilter. It leaves
    ''' m_FilterTextChanged set, so the next validation rebuilds from the now-empty boxes, and
    ''' FilterChanged fires only if a filter was active.
    ''' </summary>
    Private Sub cmt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmt.Click

        Dim Temp As String

        Temp = m_Filter

        Dim n As Integer
        For n = 0 To m_FilterBoxes.GetUpperBound(0)
            If m_FilterBoxes(n) IsNot Nothing Then
                m_FilterBoxes(n).BoxText = ""
            End If
        Next

        m_Filter = String.Empty
        m_SyntaxError = False
        m_FilterTextChanged = True

        DataGrid.Refresh_Columns()

        If Temp <> m_Filter Then
            RaiseEvent FilterChanged()
        End If

    End Sub

End Class
