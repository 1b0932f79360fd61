''' <summary>
''' Contour points are ordered only by their x value, with line and arc subclasses that add segment
''' geometry and compute a length. CompareTo ignores all geometry, so sorting a mixed list of line
''' and arc points orders them purely along x. Line length is the straight distance between the
''' endpoints. Arc length is the share of the full circumference given by the angle span in degrees.
''' </summary>
Public Class ConturPoint
    Implements IComparable(Of ConturPoint)

    Public Property x As Double

    Public Overloads Function CompareTo(other As ConturPoint) As Integer Implements IComparable(Of ConturPoint).CompareTo
        ' Equal x values return 0, so their relative order after sorting depends on the sort used.
        ' A Nothing argument throws when other.x is read.
        Return x.CompareTo(other.x)
    End Function


    Public Sub New(x As Double)
        Me.New()
        Me.x = x
    End Sub

    Public Sub New()
    End Sub

End Class

Public Class LineConturPoint
    Inherits ConturPoint

    Public ReadOnly Property Startpoint As SellaVia.Math.Vector2D
    Public ReadOnly Property Endpoint As SellaVia.Math.Vector2D
    Public ReadOnly Property Length As Double
        Get
            ' Example: start (0,0) and end (3,4) give Sqrt(9 + 16) = 5.
            Return Math.Sqrt((Math.Pow(Endpoint.X - Startpoint.X, 2) + Math.Pow(Endpoint.Y - Startpoint.Y, 2)))
        End Get
    End Property

    Public Sub New()
        ' The vectors are created here because both properties are read-only and can only be
        ' assigned inside a constructor; callers change only their X and Y.
        Me.Startpoint = New SellaVia.Math.Vector2D()
        Me.Endpoint = New SellaVia.Math.Vector2D()
    End Sub

    Public Sub New(x As Double, startpointX As Double, startpointY As Double, endpointX As Double, endpointY As Double)
        Me.Startpoint = New SellaVia.Math.Vector2D()
        Me.Endpoint = New SellaVia.Math.Vector2D()
        Me.x = x
        Me.Startpoint.X = startpointX
        Me.Startpoint.Y = startpointY
        Me.Endpoint.X = endpointX
        Me.Endpoint.Y = endpointY
    End Sub

End Class

Public Class ArcConturPoint
    Inherits ConturPoint

    Public ReadOnly Property Startpoint As SellaVia.Math.Vector2D
    Public ReadOnly Property Midpoint As SellaVia.Math.Vector2D
    Public Property Radius As Double
    Public Property StartAngleDEG As Double
    Public Property EndAngleDEG As Double
    Public ReadOnly Property Length As Double
        Get
            ' VB Mod keeps the sign of the dividend, so a span of 370 becomes 10, a span of
            ' exactly 360 becomes 0, and a negative span gives a negative length.
            Dim angleDEG As Double = (EndAngleDEG - StartAngleDEG) Mod 360
            ' Example: radius 2 and a span from 0 to 90 give (PI * 4 * 90) / 360 = PI, about 3.14.
            Return ((Math.PI * (2 * Me.Radius)) * angleDEG) / 360
        End Get
    End Property

    Public Sub New()
        Me.Startpoint = New SellaVia.Math.Vector2D()
        Me.Midpoint = New SellaVia.Math.Vector2D()
    End Sub
    Public Sub New(x As Double, startpointX As Double, startpointY As Double, radius As Double, midpointX As Double, midpointY As Double, startAngleDEG As Double, endAngleDEG As Double)
        Me.Startpoint = New SellaVia.Math.Vector2D()
        Me.Midpoint = New SellaVia.Math.Vector2D()
        Me.x = x
        Me.Startpoint.X = startpointX
        Me.Startpoint.Y = startpointY
        Me.Radius = radius
        Me.Midpoint.X = midpointX
        Me.Midpoint.Y = midpointY
        Me.StartAngleDEG = startAngleDEG
        Me.EndAngleDEG = endAngleDEG
    End Sub

End Class
