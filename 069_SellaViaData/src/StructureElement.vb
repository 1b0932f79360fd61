''' <summary>
''' An entry of the component tree: a position or a component.
''' </summary>
Public MustInherit Class StructureElement
    Inherits DataElement

    Private m_parent As StructureComponent

    ''' <summary>
    ''' The component that holds this element; Nothing for the root and for elements outside the
    ''' tree.
    ''' </summary>
    Public Property Parent As StructureComponent
        Get
            Return m_parent
        End Get
        Friend Set(ByVal value As StructureComponent)
            m_parent = value
        End Set
    End Property
End Class
