' A straight segment from StartVec to EndVec along which a studrail can be moved. The constructor
' caches the Normal of EndVec minus StartVec. GetPlumbPointOnSection projects a point onto the
' segment and returns that cached direction through its ByRef argument.
Imports SellaVia.Math

Public Class TranslateCorridor
    Implements ProFi.Contracts.ITranslateCorridor

    Private _studRailDirection As Vector2D

    Public Property StartVec As Vector2D Implements Contracts.ITranslateCorridor.StartVec
    Public Property EndVec As Vector2D Implements Contracts.ITranslateCorridor.EndVec

    Public Sub New(startVec As Vector2D, endVec As Vector2D)

        Me.StartVec = startVec
        Me.EndVec = endVec

        ' If either vector is Nothing, no direction is cached and later lookups return Nothing.
        If StartVec IsNot Nothing And EndVec IsNot Nothing Then
            _studRailDirection = (EndVec - StartVec).Normal
        End If

    End Sub

    Public Function GetPlumbPointOnSection(p As SellaVia.Math.Vector2D, ByRef studRailDirectionPlumbPointToP As SellaVia.Math.Vector2D) As SellaVia.Math.Vector2D Implements Contracts.ITranslateCorridor.GetPlumbPointOnSection

        Dim plumbPoint As Vector2D = SellaVia.Math.VectorGeo.GetPlumbPointOnSection(StartVec,
                                                                        EndVec,
                                                                        p)

        If plumbPoint IsNot Nothing Then
            studRailDirectionPlumbPointToP = _studRailDirection 'direction

            Return plumbPoint

        Else
            ' The ByRef direction is reset here so callers never keep a direction from an earlier
            ' call.
            studRailDirectionPlumbPointToP = Nothing
            Return plumbPoint
        End If

    End Function

End Class
