' Handles mouse presses, releases, double-clicks and focus entry for the grid, layering its own
' selection, context menu, column resize and drag logic over the base DataGridView. OnMouseDown
' hit-tests the press and uses the button, the Shift/Ctrl state and SelectionMode to pick a Row,
' Column or Cell selection helper. On a right-click it rebuilds _ContextMenu, whose items all
' share the SelectionMenu handler and differ only by Tag. On a header press it records which
' column a resize applies to. It then prepares drag state in _DragBox, _DragEventArgs,
' _MovingColumnState and _DragColumnCursor. OnMouseUp consumes that state: it rebuilds a resized
' width from _ResizePoint, moves a dragged column's DisplayIndex, starts editing on EditOnSelect
' cells, and then resets the drag state. OnMouseDoubleClick auto-fits a column when its border is
' double-clicked and clears _Resizing, so the release that follows keeps that width.
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Partial Public Class VSDataGridView
    Inherits DataGridView

#Region "Variables privees"

    ' Faire un menu contextuel :
    ' Faire un menu contextuel :

    ' Utilisé pour éliminer un problème de redimensionnement des colonnes.
    Private _ResizePoint As Point

    ''' <summary>
    ''' Built in OnMouseDown only when a movable column header is pressed with column reordering
    ''' allowed, from a capture of that header one pixel wider than the column and
    ''' ColumnHeadersHeight tall, with its hotspot at the top-left corner.
    ''' </summary>
    Private _DragColumnCursor As Cursor
    ''' <summary>
    ''' Only the value 1 is tested, and only by OnMouseUp. It starts at zero and is set to -1 after
    ''' every release handled while bir is False.
    ''' </summary>
    Private _MovingColumnState As Integer

#End Region

#Region "Evenements de la base"

    ''' <summary>
    ''' This handles selection for cells, row and column headers and the blank area. It builds the
    ''' right-click menu and records resize and drag sources. _InMouseDown is True while the non-edit branch
    ''' runs and is cleared on every exit from it.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Assigned once, at the press location, inside the non-edit branch, and reused by every
        ' later test, so all branches judge the same hit even if the grid scrolls while the
        ' selection changes.
        Dim destHitTestInfo As HitTestInfo

        ' True once this handler has changed the selection itself, or when a press on an already
        ' selected cell may start a cell drag. Only while it stays False does the base OnMouseDown
        ' get the press at the end, so the base class cannot collapse a selection built here.
        Dim muselectionMode As Boolean = False

        _InMouseDown = True


        ' The scroll position is captured before any selection or CurrentCell change, because
        ' those changes can scroll the grid; the test near the end compares against these values.
        Dim firstRowIndex As Integer = CInt(FirstDisplayedScrollingRowIndex)
        Dim firstColumnIndex As Integer = FirstDisplayedScrollingColumnIndex

        ' Drag state left by an earlier press is dropped first, so a drag can only come from what
        ' this press sets up further down.
        _DragBox = Rectangle.Empty
        _DragEventArgs = Nothing

        ' Stays Nothing unless one of the right-click branches below creates it; only a
        ' non-Nothing value leads to ContextMenuShow being raised and the menu being shown.
        Dim contextMenuEventArgs As VSDataGridViewContextMenuEventArg = Nothing

            ' When bir is True the press is ignored entirely, and even the base handler does not
            ' run.
            If bir = False Then

                ' While a cell is being edited, the press goes straight to the base class so the
                ' editing control keeps its normal behaviour; the selection, menu, resize and drag
                ' logic below is skipped.
                If IsCurrentCellInEditMode Then
                    MyBase.OnMouseDown(e)
                    ' After the base class has processed the click, the current cell goes back
                    ' into editing if its column is EditOnSelect, in CellSelect mode, when the
                    ' grid does not already edit on enter.
                    If (SelectionMode = DataGridViewSelectionMode.CellSelect) AndAlso (EditMode <> DataGridViewEditMode.EditOnEnter) Then
                        If Columns(CurrentCell.ColumnIndex).EditOnSelect Then
                            BeginEdit(False)
                        End If
                    End If
                Else


                    ' The press location is stored before any selection change, in the shared
                    ' field other members of the class can read.
                    _CurrentClickPosition = e.Location
                    ' bih is raised for the whole selection pass. Each branch that finishes
                    ' changing the selection lowers it, and it is lowered unconditionally once
                    ' menu and resize handling are done.
                    bih = True

                    ' The menu is emptied and hidden on every press, so items added for an earlier
                    ' right-click never survive into the next one.
                    _ContextMenu.Items.Clear()
                    _ContextMenu.Hide()

                    ' On regarde si on est sur une cellule
                    destHitTestInfo = HitTest(e.X, e.Y)
                    ' This applies only to a plain click on a real cell; a header hit has -1 in
                    ' one index. With _AutomaticSelectionOnRightClick set, a right-click on an unselected item replaces the
                    ' selection before the menu is built.
                    If Not My.Computer.Keyboard.ShiftKeyDown AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso destHitTestInfo.RowIndex <> -1 AndAlso destHitTestInfo.ColumnIndex <> -1 Then
                        ' Nothing selected (CurrentSelectionType Aucun) is enough to trigger the
                        ' replacement on its own; otherwise the clicked cell must be unselected
                        ' and automatic selection must be enabled.
                        If CurrentSelectionType = eDataGridViewTypeSelection.Aucun OrElse (Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected = False AndAlso _AutomaticSelectionOnRightClick) Then
                            ' Only the right button acts here. A left click falls through to the
                            ' cell branch below, which applies the Shift, Ctrl and plain-click
                            ' rules.
                            If _AutomaticSelectionOnRightClick AndAlso (e.Button And MouseButtons.Right) <> 0 Then
                                Select Case Me.SelectionMode
                                    Case DataGridViewSelectionMode.FullRowSelect
                                        If destHitTestInfo.Type <> DataGridViewHitTestType.ColumnHeader Then
                                            bih = False
                                            Me.RowSelectionChange(destHitTestInfo.RowIndex)
                                            muselectionMode = True
                                        End If
                                    Case DataGridViewSelectionMode.FullColumnSelect
                                        If destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then
                                            bih = False
                                            Me.ColumnSelectionChange(destHitTestInfo.RowIndex)
                                            muselectionMode = True
                                        End If
                                    Case Else
                                        ' In cell and other modes only a Cell hit replaces the
                                        ' selection. Exit Select leaves bih and muselectionMode
                                        ' untouched for any other hit type.
                                        If destHitTestInfo.Type <> DataGridViewHitTestType.Cell Then Exit Select
                                        bih = False
                                        Me.CellSelectionChange(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                        muselectionMode = True
                                End Select
                            End If
                        End If
                    End If

                    ' For a cell hit, the right button keeps an existing selection or else selects
                    ' the clicked row, column or cell and makes it current. The left button
                    ' extends a range with Shift, toggles with Ctrl, and replaces the selection on
                    ' a plain click.
                    If destHitTestInfo.Type = DataGridViewHitTestType.Cell Then
                        If (e.Button And MouseButtons.Right) <> 0 Then
                            ' A right-click on a cell that is already selected changes nothing, so
                            ' a multi-cell, row or column selection survives and the menu can act
                            ' on all of it.
                            If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected Then
                                bih = False
                            Else
                                bih = False
                                Select Case Me.SelectionMode
                                    Case DataGridViewSelectionMode.FullRowSelect
                                        If Me(destHitTestInfo.RowIndex).Selected = False Then
                                            Me.RowSelectionChange(destHitTestInfo.RowIndex)
                                        End If
                                    Case DataGridViewSelectionMode.FullColumnSelect
                                        If Me.Columns(destHitTestInfo.ColumnIndex).Selected = False Then
                                            Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                                        End If
                                    Case Else
                                        If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected = False Then
                                            Me.CellSelectionChange(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                        End If
                                End Select
                                ' CurrentCell follows the right-click in every SelectionMode, not
                                ' only in cell mode, after the selection has been replaced.
                                Me.CurrentCell = Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex)
                            End If

                        ElseIf (e.Button And MouseButtons.Left) <> 0 Then
                            ' Shift extends the selection to the clicked row, column or cell; only
                            ' cell mode also moves CurrentCell to the clicked cell.
                            If My.Computer.Keyboard.ShiftKeyDown Then

                                Select Case Me.SelectionMode
                                    Case DataGridViewSelectionMode.FullRowSelect
                                        Me.RowSelectionRange(destHitTestInfo.RowIndex, False)
                                    Case DataGridViewSelectionMode.FullColumnSelect
                                        Me.ColumnSelectionRange(destHitTestInfo.ColumnIndex)
                                    Case Else
                                        ' par defaut en mode Cell
                                        Me.CellSelectionRange(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex, False, True, False)
                                        Me.CurrentCell = Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex)
                                End Select
                                bih = False
                            ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                                bih = False
                                If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected Then
                                    ' Suppression d'une ligne, colonne ou cellule
                                    Select Case Me.SelectionMode
                                        Case DataGridViewSelectionMode.FullRowSelect
                                            Me.RowSelectionRemove(destHitTestInfo.RowIndex)
                                        Case DataGridViewSelectionMode.FullColumnSelect
                                            Me.ColumnSelectionRemove(destHitTestInfo.ColumnIndex)
                                        Case Else
                                            ' par defaut en mode Cell
                                            Me.CellSelectionRemove(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                    End Select
                                Else
                                    ' Ajout d'une ligne, colonne ou cellule
                                    Select Case Me.SelectionMode
                                        Case DataGridViewSelectionMode.FullRowSelect
                                            Me.RowSelectionAdd(destHitTestInfo.RowIndex)
                                        Case DataGridViewSelectionMode.FullColumnSelect
                                            Me.ColumnSelectionAdd(destHitTestInfo.ColumnIndex)
                                        Case Else
                                            ' par defaut en mode Cell
                                            Me.CellSelectionAdd(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                    End Select
                                End If
                                ' The Ctrl toggle ends the handler here, so no menu, resize test,
                                ' EditOnSelect edit, base handler or drag setup runs after it.
                                _InMouseDown = False
                                Return
                            Else
                                bih = False

                                ' A plain left click on an already selected cell keeps the
                                ' selection. With AllowUserToDragCells, muselectionMode keeps the
                                ' base handler from reducing that selection to a single cell, so
                                ' the whole selection can be dragged.
                                If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected Then
                                    ' Une seule ligne ou colonne est sélectionnée
                                    If AllowUserToDragCells Then
                                        muselectionMode = True
                                    End If
                                Else
                                    ' Nouvelle sélection
                                    Select Case Me.SelectionMode
                                        Case DataGridViewSelectionMode.FullRowSelect
                                            Me.RowSelectionChange(destHitTestInfo.RowIndex)
                                        Case DataGridViewSelectionMode.FullColumnSelect
                                            Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                                        Case Else
                                            ' par defaut en mode Cell
                                            Me.CellSelectionChange(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                            Me.CurrentCell = Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex)
                                    End Select
                                End If
                            End If
                        End If

                    ElseIf destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader And Me.SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
                        If (e.Button And MouseButtons.Right) <> 0 Then
                            If Me.Columns(destHitTestInfo.ColumnIndex).Selected Then
                                bih = False

                            Else
                                bih = False
                                Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                            End If
                        ElseIf (e.Button And MouseButtons.Left) <> 0 Then
                            If My.Computer.Keyboard.ShiftKeyDown Then
                                Me.ColumnSelectionRange(destHitTestInfo.ColumnIndex)
                                bih = False
                            ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                                bih = False
                                If Me.Columns(destHitTestInfo.ColumnIndex).Selected Then
                                    Me.ColumnSelectionRemove(destHitTestInfo.ColumnIndex)
                                Else
                                    Me.ColumnSelectionAdd(destHitTestInfo.ColumnIndex)
                                End If

                            Else
                                ' A plain left click on a column header first makes row 0 of that
                                ' column current, when any rows exist. Both outcomes of the
                                ' following test then select the whole column through
                                ' ColumnSelectionChange.
                                If Rows.Count > 0 Then
                                    Me.CurrentCell = Me(0)(destHitTestInfo.ColumnIndex)
                                End If
                                If Me.Columns(destHitTestInfo.ColumnIndex).Selected Then
                                    Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                                Else
                                    Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                                End If
                                bih = False
                            End If

                        End If
                    ElseIf destHitTestInfo.Type = DataGridViewHitTestType.RowHeader And Me.SelectionMode <> DataGridViewSelectionMode.FullColumnSelect Then
                        If (e.Button And MouseButtons.Right) <> 0 Then
                            If Me(destHitTestInfo.RowIndex).Selected Then
                                bih = False
                            Else
                                bih = False
                                Me.RowSelectionChange(destHitTestInfo.RowIndex)

                            End If
                        ElseIf (e.Button And MouseButtons.Left) <> 0 Then
                            If My.Computer.Keyboard.ShiftKeyDown Then
                                Me.RowSelectionRange(destHitTestInfo.RowIndex, False)
                                bih = False
                            ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                                bih = False
                                If Me(destHitTestInfo.RowIndex).Selected Then
                                    Me.RowSelectionRemove(destHitTestInfo.RowIndex)
                                Else
                                    Me.RowSelectionAdd(destHitTestInfo.RowIndex)
                                End If
                            Else
                                Me.RowSelectionChange(destHitTestInfo.RowIndex)


                                ' The clicked row becomes current in the first displayed scrolling
                                ' column. When no column is displayed the index is -1, and
                                ' CurrentCell is left where it was.
                                If FirstDisplayedScrollingColumnIndex > -1 Then
                                    Me.CurrentCell = Me(destHitTestInfo.RowIndex)(FirstDisplayedScrollingColumnIndex)
                                End If
                                bih = False
                            End If

                        End If

                    ElseIf destHitTestInfo.Type = DataGridViewHitTestType.None Then
                        ' A press on the empty area clears every kind of selection through
                        ' DesactiverSelection with Tout.
                        bih = False
                        DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
                    End If

                    ' The menu is built only for a right-click, with a different item set for each
                    ' hit type; a left click goes on to the resize and drag-source checks instead.
                    If (e.Button And MouseButtons.Right) <> 0 Then
                        If destHitTestInfo.Type = DataGridViewHitTestType.Cell Then
                            ' This check sees the selection as already updated by the branches
                            ' above, so it only acts when those left the clicked cell unselected.
                            If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected = False Then
                                If _AutomaticSelectionOnRightClick Then
                                    Me.CellSelectionChange(destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex)
                                    muselectionMode = True
                                End If
                            End If
                            ' Cell arguments carry the clicked cell's Value. The header variants
                            ' below pass -1 for the missing index and Nothing for the value.
                            contextMenuEventArgs = New VSDataGridViewContextMenuEventArg(_ContextMenu, destHitTestInfo.Type, destHitTestInfo.ColumnIndex, destHitTestInfo.RowIndex, Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Value)
                            If Me._AllowGridManageCopyPasteCut Then
                                ' The first group appears only when _AllowGridManageCopyPasteCut is set. Tag 3 is added
                                ' only when _CopieEnCours holds entries.
                                _ContextMenu.Items.Add(ag.cge(28440), Nothing, AddressOf SelectionMenu).Tag = 1
                                ' Every item uses the shared SelectionMenu handler and differs
                                ' only by its numeric Tag, so these numbers must stay consistent
                                ' with what that handler expects. Tag 15 sits between tags 1 and 2
                                ' and appears only with _ActivateEnhancedCopyMode.
                                If Me._ActivateEnhancedCopyMode = True Then
                                    _ContextMenu.Items.Add(ag.cge(28527), Nothing, AddressOf SelectionMenu).Tag = 15
                                End If
                                _ContextMenu.Items.Add(ag.cge(28481), Nothing, AddressOf SelectionMenu).Tag = 2
                                If _CopieEnCours.Count > 0 Then
                                    _ContextMenu.Items.Add(ag.cge(28486), Nothing, AddressOf SelectionMenu).Tag = 3
                                End If
                            End If

                            ' A separator is always added, then tag 4 if the clicked cell is
                            ' selected or tag 5 if it is not; exactly one of the two appears.
                            If Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex).Selected Then
                                AddContextMenuSeparator()
                                _ContextMenu.Items.Add(ag.cge(28511), Nothing, AddressOf SelectionMenu).Tag = 4

                            Else
                                AddContextMenuSeparator()
                                _ContextMenu.Items.Add(ag.cge(26785), Nothing, AddressOf SelectionMenu).Tag = 5

                            End If

                            ' The separator is added only when at least one of undo or redo is
                            ' possible; tags 13 and 14 then appear independently of each other.
                            If _UndoRedo.UndoPossible() OrElse _UndoRedo.RedoPossible() Then
                                AddContextMenuSeparator()
                                If _UndoRedo.UndoPossible() Then
                                    _ContextMenu.Items.Add(ag.cge(26815), Nothing, AddressOf SelectionMenu).Tag = 13
                                End If
                                If _UndoRedo.RedoPossible() Then
                                    _ContextMenu.Items.Add(ag.cge(26807), Nothing, AddressOf SelectionMenu).Tag = 14
                                End If
                            End If
                            ' Exactly one of tags 16 and 17 appears, chosen by whether EditMode is
                            ' currently EditOnEnter.
                            If Me._AllowUserToChangeEditionMode = True Then
                                AddContextMenuSeparator()
                                If Me.EditMode <> DataGridViewEditMode.EditOnEnter Then
                                    _ContextMenu.Items.Add(ag.cge(26767), Nothing, AddressOf SelectionMenu).Tag = 16
                                Else
                                    _ContextMenu.Items.Add(ag.cge(26850), Nothing, AddressOf SelectionMenu).Tag = 17
                                End If
                            End If

                            ' _LastRightClickCoordinates keeps the clicked coordinate, for placing the menu and for the
                            ' item handlers.
                            _LastRightClickCoordinates = New sDataGridViewCellCoordinate()
                            _LastRightClickCoordinates.Row = destHitTestInfo.RowIndex
                            _LastRightClickCoordinates.Column = destHitTestInfo.ColumnIndex
                        ElseIf destHitTestInfo.Type = DataGridViewHitTestType.RowHeader Then
                            ' For a row header, automatic selection replaces the selection with
                            ' the clicked row when that row is unselected.
                            If Me(destHitTestInfo.RowIndex).Selected = False Then
                                If _AutomaticSelectionOnRightClick Then
                                    bih = False
                                    Me.RowSelectionChange(destHitTestInfo.RowIndex)
                                    muselectionMode = True
                                End If
                            End If
                            contextMenuEventArgs = New VSDataGridViewContextMenuEventArg(_ContextMenu, destHitTestInfo.Type, -1, destHitTestInfo.RowIndex, Nothing)

                            ' Tag 6 appears when the row is selected, or when it is unselected but
                            ' CelluleSelectionneLigne returns True for it. Tag 7 appears whenever
                            ' the row is unselected, so an unselected row with selected cells
                            ' shows both items.
                            If Me(destHitTestInfo.RowIndex).Selected = True Then
                                _ContextMenu.Items.Add(ag.cge(28511), Nothing, AddressOf SelectionMenu).Tag = 6

                            Else
                                If CelluleSelectionneLigne(destHitTestInfo.RowIndex) Then
                                    _ContextMenu.Items.Add(ag.cge(28511), Nothing, AddressOf SelectionMenu).Tag = 6
                                End If
                                _ContextMenu.Items.Add(ag.cge(26785), Nothing, AddressOf SelectionMenu).Tag = 7

                            End If
                            _LastRightClickCoordinates = New sDataGridViewCellCoordinate()
                            _LastRightClickCoordinates.Row = destHitTestInfo.RowIndex
                            _LastRightClickCoordinates.Column = destHitTestInfo.ColumnIndex
                        ElseIf destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then
                            ' For a column header, automatic selection applies even when
                            ' _AllowGridManageHeaderRightClick is off, although no menu then
                            ' follows.
                            If Me.Columns(destHitTestInfo.ColumnIndex).Selected = False Then
                                If _AutomaticSelectionOnRightClick Then
                                    bih = False
                                    Me.ColumnSelectionChange(destHitTestInfo.ColumnIndex)
                                    muselectionMode = True
                                End If
                            End If
                            ' Without _AllowGridManageHeaderRightClick, no arguments are created for a column header, so
                            ' neither ContextMenuShow nor the menu appears.
                            If _AllowGridManageHeaderRightClick Then
                                ' Tags 8, 9 and 10 always appear for a column header, followed by
                                ' a separator. Tags 11 and 12 then follow the same rule as tags 6
                                ' and 7 for rows, using CelluleSelectionneColonne.
                                contextMenuEventArgs = New VSDataGridViewContextMenuEventArg(_ContextMenu, destHitTestInfo.Type, destHitTestInfo.ColumnIndex, -1, Nothing)
                                _ContextMenu.Items.Add(ag.cge(26834), Nothing, AddressOf SelectionMenu).Tag = 8
                                _ContextMenu.Items.Add(ag.cge(26656), Nothing, AddressOf SelectionMenu).Tag = 9
                                _ContextMenu.Items.Add(ag.cge(26675), Nothing, AddressOf SelectionMenu).Tag = 10
                                AddContextMenuSeparator()
                                If Me.Columns(destHitTestInfo.ColumnIndex).Selected = True Then
                                    _ContextMenu.Items.Add(ag.cge(28511), Nothing, AddressOf SelectionMenu).Tag = 11
                                Else

                                    If CelluleSelectionneColonne(destHitTestInfo.ColumnIndex) Then
                                        _ContextMenu.Items.Add(ag.cge(28511), Nothing, AddressOf SelectionMenu).Tag = 11
                                    End If
                                    _ContextMenu.Items.Add(ag.cge(26785), Nothing, AddressOf SelectionMenu).Tag = 12

                                End If

                                _LastRightClickCoordinates = New sDataGridViewCellCoordinate()
                                _LastRightClickCoordinates.Row = destHitTestInfo.RowIndex
                                _LastRightClickCoordinates.Column = destHitTestInfo.ColumnIndex
                            Else
                                If destHitTestInfo.Type = DataGridViewHitTestType.None Then ' On est sur le champ noir
                                    contextMenuEventArgs = New VSDataGridViewContextMenuEventArg(_ContextMenu, destHitTestInfo.Type, -1, -1, Nothing)
                                    _LastRightClickCoordinates = New sDataGridViewCellCoordinate()
                                    _LastRightClickCoordinates.Row = destHitTestInfo.RowIndex
                                    _LastRightClickCoordinates.Column = destHitTestInfo.ColumnIndex
                                End If
                            End If
                        End If
                        ' ContextMenuShow is raised before Show, so subscribers can still change
                        ' the items in _ContextMenu.
                        If contextMenuEventArgs IsNot Nothing Then
                            RaiseEvent ContextMenuShow(Me, contextMenuEventArgs)
                            Try
                                ' Both coordinates must lie between -1 and count - 1. The value -1
                                ' stands for a header, so a column-header press with Row -1 still
                                ' passes.
                                If _LastRightClickCoordinates.Column >= 0 - 1 AndAlso _LastRightClickCoordinates.Column < Columns.Count AndAlso
                           _LastRightClickCoordinates.Row >= 0 - 1 AndAlso _LastRightClickCoordinates.Row < Rows.Count Then

                                    ' With a -1 index, GetCellDisplayRectangle returns the header
                                    ' cell's rectangle. The menu opens at the mouse X and just
                                    ' below the clicked cell or header: a cell at Y=40 with height
                                    ' 22 puts the menu top at 62.
                                    Dim cellRectangle As Rectangle = GetCellDisplayRectangle(_LastRightClickCoordinates.Column, _LastRightClickCoordinates.Row, False) ' L'inverse ne marche pas je ne sais pas pourquoi
                                    Try
                                        ' Exceptions from Show, and from the rectangle lookup in
                                        ' the outer Try, are swallowed. A failure leaves no menu,
                                        ' and the press continues normally.
                                        _ContextMenu.Show(Me, e.X, cellRectangle.Y + cellRectangle.Height)

                                    Catch ex As Exception
                                    End Try
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    ElseIf (e.Button And MouseButtons.Left) <> 0 Then
                        If destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then
                            ' The header group is recorded on every left press on a column header,
                            ' before the resize test, so it is set even when the handler returns
                            ' early below.
                            _MouseDownGroupe = Columns(destHitTestInfo.ColumnIndex).GetHeaderCell.Groupe
                            ' When the cursor shows the resize arrow on a header and the column is
                            ' not Fill, _ResizingColumnIndex records which column is being resized. The base class
                            ' then does the actual resize, and the rest of this handler is
                            ' skipped.
                            If Me.Cursor = Cursors.SizeWE AndAlso Columns(destHitTestInfo.ColumnIndex).AutoSizeMode <> DataGridViewAutoSizeColumnMode.Fill Then
                                If FirstDisplayedScrollingColumnIndex = destHitTestInfo.ColumnIndex Then
                                    ' A press within 5 px either side of this header's left edge
                                    ' is on the border of the column displayed before it. The
                                    ' first displayed scrolling column has no visible neighbour to
                                    ' its left, so _ResizingColumnIndex becomes -1 there. For example, with the
                                    ' header at X=200, a press at 195..205 sets -1 and a press at
                                    ' 230 keeps this column.
                                    If e.Location.X >= Columns(destHitTestInfo.ColumnIndex).GetHeaderCell.CurrentBounds.X - 5 Then
                                        If e.Location.X <= Columns(destHitTestInfo.ColumnIndex).GetHeaderCell.CurrentBounds.X + 5 Then
                                            _ResizingColumnIndex = -1
                                        Else
                                            _ResizingColumnIndex = destHitTestInfo.ColumnIndex

                                        End If
                                    Else
                                        _ResizingColumnIndex = destHitTestInfo.ColumnIndex

                                    End If

                                    _InMouseDown = False
                                    MyBase.OnMouseDown(e)
                                    Return
                                Else
                                    ' For a column that is not first in display order, a press
                                    ' within 5 px of its left edge resizes the column displayed
                                    ' just before it. For example, with a header at DisplayIndex 3
                                    ' starting at X=300, a press at 297 resizes the column whose
                                    ' DisplayIndex is 2.
                                    If Me.Columns(destHitTestInfo.ColumnIndex).DisplayIndex > 0 Then
                                        If e.Location.X >= Columns(destHitTestInfo.ColumnIndex).GetHeaderCell.CurrentBounds.X - 5 Then
                                            If e.Location.X <= Columns(destHitTestInfo.ColumnIndex).GetHeaderCell.CurrentBounds.X + 5 Then
                                                _ResizingColumnIndex = getColumnByDisplayOrder(CInt(Columns(destHitTestInfo.ColumnIndex).DisplayIndex - 1)).Index
                                            Else
                                                _ResizingColumnIndex = destHitTestInfo.ColumnIndex
                                            End If
                                        Else
                                            _ResizingColumnIndex = destHitTestInfo.ColumnIndex
                                        End If
                                    Else
                                        ' A column at DisplayIndex 0 has no left neighbour, so any
                                        ' resize press on it applies to the column itself.
                                        _ResizingColumnIndex = destHitTestInfo.ColumnIndex

                                    End If
                                    ' The base handler runs before returning so that it starts the
                                    ' actual resize; the selection tail and drag setup are
                                    ' skipped.
                                    _InMouseDown = False
                                    MyBase.OnMouseDown(e)
                                    Return
                                End If
                            Else
                                ' Any other left press on a column header clears
                                ' _ResizingColumnIndex, so a following release does not rebuild
                                ' the width of a column from an earlier resize.
                                _ResizingColumnIndex = -1
                            End If
                        ElseIf destHitTestInfo.Type = DataGridViewHitTestType.TopLeftHeader Then
                            ' A press on the top-left header ends here, with no base handler call,
                            ' no EditOnSelect edit and no drag setup.
                            _InMouseDown = False
                            Return
                        End If
                    End If

                    bih = False

                    ' The same EditOnSelect rule used in the edit-mode branch is applied here to
                    ' whatever cell is current after this press changed the selection.
                    If CurrentCell IsNot Nothing AndAlso SelectionMode = DataGridViewSelectionMode.CellSelect Then
                        If EditMode <> DataGridViewEditMode.EditOnEnter Then
                            If Columns(CurrentCell.ColumnIndex).EditOnSelect Then
                                BeginEdit(False)
                            End If
                        End If
                    End If

                    ' The base handler runs only when this handler did not make the selection
                    ' itself, and only if the grid did not scroll during the press. After a
                    ' scroll, the same point may lie over a different cell than the one
                    ' hit-tested.
                    If muselectionMode = False Then
                        If FirstDisplayedScrollingRowIndex <> firstRowIndex OrElse FirstDisplayedScrollingColumnIndex <> firstColumnIndex Then
                            If destHitTestInfo IsNot Nothing AndAlso destHitTestInfo.Type <> DataGridViewHitTestType.None AndAlso
                            destHitTestInfo.ColumnIndex >= 0 AndAlso destHitTestInfo.RowIndex >= 0 Then

                                Dim cellx As Integer = GetColumnDisplayRectangle(destHitTestInfo.ColumnIndex, False).X

                                Dim celly As Integer = GetRowDisplayRectangle(destHitTestInfo.RowIndex, False).Y
                                Dim ArgsCell As MouseEventArgs = New MouseEventArgs(e.Button, e.Clicks, cellx, celly, e.Delta)

                            End If
                        Else
                            MyBase.OnMouseDown(e)
                        End If
                    End If
                    ' DRAG AND DROP
                    If AllowDrop AndAlso e.Button = MouseButtons.Left And e.Clicks = 1 Then
                        ' This list stays empty unless the press is on a row header or the grid is
                        ' in FullRowSelect.
                        Dim ligneCours As New List(Of Integer)
                        If destHitTestInfo.Type = DataGridViewHitTestType.RowHeader OrElse
                                    SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                            ' The dragged row list follows the value order of _SelectedRows, and is only
                            ' filled for a row header or FullRowSelect.
                            For Each selectedRow As Integer In _SelectedRows.Values
                                ligneCours.Add(selectedRow)
                            Next
                        End If

                        ' There are three drag sources: a row header needs
                        ' _AllowUserToDragRowHeaders, a column header needs
                        ' AllowUserToOrderColumns and a Moveable column, and a cell needs
                        ' _AllowUserToDragCells. Any other press leaves _DragBox empty and
                        ' _DragEventArgs Nothing.
                        If destHitTestInfo.Type = DataGridViewHitTestType.RowHeader AndAlso _AllowUserToDragRowHeaders Then

                            ' _DragBox is a rectangle of size _DragSize centred on the press point. For
                            ' example, _DragSize 10x10 at (100,50) starts at (95,45). Odd sizes are
                            ' rounded by CInt.
                            _DragBox = New Rectangle(New Point(CInt((e.X - _DragSize.Width / 2)), CInt((e.Y - _DragSize.Height / 2))), _DragSize)
                            ' Row-header drag arguments carry no text, only the clicked indices
                            ' and the list of selected rows gathered above.
                            _DragEventArgs = New VSDataGridViewDragEventArgs(Me, destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex, destHitTestInfo.Type, String.Empty, ligneCours, False)
                        ElseIf destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader AndAlso AllowUserToOrderColumns Then
                            If Me.Columns(destHitTestInfo.ColumnIndex).Moveable Then

                                _DragBox = New Rectangle(New Point(CInt((e.X - _DragSize.Width / 2)), CInt((e.Y - _DragSize.Height / 2))), _DragSize)
                                _DragEventArgs = New VSDataGridViewDragEventArgs(Me, destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex, destHitTestInfo.Type, String.Empty, ligneCours, False)
                                ' _MovingColumnState = 1 marks a column reorder. OnMouseUp reorders only in this
                                ' state, then sets _MovingColumnState back to -1.
                                _MovingColumnState = 1
                                _DragColumnIndex = destHitTestInfo.ColumnIndex
                                ' The capture starts one pixel left of the header's X and is one
                                ' pixel wider than the column, so it includes the column's left
                                ' border line.
                                Dim headerBitmap As Bitmap = CursorUtil.AsBitmap(CursorUtil.GetScreenshot(Handle, New Point(destHitTestInfo.ColumnX - 1, destHitTestInfo.RowY), New Size(Me.Columns(destHitTestInfo.ColumnIndex).Width + 1, ColumnHeadersHeight)))
                                PointToScreen(New Point(destHitTestInfo.ColumnX, destHitTestInfo.RowY))
                                _DragColumnCursor = CursorUtil.CreateCursor(headerBitmap, 0, 0)
                            End If
                        ElseIf destHitTestInfo.Type = DataGridViewHitTestType.Cell AndAlso _AllowUserToDragCells Then
                            _DragBox = New Rectangle(New Point(CInt((e.X - _DragSize.Width / 2)), CInt((e.Y - _DragSize.Height / 2))), _DragSize)

                            Dim dragText As String
                            ' The drag text is an empty string when the cell's value is Nothing or
                            ' DBNull, and the value's ToString otherwise.
                            If IsDBNull(MyBase.Item(destHitTestInfo.ColumnIndex, destHitTestInfo.RowIndex)) OrElse MyBase.Item(destHitTestInfo.ColumnIndex, destHitTestInfo.RowIndex).Value Is Nothing Then
                                dragText = ""
                            Else
                                dragText = MyBase.Item(destHitTestInfo.ColumnIndex, destHitTestInfo.RowIndex).Value.ToString()
                            End If
                            _DragEventArgs = New VSDataGridViewDragEventArgs(Me, destHitTestInfo.RowIndex, destHitTestInfo.ColumnIndex, destHitTestInfo.Type, dragText, ligneCours, False)

                        End If
                    End If

                    ' This is the normal exit of the non-edit branch; the early returns above
                    ' clear the flag themselves.
                    _InMouseDown = False
                End If

            End If

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' The release is hit-tested on its own, so the column reorder and the EditOnSelect edit
        ' below act on the cell or header under the pointer at release, not at press.
        Dim destHitTestInfo As HitTestInfo = Me.HitTest(e.Location.X, e.Location.Y)

        ' Undo du mauvais resize des colonnes.
        If _Resizing = True Then
            ' The width is rebuilt from the distance between _ResizePoint.X and the header's left edge. For
            ' example, with the header at X=120 and _ResizePoint.X=200, the width becomes 80. Groupes is
            ' repainted too, so the header groups follow the new width.
            If _ResizingColumnIndex <> -1 AndAlso _ResizePoint.X <> Columns(_ResizingColumnIndex).GetHeaderCell.CurrentBounds.X Then
                ' When _ResizePoint lies left of the header's edge, the width is the distance the
                ' other way: an edge at 120 and a point at 100 give a width of 20.
                If _ResizePoint.X < Columns(_ResizingColumnIndex).GetHeaderCell.CurrentBounds.X Then
                    Columns(_ResizingColumnIndex).Width = Columns(_ResizingColumnIndex).GetHeaderCell.CurrentBounds.X - _ResizePoint.X
                    Invalidate(True)
                    Groupes.Invalidate()
                ElseIf _ResizePoint.X > Columns(_ResizingColumnIndex).HeaderCell.ContentBounds.X Then
                    Columns(_ResizingColumnIndex).Width = _ResizePoint.X - Columns(_ResizingColumnIndex).GetHeaderCell.CurrentBounds.X
                    Invalidate(True)
                    Groupes.Invalidate()
                End If
            End If
        End If
        ' _Resizing and _ResizingColumnIndex are reset on every release, before the bir test, so a resize never carries
        ' over to the next click.
        _Resizing = False
        _ResizingColumnIndex = -1

        ' When bir is True only the resize reset above happens. The drag state, the cursor and the
        ' base handler are all left untouched.
        If bir = False Then
            If destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then
                ' A column is moved only when the release is on a column header, a reorder was
                ' armed by the press, drag arguments exist and the target differs from the pressed
                ' column.
                If _MovingColumnState = 1 Then
                    If _DragEventArgs IsNot Nothing Then
                        If _DragColumnIndex <> destHitTestInfo.ColumnIndex Then

                            ' When the target's DisplayIndex equals the count returned by
                            ' GetVisibleColumnsCount, the dragged column takes that same
                            ' DisplayIndex.
                            If Columns(destHitTestInfo.ColumnIndex).DisplayIndex = GetVisibleColumnsCount() Then
                                Columns(_DragEventArgs.Column).DisplayIndex = Columns(destHitTestInfo.ColumnIndex).DisplayIndex
                            ElseIf Columns(destHitTestInfo.ColumnIndex).Frozen Then
                                Dim maxFrozenIndex As Integer = -1
                                For Each frozenColumn As VSDataGridViewColumn In Columns
                                    If frozenColumn.Frozen Then
                                        maxFrozenIndex = Math.Max(maxFrozenIndex, frozenColumn.DisplayIndex)
                                    End If
                                Next
                                Columns(_DragEventArgs.Column).DisplayIndex = maxFrozenIndex + 1
                            ElseIf Columns(destHitTestInfo.ColumnIndex).DisplayIndex >= GetVisibleColumnsCount() Then
                                Columns(_DragEventArgs.Column).DisplayIndex = Columns(destHitTestInfo.ColumnIndex).DisplayIndex
                            Else

                                ' Setting DisplayIndex shifts the columns in between, so both
                                ' outcomes leave the dragged column just right of the target. For
                                ' example, dragging from 5 to a target at 2 gives 3, and dragging
                                ' from 1 to a target at 4 gives 4, with the target shifting to 3.
                                If Columns(_DragEventArgs.Column).DisplayIndex > Columns(destHitTestInfo.ColumnIndex).DisplayIndex Then
                                    Columns(_DragEventArgs.Column).DisplayIndex = Columns(destHitTestInfo.ColumnIndex).DisplayIndex + 1
                                Else
                                    Columns(_DragEventArgs.Column).DisplayIndex = Columns(destHitTestInfo.ColumnIndex).DisplayIndex
                                End If
                            End If

                        End If

                    End If
                End If
            ElseIf destHitTestInfo.Type = DataGridViewHitTestType.Cell Then
                ' Releasing on another EditOnSelect cell commits any running edit first, then
                ' moves CurrentCell and begins editing the new cell. The edit must end before
                ' CurrentCell changes.
                If Columns(destHitTestInfo.ColumnIndex).EditOnSelect = True Then
                    If CurrentCell IsNot Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex) Then
                        If IsCurrentCellInEditMode Then
                            EndEdit()
                        End If

                        CurrentCell = Me(destHitTestInfo.RowIndex)(destHitTestInfo.ColumnIndex)
                        If Not IsCurrentCellInEditMode Then
                            BeginEdit(False)
                        End If
                    End If
                End If
            ElseIf destHitTestInfo.Type = DataGridViewHitTestType.HorizontalScrollBar Then
                ' A release over the horizontal scroll bar repaints the grid together with its
                ' child controls.
                Invalidate(True)

            ElseIf destHitTestInfo.Type = DataGridViewHitTestType.TopLeftHeader Then
                ' A release on the top-left header moves the drag-source column to DisplayIndex 1.
                ' Column 0 and out-of-range indices are excluded.
                If _DragEventArgs IsNot Nothing AndAlso
                _DragEventArgs.Column > 0 AndAlso _DragEventArgs.Column < Columns.Count Then
                    Columns(_DragEventArgs.Column).DisplayIndex = 1
                End If

            End If

            ' Drag state and the cursor are reset on every release handled here, whether or not a
            ' column actually moved.
            _DragBox = Rectangle.Empty
            _DragEventArgs = Nothing
            _MovingColumnState = -1
            Cursor = Cursors.Default

            ' The base handler runs after all custom handling. OnSelectionChanged is then raised
            ' on every such release, after bih is lowered, even if the selection did not change.
            MyBase.OnMouseUp(e)
            bih = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal p_EventArgs As System.Windows.Forms.MouseEventArgs)
        If bir = False Then
            If (p_EventArgs.Button And MouseButtons.Left) <> 0 Then
                Dim destHitTestInfo As DataGridView.HitTestInfo = HitTest(p_EventArgs.X, p_EventArgs.Y)
                ' A double-click on the empty area raises BackgroundDoubleClick first and then
                ' lets the base class handle it.
                If destHitTestInfo.Type = DataGridViewHitTestType.None Then
                    ' On est donc sur le fond noir
                    RaiseEvent BackgroundDoubleClick()
                    MyBase.OnMouseDoubleClick(p_EventArgs)
                    Return
                ElseIf destHitTestInfo.Type = DataGridViewHitTestType.ColumnHeader Then

                    ' Only a double-click on a column border, shown by the SizeWE cursor, does
                    ' anything here; a double-click elsewhere on a column header reaches neither
                    ' the auto-fit nor the base handler.
                    If Me.Cursor = Cursors.SizeWE Then ' On est sur la bordure de séparation des colonnes

                        Dim li As Integer = -1
                        For Each dstColumn As VSDataGridViewColumn In Columns
                            ' A column matches when its right edge lies within 4 px of the
                            ' pointer. For example, a header at X=100 with width 80 has its right
                            ' edge at 180, so X from 176 to 184 matches. The first match in
                            ' Columns order wins.
                            If dstColumn.GetHeaderCell.CurrentBounds.X + dstColumn.GetHeaderCell.CurrentBounds.Width - 4 <= p_EventArgs.X Then
                                If dstColumn.GetHeaderCell.CurrentBounds.X + dstColumn.GetHeaderCell.CurrentBounds.Width + 4 >= p_EventArgs.X Then
                                    ' The new width is the column's preferred width over all
                                    ' cells, header included; the second argument asks for a
                                    ' fixed-height measurement.
                                    li = dstColumn.GetPreferredWidth(DataGridViewAutoSizeColumnMode.AllCells, True)
                                    dstColumn.Width = li
                                    InvalidateColumn(dstColumn.Index)

                                    ' _Resizing is cleared so the following OnMouseUp does not overwrite
                                    ' the auto-fitted width.
                                    _Resizing = False
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                Else
                    MyBase.OnMouseDoubleClick(p_EventArgs)

                End If
            Else
                ' Double-clicks with other buttons go straight to the base class.
                MyBase.OnMouseDoubleClick(p_EventArgs)

            End If
        End If
    End Sub

    ''' <summary>
    ''' _FindStringColumn is reset to -1 each time the control gains focus.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' The base class handles focus first, before the search column is reset.
        MyBase.OnEnter(e)
        _FindStringColumn = -1
    End Sub

#End Region

End Class
