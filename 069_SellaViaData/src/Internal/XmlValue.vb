Imports System.Security
Imports System.Xml

Namespace Internal
    ''' <summary>
    ''' Writes and reads the one-value elements of a document, &lt;name value="..."/&gt;.
    ''' </summary>
    Friend Module XmlValue
        Friend Function ValueString(ByVal name As String, ByVal value As String) As String
            Return String.Format("<{0} value=""{1}""/>", name, SecurityElement.Escape(value))
        End Function

        ''' <summary>
        ''' The value of the child element name of node; empty when either is missing.
        ''' </summary>
        Friend Function ReadValue(ByVal node As XmlNode, ByVal name As String) As String
            Return If(node?.SelectSingleNode(name)?.Attributes("value")?.Value, String.Empty)
        End Function
    End Module
End Namespace
