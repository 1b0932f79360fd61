' One order-list line with read-only position, design code, marking and accessory list; Count is
' the only settable member.
Imports ProFi.Contracts.Common.Enumerations
Imports ProFi.Contracts.Common.Types.Elements.Interfaces

Public Interface IOrderListElement

    ReadOnly Property Position As String
    ReadOnly Property DesignCode As String
    Property Count As Integer

    ReadOnly Property Marking As String
    ReadOnly Property Accessories As Generic.List(Of IAccessory)

End Interface
