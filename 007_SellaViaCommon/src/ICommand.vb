''' <summary>
''' Untyped command contract: CanExecute tests a parameter, Execute runs it, and CanExecuteChanged
''' asks listeners to query again.
''' </summary>
Public Interface ICommand
    Event CanExecuteChanged As EventHandler
    Function CanExecute(ByVal parameter As Object) As Boolean
    Sub Execute(ByVal parameter As Object)
End Interface
