' Builds a position marker as a group of child shapes: a white circle with a black outline, a
' number centred in it, and either a marking text to its right or a leader line from a reference
' point to the circle's edge. Each SetValues overload clears the group and rebuilds its children
' around the local origin, then moves the group into place. For DXF export, the circle is
' temporarily drawn at double radius and the line is stretched to match; after the base export,
' both are set back.
Option Explicit On
Option Strict On

Imports FentaVan.ViewGraphic
Imports System.Drawing


Public Class PositionMarking
    Inherits vp_PartPicture
    Implements IMarking

    ''' <summary>
    ''' Radius of the circle in drawing units, which also sets the offset of the marking text and
    ''' where the leader line ends.
    ''' </summary>
    Protected radius As Double = 3.75
    Protected m_positionNumber As String = String.Empty
    ''' <summary>
    ''' Set only by the leader-line overload: the point twice the radius from the centre, toward the
    ''' reference point, where the line ends during DXF export.
    ''' </summary>
    Private dxfCirclePoint As vp_Point = Nothing

    Public ReadOnly Property PositionNumber As String
        Get
            Return m_positionNumber
        End Get
    End Property


    Public Sub SetValues(ByVal insertPoint As FentaVan.ViewGraphic.vp_Point, ByVal posNumber As String, ByVal posMarking As String) Implements IMarking.SetValues
        SetValues(insertPoint.X, insertPoint.Y, posNumber, posMarking)
    End Sub

    Public Sub SetValues(ByVal x As Double, ByVal y As Double, ByVal posNumber As String, ByVal posMarking As String) Implements IMarking.SetValues
        Clear()
        m_positionNumber = posNumber

        Dim circle As New vp_Circle()
        Add(circle)
        circle.SetValue(0, 0, radius)
        circle.FillColor = Color.White
        circle.LineColor = Color.Black

        Dim text As New vp_Text()
        Add(text)
        text.SetValue(0, 0, posNumber, Viewport.Font)
        text.HorizontalAlignment = StringAlignment.Center
        text.VerticalAlignment = StringAlignment.Center


        Dim posText As New vp_Text()
        Add(posText)
        ' The marking text starts one diameter right of the circle centre, so with radius 3.75 it
        ' starts at x = 7.5, one radius past the circle's edge.
        posText.SetValue(2 * radius, 0, posMarking, Viewport.Font)
        posText.VerticalAlignment = StringAlignment.Center


        ' Shifting by x + radius puts the circle's left edge, not its centre, at (x, y).
        Move(x + radius, y)
    End Sub

    Public Sub SetValues(ByVal insertPoint As vp_Point, ByVal referencePoint As vp_Point, ByVal posNumber As Integer)
        Clear()

        Dim circle As New vp_Circle()
        Add(circle)
        circle.SetValue(0, 0, radius)
        circle.FillColor = Color.White
        circle.LineColor = Color.Black

        Dim text As New vp_Text()
        Add(text)
        text.SetValue(0, 0, posNumber.ToString(), Viewport.Font)
        text.HorizontalAlignment = StringAlignment.Center
        text.VerticalAlignment = StringAlignment.Center

        Move(insertPoint.X, insertPoint.Y)

        Dim line As New vp_Line()
        Add(line)
        ' Die Linie endet am Kreisrand (Abstand Radius vom Einfügepunkt)
        Dim p As vp_Point = FentaVan.ViewGraphic.Geo.GetPointOnLineWithDistance(insertPoint, referencePoint, radius)
        ' The end point lies one radius from the centre, toward the reference point, so the line
        ' stops on the outline instead of crossing the number.
        line.SetValue(referencePoint, p)
        dxfCirclePoint = FentaVan.ViewGraphic.Geo.GetPointOnLineWithDistance(insertPoint, referencePoint, radius * 2)
    End Sub


    Public Overrides Sub DXF()
        ' Either shape may be missing; the text-marking overloads add no line.
        Dim circle As vp_Circle = CType(Collection.Where(Function(n) TypeOf (n) Is vp_Circle).FirstOrDefault(), vp_Circle)
        If circle IsNot Nothing Then
            circle.SetValue(circle.MPoint.X, circle.MPoint.Y, radius * 2)
        End If
        Dim line As vp_Line = CType(Collection.Where(Function(n) TypeOf (n) Is vp_Line).FirstOrDefault(), vp_Line)

        Dim endPoint As vp_Point = Nothing
        If line IsNot Nothing Then
            endPoint = line.EndPoint
            line.SetValue(line.StartPoint, dxfCirclePoint)
        End If

        ' The original line end is held in endPoint so the on-screen line can be restored after
        ' export.
        MyBase.DXF()

        If circle IsNot Nothing Then
            circle.SetValue(circle.MPoint.X, circle.MPoint.Y, radius)
        End If

        If line IsNot Nothing Then
            line.SetValue(line.StartPoint, endPoint)
        End If
    End Sub

End Class
