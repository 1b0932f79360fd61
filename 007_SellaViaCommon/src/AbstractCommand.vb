''' <summary>
''' Base class for all ICommand implementing classes
''' </summary>
''' <typeparam name="T">Parameter type</typeparam>
Public MustInherit Class AbstractCommand(Of T)
    Implements ICommand

    Public Event CanExecuteChanged As EventHandler Implements ICommand.CanExecuteChanged

    ''' <summary>
    ''' Reached only through ICommand, because it is private; code holding the class itself calls
    ''' the typed overload instead.
    ''' </summary>
    Private Function CanExecute(ByVal parameter As Object) As Boolean Implements ICommand.CanExecute
        ' This validation lets only use string when T is string
        ' and SpecialClass when T is SpecialClass and so on
        Dim parameterType As System.Type = If(ReferenceEquals(parameter, Nothing), GetType(Object), parameter.[GetType]())

        ' Nothing is treated as Object, so a null parameter passes only when T is Object. For
        ' example, Nothing with T = String returns False.
        If GetType(T).IsAssignableFrom(parameterType) Then
            Return Me.CanExecute(CType(parameter, T))

        Else
            Return False
        End If
    End Function

    Public MustOverride Function CanExecute(ByVal parameter As T) As Boolean

    ''' <summary>
    ''' The parameter is converted with CType without the assignability check done in CanExecute.
    ''' </summary>
    Private Sub Execute(ByVal parameter As Object) Implements ICommand.Execute
        Me.Execute(CType(parameter, T))
    End Sub

    Public MustOverride Sub Execute(ByVal parameter As T)

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Protected Sub fireCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, EventArgs.Empty)
    End Sub
End Class
