Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IComposite(Of T)
    ''' <summary>
    ''' ReadOnly stops callers replacing the list, but they can still add to or remove from it.
    ''' </summary>
    ReadOnly Property List() As List(Of T)
End Interface
