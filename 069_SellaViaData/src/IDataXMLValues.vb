Imports System.Xml

''' <summary>
''' An object that writes its values as an XML fragment and reads them back from the element
''' that holds that fragment.
''' </summary>
Public Interface IDataXMLValues
    Function GetXMLValues() As String
    Sub SetXMLValues(ByVal xmlNode As XmlNode)
End Interface
