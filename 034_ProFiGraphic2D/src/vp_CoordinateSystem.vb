' Draws an axis symbol from two arrow shapes labelled "x" and "y", grouped as one picture. The
' constructor creates the children for a viewport, and SetValues adds them, lays out arrows and
' labels, then places the group through MoveTo.
Option Explicit On
Option Strict On

Imports FentaVan.ViewGraphic

Public Class vp_CoordinateSystem
    Inherits vp_PartPicture


    Private xCoord As vp_PolygonArrow
    Private yCoord As vp_PolygonArrow
    Private xCoordText As vp_Text
    Private yCoordText As vp_Text

    Public Overrides Sub Clear()
        MyBase.Clear()

    End Sub

    Public Sub New(ByVal viewport As vp_Viewport)
        Me.Viewport = viewport
        xCoord = New vp_PolygonArrow(viewport)
        yCoord = New vp_PolygonArrow(viewport)
        xCoordText = New vp_Text(viewport)
        yCoordText = New vp_Text(viewport)
    End Sub

    Public ReadOnly Property ArrowX As vp_PolygonArrow
        Get
            Return xCoord
        End Get
    End Property

    Public ReadOnly Property ArrowY As vp_PolygonArrow
        Get
            Return yCoord
        End Get
    End Property

    Public Sub SetValues(ByVal x0 As Double, ByVal y0 As Double, ByVal length As Double)
        ' The group stays empty until SetValues adds the children.
        Add(xCoord)
        Add(yCoord)
        Add(xCoordText)
        Add(yCoordText)

        xCoord.SetValue(length, 0, length, 180)
        ' verschiebung des Pfeils um die Pfeilbreite (Fehler in der Programmierung der vp_PolygonArrow)
        xCoord.Move(-xCoord.ShankWidth / 2, 0)
        yCoord.SetValue(0, length, length, 270)
        ' verschiebung des Pfeils um die Pfeilbreite (Fehler in der Programmierung der vp_PolygonArrow)
        yCoord.Move(0, -xCoord.ShankWidth / 2)

        xCoordText.SetValue(xCoord.StartPoint.X, xCoord.StartPoint.Y, "x")
        yCoordText.SetValue(yCoord.StartPoint.X, yCoord.StartPoint.Y, "y")

        MoveTo(x0, y0)

    End Sub


    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' The x-arrow's end point, shifted by half the shank width, lands at (x, y); if it ends at
        ' (0, 0) with shank width 2, MoveTo(10, 5) moves the group by (9, 5).
        Move(x - xCoord.EndPoint.X - xCoord.ShankWidth / 2, y - xCoord.EndPoint.Y)

    End Sub

End Class
