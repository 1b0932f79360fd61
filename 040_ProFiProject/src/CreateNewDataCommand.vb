' Starts a new document. Execute marks the data element service as loading a template.
' LoadTemplate then makes sure a template file exists in the user data folder, copying it from an
' embedded resource if needed, and passes its path to the view controller's LoadModelCommand. If
' the template cannot be loaded, Execute clears the root data and the project controller instead.
' The loading flag is reset in a Finally block, so it does not stay set after an exception.
Imports ProFi.Contracts
Imports System.IO
Imports System.Reflection
Imports FentaVan.Extensions


Public Class CreateNewDataCommand
    Inherits AbstractServiceProviderCommand(Of Object)

#Region "Comand"

    ''' <summary>
    ''' Only checks that a provider is set and that it yields an IViewController; the parameter is
    ''' ignored.
    ''' </summary>
    Public Overrides Function CanExecute(ByVal parameter As Object) As Boolean
        '--------------------
        ' test if services are available
        '--------------------
        If (Object.ReferenceEquals(Services, Nothing)) Then Return False
        '--------------------
        ' get required components
        '--------------------
        If (Object.ReferenceEquals(Services.GetService(Of IViewController)(), Nothing)) Then Return False
        '--------------------
        ' can execute command with the given parameter
        '--------------------
        Return True
    End Function

    Public Overrides Sub Execute(ByVal parameter As Object)
        '--------------------
        ' test if services are available
        '--------------------
        If (Object.ReferenceEquals(Services, Nothing)) Then Throw New InvalidOperationException()
        '--------------------
        ' get required components
        '--------------------
        Dim projectController As ProFi.Project.ViewController = Services.GetService(Of ProFi.Project.ViewController)()
        If (Object.ReferenceEquals(projectController, Nothing)) Then Throw New InvalidOperationException()
        Dim dataElementService As IDataElementService = Services.GetService(Of IDataElementService)()
        '--------------------
        ' execute command with the given parameter
        '--------------------
        ' try loading template and clear otherwise
        dataElementService.IsLoadingTemplate = True
        ' IsLoadingTemplate is raised just above so that code reading it, such as
        ' LoadFileCommand.LoadFile, skips starting a calculation while the template is read.
        Try
            If Not LoadTemplate() Then
                dataElementService.Root.Clear()
                projectController.Clear()
            End If
        Finally
            dataElementService.IsLoadingTemplate = False
        End Try
    End Sub

#End Region 'Comand

#Region "template"

    ''' <summary>
    ''' Returns True only when LoadModelCommand accepted the template path and ran without throwing;
    ''' a refused path or an exception, which is written to standard error, yields False.
    ''' </summary>
    Public Function LoadTemplate() As Boolean
        '--------------------
        ' Load template file, if it exists in the user directory
        '--------------------
        Dim templateFileName = Path.Combine(Path.Combine(ProgramProperties.UserDataPath, "Template.ProFi"))
        ' A missing user template is created from the embedded resource text, so later runs find
        ' the file directly and an existing copy is never overwritten.
        If Not File.Exists(templateFileName) Then
            Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim resourceName As String = "ProFi.Project.Template.ProFi"
            Dim result As String = Nothing
            Using resourceStream As Stream = executingAssembly.GetManifestResourceStream(resourceName)
                Using reader As StreamReader = New StreamReader(resourceStream)
                    result = reader.ReadToEnd()
                End Using
            End Using
            Using writer As StreamWriter = New StreamWriter(templateFileName)
                writer.Write(result)
            End Using
        End If
        If File.Exists(templateFileName) Then
            Dim command = Services.GetService(Of IViewController)().LoadModelCommand
            If command.CanExecute(templateFileName) Then
                Try
                    command.Execute(templateFileName)
                    Return True
                Catch ex As Exception
                    Console.Error.WriteLine(ex)
                End Try
            End If
        End If
        Return False
    End Function

#End Region 'template

End Class 'CreateNewDataCommand
