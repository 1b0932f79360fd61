''' <summary>Plane geometry on the points of the drawing.</summary>
Public Module Geo

    ''' <summary>Turns a point about a centre by an angle in degrees (x to y positive).</summary>
    Public Sub DrivePoint_DEG(point As vp_Point, center As vp_Point, angle As Double)
        Dim a As Double = angle * System.Math.PI / 180.0
        Dim c As Double = System.Math.Cos(a)
        Dim s As Double = System.Math.Sin(a)
        Dim x As Double = point.X - center.X
        Dim y As Double = point.Y - center.Y
        point.X = center.X + x * c - y * s
        point.Y = center.Y + x * s + y * c
    End Sub

    Public Sub Move(point As vp_Point, dx As Double, dy As Double)
        point.X += dx
        point.Y += dy
    End Sub

    Public Function Distance(a As vp_Point, b As vp_Point) As Double
        Return System.Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
    End Function

    ''' <summary>The point at a distance from a towards b.</summary>
    Public Function GetPointOnLineWithDistance(a As vp_Point, b As vp_Point, dist As Double) As vp_Point
        Dim l As Double = Distance(a, b)
        If l = 0 Then Return a.Clone()
        Return New vp_Point(a.X + (b.X - a.X) * dist / l, a.Y + (b.Y - a.Y) * dist / l)
    End Function

    ''' <summary>The distance of a point from a segment.</summary>
    Public Function DistanceToSegment(x As Double, y As Double, x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1
        Dim l2 As Double = dx * dx + dy * dy
        Dim t As Double = 0
        If l2 > 0 Then t = System.Math.Max(0, System.Math.Min(1, ((x - x1) * dx + (y - y1) * dy) / l2))
        Return System.Math.Sqrt((x - x1 - t * dx) ^ 2 + (y - y1 - t * dy) ^ 2)
    End Function

End Module
