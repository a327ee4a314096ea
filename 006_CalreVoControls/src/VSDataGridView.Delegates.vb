''' <summary>
''' The event-handler delegates of VSDataGridView's own events.
''' </summary>
Partial Public Class VSDataGridView
    ''' <summary>
    ''' The handler receives the column and the direction but no sender.
    ''' </summary>
    Public Delegate Sub SortColumnEventHandler(ByVal p_Column As VSDataGridViewColumn, ByVal p_Direction As System.ComponentModel.ListSortDirection)
    Public Delegate Sub CollerTerminerEventHandler(ByVal sender As Object, ByVal e As vsDataGridViewPasted)
    ''' <summary>
    ''' sender and e are passed ByRef, so a handler can replace either one, and the raising code
    ''' then sees the new object.
    ''' </summary>
    Public Delegate Sub DataModifiedEventHandler(ByRef sender As Object, ByRef e As EventArgs)
    ''' <summary>
    ''' Both arguments are ByRef here too, as in DataModifiedEventHandler.
    ''' </summary>
    Public Delegate Sub AssociationSelectionChangedEventHandler(ByRef sender As Object, ByRef e As EventArgs)
    Public Delegate Sub AssociationCopyChangedEventHandler(ByRef sender As Object, ByRef e As EventArgs)
    ''' <summary>
    ''' Handlers take no arguments, so they get neither a sender nor event data.
    ''' </summary>
    Public Delegate Sub BackgroundDoubleClickEventHandler()
    ''' <summary>
    ''' Calculate is raised with the original sender on DataSourceChanged. It is raised with Me
    ''' after each dirty-state change, and after an arrow, Enter or Tab commit in a SumVisible
    ''' column.
    ''' </summary>
    Public Delegate Sub CalculateEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub GetSourceListEventHandler(ByVal sender As Object, ByVal e As VSDataGridViewListEventArg)
    Public Delegate Sub CodeChangedEventHandler(ByVal sender As Object, ByVal e As VSDatagridViewCodeChangedEventArg)
    Public Delegate Sub ContextMenuShowEventHandler(ByVal sender As Object, ByVal e As VSDataGridViewContextMenuEventArg)
    Public Delegate Sub CellFormatingEventHandler(ByVal sender As Object, ByVal e As VSDataGridViewCellFormatEventArg)
    Public Delegate Sub CellHeaderFormatingEventHandler(ByVal sender As Object, ByVal e As VSDataGridViewRowHeaderCellFormatEventArg)
    Public Delegate Sub UserQueryUndoEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub UserQueryRedoEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub UserQueryPasteEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub UserQueryCopyEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ResetedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub DefaultSortEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' OnMouseMove passes this same args type to DoDragDrop as the drag payload.
    ''' </summary>
    Public Delegate Sub VSDataGridViewDragEventHandler(ByVal sender As Object, ByVal e As VSDataGridViewDragEventArgs)
End Class
