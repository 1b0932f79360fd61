Imports System.ComponentModel
Imports ProFi.Contracts.Common.Types.Elements.Interfaces

''' <summary>
''' List and drawing number and the two addresses that head the order list.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class OrderListAddressData
    Implements IOrderListAddressData

    ''' <summary>
    ''' ListNo is also what ToString returns for the whole header object; both numbers start empty
    ''' and are overwritten on every ReadXML.
    ''' </summary>
    Public Property ListNo As String = String.Empty Implements IOrderListAddressData.ListNo
    Public Property DrawingNo As String = String.Empty Implements IOrderListAddressData.DrawingNo

    ''' <summary>
    ''' Both addresses are created once and never replaced, because ReadXML fills them in place by
    ''' casting them back to OrderListAddress, so they must stay that type.
    ''' </summary>
    Public ReadOnly Property Company As IAddress = New OrderListAddress() Implements IOrderListAddressData.Company
    Public ReadOnly Property Delivery As IAddress = New OrderListAddress() Implements IOrderListAddressData.Delivery

    Public Overrides Function ToString() As String
        Return ListNo
    End Function

End Class
