''' <summary>
''' Records which properties were absent from the XML an object was loaded from. Derived classes
''' read each value through GetXMLAttribut or ParseEnum. These look up a child element, report
''' through the exists flag whether it has a value attribute, and add the property name to a shared
''' list when it does not. Each name is listed at most once, and callers see the list only as a
''' read-only view.
''' </summary>
<Serializable()>
Public Class AMissingPropertyBase
    Protected m_missingProperties As List(Of String)
    Public Sub New()
        m_missingProperties = New List(Of String)()
    End Sub

    Public ReadOnly Property MissingProperties() As IList(Of String)
        Get
            Return m_missingProperties.AsReadOnly()
        End Get
    End Property


    Protected Function GetXMLAttribut(Of T)(ByVal node As Xml.XmlNode, ByVal propertyName As String, ByVal defaultValue As T, ByRef exists As Boolean) As T
        Return GetXMLAttribut(Of T)(node, propertyName, propertyName, defaultValue, exists)
    End Function

    ''' <summary>
    ''' The nodeName overload lets the element that is searched for differ from the name recorded as
    ''' missing.
    ''' </summary>
    Protected Function GetXMLAttribut(Of T)(ByVal node As Xml.XmlNode, ByVal nodeName As String, ByVal propertyName As String, ByVal defaultValue As T, ByRef exists As Boolean) As T
        Dim subNode As Xml.XmlNode = node.SelectSingleNode(nodeName)
        exists = subNode IsNot Nothing AndAlso subNode.Attributes("value") IsNot Nothing
        AddMissingProperty(exists, propertyName)
        Return SellaVia.XML.GetAttributes(Of T)(subNode, "value", defaultValue)
    End Function

    Protected Function ParseEnum(Of T As {Structure})(ByVal node As Xml.XmlNode, ByVal propertyName As String, ByVal defaultValue As T, ByRef exists As Boolean) As T
        Dim subNode As Xml.XmlNode = node.SelectSingleNode(propertyName)
        exists = subNode IsNot Nothing AndAlso subNode.Attributes("value") IsNot Nothing
        AddMissingProperty(exists, propertyName)
        Return SellaVia.XML.ParseEnum(Of T)(subNode, "value", defaultValue)
    End Function

    Private Sub AddMissingProperty(ByVal exists As Boolean, ByVal propertyName As String)
        If Not exists AndAlso Not m_missingProperties.Contains(propertyName) Then
            m_missingProperties.Add(propertyName)
        End If
    End Sub
End Class
