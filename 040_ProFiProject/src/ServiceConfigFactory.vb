' Reads the service reference list from the ProFi.exe.config file next to the executing assembly.
' It loads the file and selects the root's Gateway element. That element is handed to
' ServicesConfigHandler, whose result is cast to a list of ServiceReference. Empty XML returns
' Nothing. XmlDocument.Load throws if the file is missing or malformed.
Imports SellaVia.Services
Imports System.Reflection
Imports System.Xml
Imports System.IO

Public Class ServiceConfigFactory

    Public Shared Function Create() As IList(Of ServiceReference)
        Dim handler As New ServicesConfigHandler()
        Dim configPath As String = Path.Combine(New FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName, "ProFi.exe.config")

        Dim document As New XmlDocument()
        document.Load(configPath)

        If document.OuterXml.Length = 0 Then
            Return Nothing
        End If
        Dim config As XmlNode = document.DocumentElement.SelectSingleNode("Gateway")
        Return DirectCast(handler.Create(Nothing, Nothing, config), IList(Of ServiceReference))
    End Function
End Class
