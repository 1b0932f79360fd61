' Service contract holding the current geometry case, chosen from AvailableCases or set by string
' name, announcing changes through GeometryCaseChanged.
Imports System.ComponentModel

''' <summary>
''' The expandable converter lets a property grid open this service and show its members.
''' </summary>
<TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Interface IGeometryCaseService
    Inherits IService

    ReadOnly Property AvailableCases() As List(Of IGeometryCase)
    Property GeometryCase() As IGeometryCase
    Event GeometryCaseChanged As GeometryCaseChangedHandler

    Sub SetGeometryCaseAsString(ByVal newCode As String)
End Interface
