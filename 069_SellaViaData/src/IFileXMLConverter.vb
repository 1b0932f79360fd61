''' <summary>
''' Turns a file of a foreign or older format into the XML of a document.
''' </summary>
Public Interface IFileXMLConverter
    ''' <summary>
    ''' Reads and converts the file; False when nothing could be converted.
    ''' </summary>
    Function Load(ByVal fileName As String) As Boolean
    ReadOnly Property OuterXml As String
End Interface
