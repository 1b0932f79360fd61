Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IDesignCode
    ReadOnly Property ID() As String
    ''' <summary>
    ''' ContryID is read as a String while ContryCode is an Integer.
    ''' </summary>
    ReadOnly Property ContryID() As String
    ReadOnly Property ContryCode() As Integer
End Interface
