' Satisfies IReportingService with a reporter that discards everything: writes and clears do
' nothing, the report is always empty, and the class itself never raises WriteReport. Its service
' name is the short class name.
Imports SellaVia.TestWriter.Contracts

''' <summary>
''' The class is a class the write by the TestWriter.
''' </summary>
Friend Class DebugReportingService
    Implements IReportingService

    Public Event WriteReport(sender As Object, e As EventArgs) Implements IReportingService.WriteReport

    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().Name
        End Get
    End Property

    Public Sub Clear() Implements IReportingService.Clear

    End Sub

    Public Function GetReport() As String Implements IReportingService.GetReport
        Return String.Empty
    End Function

    Public Sub Refresh() Implements IReportingService.Refresh

    End Sub

    Public Overloads Sub Write(text As String) Implements IReportingService.Write

    End Sub

    Public Overloads Sub WriteLine(text As String) Implements IReportingService.WriteLine

    End Sub

    ''' <summary>
    ''' Forwards to the string overload, which is also a no-op, so a blank line writes nothing.
    ''' </summary>
    Public Overloads Sub WriteLine() Implements IReportingService.WriteLine
        WriteLine(String.Empty)
    End Sub


End Class
