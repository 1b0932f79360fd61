' Controller contract that binds one model to attached views. It can be enabled or refreshed,
' receives model changes through ModelPropertyChanged, and notifies its own property changes.
Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IController
    Inherits INotifyPropertyChanged
    Property Model() As IModel
    Property Enabled() As Boolean
    Sub ModelPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    Sub Attach(ByVal view As IView)
    Sub Detach(ByVal view As IView)
    Sub Refresh()
End Interface
