' Holds a named list of studrail positions that callers fill and read through PositionList.
Imports ProFi.Contracts
Public Class StudrailPositions
    Implements IStudrailPositions

    Private _Name As String = String.Empty
    Private _PositionList As New List(Of IStudrailPosition)

    Public Function GetMaxTangentialDistance(distanceFromInsertPoint As Double) As Double Implements IStudrailPositions.GetMaxTangentialDistance
        Throw New NotImplementedException("StudrailPositions.GetMaxTangentialDistance")
    End Function

    Public Function GetMinTangentialDistance(distanceFromInsertPoint As Double) As Double Implements IStudrailPositions.GetMinTangentialDistance
        Throw New NotImplementedException("StudrailPositions.GetMinTangentialDistance")
    End Function

    ''' <summary>
    ''' Returns the list itself, not a copy, so positions added through it are the ones Clear later
    ''' removes.
    ''' </summary>
    Public ReadOnly Property PositionList As List(Of IStudrailPosition) Implements IStudrailPositions.PositionList
        Get
            Return _PositionList
        End Get
    End Property

    Public Sub Clear() Implements IStudrailPositions.Clear
        _PositionList.Clear()
    End Sub

    Public ReadOnly Property Name As String Implements IStudrailPositions.Name
        Get
            Return _Name
        End Get
    End Property

    ''' <summary>
    ''' The name is fixed here, since no setter exists and Clear keeps it.
    ''' </summary>
    Public Sub New(ByVal name As String)
        _Name = name
    End Sub

End Class
