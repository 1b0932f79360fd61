' Service contract holding the current design code, picked from AvailableCodes or set by string,
' and raising DesignCodeChanged.
Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IDesignCodeService
    Inherits IService
    ReadOnly Property AvailableCodes() As List(Of IDesignCode)
    Property Code() As IDesignCode
    Event DesignCodeChanged As DesignCodeChangedHandler

    Sub SetCodeAsString(ByVal newCode As String)
End Interface
