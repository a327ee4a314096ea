' Lets a grid cell take its string value from a tree. A ComboBox catches left clicks and, instead
' of opening its own list, opens a ToolStripDropDown that hosts a TreeView; choosing a node copies
' the node's text into the combo. The cell hands the editing control its text, image list and
' column index. PrepareEditingControlForEdit then asks the owning VSDataGridView for that column's
' and row's item list and rebuilds the tree from each item's Code, Libelle, Parent and ImageIndex.
' Every text change flags the edit as changed and marks the grid's current cell dirty.
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing

Public Class VsComboBoxTreeView
    Inherits ComboBox

    ''' <summary>
    ''' Win32 codes for a left-button press and a left-button double click, caught in WndProc.
    ''' </summary>
    Private Const WM_LBUTTONDOWN As Integer = 513
    Private Const WM_LBUTTONDBLCLK As Integer = 515
    ''' <summary>
    ''' The tree sits inside treeHost, which is the only item of dropDown; the TreeView property
    ''' reaches the tree through treeHost.Control.
    ''' </summary>
    Private treeHost As ToolStripControlHost
    Private dropDown As ToolStripDropDown

    Public Sub New()

        Dim tv As New TreeView()
        AddHandler tv.AfterSelect, AddressOf treeView_AfterSelect
        AddHandler tv.AfterExpand, AddressOf TreeView_AfterExpand
        tv.BorderStyle = BorderStyle.None

        Me.treeHost = New ToolStripControlHost(tv)
        Me.dropDown = New ToolStripDropDown()
        ' The width is read once, from the combo's width when the object is built. Resizing the
        ' combo later does not change it, and ShowDropDown sizes the host from DropDownWidth
        ' instead.
        Me.dropDown.Width = Me.Width * 2
        Me.dropDown.Items.Add(treeHost)

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not Me.dropDown Is Nothing Then
                Me.dropDown.Dispose()
                ' It is cleared after disposal so that ShowDropDown's Nothing check skips opening
                ' a disposed drop-down.
                Me.dropDown = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public ReadOnly Property TreeView() As TreeView
        Get
            Return TryCast(Me.treeHost.Control, TreeView)
        End Get
    End Property

    Public Sub treeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' The node's Text becomes the combo text, not its Tag, so two nodes with the same label
        ' give the same result.
        Me.Text = Me.TreeView.SelectedNode.Text
        Me.dropDown.Close()
    End Sub

    Private Sub TreeView_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' Widens the tree's client area to the right edge of the widest child of the expanded
        ' node. Because Math.Max starts from the current width, the area only grows. Example:
        ' client width 150 and children ending at 120 and 210 give 210.
        Dim maxWidth As Integer = Me.TreeView.ClientSize.Width
        If Not e.Node.Nodes Is Nothing Then
            For Each node As TreeNode In e.Node.Nodes
                maxWidth = Math.Max(maxWidth, node.Bounds.Right)
            Next
            Me.TreeView.ClientSize = New System.Drawing.Size(maxWidth, Me.TreeView.ClientSize.Height)
        End If
    End Sub

    Private Sub ShowDropDown()
        If Not Me.dropDown Is Nothing Then

            ' With no nodes nothing opens, and the later Nodes(0) call is never reached on an
            ' empty tree.
            If Me.TreeView.Nodes.Count > 0 Then

                ' Affichage de la liste déroulante du Combo
                Me.treeHost.Size = New Size(Me.DropDownWidth - 2, Me.DropDownHeight)

                ' Shown at (0, Height) relative to the combo, just below its edit box.
                Me.dropDown.Show(Me, 0, Me.Height)
                Dim str As String

                ' The whole edit text holds the current value. Me.SelectedText here would be
                ' ComboBox.SelectedText, only the highlighted part of the edit text.
                str = Me.Text
                Dim startNode As TreeNode = Nothing
                Dim inNode As TreeNode

                ' Finds the node whose label equals the current text. When one is found, only its
                ' SelectedImageIndex is matched to its ImageIndex and focus moves to the host. The
                ' node is not selected, so AfterSelect is not raised here.
                inNode = TreeView_FindByText2(str, startNode)
                If Not inNode Is Nothing Then
                    inNode.SelectedImageIndex = inNode.ImageIndex
                    treeHost.Focus()
                End If

                ' Reuses the expand handler on the first root to widen the tree for that root's
                ' children, whether or not the root is expanded.
                Me.TreeView_AfterExpand(Me.TreeView, New TreeViewEventArgs(Me.TreeView.Nodes(0)))
            End If

        End If
    End Sub


    ' Permet d'ouvrir la ComboBox quand on clique dessus
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Both messages open the tree and return before MyBase.WndProc, so the ComboBox's own
        ' handling of the click, including its native list, never runs.
        If m.Msg = WM_LBUTTONDBLCLK OrElse
            m.Msg = WM_LBUTTONDOWN Then
            Me.ShowDropDown()
            Return
        End If

        MyBase.WndProc(m)

    End Sub

    ' RECHERCHE D'UN ELEMENT SELECTED DU TREEVIEW
    Private Function TreeView_FindByText2(ByVal p_Str_Text As String, ByRef p_Node As TreeNode) As TreeNode

        ' ----------------------------------------------------------------------------
        If p_Node Is Nothing Then
            ' Depth-first, pre-order search: each node is tested before its children, and the
            ' first match wins. Example: with roots A (children A1, A2) and B, searching for A2
            ' tests A, recurses into A and finds A2 before B is looked at.
            For Each sbNode As TreeNode In Me.TreeView.Nodes
                If sbNode.Text = p_Str_Text Then
                    Return sbNode
                End If

                If sbNode.Nodes.Count > 0 Then
                    Dim t_NodeSub As TreeNode = TreeView_FindByText2(p_Str_Text, sbNode)
                    If Not t_NodeSub Is Nothing Then
                        Return t_NodeSub
                    End If
                End If
            Next
            ' ----------------------------------------------------------------------------
        Else
            For Each sbNode As TreeNode In p_Node.Nodes
                If sbNode.Text = p_Str_Text Then
                    Return sbNode
                End If

                If sbNode.Nodes.Count > 0 Then
                    Dim t_NodeSub As TreeNode = TreeView_FindByText2(p_Str_Text, sbNode)
                    If Not t_NodeSub Is Nothing Then
                        Return t_NodeSub
                    End If
                End If

            Next
            ' ----------------------------------------------------------------------------
        End If

        ' Reached when no node matches; ShowDropDown then leaves the focus where it is.
        Return Nothing

    End Function

End Class

Public Class VsDataGridViewTreeViewCell
    Inherits VsDataGridViewCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewTreeViewEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' TryCast gives Nothing if the grid's editing control is of another type, and the next
        ' line would then fail.
        Dim ctl As VsDataGridViewTreeViewEditingControl = TryCast(Me.DataGridView.EditingControl, VsDataGridViewTreeViewEditingControl)
        ' DBNull becomes an empty string. Setting Text runs the control's OnTextChanged, which
        ' calls NotifyCurrentCellDirty, so EditingControlDataGridView must already be set.
        ctl.Text = DirectCast(IIf(IsDBNull(Me.Value), "", Me.Value), String)
        ' The tree shares the cell's image list, and the ImageIndex of each item in the data list
        ' indexes into it.
        ctl.TreeView.ImageList = Me.ImageList
        ' PrepareEditingControlForEdit uses this column index, together with the row index, to
        ' fetch the item list, so it must be set before that call.
        ctl.Column = Me.OwningColumn.Index
    End Sub

End Class


Public Class VsDataGridViewTreeViewColumn
    Inherits VSDataGridViewColumn

    Public Sub New()
        MyBase.New(New VsDataGridViewTreeViewCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' As for the text box column, only Nothing, VsDataGridViewTreeViewCell or one of its
            ' derived types is accepted.
            If Not value Is Nothing AndAlso Not GetType(VsDataGridViewTreeViewCell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be a VsDataGridViewTreeViewCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

Public Class VsDataGridViewTreeViewEditingControl
    Inherits VsComboBoxTreeView
    Implements IDataGridViewEditingControl

    Protected _rowIndex As Integer
    Protected dataGridView As VSDataGridView
    Protected valueChanged As Boolean
    Protected _columnIndex As Integer
    ''' <summary>
    ''' Items for the cell being edited, loaded from the grid by PrepareEditingControlForEdit.
    ''' </summary>
    Private _dataSource As List(Of VSDataGridViewItemDataSource)


    Public Sub New()
        MyBase.New()
        valueChanged = False
    End Sub

    ''' <summary>
    ''' Shadows ComboBox.SelectedText and reads the tree's selected node instead, throwing if no
    ''' node is selected. SelectedCode returns that node's Tag, which holds the item's Code.
    ''' </summary>
    Public ReadOnly Property SelectedText() As String
        Get
            Return Me.TreeView.SelectedNode.Text
        End Get
    End Property
    Public ReadOnly Property SelectedCode() As String
        Get
            Return CStr(Me.TreeView.SelectedNode.Tag)
        End Get
    End Property
    Public Property Column() As Integer
        Get
            Return _columnIndex
        End Get
        Set(ByVal Value As Integer)
            _columnIndex = Value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

    Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridView
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridView)
            ' CType throws InvalidCastException for a grid that is not a VSDataGridView. The
            ' binding uses whatever list _dataSource holds at this call;
            ' PrepareEditingControlForEdit later replaces _dataSource and fills the tree without
            ' rebinding.
            dataGridView = CType(Value, VSDataGridView)
            Me.DisplayMember = "Libelle"
            Me.ValueMember = "Code"
            DataSource = _dataSource
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As Object)
            ' Nothing would fail on ToString. When the text changes, OnTextChanged has already
            ' sent the same notification.
            Me.Text = Value.ToString()
            Me.EditingControlNotifyChanged()
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueChanged
        End Get
        Set(ByVal Value As Boolean)
            valueChanged = Value
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return _rowIndex
        End Get
        Set(ByVal Value As Integer)
            _rowIndex = Value
        End Set
    End Property

    Public Overridable ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ' Every text change, whether typed or from a node choice, flags the edit as changed and
        ' the current cell as dirty.
        EditingControlNotifyChanged()
    End Sub

    Public Overridable Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    Private Sub EditingControlNotifyChanged()
        valueChanged = True
        ' Throws if dataGridView has not yet been set through EditingControlDataGridView.
        dataGridView.NotifyCurrentCellDirty(True)
    End Sub

    ''' <summary>
    ''' The same depth-first walk as TreeView_FindByText2, but it compares Tag, which holds the item
    ''' Code, with the given string.
    ''' </summary>
    Private Function TreeView_FindByTag(ByVal p_Str_Text As String, ByRef p_Node As TreeNode) As TreeNode

        ' ----------------------------------------------------------------------------
        If p_Node Is Nothing Then
            For Each sbNode As TreeNode In Me.TreeView.Nodes
                If sbNode.Tag = p_Str_Text Then
                    Return sbNode
                End If

                If sbNode.Nodes.Count > 0 Then
                    Dim t_NodeSub As TreeNode = TreeView_FindByTag(p_Str_Text, sbNode)
                    If Not t_NodeSub Is Nothing Then
                        Return t_NodeSub
                    End If
                End If
            Next
            ' ----------------------------------------------------------------------------
        Else
            For Each sbNode As TreeNode In p_Node.Nodes
                If sbNode.Tag = p_Str_Text Then
                    Return sbNode
                End If

                If sbNode.Nodes.Count > 0 Then
                    Dim t_NodeSub As TreeNode = TreeView_FindByTag(p_Str_Text, sbNode)
                    If Not t_NodeSub Is Nothing Then
                        Return t_NodeSub
                    End If
                End If

            Next
            ' ----------------------------------------------------------------------------
        End If

        Return Nothing

    End Function


    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub

    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Modifiers are masked off, so Shift+Left counts as Left. Arrow, Home, End and page keys
        ' stay with the tree combo; Enter, Tab, Escape and every other key go to the grid.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Down, Keys.Up, Keys.PageUp, Keys.PageDown
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' The list is fetched again on every edit, so each cell can offer different items;
        ' selectAll is ignored.
        _dataSource = dataGridView.getEditControlDataList(_columnIndex, _rowIndex)
        Me.TreeView.Nodes.Clear()
        For Each row As VSDataGridViewItemDataSource In _dataSource
            ' Items whose Parent is blank after trimming become roots. Each other item goes under
            ' the first node whose Tag equals its Parent; if that parent is not in the tree yet,
            ' the item becomes a root, so parents must come before their children. Example: (A,
            ' blank) then (A1, A) puts A1 under A, but in the reverse order both are roots.
            If row.Parent.Trim.Length = 0 Then ' Pas de parent
                ' Image and selected image start at 0. ImageIndex is then set from the item, and
                ' ShowDropDown later matches SelectedImageIndex for the node it finds.
                Dim node As New TreeNode(row.Libelle, 0, 0)
                node.Tag = row.Code
                node.ImageIndex = row.ImageIndex
                Me.TreeView.Nodes.Add(node)
            Else ' On cherche le parent
                Dim nodeParent As TreeNode
                Dim nodeStr As String
                nodeStr = CStr(row.Parent)
                nodeParent = TreeView_FindByTag(nodeStr, Nothing)
                If Not nodeParent Is Nothing Then
                    Dim node As New TreeNode(row.Libelle, 0, 0)
                    node.Tag = row.Code
                    node.ImageIndex = row.ImageIndex
                    nodeParent.Nodes.Add(node)
                Else
                    Dim node As New TreeNode(row.Libelle, 0, 0)
                    node.Tag = row.Code
                    node.ImageIndex = row.ImageIndex
                    Me.TreeView.Nodes.Add(node)
                End If
            End If
        Next

    End Sub

End Class
