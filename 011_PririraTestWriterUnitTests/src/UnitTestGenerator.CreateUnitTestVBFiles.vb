Imports System.IO
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.TestWriter.Contracts

Partial Public Class UnitTestGenerator

    ''' <summary>
    ''' Calculates every position of each position file in src and writes the test that the test
    ''' writer makes of it into dst, one file per position.
    ''' </summary>
    Public Sub CreateUnitTestVBFiles(src As String, dst As String)
        Dim services = ApplicationServices.GetInstance
        Dim viewController = DirectCast(services.GetService(GetType(IViewController)), IViewController)
        Dim calculation = DirectCast(services.GetService(GetType(ICalculationService)), ICalculationService)
        Dim writer = TryCast(services.GetService(GetType(ITestWriterService)), ITestWriterService)
        Directory.CreateDirectory(dst)
        For Each fileName In Directory.GetFiles(src)
            viewController.Root.Load(fileName)
            positions.Clear()
            AddPositionToList(viewController.Root.RootComponent)
            For Each position In positions
                viewController.Model = position
                calculation.Start()
                If writer IsNot Nothing Then
                    File.WriteAllText(Path.Combine(dst, Path.GetFileNameWithoutExtension(fileName) & "_" & position.Position & ".vb"), writer.GetTest())
                End If
            Next
        Next
    End Sub

End Class
