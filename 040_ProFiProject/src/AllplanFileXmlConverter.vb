' Reads a file as XML text through the IAllPlanService from the application services and keeps
' that text for OuterXml. Until Load runs, OuterXml is empty.
Imports SellaVia.Data
Imports ProFi.Contracts

Public Class AllPlanFileXmlConverter : Implements IFileXMLConverter
    Private m_OuterXml As String = String.Empty

    Public Function Load(ByVal fileName As String) As Boolean Implements IFileXMLConverter.Load
        Dim allPlanService As IAllPlanService = CType(ApplicationServices.GetInstance.GetService(GetType(IAllPlanService)), IAllPlanService)
        If Not allPlanService Is Nothing Then
            m_OuterXml = allPlanService.Load(fileName)
        Else
            m_OuterXml = String.Empty
        End If
        ' Returns False when no service is found or the service gives back empty text or Nothing;
        ' each call replaces the earlier text.
        Return m_OuterXml <> String.Empty
    End Function
    ''' <summary>
    ''' Aktueller OuterXml
    ''' </summary>
    Public ReadOnly Property OuterXml() As String Implements IFileXMLConverter.OuterXml
        Get
            Return m_OuterXml
        End Get
    End Property
End Class
