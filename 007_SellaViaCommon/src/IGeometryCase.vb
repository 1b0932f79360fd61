Imports System.ComponentModel
''' <summary>
''' ExpandableObjectConverter lets a PropertyGrid show implementers as expandable nodes listing
''' their properties.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IGeometryCase
    ReadOnly Property ID() As String
End Interface
