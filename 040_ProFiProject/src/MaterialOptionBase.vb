''' <summary>
''' Base for every material option. Subclasses must supply the XML round trip, and only subclasses
''' can create instances.
''' </summary>
<Serializable()>
Public MustInherit Class MaterialOptionBase
    Inherits AbstractNotifyPropertyChanged
    Implements ProFi.Contracts.IMaterialOption, SellaVia.Common.IModel

#Region ":: Public Methods"
    Protected Sub New()

    End Sub
#End Region

#Region ":: IDataXMLValues Members"
    ''' <summary>
    ''' Gibt die Werte als String zurück
    ''' </summary>
    Public MustOverride Function GetXMLValues() As String

    ''' <summary>
    ''' Setzt die werte aus einem XML Dokument
    ''' </summary>
    Public MustOverride Sub SetXMLValues(xmlNode As Xml.XmlNode)

#End Region

End Class
