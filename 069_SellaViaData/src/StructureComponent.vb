''' <summary>
''' A group of positions and components, written under ComponentTag.
''' </summary>
Public Class StructureComponent
    Inherits StructureElement

    ''' <summary>
    ''' Element name of a component in the document.
    ''' </summary>
    Public Shared Property ComponentTag As String = "COMPONENT"

    ''' <summary>
    ''' The position a new position is made from, the same for every component.
    ''' </summary>
    Public Shared Property SpecificationForNewPosition As StructurePosition

    Public ReadOnly Property List As New List(Of StructureElement)

    ''' <param name="setChanged">True marks the data as changed.</param>
    Public Sub AddPosition(ByVal position As StructurePosition, ByVal setChanged As Boolean)
        Add(position, setChanged)
    End Sub

    ''' <param name="setChanged">True marks the data as changed.</param>
    Public Sub AddComponent(ByVal component As StructureComponent, ByVal setChanged As Boolean)
        Add(component, setChanged)
    End Sub

    Private Sub Add(ByVal element As StructureElement, ByVal setChanged As Boolean)
        element.Parent = Me
        List.Add(element)
        If setChanged Then Changed = True
    End Sub
End Class
