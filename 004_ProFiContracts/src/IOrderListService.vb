' Holds order-list elements and address data; GetXML yields a string but ReadXML takes an
' XmlDocument, so a round trip parses in between.
Imports System.ComponentModel

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IOrderListService
    Inherits IService

    ReadOnly Property Elements As IList(Of IOrderListElement)

    ReadOnly Property AddressData As IOrderListAddressData

    Function GetXML() As String
    Sub ReadXML(ByVal xmlDoc As Xml.XmlDocument)
    Sub Show()


End Interface
