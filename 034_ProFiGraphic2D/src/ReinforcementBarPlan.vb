' Draws one reinforcement bar as a thin rectangle filled with a gray gradient. The constructor
' sizes the rectangle from the bar's length and diameter, rotates it to the bar direction, and
' moves it to the insertion point plus an offset. Draw then fills it with a path gradient before
' the base class draws its outline. Alpa changes the transparency of the fill colours and the
' outline afterwards.
Imports System.Drawing.Drawing2D
Imports System.Windows.Media.Media3D
Imports ProFi.Contracts
Imports FentaVan.ViewGraphic
Imports FentaVan
Imports System.Drawing


Public Class ReinforcementBarPlan : Inherits vp_PartPicture

  Private contur As vp_Rectangle
  Private Color1 As Color
  Private Color2 As Color
  Private _alpha As Integer


  Public Sub New(ByVal bar As IReinforcementBar, ByVal alpha As Integer, ByVal viewPort As vp_Viewport, ByVal offSet As PointF)

    Me.Viewport = viewPort
    _alpha = alpha
    Me.Color1 = System.Drawing.Color.FromArgb(alpha, System.Drawing.Color.Gray)
    Me.Color2 = System.Drawing.Color.FromArgb(alpha, System.Drawing.Color.LightGray)

    contur = New vp_Rectangle
    contur.LineColor = System.Drawing.Color.FromArgb(alpha, System.Drawing.Color.Gray)
    contur.Transparent = CType(alpha, System.Byte)
    contur.Visible = False

    Me.Add(contur)
    ' The rectangle lies along the x axis from 0 to Length / 10 and spans Diameter / 20 on each
    ' side of it, so a bar of length 5000 and diameter 12 gives 0 to 500 by -0.6 to 0.6. It is
    ' built along the x axis so that one rotation about the origin turns it into the bar
    ' direction.
    contur.SetValue(0, -bar.Diameter / 20, bar.Length / 10, bar.Diameter / 20)
    ' AngleBetween returns an unsigned angle in degrees, 0-180, so the sign is taken from the
    ' Y direction.
    Dim angle As Double = Vector3D.AngleBetween(bar.Direction, New Vector3D(1, 0, 0))
    If bar.Direction.Y < 0 Then angle = -angle
    contur.Drive(New vp_Point, angle)
    contur.Visible = True
    ' The move comes after the rotation, so the bar turns about its start and then goes to
    ' InsertionPoint / 10 plus the offset.
    contur.Move(bar.InsertionPoint.X / 10 + offSet.X, bar.InsertionPoint.Y / 10 + offSet.Y)
    Me.SetBounds()
  End Sub

  Public Property Alpa() As Integer
    Get
      Return _alpha
    End Get
    Set(ByVal value As Integer)
      ' Only the stored colours change here, and they show on the next Draw.
      _alpha = value
      Color1 = System.Drawing.Color.FromArgb(_alpha, System.Drawing.Color.Gray)
      Color2 = System.Drawing.Color.FromArgb(_alpha, System.Drawing.Color.LightGray)
      contur.Transparent = CType(_alpha, System.Byte)
    End Set
  End Property

  Private Sub DrawBrush(ByVal g As Graphics, ByVal poly As vp_Polygon, ByVal Color1 As Color, ByVal Color2 As Color)

    Dim m_PointArr(poly.Count - 1) As PointF
    ' Filling needs at least three points, which is why the array's upper bound must be above 1.
    If m_PointArr.GetUpperBound(0) > 1 Then

      For i As Integer = 0 To m_PointArr.GetUpperBound(0)
        ' Each point is transformed to screen coordinates before its XDraw and YDraw are read.
        Me.Viewport.TransformPoint(poly.Point(i))
        m_PointArr(i) = New PointF(poly.Point(i).XDraw, poly.Point(i).YDraw)
      Next
      ' The midpoint of the first and last screen point; for example, 100 and 140 give 120.
      Dim midPoint As New PointF((poly.Point(0).XDraw + poly.Point(poly.Count - 1).XDraw) / 2, (poly.Point(0).YDraw + poly.Point(poly.Count - 1).YDraw) / 2)

      Dim path As GraphicsPath = New GraphicsPath()
      ' The brush path is the polygon itself and the midpoint sets the gradient centre.
      path.AddPolygon(m_PointArr)
      Dim pthGrBrush As PathGradientBrush = New PathGradientBrush(path)
      pthGrBrush.CenterPoint = midPoint
      pthGrBrush.CenterColor = Color1
      Dim colors() As Color = {Color2}
      pthGrBrush.SurroundColors = colors

      g.FillPolygon(pthGrBrush, m_PointArr)
      pthGrBrush.Dispose()
      path.Dispose()
    End If

  End Sub

  ''' <summary>
  ''' Zeichnet die Linie 
  ''' </summary>
  Public Overrides Sub Draw(ByRef objG As System.Drawing.Graphics)
    DrawBrush(objG, contur, Color1, Color2)
    MyBase.Draw(objG)
  End Sub
End Class
