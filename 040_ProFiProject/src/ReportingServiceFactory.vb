' Gives access to one shared reporting service for the process. The first call looks up
' IReportingService in the application service registry and caches it. If none is registered, a
' DebugReportingService is created and cached instead, so later calls never return Nothing.
Imports SellaVia.Common
Imports SellaVia.TestWriter.Contracts

Public Class ReportingServiceFactory

    Private Shared m_ReportingService As IReportingService = Nothing

    Public Shared Function GetReportingService() As IReportingService
        If m_ReportingService Is Nothing Then
            m_ReportingService = DirectCast(ApplicationServices.GetInstance().GetService(GetType(IReportingService)), IReportingService)
            If m_ReportingService Is Nothing Then
                m_ReportingService = New DebugReportingService()
            End If
        End If
        Return m_ReportingService
    End Function
End Class
