Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IService
    ''' <summary>
    ''' The read-only Name is the only member every service must provide.
    ''' </summary>
    ReadOnly Property Name() As String
End Interface
