Namespace Events
    ''' <summary>
    ''' Notifier of the property changes of a model of type T. BrariTor's view controller keeps one
    ''' in a field and uses no member of it.
    ''' </summary>
    Public Class PropertyChangedNotifier(Of T)
    End Class
End Namespace
