''' <summary>
''' Tree view that keeps a list of selected nodes: a click selects one node, Ctrl+click adds the
''' node to the list or takes it out. The nodes of the list are shown highlighted.
''' </summary>
Public Class VSTreeView
    Inherits TreeView

    Private m_SelectedNodesList As New List(Of TreeNode)

    ''' <summary>The selected nodes, in the order they were selected.</summary>
    Public Property SelectedNodesList() As List(Of TreeNode)
        Get
            Return m_SelectedNodesList
        End Get
        Set(ByVal value As List(Of TreeNode))
            For Each l_Node As TreeNode In m_SelectedNodesList
                Unmark(l_Node)
            Next
            m_SelectedNodesList = If(value, New List(Of TreeNode))
            For Each l_Node As TreeNode In m_SelectedNodesList
                Mark(l_Node)
            Next
        End Set
    End Property

    Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
        If e.Node IsNot Nothing Then
            If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                If m_SelectedNodesList.Contains(e.Node) Then
                    m_SelectedNodesList.Remove(e.Node)
                    Unmark(e.Node)
                Else
                    m_SelectedNodesList.Add(e.Node)
                    Mark(e.Node)
                End If
            Else
                For Each l_Node As TreeNode In m_SelectedNodesList
                    Unmark(l_Node)
                Next
                m_SelectedNodesList.Clear()
                m_SelectedNodesList.Add(e.Node)
                Mark(e.Node)
            End If
        End If
        MyBase.OnAfterSelect(e)
    End Sub

    Private Sub Mark(ByVal p_Node As TreeNode)
        p_Node.BackColor = SystemColors.Highlight
        p_Node.ForeColor = SystemColors.HighlightText
    End Sub

    Private Sub Unmark(ByVal p_Node As TreeNode)
        p_Node.BackColor = Color.Empty
        p_Node.ForeColor = Color.Empty
    End Sub
End Class
