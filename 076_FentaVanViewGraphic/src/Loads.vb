''' <summary>A single load: an arrow pointing at a point, with its text at the tail.</summary>
Public Class vp_PointLoad
    Inherits vp_PartPicture

    Private ReadOnly m_arrow As vp_PolygonArrow

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
        m_arrow = New vp_PolygonArrow(viewport)
        Text = New vp_Text(viewport)
        Text.HorizontalAlignment = StringAlignment.Center
    End Sub

    Public Property Text As vp_Text
    Public Property Value As Double

    ''' <summary>
    ''' The arrow tip at (x, y), its length running at the angle (degrees) from the tip; the text
    ''' stands at the tail. value1 and value2 are the load values (equal for a single load).
    ''' </summary>
    Public Sub SetValue(x As Double, y As Double, length As Double, angle As Double, text As String, value1 As Double, value2 As Double)
        Clear()
        Value = value1
        Dim shank As Double = Math.Max(0.2, Math.Abs(length) / 20)
        m_arrow.SetValue(x, y, length, angle, shank, shank * 4)
        m_arrow.FillColor = LineColor
        Add(m_arrow)
        Me.Text.SetValue(m_arrow.EndPoint.X, m_arrow.EndPoint.Y, text)
        Add(Me.Text)
    End Sub
End Class

''' <summary>A distributed load: a band of arrows over a length, with its text above.</summary>
Public Class vp_LineLoad
    Inherits vp_PartPicture

    Public Sub New(viewport As vp_Viewport)
        MyBase.New(viewport)
        Text = New vp_Text(viewport)
        Text.HorizontalAlignment = StringAlignment.Center
    End Sub

    Public Property Text As vp_Text

    ''' <summary>
    ''' The band from x to x + width on the line y, the arrows of the given height pointing at the
    ''' line (turned by the angle in degrees); value1 and value2 are the load at its two ends.
    ''' </summary>
    Public Sub SetValue(x As Double, y As Double, width As Double, height As Double, angle As Double, text As String, value1 As Double, value2 As Double)
        Clear()
        Dim max As Double = Math.Max(Math.Abs(value1), Math.Abs(value2))
        Dim h1 As Double = If(max = 0, height, height * Math.Abs(value1) / max)
        Dim h2 As Double = If(max = 0, height, height * Math.Abs(value2) / max)
        Dim count As Integer = Math.Max(2, CInt(Math.Abs(width) / Math.Max(1, height / 2)))
        Dim band As New vp_Polygon(Viewport)
        band.NewPoint(x, y + h1)
        band.NewPoint(x + width, y + h2)
        band.NewPoint(x + width, y)
        band.NewPoint(x, y)
        band.LineColor = LineColor
        Add(band)
        For i As Integer = 0 To count
            Dim t As Double = i / count
            Dim h As Double = h1 + (h2 - h1) * t
            If h <= 0 Then Continue For
            Dim arrow As New vp_PolygonArrow(Viewport)
            Dim shank As Double = Math.Max(0.1, height / 30)
            arrow.SetValue(x + width * t, y, h, 90 + angle, shank, Math.Min(h, shank * 5))
            arrow.FillColor = LineColor
            Add(arrow)
        Next
        If angle <> 0 Then Drive(New vp_Point(x, y), angle)
        Me.Text.SetValue(x + width / 2, y + Math.Max(h1, h2), text)
        Add(Me.Text)
    End Sub
End Class
