' Saves the document. Execute checks that a provider and a view controller are available, then
' SaveFile writes the data element service's root to the given path. SaveFile shows the wait
' cursor during the write and clears the change flag on success. On any exception it shows the
' message in a box and returns False rather than throwing.
Imports System.Windows
Imports System.Windows.Input

Imports SellaVia.Data
Imports ProFi.Contracts
Imports SellaVia.Services

Imports FentaVan.Extensions


Public Class SaveFileCommand
    Inherits AbstractServiceProviderCommand(Of String)

#Region "methodes"

    Public Overrides Function CanExecute(ByVal parameter As String) As Boolean
        '--------------------
        ' test if services are available
        '--------------------
        If (Object.ReferenceEquals(Services, Nothing)) Then Return False
        '--------------------
        ' get required components
        '--------------------
        If (Object.ReferenceEquals(Services.GetService(Of ViewController)(), Nothing)) Then Return False
        '--------------------
        ' can execute command with the given parameter
        '--------------------
        Return True
    End Function

    Public Overrides Sub Execute(ByVal parameter As String)
        '--------------------
        ' test if services are available
        '--------------------
        If (Object.ReferenceEquals(Services, Nothing)) Then Throw New InvalidOperationException()
        '--------------------
        ' get required components
        '--------------------
        If (Object.ReferenceEquals(Services.GetService(Of ViewController)(), Nothing)) Then Throw New InvalidOperationException()
        '--------------------
        ' execute command with the given parameter
        '--------------------
        '
        ' try save file and return on error
        '
        SaveFile(parameter)
        '
        ' reset change status
        '
        Dim service = Services.GetService(Of Contracts.IDataElementService)()
        ' Execute clears Changed after SaveFile whatever its Boolean result, and only when the
        ' data element service is registered.
        If (Not Object.ReferenceEquals(service, Nothing)) Then service.Root.Changed = False
    End Sub

    ''' <summary>
    ''' Being public, it can be called directly to get the Boolean outcome, which Execute discards.
    ''' </summary>
    Public Function SaveFile(ByVal fileName As String) As Boolean
        Input.Mouse.OverrideCursor = Cursors.Wait
        Try
            Dim data = Services.GetService(Of Contracts.IDataElementService)().Root
            data.Save(fileName)
            ' The cursor is reset here before Changed is cleared and in the Catch as well, so it
            ' does not remain a wait cursor.
            Input.Mouse.OverrideCursor = Nothing
            data.Changed = False
            Return True
        Catch ex As Exception
            Input.Mouse.OverrideCursor = Nothing
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
    End Function

#End Region 'methodes

End Class 'SaveFileCommand
