Imports System.IO
Imports ProFi.Contracts
Imports ProFi.Project

Partial Friend Class TestHelper

    ''' <summary>
    ''' The folder whose position files UnitTestGenerator.CreateUnitTestVBFiles turns into tests.
    ''' </summary>
    Private Shared ReadOnly FilesFolder As String = Path.Combine("..", "..", "src", "Pririra.TestWriterUnitTests", "Files")

    ''' <summary>
    ''' Saves the position alone as a position file named name, so that a test can be generated
    ''' from it.
    ''' </summary>
    Public Shared Sub SavePosition(position As HDBPosition, name As String)
        Dim data = DirectCast(ApplicationServices.GetInstance.GetService(GetType(IDataElementService)), IDataElementService).Root
        Directory.CreateDirectory(FilesFolder)
        File.WriteAllText(Path.Combine(FilesFolder, name & "." & data.DefaultFileExtension), data.GetDataXML(position))
    End Sub

End Class
