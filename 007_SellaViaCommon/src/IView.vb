' View contract receiving model property change notifications through ModelPropertyChanged.
Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IView
    Sub ModelPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
End Interface
