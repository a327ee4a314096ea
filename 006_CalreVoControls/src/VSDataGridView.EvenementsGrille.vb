Option Explicit On

Partial Public Class VSDataGridView
    Inherits DataGridView


    ' Variable
    ' ------------------------------------------------------------------------------
#Region "Variable"
#Region "Variable relatives à la fonction de sélection multiple"
    ''' <summary>
    ''' Indique l'index de la ligne sur laquelle un mouse down a eu lieu lors d'une sélection
    ''' </summary>
    ''' <remarks></remarks>
    Private moLastCTRLMouseDownRow As Integer
    ''' <summary>
    ''' Indique l'index de la dernière ligne sur laquelle un mouse down a eu lieu lors d'une sélection
    ''' </summary>
    ''' <remarks></remarks>
    Private moLastCTRLMouseDownEndRow As Integer
#End Region

    ''' <summary>
    ''' Indique la position à laquelle un click à été réalisé sur la grid
    ''' </summary>
    ''' <remarks></remarks>
    Private moLastClickPoint As Point
    ''' <summary>
    ''' Indique la position à laquelle un mouse down a eu lieu sur la grid
    ''' </summary>
    ''' <remarks></remarks>
    Private moLastMouseDownPoint As Point
    ''' <summary>
    ''' The drag zone recorded at mouse down. OnMouseMove starts a drag only once the pointer
    ''' leaves it, and only when it is not Nothing.
    ''' </summary>
    Private moLastMouseDownRectengle As Rectangle


#Region "Version 9.11.23"
    ''' <summary>
    ''' The payload passed to DoDragDrop. A ColumnHeader HitType means a column reorder instead
    ''' of a drag.
    ''' </summary>
    Private moDragInfosGrid As VSDataGridViewDragEventArgs

#Region "Variable des sélection multiple"
    ''' <summary>
    ''' Tableau des ligne sélectionnée en cours
    ''' </summary>
    ''' <remarks></remarks>
    ''' <summary>
    ''' Tableau des colonnes(header) sélectionnée en cours
    ''' </summary>
    ''' <remarks></remarks>
    ''' <summary>
    ''' KeyUp looks up this list by value (ContainsValue), not by key.
    ''' </summary>
    Private moCellSelectionList As SortedList(Of Integer, sDataGridViewCellCoordinate)
    ''' <summary>
    ''' Variable permetant de savoir la dernier selection pour le Modifier + Fleche de navigation
    ''' </summary>
    ''' <remarks></remarks>
    Private moLastUserSelection As sDataGridViewLastSelection
    ''' <summary>
    ''' Variable pour la gestion de la sélection multiple pour savoir sur qu'elle cellule etais fait le dernier mouse move
    ''' </summary>
    ''' <remarks></remarks>
    Private moMouseMoveLastCell As sDataGridViewCellCoordinate

#End Region

    ''' <summary>
    ''' Variable indiquant qu'une sélection est en attente lors du mouse down
    ''' </summary>
    ''' <remarks></remarks>
    Private mbSelectionChangePending As Boolean
    ''' <summary>
    ''' Variable indicant si le traitement du OnSelectionChanged doit être lancé
    ''' </summary>
    ''' <remarks></remarks>
    Private mbCallOnSelectionChanged As Boolean
    ''' <summary>
    ''' Variable permettant de savoir si la sélection du OnSelectionChanged doit être lancée
    ''' </summary>
    ''' <remarks>Sert à sortir des fonctions de traitement</remarks>
    Private mbOnSelectionChangedLauncher As Boolean
    ''' <summary>
    ''' Variable indiquant qu'un bouton de la souris est enfoncé pour la sélection multiple
    ''' </summary>
    ''' <remarks></remarks>
    Private mbSelectionDown As Boolean
    ''' <summary>
    ''' Variable indiquant si la sélection multiple par déplacement de la souris est active
    ''' </summary>
    ''' <remarks></remarks>
    Private mbMultiSelectionMouseMove As Boolean
    ''' <summary>
    ''' Variable indiquant si la dernière touche de direction était la flèche haut
    ''' </summary>
    ''' <remarks></remarks>
    Private mbLastKeyUp As Boolean
    ''' <summary>
    ''' Variable indiquant si la sélection par touche de direction a déjà été lancée
    ''' </summary>
    ''' <remarks></remarks>
    Private mbKeyUpDownCursorCallOnSelectionChanged As Boolean
    ''' <summary>
    ''' Dernière position de la souris lors du redimensionnement de colonne
    ''' </summary>
    ''' <remarks></remarks>
    Private moPrevMouseMovePoint As Point
    ''' <summary>
    ''' Indique si un redimensionnement de colonne est en cours
    ''' </summary>
    ''' <remarks></remarks>
    Private mbResizeColumn As Boolean
    ''' <summary>
    ''' Index de la colonne en cours de redimensionnement
    ''' </summary>
    ''' <remarks></remarks>
    Private miResizeColumnIndex As Integer
    ''' <summary>
    ''' Curseur de drag and drop de colonne
    ''' </summary>
    ''' <remarks></remarks>
    Private mobCursorDragColOK As Cursor
#End Region

#End Region

    ' Evenement
    ' ------------------------------------------------------------------------------
#Region "Evenements"

    ''' <summary>
    ''' Shadows hides the base event. Handlers attached through a DataGridView reference get the
    ''' base event, which MyBase.OnCellDoubleClick still raises.
    ''' </summary>
    Shadows Event CellDoubleClick As VSCellPositionEventHandler
    ''' <summary>
    ''' Raised from OnMouseClick only for a right click on empty grid space, with row and column
    ''' -1.
    ''' </summary>
    Event CellRightClick As VSCellPositionEventHandler
    Event CellRightMouseDown As VSCellPositionEventHandler
    ''' <summary>
    ''' Raised only for a single click on a data row, and not on the Ctrl, Shift or header paths
    ''' that exit early.
    ''' </summary>
    Event CellLeftMouseDown As VSCellPositionEventHandler
    Event ColumnRightClick As VSCellPositionEventHandler

#End Region


    ' Fonction Génerique
    ' ------------------------------------------------------------------------------
#Region "Fonction Génerique"


#Region "Fonction d'Events"
    ' 
    ' Fonction d'Events
    ' 
#Region "OnCellMouseDown"
    ''' <summary>
    ''' Gestion du mouse down sur une cellule pour la sélection simple et multiple
    ''' </summary>
    ''' <param name="p_EventArgs"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCellMouseDown(ByVal p_EventArgs As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' While selection processing is running, mouse down is ignored entirely and the base
        ' is not called.
        If mbOnSelectionChangedLauncher Then Exit Sub

        ' OnCellMouseUp clears this flag. Drag selection in OnCellMouseMove runs only while it
        ' is set.
        If MultiSelect Then mbSelectionDown = True

        If IsCurrentCellInEditMode Then
            If p_EventArgs.RowIndex >= 0 AndAlso p_EventArgs.RowIndex < MyBase.Rows.Count Then
                ' The edit is committed only when the click lands on another cell.
                If CurrentCell.RowIndex <> p_EventArgs.RowIndex OrElse CurrentCell.ColumnIndex <> p_EventArgs.ColumnIndex Then
                    EndEdit(True)
                End If
                ' The base call runs first so the click can move the current cell. A click
                ' inside the cell being edited leaves it unchanged, and the next line exits
                ' before any selection is touched.
                MyBase.OnCellMouseDown(p_EventArgs)
                If CurrentCell.RowIndex = p_EventArgs.RowIndex AndAlso CurrentCell.ColumnIndex = p_EventArgs.ColumnIndex Then Exit Sub

                mbSelectionChangePending = False
                Select Case SelectionMode
                    Case DataGridViewSelectionMode.FullRowSelect
                        RowSelectionChange(p_EventArgs.RowIndex)
                    Case DataGridViewSelectionMode.FullColumnSelect
                        mbSelectionChangePending = False
                        ColumnSelectionChange(p_EventArgs.ColumnIndex)
                    Case Else
                        Select Case GetColumnHitTestMode(p_EventArgs)
                            Case DataGridViewHitTestType.Cell
                                CellSelectionChange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                            Case DataGridViewHitTestType.ColumnHeader
                                ColumnSelectionChange(p_EventArgs.ColumnIndex)
                            Case DataGridViewHitTestType.RowHeader
                                RowSelectionChange(p_EventArgs.RowIndex)
                        End Select
                End Select
                Exit Sub
            End If
            EndEdit()
        End If

        ' This block handles every mode except multi-select full-row. A left click whose
        ' current cell is not selected takes this path. Right-button presses skip it.
        If Not MultiSelect OrElse MyBase.SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
            If (p_EventArgs.Button And MouseButtons.Right) <> MouseButtons.Right AndAlso CurrentCell IsNot Nothing AndAlso Not CurrentCell.Selected Then
                Select Case GetColumnHitTestMode(p_EventArgs)
                    Case DataGridViewHitTestType.ColumnHeader, DataGridViewHitTestType.RowHeader, DataGridViewHitTestType.TopLeftHeader
                        ' Header hits return without calling the base. The base header
                        ' behaviour and the CellLeftMouseDown and CellRightMouseDown events
                        ' are all skipped.
                        Exit Sub
                    Case DataGridViewHitTestType.Cell
                        If My.Computer.Keyboard.CtrlKeyDown Then
                            CellSelectionAdd(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                        ElseIf My.Computer.Keyboard.ShiftKeyDown Then
                            CellSelectionRange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, False, True, False)
                        Else
                            CellSelectionChange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                        End If
                    Case Else
                        MyBase.OnCellMouseDown(p_EventArgs)
                End Select
                ' This exit also skips the CellLeftMouseDown and CellRightMouseDown events at
                ' the end of the method.
                Exit Sub
            End If
        End If

        ' Buttons other than left and right get only the base behaviour and raise no custom
        ' events.
        If (p_EventArgs.Button And MouseButtons.Right) = 0 AndAlso (p_EventArgs.Button And MouseButtons.Left) = 0 Then
            MyBase.OnCellMouseDown(p_EventArgs)
            Exit Sub
        End If

        ' The header row (-1) goes to the base without custom selection or events.
        If p_EventArgs.RowIndex < 0 OrElse p_EventArgs.RowIndex >= MyBase.Rows.Count Then
            MyBase.OnCellMouseDown(p_EventArgs)
            Exit Sub
        End If

        ClearMultiSelectRight(p_EventArgs.ColumnIndex)

        ' This requires Shift alone. moLastCTRLMouseDownRow = -1 means no anchor, so the first
        ' Shift-click sets the anchor. Later Shift-clicks extend from the anchor to the
        ' clicked row.
        If ModifierKeys = Keys.Shift Then
            If moLastCTRLMouseDownRow = -1 Then
                Select Case SelectionMode
                    Case DataGridViewSelectionMode.CellSelect
                        CellSelectionRemove(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                    Case DataGridViewSelectionMode.FullRowSelect
                        RowSelectionRemove(p_EventArgs.RowIndex)
                    Case DataGridViewSelectionMode.FullColumnSelect
                        ColumnSelectionRemove(p_EventArgs.ColumnIndex)
                End Select
                moLastCTRLMouseDownRow = p_EventArgs.RowIndex
                moLastCTRLMouseDownEndRow = p_EventArgs.RowIndex
            Else
                ExtendRowRangeSelection(p_EventArgs.RowIndex, moLastCTRLMouseDownRow, moLastCTRLMouseDownEndRow)
            End If
            MyBase.OnCellMouseDown(p_EventArgs)
        ElseIf ModifierKeys = Keys.Control And (p_EventArgs.Button And MouseButtons.Left) <> 0 Then
            ' This reads Rows(...).Selected in every mode. A Ctrl-click on a selected row
            ' deselects it and clears the anchor. A Ctrl-click on an unselected row becomes
            ' the new anchor.
            If MyBase.Rows(p_EventArgs.RowIndex).Selected Then
                MyBase.OnCellMouseDown(p_EventArgs)
                Select Case SelectionMode
                    Case DataGridViewSelectionMode.CellSelect
                        CellSelectionRemove(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                    Case DataGridViewSelectionMode.FullRowSelect
                        RowSelectionRemove(p_EventArgs.RowIndex)
                    Case DataGridViewSelectionMode.FullColumnSelect
                        ColumnSelectionRemove(p_EventArgs.ColumnIndex)
                End Select
                moLastCTRLMouseDownRow = -1
                moLastCTRLMouseDownEndRow = -1
            Else
                moLastCTRLMouseDownRow = p_EventArgs.RowIndex
                moLastCTRLMouseDownEndRow = p_EventArgs.RowIndex
                MyBase.OnCellMouseDown(p_EventArgs)
            End If
        ElseIf (p_EventArgs.Button And MouseButtons.Left) <> 0 Then
            ' A plain left click drops the whole selection and makes the clicked row the new
            ' Shift anchor.
            MyBase.ClearSelection()
            Select Case SelectionMode
                Case DataGridViewSelectionMode.CellSelect
                    CellSelectionChange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex)
                Case DataGridViewSelectionMode.FullRowSelect
                    RowSelectionChange(p_EventArgs.RowIndex)
                Case DataGridViewSelectionMode.FullColumnSelect
                    ColumnSelectionChange(p_EventArgs.ColumnIndex)
            End Select
            moLastCTRLMouseDownRow = p_EventArgs.RowIndex
            moLastCTRLMouseDownEndRow = p_EventArgs.RowIndex
            MyBase.OnCellMouseDown(p_EventArgs)
        End If

        ' Clicks = 1 keeps the second press of a double click from raising another mouse-down
        ' event. Any button other than left that reaches here is the right button, because the
        ' middle button left at the earlier check.
        If p_EventArgs.Clicks = 1 Then
            If (p_EventArgs.Button And MouseButtons.Left) <> 0 Then
                RaiseEvent CellLeftMouseDown(Me, New VSCellPositionEventArgs(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, p_EventArgs.X, p_EventArgs.Y))
            Else
                RaiseEvent CellRightMouseDown(Me, New VSCellPositionEventArgs(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, p_EventArgs.X, p_EventArgs.Y))
            End If
        End If
    End Sub
#End Region
#Region "OnCellMouseUp"
    Protected Overrides Sub OnCellMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.OnCellMouseUp(e)
        ' Clearing this flag ends drag selection in OnCellMouseMove.
        If MultiSelect Then mbSelectionDown = False
    End Sub
#End Region
#Region "Evènements de la grid"
    Private Sub VSDataGridView_DataSourceChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DataSourceChanged
        ' The original sender is passed on, not necessarily Me.
        RaiseEvent Calculate(sender, e)
    End Sub

    ''' <summary>
    ''' Gestion de la sélection par les touches de direction
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VSDataGridView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Right Then
            If SelectionMode = DataGridViewSelectionMode.FullRowSelect OrElse CurrentSelectionType = eDataGridViewTypeSelection.Ligne Then
                If e.Shift Then
                    ' A Shift+arrow opposite to the previous arrow shrinks the range: the
                    ' reference row is removed instead of the current one being added.
                    ' mbLastKeyUp tracks only Up, so Down, Left, Right and any other key all
                    ' count as "not up".
                    If mbKeyUpDownCursorCallOnSelectionChanged AndAlso ((mbLastKeyUp AndAlso e.KeyCode = Keys.Down) OrElse (Not mbLastKeyUp AndAlso e.KeyCode = Keys.Up)) Then
                        If _SelectedRows IsNot Nothing AndAlso _SelectedRows.ContainsValue(moLastUserSelection.Reference.Row) Then
                            RowSelectionRemove(moLastUserSelection.Reference.Row)
                        Else
                            mbCallOnSelectionChanged = True
                        End If
                    ElseIf CurrentCell IsNot Nothing Then
                        mbCallOnSelectionChanged = True
                        RowSelectionAdd(CurrentCell.RowIndex)
                    End If
                    ' OnSelectionChanged is called here only while mbCallOnSelectionChanged is
                    ' set. This method never clears that flag.
                    If mbCallOnSelectionChanged Then OnSelectionChanged(EventArgs.Empty)
                    mbKeyUpDownCursorCallOnSelectionChanged = True
                ElseIf CurrentCell IsNot Nothing Then
                    ' A plain arrow resets the extension state. The next Shift+arrow then
                    ' starts by adding rather than removing.
                    mbKeyUpDownCursorCallOnSelectionChanged = False
                    RowSelectionChange(CurrentCell.RowIndex)
                End If
            ElseIf SelectionMode = DataGridViewSelectionMode.FullColumnSelect OrElse CurrentSelectionType = eDataGridViewTypeSelection.Colonne Then
                If e.Shift Then
                    If mbKeyUpDownCursorCallOnSelectionChanged AndAlso ((mbLastKeyUp AndAlso e.KeyCode = Keys.Down) OrElse (Not mbLastKeyUp AndAlso e.KeyCode = Keys.Up)) Then
                        If _SelectedColumns IsNot Nothing AndAlso _SelectedColumns.ContainsValue(moLastUserSelection.Reference.Column) Then
                            ColumnSelectionRemove(moLastUserSelection.Reference.Column)
                        Else
                            mbCallOnSelectionChanged = True
                        End If
                    ElseIf CurrentCell IsNot Nothing Then
                        ColumnSelectionAdd(CurrentCell.ColumnIndex)
                        mbCallOnSelectionChanged = True
                    End If
                    If mbCallOnSelectionChanged Then OnSelectionChanged(EventArgs.Empty)
                    mbKeyUpDownCursorCallOnSelectionChanged = True
                ElseIf CurrentCell IsNot Nothing Then
                    ColumnSelectionChange(CurrentCell.ColumnIndex)
                    mbKeyUpDownCursorCallOnSelectionChanged = True
                End If
            ElseIf SelectionMode = DataGridViewSelectionMode.CellSelect Then
                If e.Shift Then
                    If mbKeyUpDownCursorCallOnSelectionChanged AndAlso ((mbLastKeyUp AndAlso e.KeyCode = Keys.Down) OrElse (Not mbLastKeyUp AndAlso e.KeyCode = Keys.Up)) Then
                        Dim oCoordinate As sDataGridViewCellCoordinate
                        oCoordinate.Column = moLastUserSelection.Reference.Column
                        oCoordinate.Row = moLastUserSelection.Reference.Row
                        If moCellSelectionList IsNot Nothing AndAlso moCellSelectionList.ContainsValue(oCoordinate) Then
                            CellSelectionRemove(oCoordinate.Row, oCoordinate.Column)
                        Else
                            mbCallOnSelectionChanged = True
                        End If
                    ElseIf CurrentCell IsNot Nothing Then
                        CellSelectionRange(CurrentCell.RowIndex, CurrentCell.ColumnIndex, False, True, False)
                        mbCallOnSelectionChanged = True
                    End If
                    If mbCallOnSelectionChanged Then OnSelectionChanged(EventArgs.Empty)
                    mbKeyUpDownCursorCallOnSelectionChanged = True
                ElseIf CurrentCell IsNot Nothing Then
                    CellSelectionChange(CurrentCell.RowIndex, CurrentCell.ColumnIndex)
                    mbKeyUpDownCursorCallOnSelectionChanged = True
                End If
            End If
        End If
        ' This is set for every key released, not just arrows. A non-arrow key in between
        ' therefore counts as "not up" for the next reversal test.
        mbLastKeyUp = e.KeyCode = Keys.Up
    End Sub

    Private Sub VSDataGridView_RowHeightInfoNeeded(ByVal sender As Object, ByVal e As DataGridViewRowHeightInfoNeededEventArgs) Handles Me.RowHeightInfoNeeded
        If mbOnSelectionChangedLauncher Then Exit Sub
        If e.RowIndex = -1 Then
            ' Row index -1 is the column header row, so the header height is recomputed only
            ' for that request.
            ColumnHeadersHeight = CalculateColumnHeadersHeight()
        End If
    End Sub

    ''' <summary>
    ''' Report de la valeur de la cellule dans la source de données
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CommitCellValueToDataSource(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 Then
            ' Rows here must be data-bound, because DataBoundItem is read without a Nothing
            ' check. The type test is exact, so only DataRowView and DataRow items receive the
            ' value.
            Dim oType As Type = Me(e.RowIndex).DataBoundItem.GetType()
            If oType Is GetType(DataRowView) Then
                CType(Me(e.RowIndex).DataBoundItem, DataRowView)(Columns(e.ColumnIndex).DataPropertyName) = Me(e.RowIndex)(e.ColumnIndex).Value
            ElseIf oType Is GetType(DataRow) Then
                CType(Me(e.RowIndex).DataBoundItem, DataRow)(Columns(e.ColumnIndex).DataPropertyName) = Me(e.RowIndex)(e.ColumnIndex).Value
            End If
            ' Calculate is raised for SumVisible columns whether or not a value was written.
            If Columns(e.ColumnIndex).SumVisible Then RaiseEvent Calculate(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub EditingControlShowingHandler(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
    End Sub

    Public Overrides Sub NotifyCurrentCellDirty(ByVal dirty As Boolean)
        MyBase.NotifyCurrentCellDirty(dirty)
        ' Calculate is raised on every dirty-state change, whether dirty is True or False,
        ' after the base has run.
        RaiseEvent Calculate(Me, EventArgs.Empty)
    End Sub
#End Region
#Region "OnCellMouseMove"
    ''' <summary>
    ''' Gestion de la sélection multiple par déplacement de la souris
    ''' </summary>
    ''' <param name="p_EventArgs"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCellMouseMove(ByVal p_EventArgs As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If mbOnSelectionChangedLauncher Then Exit Sub

        If MultiSelect AndAlso mbMultiSelectionMouseMove Then
            MyBase.OnCellMouseMove(p_EventArgs)
            ' Drag selection needs all of these: the left button down, a press that started in
            ' a cell (mbSelectionDown), and a cursor that is not the column-resize cursor.
            If (p_EventArgs.Button And MouseButtons.Left) <> 0 AndAlso Not (Cursor = Cursors.SizeWE) AndAlso mbSelectionDown Then
                If Not mbResizeColumn Then
                    If moLastUserSelection.Type = eDataGridViewTypeSelection.Cellule Then
                        ' In cell mode, the first move after a reset only records the cell.
                        ' The range is extended only once the pointer enters a different cell.
                        If moMouseMoveLastCell.Column <> -1 AndAlso moMouseMoveLastCell.Row <> -1 AndAlso (moMouseMoveLastCell.Column <> p_EventArgs.ColumnIndex OrElse moMouseMoveLastCell.Row <> p_EventArgs.RowIndex) Then
                            If IsCurrentCellInEditMode Then
                                CellSelectionRange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, True, False, False)
                            Else
                                CellSelectionRange(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, False, True, True)
                            End If
                        End If
                    ElseIf SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                        ' Row index -1 is the column header, so moving over it does not change
                        ' the row range.
                        If p_EventArgs.RowIndex > -1 Then RowSelectionRange(p_EventArgs.RowIndex, My.Computer.Keyboard.CtrlKeyDown)
                    ElseIf SelectionMode = DataGridViewSelectionMode.FullColumnSelect Then
                        ColumnSelectionRange(p_EventArgs.ColumnIndex)
                    End If
                    moMouseMoveLastCell.Column = p_EventArgs.ColumnIndex
                    moMouseMoveLastCell.Row = p_EventArgs.RowIndex
                End If
            Else
                ' Resetting to -1 makes the next drag start from a fresh cell instead of
                ' extending from a stale one.
                moMouseMoveLastCell.Column = -1
                moMouseMoveLastCell.Row = -1
            End If
        Else
            moMouseMoveLastCell.Column = -1
            moMouseMoveLastCell.Row = -1
        End If
    End Sub
#End Region
#Region "GestionDOUBLECLICK"
    ''' <summary>
    ''' Gestion du doubleclick de la souris où doubleclick sur une cellule,
    ''' Où gestion du Bascule (et non pas doublick)
    ''' </summary>
    ''' <param name="p_EventArgs"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCellDoubleClick(ByVal p_EventArgs As System.Windows.Forms.DataGridViewCellEventArgs)
        If mbOnSelectionChangedLauncher Then Exit Sub
        If Me.IsCurrentCellInEditMode Then Me.EndEdit()

        ' 
        ' DOUBLE CLIK
        ' 
        If Me.EditMode = DataGridViewEditMode.EditProgrammatically AndAlso p_EventArgs.RowIndex >= 0 AndAlso p_EventArgs.ColumnIndex >= 0 AndAlso Not Me.Columns(p_EventArgs.ColumnIndex).ReadOnly AndAlso Me.Columns(p_EventArgs.ColumnIndex).Bascule = False Then
            ' Début de la mise en mode edit de cellule
            Dim bRetour As Boolean = False
            ' If BeginEdit throws, it is retried once. A second exception propagates to the
            ' caller.
            Try
                ' BeginEdit
                bRetour = Me.BeginEdit(False)
            Catch ex As Exception
                ' Gestion de l'anomalie redimentionnement
                bRetour = Me.BeginEdit(False)
            End Try

            ' Set le focus sur le controls
            If bRetour = True AndAlso Not Me.EditingControl.GetType Is GetType(VsDataGridViewComboBoxEditingControl) Then
                ' This runs only when BeginEdit succeeded and the editor is not a
                ' VsDataGridViewComboBoxEditingControl.
                Me.EditingControl.Focus()
            End If
        Else
            ' 
            ' BASCULE
            ' 
            If Me.EditMode = DataGridViewEditMode.EditProgrammatically AndAlso p_EventArgs.RowIndex >= 0 AndAlso p_EventArgs.ColumnIndex >= 0 AndAlso Not Me.Columns(p_EventArgs.ColumnIndex).ReadOnly AndAlso Me.Columns(p_EventArgs.ColumnIndex).Bascule = True Then
                ' For a Bascule column, a double click toggles the cell in place.
                ' CellDoubleClick is not raised in that case.
                Me(p_EventArgs.RowIndex)(p_EventArgs.ColumnIndex).Bascule()
            Else
                ' Gestion de l'evenement de double click sur une cellule
                If p_EventArgs.RowIndex > -1 Then
                    ' The shadowing event is raised before the base, with X and Y fixed at 0.
                    ' A double click on the header row raises neither event.
                    RaiseEvent CellDoubleClick(Me, New VSCellPositionEventArgs(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, 0, 0))
                    ' Specifique a DataGridView
                    MyBase.OnCellDoubleClick(p_EventArgs)
                End If
            End If
        End If

    End Sub
#End Region
#Region "OnMouseClick"
    ''' <summary>
    ''' Methode de gestion de clique sur la grid
    ''' </summary>
    ''' <param name="p_EventArgs"></param>
    ''' <remarks>Si clique droit envoie de l'evenement CellRightClick</remarks>
    Protected Overrides Sub OnMouseClick(ByVal p_EventArgs As System.Windows.Forms.MouseEventArgs)
        Dim theHitTest As System.Windows.Forms.DataGridView.HitTestInfo
        theHitTest = Me.HitTest(p_EventArgs.X, p_EventArgs.Y)

        ' The hit test runs before this guard, but nothing is done with it while selection
        ' processing is running.
        If mbOnSelectionChangedLauncher Then Exit Sub

        ' Conserver de la position de la souris au clicbutton, utiliser dans le cas d'un click suivant un mouse move
        moLastClickPoint = p_EventArgs.Location
        ' 
        ' GESTION SELECTION CELLULE
        ' 
        If theHitTest.Type = DataGridViewHitTestType.Cell OrElse theHitTest.Type = DataGridViewHitTestType.ColumnHeader Then MyBase.OnMouseClick(p_EventArgs)
        ' 
        ' GESTION RIGHT CLICK
        ' 
        If theHitTest.Type = DataGridViewHitTestType.None Then
            ' Reinit dernier index click and mouse down col 
            ClearMultiSelectRight(-1)
            ' A right click on empty grid space reports row and column -1 with the pointer
            ' position in grid coordinates.
            If CBool(p_EventArgs.Button And MouseButtons.Right) = True Then
                RaiseEvent CellRightClick(Me, New VSCellPositionEventArgs(-1, -1, p_EventArgs.X, p_EventArgs.Y))
            End If
        End If

        ' La selection change est toujour déjà passer donc pas besoins de le relancer avant le prcessuskeypreview
        mbKeyUpDownCursorCallOnSelectionChanged = False

    End Sub
#End Region
#Region "OnScroll"
    ''' <summary>
    ''' Gestion de l'évènement scroll pour lancement de l'invalidation de la grid
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)

        ' Fonction de test quand lancer par OnSelectionChange pour end selection, dans ce cas le OnSelectionChanged ne doit pas appliquer la sélection
        ' Entraine un changement de cellule obligatoir et donc une legere sélection
        If mbCallOnSelectionChanged Then Exit Sub
        ' While mbCallOnSelectionChanged is set, the base is skipped too, so the Scroll event
        ' is not raised.
        MyBase.OnScroll(e)

        ' Update Header Groupes
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            If Not Me.Groupes Is Nothing Then Me.Groupes.Invalidate()
        End If
    End Sub
#End Region
#Region "OnMouseMove"
    ''' <summary>
    ''' Génération des différents élément de gestion du Move de la grid
    '''  - Redimentionnement de colonne
    '''  - Gestion Du drag and Drop des colonnes et des lignes
    '''  - Affichage du resile des colone dans le cas du redimencion souris
    ''' </summary>
    ''' <param name="e">X Y positon de la souris</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim iIndex As Integer
        Dim htHitTest As System.Windows.Forms.DataGridView.HitTestInfo

        ' 
        ' Resize Column
        ' 
        If e.Location.Y < Me.ColumnHeadersHeight Then
            htHitTest = Me.HitTest(e.X, e.Y)
            ' Si mouseMove sur entete de colonne 
            If htHitTest.Type = DataGridViewHitTestType.ColumnHeader Then
                ' Intervale de fin calculé 10  + -5
                If e.X > Me.Columns(htHitTest.ColumnIndex).GetHeaderCell.CurrentBounds.Right - 6 AndAlso e.X < Me.Columns(htHitTest.ColumnIndex).GetHeaderCell.CurrentBounds.Right + 6 Then
                    ' The resize zone is 5 px either side of an edge, because both comparisons
                    ' are strict. With Right = 200, X from 195 to 205 targets this column.
                    iIndex = htHitTest.ColumnIndex
                ElseIf e.X > Me.Columns(htHitTest.ColumnIndex).GetHeaderCell.CurrentBounds.Left - 6 AndAlso e.X < Me.Columns(htHitTest.ColumnIndex).GetHeaderCell.CurrentBounds.Left + 6 Then
                    ' Si boute que est entre le debut de la grid
                    If Me.FirstDisplayedScrollingColumnIndex = htHitTest.ColumnIndex Then
                        ' The left edge of the first displayed scrolling column has no visible
                        ' column to its left to resize.
                        iIndex = -1
                    ElseIf Me.getColumnByDisplayOrder(Me.Columns(htHitTest.ColumnIndex).DisplayIndex - 1) IsNot Nothing Then
                        ' Near a left edge, the resize target is the previous column in
                        ' display order, not in Index order.
                        iIndex = Me.getColumnByDisplayOrder(Me.Columns(htHitTest.ColumnIndex).DisplayIndex - 1).Index
                    End If
                End If

                ' Reinit le cursur
                If iIndex = -1 OrElse Me.Columns(iIndex).Resizable = DataGridViewTriState.False OrElse Me.Columns(iIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill Then
                    ' The cursor goes back to default when the target column cannot be resized
                    ' or is sized by Fill.
                    Me.Cursor = Cursors.Default
                End If
            ElseIf htHitTest.Type = DataGridViewHitTestType.TopLeftHeader Then
                Me.Cursor = Cursors.Default
            End If
        End If

        ' 
        ' Gestion du redimensionnement de colonne
        ' 
        If Me.Cursor = Cursors.SizeWE AndAlso miResizeColumnIndex <> -1 AndAlso (e.Button And MouseButtons.Left) <> 0 Then mbResizeColumn = True

        ' The guide line is drawn straight onto the window outside Paint, so any repaint wipes
        ' it. The 1-px strip at the previous X is invalidated to erase the previous line.
        If (e.Button And MouseButtons.Left) <> 0 AndAlso mbResizeColumn Then
            ' Draw the new vertical line 
            Dim g As Graphics
            g = System.Drawing.Graphics.FromHwnd(Me.Handle)

            g.DrawLine(Pens.Black, New Point(e.Location.X, Me.ColumnHeadersHeight + 1), New Point(e.Location.X, Me.Height))

            ' Hide the previous line
            Me.Invalidate(New Rectangle(moPrevMouseMovePoint.X, Me.ColumnHeadersHeight + 1, 1, Me.Height))

            ' Store _currentPosition. 
            moPrevMouseMovePoint = e.Location

            ' The Graphics from FromHwnd is created on every move and must be disposed each
            ' time.
            g.Dispose()
        Else
            ' Releasing the left button ends the resize guide.
            mbResizeColumn = False
        End If

        ' 
        ' GESTION DRAG/DROP SUR ELEMENT INTERNE 
        '   -Drag/drop de colonne 
        '   -Drag/Drop de ligne
        ' Ne lancer que quand la souris est sortie du rectangle du mouse down
        ' 
        If Me.AllowDrop AndAlso CBool(e.Button And MouseButtons.Left) AndAlso moLastMouseDownRectengle <> Nothing AndAlso Not moLastMouseDownRectengle.Contains(e.X, e.Y) Then
            ' A drag starts only after the pointer leaves the rectangle recorded at mouse
            ' down. Small movements within it stay clicks.
            moLastMouseDownPoint = SystemInformation.WorkingArea.Location    ' Force l'envoie de l'evenement de drag and drop 

            '  Gestion de couche externe
            If Me.moDragInfosGrid.HitType = DataGridViewHitTestType.ColumnHeader Then
                ' A column header drag never calls DoDragDrop. It only changes the cursor, and
                ' it exits before MyBase.OnMouseMove.
                If Not AllowUserToOrderColumns Then Exit Sub
                Me.Cursor = mobCursorDragColOK ' Gestion du curseur de type drag and drop de colonne OK 
                Exit Sub
            Else
                ' Lancement de l'event de drag and drop et du drag and drop de la grid
                If Not moDragInfosGrid Is Nothing Then Me.DoDragDrop(Me.moDragInfosGrid, DragDropEffects.All)
            End If
        End If

        ' The base mouse-move handling runs last and is skipped in the column-drag case above.
        MyBase.OnMouseMove(e)
    End Sub
#End Region


#Region " OnColumnWidthChanged "
    ''' <summary>
    ''' Gestion du OnColumnWidthChanged pour raffraichisement des groupp
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.OnColumnWidthChanged(e)
        ' Invalidate(True) also repaints child controls, so the group headers follow the new
        ' widths.
        Me.Invalidate(True)
    End Sub
#End Region

#Region "OnColumnHeaderMouseClick"
    Protected Overrides Sub OnColumnHeaderMouseClick(p_EventArgs As DataGridViewCellMouseEventArgs)
        Dim drag As Rectangle
        Dim iXPos As Integer

        ' Reinit dernier index click and mouse down cell 
        moLastCTRLMouseDownRow = -1
        ' A header click clears the anchor used by Shift-click range selection.
        moLastCTRLMouseDownEndRow = -1
        ' Gestion de la sélection par ctrl+click
        ClearMultiSelectRight(p_EventArgs.ColumnIndex)

        If CBool(p_EventArgs.Button And MouseButtons.Right) Then
            iXPos = p_EventArgs.X
            Try
                ' This converts the header-relative X to grid coordinates: X = 12 in a header
                ' starting at 240 gives 252. If the rectangle cannot be obtained, the
                ' exception is ignored and X stays header-relative. Y is always
                ' header-relative.
                drag = Me.GetCellDisplayRectangle(p_EventArgs.ColumnIndex, p_EventArgs.RowIndex, True)
                iXPos = iXPos + drag.X
            Catch ex As Exception

            End Try
            RaiseEvent ColumnRightClick(Me, New VSCellPositionEventArgs(p_EventArgs.RowIndex, p_EventArgs.ColumnIndex, iXPos, p_EventArgs.Y))
        End If

        ' The base header click runs after ColumnRightClick has been raised.
        MyBase.OnColumnHeaderMouseClick(p_EventArgs)
    End Sub
#End Region

#End Region

#End Region

    ' Virtual Binding
    ' ------------------------------------------------------------------------------
#Region "Virtual Binding"

#Region "DataGridView Event"
    ''' <summary>
    '''     Traite une touche pressée et intercepte certaine pour lancer l'édition
    ''' </summary>
    ''' <param name="m">Message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        ' The low 16 bits of WParam hold the virtual-key code. A WParam of &H26 gives Keys.Up.
        Dim eKeyCode As Keys = CType(CInt(m.WParam) And 65535, Keys)
        Const WM_KEYDOWN As Integer = &H100
        ' GESTION ACTION FLECHE HAUT/BAS = Validtion de la modification via touche direction
        If m.Msg = WM_KEYDOWN AndAlso (eKeyCode = Keys.Up OrElse eKeyCode = Keys.Down) Then
            Dim oColumnIndex, oRowIndex As Integer
            Dim oCurControl As Object = Nothing
            oColumnIndex = -1
            oRowIndex = -1
            oCurControl = getEditingControlValue(EditingControl)
            If Not oCurControl Is Nothing Then
                If Not CurrentCell Is Nothing Then
                    oColumnIndex = CurrentCell.ColumnIndex
                    oRowIndex = CurrentCell.RowIndex
                    ' Application de la value
                    Me.EndEdit(True)

                    ' The base call moves the current cell. After it, oRowIndex and
                    ' oColumnIndex still point at the cell that was edited.
                    MyBase.ProcessKeyPreview(m)

                    ' Selection sur nouvelle cellule et application de la value de l'ancienne cellule
                    If Me.Rows.Count > oRowIndex Then
                        ' The editor value was captured before EndEdit, and here it is written
                        ' back to the cell that was edited. Only the edited cell's coordinates
                        ' are used, not the new current cell.
                        Me(oRowIndex)(oColumnIndex).Value = oCurControl
                    Else

                        ' This runs only when the edited row no longer exists (Rows.Count <=
                        ' oRowIndex). The edit is dropped and the selection moves on.
                        Me.CancelEdit()

                        Me.SelectNextCell(oRowIndex, oColumnIndex)
                    End If

                    ' Gestion du CustomEvent de calcule pour le control de validation de la cellule
                    If Columns(oColumnIndex).SumVisible Then RaiseEvent Calculate(Me, EventArgs.Empty)

                    ' Returning True consumes the arrow key, so the base ProcessKeyPreview
                    ' result is discarded.
                    Return True
                End If
            End If
        End If

        Return MyBase.ProcessKeyPreview(m)
    End Function

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' GESTION ACTION ENTREE/TABULATION = Validation de la saisie de valeur
        Dim oColumnIndex, oRowIndex As Integer
        Dim oCurControl As Object = Nothing


        ' GESTION ACTION TABUATION
        If (keyData = Keys.Enter OrElse keyData = Keys.Tab) Then
            ' keyData includes modifier flags, so only bare Enter and bare Tab match.
            ' Shift+Tab and Ctrl+Enter go to the base unchanged.
            oColumnIndex = -1
            oRowIndex = -1
            If Not Me.EditingControl Is Nothing Then
                oCurControl = getEditingControlValue(EditingControl)
                If Not oCurControl Is Nothing Then
                    If Not CurrentCell Is Nothing Then
                        oColumnIndex = CurrentCell.ColumnIndex
                        oRowIndex = CurrentCell.RowIndex
                        ' Application de la value
                        Me.EndEdit(True)

                        ' Selection sur nouvelle cellule et application de la value de l'ancienne cellule
                        If Me.Rows.Count > oRowIndex Then
                            ' The base never receives the key in this branch. The current cell
                            ' moves only through SelectNextCell in the Else branch.
                            Me(oRowIndex)(oColumnIndex).Value = oCurControl
                        Else

                            Me.CancelEdit()

                            ' OU Selection de la cellule suivante
                            Me.SelectNextCell(oRowIndex, oColumnIndex)
                        End If

                        ' Gestion du CustomEvent de calcule pour le control de validation de la cellule
                        If Columns(oColumnIndex).SumVisible Then RaiseEvent Calculate(Me, EventArgs.Empty)

                        ' Condition de lancement de l'édition
                        If Columns(CurrentCell.ColumnIndex).EditOnSelect Then
                            ' This tests the column of whatever cell is current after the
                            ' commit. BeginEdit(True) selects all of the editor's content.
                            Me.BeginEdit(True)
                        End If

                        Return True
                    End If
                End If
            End If
        End If

        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Sélectionne la cellule suivante selon le mode de sélection
    ''' </summary>
    ''' <param name="p_row"></param>
    ''' <param name="p_Column"></param>
    ''' <remarks></remarks>
    Public Sub SelectNextCell(ByVal p_row As Integer, ByVal p_Column As Integer)
        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                Dim iRow, iColumn As Integer
                ' p_row = Rows.Count wraps to row 0 in the next column. The last column
                ' wraps to column 0.
                If p_row = Rows.Count Then
                    iRow = 0
                    If p_Column = Columns.Count - 1 Then
                        iColumn = 0
                    Else
                        iColumn = p_Column + 1
                        While Not Columns(iColumn).Visible
                            iColumn = iColumn + 1
                            If iColumn = Columns.Count Then iColumn = 0
                        End While
                    End If
                Else
                    ' Otherwise the selection moves down one row in the same column: p_row 3
                    ' selects row 4.
                    iRow = p_row + 1
                    iColumn = p_Column
                End If
                CellSelectionChange(iRow, iColumn)
            Case DataGridViewSelectionMode.FullRowSelect
                ' Row and column modes reselect the given row or column instead of advancing.
                RowSelectionChange(p_row)
            Case DataGridViewSelectionMode.FullColumnSelect
                ColumnSelectionChange(p_Column)
            Case DataGridViewSelectionMode.RowHeaderSelect
                RowSelectionChange(p_row)
            Case DataGridViewSelectionMode.ColumnHeaderSelect
                ColumnSelectionChange(p_Column)
        End Select
    End Sub
#End Region

#End Region

End Class
