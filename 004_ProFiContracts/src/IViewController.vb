' Controller contract that combines the roles of a service, the SellaVia view controller, a data
' element service and a workplace. It takes the current model through SetModel and tracks attached
' views and changed data. It edits structure elements through Add and ReplaceDataElement. It
' exposes load, save and new-model commands, and CommitModelChanges reports its outcome as a
' Boolean.
Imports SellaVia.Common

''' <summary>
''' Inherits SellaVia's IViewController under the same short name, so the base is written fully
''' qualified. Without the qualification, the name would refer to this interface itself.
''' </summary>
Public Interface IViewController
    Inherits IService
    Inherits SellaVia.Common.IViewController
    Inherits IDataElementService
    Inherits IWorkPlace

#Region "Event"

    Event PositionChangeDialogRequested As EventHandler(Of PositionChangeEventArgs)

#End Region


#Region "Properties"


    ReadOnly Property IsDataWritingBack() As Boolean
    ReadOnly Property AttachViews As List(Of IView)
    ReadOnly Property DataHasChanged As Boolean


#End Region


#Region "Public Functions"


    Sub SetModel(ByVal model As SellaVia.Common.IModel, ByVal setWritingBack As Boolean)

    Sub StartCalculation()

    Sub Clear()

    ''' <summary>
    ''' doSelect and doCalculate are independent flags passed with each added element.
    ''' </summary>
    Overloads Sub Add(ByVal element As SellaVia.Data.StructureElement, ByVal doSelect As Boolean, ByVal doCalculate As Boolean)
    Sub ReplaceDataElement(ByVal oldElement As SellaVia.Data.StructureElement, ByVal newElement As SellaVia.Data.StructureElement)
    Function Contains(ByVal element As SellaVia.Data.DataElement) As Boolean
    Function GetCurrentComponentElement(ByVal element As SellaVia.Data.DataElement) As SellaVia.Data.StructureElement
    ''' <summary>
    ''' These two methods have the (sender, EventArgs) shape, so they can be attached directly as
    ''' event handlers.
    ''' </summary>
    Sub DataSelectedElementChanged(ByVal sender As Object, ByVal e As EventArgs)
    Sub DataSelectedElementChanging(ByVal sender As Object, ByVal e As EventArgs)


    Function CommitModelChanges() As Boolean


#End Region

#Region "Commands"

    ''' <summary>
    ''' Load and save commands take a String parameter; the new-model command takes an Object.
    ''' </summary>
    ReadOnly Property LoadModelCommand() As SellaVia.Common.AbstractCommand(Of String)
    ReadOnly Property SaveModelCommand() As SellaVia.Common.AbstractCommand(Of String)
    ReadOnly Property NewModelCommand() As SellaVia.Common.AbstractCommand(Of Object)

#End Region

End Interface
