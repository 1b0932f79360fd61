Imports ProFi.Contracts

''' <summary>
''' The corridors along which placed rails may be moved. The position service empties the list on
''' every Init; the corridor creator and the HDB-S strategy fill it.
''' </summary>
Public Class MotionCorridors
    Implements IMotionCorridors

    Private ReadOnly _CorridorList As New List(Of ICorridor)

    Public ReadOnly Property CorridorList As List(Of ICorridor) Implements IMotionCorridors.CorridorList
        Get
            Return _CorridorList
        End Get
    End Property

End Class
