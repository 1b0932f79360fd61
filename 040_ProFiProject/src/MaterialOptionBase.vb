''' <summary>
''' Base for every material option. Subclasses must supply the XML round trip, and only subclasses
''' can create instances.
''' </summary>
<Serializable()>
Public MustInherit Class MaterialOptionBase
    Inherits AbstractNotifyPropertyChanged
    Implements ProFi.Contracts.IMaterialOption, SellaVia.Common.IModel, SellaVia.Data.IDataXMLValues

#Region ":: Public Methods"
    Protected Sub New()

    End Sub
#End Region

#Region ":: IDataXMLValues Members"
    ''' <summary>
    ''' Gibt die Werte als String zurück
    ''' </summary>
    Public MustOverride Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues

    ''' <summary>
    ''' Setzt die werte aus einem XML Dokument
    ''' </summary>
    Public MustOverride Sub SetXMLValues(xmlNode As Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

    ''' <summary>
    ''' Puts the values into dictionary, keyed by the full type name and the property name.
    ''' </summary>
    Public MustOverride Sub getValues(ByRef dictionary As IDictionary)

    ''' <summary>
    ''' Takes the values that dictionary holds under those keys.
    ''' </summary>
    Public MustOverride Sub setValues(dictionary As IDictionary)

#End Region

End Class
