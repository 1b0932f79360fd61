' Read-only order-list header: list and drawing numbers plus company and delivery addresses,
' expandable in property grids.
Imports System.ComponentModel
Imports ProFi.Contracts.Common.Types.Elements.Interfaces

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IOrderListAddressData

    ReadOnly Property ListNo As String
    ReadOnly Property DrawingNo As String
    ReadOnly Property Company As IAddress
    ReadOnly Property Delivery As IAddress

End Interface
