' Builds the plan symbol for one piece of a lattice girder from up to seven gray lines. The lines
' are the four sides of a Width by Length rectangle, a centre line along the long axis, and two
' diagonals that meet at one end of that axis. The constructor first copies the inside clipping
' polygon and every outside clipping area into PointF lists, and only then calls DrawSubElement,
' because each Clip call reads those lists. Clip keeps the part of a line inside the inside
' polygon and trims it against each outside area in turn. It adds the line to the picture only if
' something of measurable length is left, and IsNotNullElement then reports whether anything was
' drawn.
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.Clipping
Imports System.Windows.Media.Media3D
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Teilelement eines Fachwerkträgers 
''' </summary>
Public Class LatticeGirderSubElementPlan
  Inherits vp_PartPicture

#Region "Fields"

  ''' <summary>
  ''' Holds the lines of the symbol: slots 0 to 3 are the rectangle sides, slot 4 the centre line,
  ''' and slots 5 and 6 the diagonals. Init creates the line objects, and only Clip adds them to the
  ''' picture.
  ''' </summary>
  Private _subElement(7) As vp_Line

  '/ Clipping der Fachwerkträger

  Private _InsideClippingPolygonPoints As New List(Of PointF)
  ''' <summary>
  ''' Holds one point list per outside area, and Clip trims each line against them in list order.
  ''' </summary>
  Private _OutsideClippingPolygonPoints As New List(Of List(Of PointF))
  ''' <summary>
  ''' Clip sets this to True as soon as one line survives clipping, and nothing sets it back, so it
  ''' stays True for the life of the object.
  ''' </summary>
  Private _IsNotNullElement As Boolean = False
  ''' <summary>
  ''' Width and Length are shared by all instances, so changing them affects every sub-element drawn
  ''' afterwards. In every direction Width is the short side and Length the long side.
  ''' </summary>
  Public Shared Width As Double = 8
  Public Shared Length As Double = 20
#End Region
  ''' <summary>
  ''' Konstruktor zum Zeichnen eines Teilelementes eines FW-Trägers 
  ''' </summary>
  ''' <param name="viewPort"></param>
  ''' <param name="direction"></param>
  ''' <param name="startPoint"></param>
  ''' <param name="insideClippingPolygon"></param>
  ''' <param name="outsideClippingAreas"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal viewPort As vp_Viewport, _
                 ByVal direction As LatticeGirderDirection, _
                 ByVal startPoint As vp_Point, _
                 ByVal insideClippingPolygon As vp_Polygon, _
                 ByVal outsideClippingAreas As List(Of vp_Polygon))

    Me.Viewport = viewPort
    ' The points are converted in polygon order, so the clipping routine sees the same outline.
    For i As Integer = 0 To insideClippingPolygon.Count - 1
      _InsideClippingPolygonPoints.Add(LatticeGirderPlan.CPntF(insideClippingPolygon.Point(i)))
    Next
    For Each plg As vp_Polygon In outsideClippingAreas
      Dim pnt As New List(Of PointF)
      For i As Integer = 0 To plg.Count - 1
        pnt.Add(LatticeGirderPlan.CPntF(plg.Point(i)))
      Next
      _OutsideClippingPolygonPoints.Add(pnt)
    Next

    DrawSubElement(direction, startPoint)
  End Sub

  Public ReadOnly Property IsNotNullElement As Boolean
    Get
      Return _IsNotNullElement
    End Get
  End Property

  '/ Start Elementzeichnung FW-Träger

  Private Sub DrawSubElement(ByVal direction As LatticeGirderDirection, ByVal startPoint As vp_Point)

    ' Init runs first so that every slot holds a gray line before Clip may add it to the picture.
    Init()
    Select Case direction

      ' North and South draw the same upright rectangle, 8 wide and 20 high with the defaults, and
      ' differ only in where the diagonals meet. For a start point (0,0), North runs the diagonals
      ' from (0,0) and (8,0) up to (4,20), the top end of the centre line.
      Case LatticeGirderDirection.North
        'Eckpunkte
        Clip(startPoint.X, startPoint.Y, startPoint.X, startPoint.Y + Length, _subElement(0))
        Clip(startPoint.X, startPoint.Y + Length, startPoint.X + Width, startPoint.Y + Length, _subElement(1))
        Clip(startPoint.X + Width, startPoint.Y + Length, startPoint.X + Width, startPoint.Y, _subElement(2))
        Clip(startPoint.X + Width, startPoint.Y, startPoint.X, startPoint.Y, _subElement(3))

        'Mittelinie
        Clip(startPoint.X + Width / 2, startPoint.Y, startPoint.X + Width / 2, startPoint.Y + Length, _subElement(4))

        'Diagonale
        Clip(startPoint.X, startPoint.Y, startPoint.X + Width / 2, startPoint.Y + Length, _subElement(5))
        Clip(startPoint.X + Width, startPoint.Y, startPoint.X + Width / 2, startPoint.Y + Length, _subElement(6))

      ' South mirrors North: its diagonals start at the top corners (0,20) and (8,20) and meet at
      ' (4,0), on the start point's edge.
      Case LatticeGirderDirection.South
        'Eckpunkte
        Clip(startPoint.X, startPoint.Y, startPoint.X, startPoint.Y + Length, _subElement(0))
        Clip(startPoint.X, startPoint.Y + Length, startPoint.X + Width, startPoint.Y + Length, _subElement(1))
        Clip(startPoint.X + Width, startPoint.Y + Length, startPoint.X + Width, startPoint.Y, _subElement(2))
        Clip(startPoint.X + Width, startPoint.Y, startPoint.X, startPoint.Y, _subElement(3))

        'Mittelinie
        Clip(startPoint.X + Width / 2, startPoint.Y, startPoint.X + Width / 2, startPoint.Y + Length, _subElement(4))

        'Diagonale
        Clip(startPoint.X, startPoint.Y + Length, startPoint.X + Width / 2, startPoint.Y, _subElement(5))
        Clip(startPoint.X + Width, startPoint.Y + Length, startPoint.X + Width / 2, startPoint.Y, _subElement(6))

      ' East and West lay the rectangle on its side, 20 wide and 8 high with the defaults. For a
      ' start point (0,0), East runs the diagonals from (0,0) and (0,8) to (20,4), the right end
      ' of the centre line.
      Case LatticeGirderDirection.East
        'Eckpunkte
        Clip(startPoint.X, startPoint.Y, startPoint.X, startPoint.Y + Width, _subElement(0))
        Clip(startPoint.X, startPoint.Y + Width, startPoint.X + Length, startPoint.Y + Width, _subElement(1))
        Clip(startPoint.X + Length, startPoint.Y + Width, startPoint.X + Length, startPoint.Y, _subElement(2))
        Clip(startPoint.X + Length, startPoint.Y, startPoint.X, startPoint.Y, _subElement(3))

        'Mittelinie
        Clip(startPoint.X, startPoint.Y + Width / 2, startPoint.X + Length, startPoint.Y + Width / 2, _subElement(4))

        'Diagonale
        Clip(startPoint.X, startPoint.Y, startPoint.X + Length, startPoint.Y + Width / 2, _subElement(5))
        Clip(startPoint.X, startPoint.Y + Width, startPoint.X + Length, startPoint.Y + Width / 2, _subElement(6))

      ' West mirrors East: its diagonals start at (20,0) and (20,8) and meet at (0,4) on the left
      ' edge. A direction outside these four cases draws nothing.
      Case LatticeGirderDirection.West
        'Eckpunkte
        Clip(startPoint.X, startPoint.Y, startPoint.X, startPoint.Y + Width, _subElement(0))
        Clip(startPoint.X, startPoint.Y + Width, startPoint.X + Length, startPoint.Y + Width, _subElement(1))
        Clip(startPoint.X + Length, startPoint.Y + Width, startPoint.X + Length, startPoint.Y, _subElement(2))
        Clip(startPoint.X + Length, startPoint.Y, startPoint.X, startPoint.Y, _subElement(3))

        'Mittelinie
        Clip(startPoint.X, startPoint.Y + Width / 2, startPoint.X + Length, startPoint.Y + Width / 2, _subElement(4))

        'Diagonale
        Clip(startPoint.X + Length, startPoint.Y, startPoint.X, startPoint.Y + Width / 2, _subElement(5))
        Clip(startPoint.X + Length, startPoint.Y + Width, startPoint.X, startPoint.Y + Width / 2, _subElement(6))

    End Select
  End Sub
  ''' <summary>
  ''' Only missing lines are created, so a repeated call keeps the existing objects and just sets
  ''' their colour to gray again.
  ''' </summary>
  Private Sub Init()
    If _subElement(0) Is Nothing Then _subElement(0) = New vp_Line
    If _subElement(1) Is Nothing Then _subElement(1) = New vp_Line
    If _subElement(2) Is Nothing Then _subElement(2) = New vp_Line
    If _subElement(3) Is Nothing Then _subElement(3) = New vp_Line
    If _subElement(4) Is Nothing Then _subElement(4) = New vp_Line
    If _subElement(5) Is Nothing Then _subElement(5) = New vp_Line
    If _subElement(6) Is Nothing Then _subElement(6) = New vp_Line

    _subElement(0).LineColor = Color.Gray
    _subElement(1).LineColor = Color.Gray
    _subElement(2).LineColor = Color.Gray
    _subElement(3).LineColor = Color.Gray
    _subElement(4).LineColor = Color.Gray
    _subElement(5).LineColor = Color.Gray
    _subElement(6).LineColor = Color.Gray
  End Sub

  ''' <summary>
  ''' Clips one segment and, if any part is left, stores that part in line and adds line to the
  ''' picture. Each clipping step keeps only the first piece it returns, so a segment split into
  ''' several pieces is reduced to its first one.
  ''' </summary>
  Private Sub Clip(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal line As vp_Line)

    Dim linesInsidePolygon As New List(Of List(Of PointF))
    Dim linesOutsidePolygon As New List(Of List(Of PointF))

    '/ Clipping
    linesInsidePolygon = PolygonIntersectsLines.GetLinesInSidePolygon(New PointF(CSng(x0), CSng(y0)), New PointF(CSng(x1), CSng(y1)), _InsideClippingPolygonPoints)
    ' Nothing from the inside clipping means no part of the segment lies in the inside polygon, so
    ' the line is not added.
    If linesInsidePolygon Is Nothing Then Return
    Dim clippedp0 As vp_Point = LatticeGirderPlan.CvpPnt(linesInsidePolygon(0)(0))
    Dim clippedp1 As vp_Point = LatticeGirderPlan.CvpPnt(linesInsidePolygon(0)(1))

    ' Each outside area trims the result of the one before, so the order of the areas decides
    ' which piece survives when a cut splits the segment.
    For Each OutsidePlg As List(Of PointF) In _OutsideClippingPolygonPoints
      linesOutsidePolygon.Clear()

      linesOutsidePolygon = PolygonIntersectsLines.GetLinesOutSidePolygon(LatticeGirderPlan.CPntF(clippedp0), LatticeGirderPlan.CPntF(clippedp1), OutsidePlg)
      ' A segment that lies wholly inside an outside area leaves no piece, so the line is dropped
      ' at once and the remaining areas are not checked.
      If linesOutsidePolygon Is Nothing OrElse linesOutsidePolygon.Count = 0 Then
        Return
      Else
        clippedp0 = LatticeGirderPlan.CvpPnt(linesOutsidePolygon(0)(0))
        clippedp1 = LatticeGirderPlan.CvpPnt(linesOutsidePolygon(0)(1))
      End If
    Next


    ' Pieces of 0.001 or shorter count as empty, so a segment clipped down to a point or a sliver
    ' adds nothing and does not set IsNotNullElement.
    If FentaVan.ViewGraphic.Geo.Distance(clippedp0, clippedp1) > 0.001 Then
      Me.Add(line)
      line.SetValue(clippedp0, clippedp1)

      _IsNotNullElement = True
    End If

  End Sub
End Class
