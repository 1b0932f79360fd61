Imports ProFi.Contracts.Common.Types.Elements.Interfaces

''' <summary>
''' One line of the order list: the pieces of one marking in one position.
''' </summary>
Public Class OrderListElement
    Implements IOrderListElement

    ''' <summary>
    ''' Position, design code and marking are fixed here; only Count is writable, because
    ''' OrderListService adds the position's count again for each further piece with the same
    ''' marking.
    ''' </summary>
    Public Sub New(position As String, designCode As String, count As Integer, marking As String)
        Me.Position = position
        Me.DesignCode = designCode
        Me.Count = count
        Me.Marking = marking
    End Sub

    Public ReadOnly Property Position As String Implements IOrderListElement.Position
    Public ReadOnly Property DesignCode As String Implements IOrderListElement.DesignCode
    Public Property Count As Integer Implements IOrderListElement.Count
    Public ReadOnly Property Marking As String Implements IOrderListElement.Marking
    ''' <summary>
    ''' Each line gets its own empty list that is never replaced; callers add to it rather than
    ''' assign it.
    ''' </summary>
    Public ReadOnly Property Accessories As New List(Of IAccessory) Implements IOrderListElement.Accessories

End Class
