' Opens a project file. Execute checks the provider, the view controller and that the file exists.
' LoadFile then reads the file into the root of the data element service while the view controller
' is disabled and its model detached. Afterwards Execute resets the change flag and clears the
' selection when the current component is empty. LoadFile reports any failure in a message box and
' returns False instead of throwing.
Imports System.IO
Imports System.Windows
Imports System.Windows.Input

Imports SellaVia.Common
Imports SellaVia.Data
Imports ProFi.Contracts
Imports SellaVia.Services

Imports FentaVan.Extensions


Public Class LoadFileCommand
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
        ' test parameters
        '--------------------
        If Not File.Exists(parameter) Then Throw New FileNotFoundException()
        '--------------------
        ' execute command with the given parameter
        '--------------------
        '
        ' try open file and return on error
        '
        LoadFile(parameter)
        '
        ' reset change status
        '
        Dim service = Services.GetService(Of Contracts.IDataElementService)()
        ' Runs after LoadFile whatever its Boolean result, so a freshly opened document starts
        ' unmodified.
        If (Not Object.ReferenceEquals(service, Nothing)) Then service.Root.Changed = False
        '
        If (Not (service.Root.CurrentComponent Is Nothing)) Then
            ' An empty current component leaves nothing to select, so the selection is cleared.
            If (service.Root.CurrentComponent.List.Count = 0) Then
                service.Root.SelectedElement = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the wait cursor for the whole load and resets it on both the success and the error
    ''' path.
    ''' </summary>
    Private Function LoadFile(ByVal fileName As String) As Boolean
        Input.Mouse.OverrideCursor = Cursors.Wait
        Try
            Dim serviceProvider = Me.Services
            Dim dataElementService = serviceProvider.GetService(Of Contracts.IDataElementService)
            Dim data = dataElementService.Root
            Dim controller = serviceProvider.GetService(Of Contracts.IViewController)
            ' The current model is kept so the Finally block can restore it if loading did not
            ' assign a new one; the controller is cleared, disabled and detached during the load.
            Dim model = controller.Model
            Try
                controller.Clear()
                controller.Enabled = False
                controller.Model = Nothing

                ' Reading data from storage and set data 
                If fileName.Length > 0 Then
                    ' The extension match ignores case: "Plan.HDB" gives ".HDB", which is lowered
                    ' to ".hdb" and takes this branch.
                    If Path.GetExtension(fileName).ToLower.Equals(".hdb") Then
                        ' The shared PositionTag and ComponentTag are swapped for the HDB names
                        ' during this load and restored in Finally, so a failing load does not
                        ' leave later loads reading with the wrong tags.
                        Dim positionTag = StructurePosition.PositionTag
                        Dim componentTag = StructureComponent.ComponentTag
                        StructurePosition.PositionTag = "HDB_CALCULATION"
                        StructureComponent.ComponentTag = "HDB_COMPONENT"
                        Try
                            data.Load(fileName)
                        Finally
                            StructurePosition.PositionTag = positionTag
                            StructureComponent.ComponentTag = componentTag
                        End Try
                    Else
                        data.Load(fileName)
                    End If
                End If
            Finally
                If (controller.Model Is Nothing) Then controller.Model = model
                controller.Enabled = True
                controller.Refresh()
            End Try
            data.Changed = False
            ' A calculation starts only for a normal load whose selected element is an
            ' HDBPosition; creating a new position or loading the template skips it. And evaluates
            ' both conditions.
            If Not data.IsCreatingNewPosition And Not dataElementService.IsLoadingTemplate Then
                If TypeOf (data.SelectedElement) Is HDBPosition Then
                    controller.StartCalculation()
                End If
            End If
            Input.Mouse.OverrideCursor = Nothing
            LoadFile = True
        Catch ex As Exception
            Input.Mouse.OverrideCursor = Nothing
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End Try
        Return LoadFile
    End Function

#End Region 'methodes

End Class 'LoadFileCommand
