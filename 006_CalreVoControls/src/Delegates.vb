''' <summary>
''' The event-handler delegates of the controls of this library.
''' </summary>

Public Delegate Sub VSCellPositionEventHandler(ByVal sender As Object, ByVal e As VSCellPositionEventArgs)
''' <summary>
''' Each delegate pairs the sender with its own event-args type, so a handler written for one of
''' these events cannot be attached to another.
''' </summary>
Public Delegate Sub VSGridColumnMovedEventHandler(ByVal sender As Object, ByVal e As VSGridColumnMovedEventArgs)
Public Delegate Sub VSProcessingStepEventHandler(ByVal sender As Object, ByVal e As VSProcessingStepEventArgs)
Public Delegate Sub VSFormatCellEventHandler(ByVal sender As Object, ByVal e As VSFormatCellEventArgs)
Public Delegate Sub VSCancelEventHandler(ByVal sender As Object, ByVal e As VSCancelEventArgs)
