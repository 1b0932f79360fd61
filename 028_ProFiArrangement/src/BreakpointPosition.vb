' A studrail position built from an insert point alone; the public constructor passes a direction
' of Nothing to the protected constructor.
Imports SellaVia.Math

Public Class BreakpointPosition
    Inherits StudrailPosition
    Implements ProFi.Contracts.IBreakpointPosition

    Protected Sub New(insertPoint As Vector2D,
                      direction As Vector2D)

        Me.m_InsertPoint = insertPoint
        Me.m_Direction = direction

    End Sub

    Public Sub New(insertPoint As Vector2D)
        Me.New(insertPoint, Nothing)
    End Sub

End Class
