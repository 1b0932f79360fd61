Imports System.Configuration
Imports System.IO
Imports System.Xml

''' <summary>
''' The Tools-menu plug-ins: the list that the PlugIns section of the program's configuration names.
''' Where ProFi.Project runs in another host, the section of ProFi.exe.config beside it is read, as
''' ServiceConfigFactory does for the services.
''' </summary>
Public Class PlugInService
    Implements IPlugInService

    Private m_plugInList As List(Of IPlugInProxy)

    Public Sub New()
        m_plugInList = TryCast(ConfigurationManager.GetSection("PlugIns"), List(Of IPlugInProxy))
        If m_plugInList Is Nothing Then
            Dim configPath As String = Path.Combine(New FileInfo(GetType(PlugInService).Assembly.Location).DirectoryName, "ProFi.exe.config")
            If File.Exists(configPath) Then
                Dim document As New XmlDocument()
                document.Load(configPath)
                m_plugInList = DirectCast(New PlugInConfigHandler().Create(Nothing, Nothing, document.DocumentElement.SelectSingleNode("PlugIns")), List(Of IPlugInProxy))
            End If
        End If
    End Sub

    Public ReadOnly Property List As List(Of IPlugInProxy) Implements IPlugInService.List
        Get
            Return m_plugInList
        End Get
    End Property

    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().FullName
        End Get
    End Property

    Public Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
