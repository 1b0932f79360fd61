''' <summary>
''' Lets listeners learn when undo or redo availability changes, with separate events for each.
''' </summary>
Public Interface INotifyCanUndoRedoChanged

    Event CanUndoChanged As EventHandler
    Event CanRedoChanged As EventHandler
End Interface
