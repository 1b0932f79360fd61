Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' Openings and slab edges of the current position (the view controller's model).
''' </summary>
Partial Public Class PerimeterCalculation

    Private ReadOnly Property Position As HDBPosition
        Get
            Return CType(m_serviceContainer.GetService(Of IViewController)().Model, HDBPosition)
        End Get
    End Property

    ''' <summary>
    ''' Cuts u.Net by the shadow of every opening, seen from the column centre between the two
    ''' tangents to the opening. An opening without two tangent points cuts nothing.
    ''' </summary>
    Protected Sub AccountOpenings(ByVal ls As Double, ByVal u As IPerimeter)
        Dim openings As OpeningList = Position.Geometry.OpeningsList
        For i As Integer = 0 To openings.Count - 1
            Dim nP1 As PointD = Nothing
            Dim nP2 As PointD = Nothing
            ' An opening with practically no dy is a circle of diameter dx, as in the calculation.
            If openings(i).dy(SellaVia.Measurement.Linear.mm) < 0.01 Then Geo.TangentToCircle(New PointD(0, 0), New PointD(openings(i).xs(SellaVia.Measurement.Linear.mm), openings(i).ys(SellaVia.Measurement.Linear.mm)), openings(i).dx(SellaVia.Measurement.Linear.mm) / 2, nP1, nP2) Else Calculation_TangentToRectangleOpening(openings(i), nP1, nP2)
            If nP1 IsNot Nothing AndAlso nP2 IsNot Nothing Then
                OpenningCutLines(ls, u, openings(i), nP1, nP2)
                OpenningCutArcs(ls, u, openings(i), nP1, nP2)
            End If
        Next
    End Sub

    ''' <summary>The slab edge lies left of the column (-x).</summary>
    Protected Function Rand_Links() As Boolean
        Return Position.Geometry.Column.IsEdgeLeft
    End Function

    ''' <summary>The slab edge lies right of the column (+x).</summary>
    Protected Function Rand_Rechts() As Boolean
        Return Position.Geometry.Column.IsEdgeRight
    End Function

    ''' <summary>The slab edge lies below the column (-y).</summary>
    Protected Function Rand_Unten() As Boolean
        Return Position.Geometry.Column.IsEdgeDown
    End Function

End Class
