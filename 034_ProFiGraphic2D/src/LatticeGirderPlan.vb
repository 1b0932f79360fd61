' Draws the lattice-girder layout of a slab around a column as a plan graphic item.
' SetLatticeGirder drives everything: it reads bond-proof results from the position stored by
' Init, derives girder spacing and an area size from the column, fetches perimeter outlines
' through GetUGTS as clipping shapes, and passes them to ArrangeLatticeGirder.
' ArrangeLatticeGirder creates two rows of clipped girder elements and one dimension line. The
' geometry is rebuilt by Modify or, when event handling was requested at construction, by the
' calculation service's Calculated event, while its Cleared event empties the item. Init must run
' before any rebuild, since every step reads _position.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

Public Class LatticeGirderPlan
  Inherits AGraphicItem

#Region "Private Fields"


#Region "Services"

  ' Project
  Private _calculationService As ICalculationService = Nothing
  ''' <summary>
  ''' Looked up by perimeter name in GetUGTS; if it is Nothing, GetUGTS returns empty point lists.
  ''' </summary>
  Private _perimeterService As IPerimeterService = Nothing
#End Region

  ''' <summary>
  ''' Clear gap between neighbouring girders, read back through Linear.cm. GetReqDistance sets it on
  ''' each rebuild, and a zero value stops the rebuild.
  ''' </summary>
  Private _distance As Linear
  ''' <summary>
  ''' Taken from the lu of the last bond-proof entry and added on both sides of the column to size
  ''' the girder area.
  ''' </summary>
  Private _columnDistance As Linear
  Private _bondproof As IBondProofResults
  Private _position As HDBPosition
  ''' <summary>
  ''' Where the centre of the layout lands: the final Move in SetLatticeGirder shifts by this value
  ''' minus half the modified size.
  ''' </summary>
  Private _offSet As PointF = New PointF(0.0F, 0.0F)
  ''' <summary>
  ''' Subtracted to get the girder length and added to the start of the second row.
  ''' </summary>
  Private Const _axisDistance As Double = 1.0
  ''' <summary>
  ''' Reused between rebuilds; only X is written for vertical layouts and only Y for horizontal
  ''' ones.
  ''' </summary>
  Private _dimLineStartPoint As vp_Point = New vp_Point()
  Private _dimLineLatticeGirderDistance As vp_Dimensional_Line

#End Region

#Region "Constructors"
  ''' <summary>
  ''' When False, no service events are wired, and the graphic changes only through Modify or Clear.
  ''' </summary>
  Private m_withEventHandling As Boolean
  Public Sub New(
    ByVal viewport As vp_Viewport,
    ByVal serviceContainer As IApplicationService,
    ByVal withEventHandling As Boolean)
    MyBase.New(viewport, serviceContainer)
    m_withEventHandling = withEventHandling

    ' Project
    _calculationService = serviceContainer.GetService(Of ICalculationService)()
    ' Subscribes only when asked to and when the service exists. Dispose checks the same
    ' condition, so it removes exactly the handlers that were added.
    If (m_withEventHandling AndAlso (_calculationService IsNot Nothing)) Then
      AddHandler _calculationService.Cleared, AddressOf _calculationService_Cleared
      AddHandler _calculationService.Calculated, AddressOf _calculationService_Calculated
    End If

    ' Perimeter
    _perimeterService = serviceContainer.GetService(Of IPerimeterService)()

  End Sub

  ''' <summary>
  ''' Needed when events were wired, because the service's handler list keeps a reference to this
  ''' object and keeps rebuilding it.
  ''' </summary>
  Public Sub Dispose()
    If (m_withEventHandling AndAlso (_calculationService IsNot Nothing)) Then
      RemoveHandler _calculationService.Calculated, AddressOf _calculationService_Calculated
      RemoveHandler _calculationService.Cleared, AddressOf _calculationService_Cleared
    End If
  End Sub

#End Region

  Public Property OffSet As PointF
    Get
      Return _offSet
    End Get
    Set(ByVal value As PointF)
      _offSet = value
    End Set
  End Property

#Region "Overrides"
  ''' <summary>
  ''' Keeps the position for later rebuilds but does not call SetLatticeGirder, so Modify or a
  ''' Calculated event must follow before girders appear.
  ''' </summary>
  Public Overrides Sub Init(ByRef position As HDBPosition)
    _position = position
    setColorsAndBindings()
  End Sub

  Public Overrides Sub InitPrinting(ByVal specification As String)
  End Sub

  ''' <summary>
  ''' Rebuilds whichever property changed; changedProperty is not read.
  ''' </summary>
  Public Overrides Sub Modify(ByVal changedProperty As String)
    SetLatticeGirder()
    Me.setColorsAndBindings()
  End Sub

  ''' <summary>
  ''' Also resets the offset, so the next rebuild centres the layout on the origin until OffSet is
  ''' set again.
  ''' </summary>
  Public Overrides Sub Clear()
    MyBase.Clear()
    _offSet.X = 0.0F
    _offSet.Y = 0.0F
  End Sub

#End Region

#Region "Private Functions"
  Private Sub SetLatticeGirder()
    ' check for nothings
    Dim circlePolygon = New vp_Polygon()
    ' Collects the uGTSi outline and any opening shapes, which every girder element receives as
    ' outside clipping.
    Dim outsideClippingAreas = New List(Of vp_Polygon)()

    ' Clears before the checks below, so every early exit leaves the item empty instead of showing
    ' stale girders.
    MyBase.Clear()

    ' Not binds tighter than Or, so the rebuild stops when the results are not bond-proof results
    ' or when the product is ProFi.
    If Not TypeOf _position.Results Is IBondProofResults Or
      _position.Common.Product = EProduct.ProFi Then Exit Sub
    _bondproof = TryCast(_position.Results, IBondProofResults)

    If _bondproof Is Nothing OrElse _bondproof.BoundProofList Is Nothing OrElse _
         _bondproof.BoundProofList.Count = 0 Then Exit Sub

    'Get maximum GZTs per direction
    _distance = GetReqDistance(_bondproof)

    ' GetReqDistance returns zero when no entry had a usable required distance, and without
    ' spacing there is no layout.
    If _distance.ValueSI = 0 Then Exit Sub

    ' Assign columnDistance
    _columnDistance = _bondproof.BoundProofList(_bondproof.BoundProofList.Count - 1).lu

    Dim modifiedWidth As Double
    Dim modifiedHeight As Double
    Dim defaultWidth As Double
    Dim defaultHeight As Double

    ' The area is the column footprint plus columnDistance on each side. Example: a = 40, b = 30
    ' and columnDistance = 25 give 90 by 80 in the default case. Cases 5 to 8 use a for both
    ' sides, and case 9 swaps a and b when the column is at a left or right edge.
    Select Case _position.Common.UnitCase
      Case 5, 6, 7, 8
        defaultWidth = _position.Geometry.Column.a.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
        defaultHeight = defaultWidth

      Case 9
        If _position.Geometry.Column.IsEdgeLeft Or _position.Geometry.Column.IsEdgeRight Then
          defaultWidth = _position.Geometry.Column.b.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
          defaultHeight = _position.Geometry.Column.a.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
        Else
          defaultWidth = _position.Geometry.Column.a.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
          defaultHeight = _position.Geometry.Column.b.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
        End If

      Case Else
        defaultWidth = _position.Geometry.Column.a.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)
        defaultHeight = _position.Geometry.Column.b.Value(Linear.cm) + 2 * _columnDistance.Value(Linear.cm)

    End Select

    'Define number of elements
    Dim count = GetLatticeGirderCount(defaultWidth, defaultHeight)
    ' The side along the girders is rounded up to an even number of sub-element lengths, plus both
    ' axis gaps and 2. Example with Length 20: a height of 95 needs ceil(4.75) = 5 pieces, which
    ' becomes 6 to make it even, giving 120 + 2 * axisGap + 2.
    Select Case _position.LatticeBeam.LatticeGriderOrientation
      Case EnumDictionary.LatticeGriderOrientation.Vertical
        Dim nSubElements As Double = Math.Ceiling(defaultHeight / LatticeGirderSubElementPlan.Length)
        If nSubElements Mod 2 <> 0 Then
          nSubElements += 1.0F
        End If
        modifiedHeight = (nSubElements * LatticeGirderSubElementPlan.Length) + (2 * SlabPlan.axisGap) + 2.0F
        modifiedWidth = defaultWidth
      Case Else
        Dim nSubElements As Double = Math.Ceiling(defaultWidth / LatticeGirderSubElementPlan.Length)
        If nSubElements Mod 2 <> 0 Then
          nSubElements += 1.0F
        End If
        modifiedWidth = (nSubElements * LatticeGirderSubElementPlan.Length) + (2 * SlabPlan.axisGap) + 2.0F
        modifiedHeight = defaultHeight
    End Select

    'Calculate geometry
    Dim uGTS As List(Of PointF) = GetUGTS("uGTS")

    ' The outer perimeter becomes the inside clipping polygon. It stays in the item only while the
    ' girders are built and moved.
    MyBase.Add(circlePolygon)
    For Each p As PointF In uGTS
      circlePolygon.NewPoint(CvpPnt(p))
    Next

    ' Shifts the outline by half the modified size into the frame of ArrangeLatticeGirder's
    ' offsets, which run from 0 to the modified size.
    circlePolygon.Move(modifiedWidth / 2.0, modifiedHeight / 2.0)

    'Add outside clipping
    Dim uGTSi As List(Of PointF) = GetUGTS("uGTSi")
    Dim recPecPolygon = New vp_Polygon()

    MyBase.Add(recPecPolygon)
    For Each p As PointF In uGTSi
      recPecPolygon.NewPoint(CvpPnt(p))
    Next

    recPecPolygon.Move(modifiedWidth / 2.0, modifiedHeight / 2.0)

    ' The uGTSi outline is the first outside clipping area, and openings are appended after it.
    outsideClippingAreas.Add(recPecPolygon)

    'Add additional outside clipping, if openings exist
    If Not _position.Geometry.OpeningsList Is Nothing AndAlso _
       Not _position.Geometry.OpeningsList.Count = 0 Then

      For i As Integer = 0 To _position.Geometry.OpeningsList.Count - 1
        ' Get single opening
        Dim opening As Opening = _position.Geometry.OpeningsList.Item(i)

        ' An opening with zero dy is drawn as a circle of diameter dx; any other opening is a dx
        ' by dy rectangle centred on (xs, ys).
        If opening.dy(Linear.cm) = 0 Then
          Dim radius As Double = opening.dx(Linear.cm) / 2

          ' calculate ring segments polygon for circle opening
          Dim openingPolygon = New vp_Polygon()
          MyBase.Add(openingPolygon)

          openingPolygon.LineColor = Color.Magenta
          openingPolygon.NewPoint(opening.xs(Linear.cm) - radius, opening.ys(Linear.cm))
          ' Starting at the leftmost point, four CreateCurve calls of 90 with 32 steps each trace
          ' the circle.
          openingPolygon.CreateCurve(radius, 0, 90, 32)
          openingPolygon.CreateCurve(0, radius, 90, 32)

          openingPolygon.CreateCurve(-radius, 0, 90, 32)
          openingPolygon.CreateCurve(0, -radius, 90, 32)

          ' Uses the same shift as the perimeter outlines, so all clipping shapes line up with the
          ' girder offsets.
          openingPolygon.Move(modifiedWidth / 2.0, modifiedHeight / 2.0)

          outsideClippingAreas.Add(openingPolygon)

          ' calculate clipping rectangle for rect openings
        Else
          Dim openingPolygon = New vp_Polygon()
          MyBase.Add(openingPolygon)

          openingPolygon.LineColor = Color.Magenta
          ' Corners go round the rectangle in order, starting at (xs - dx/2, ys - dy/2).
          openingPolygon.NewPoint(opening.xs(Linear.cm) - (opening.dx(Linear.cm) / 2), opening.ys(Linear.cm) - (opening.dy(Linear.cm) / 2))
          openingPolygon.NewPoint(opening.xs(Linear.cm) - (opening.dx(Linear.cm) / 2), opening.ys(Linear.cm) + (opening.dy(Linear.cm) / 2))
          openingPolygon.NewPoint(opening.xs(Linear.cm) + (opening.dx(Linear.cm) / 2), opening.ys(Linear.cm) + (opening.dy(Linear.cm) / 2))
          openingPolygon.NewPoint(opening.xs(Linear.cm) + (opening.dx(Linear.cm) / 2), opening.ys(Linear.cm) - (opening.dy(Linear.cm) / 2))

          openingPolygon.Move(modifiedWidth / 2.0, modifiedHeight / 2.0)

          outsideClippingAreas.Add(openingPolygon)

        End If
      Next

    End If

    'Assign geometry
    ArrangeLatticeGirder(modifiedWidth, modifiedHeight, count, circlePolygon, outsideClippingAreas)

    ' Move GraphicItem
    MyBase.Move(_offSet.X - modifiedWidth / 2.0,
                _offSet.Y - modifiedHeight / 2.0)

    ' The helper polygons are removed after the Move, so only the girders and the dimension line
    ' remain in the item.
    MyBase.Remove(circlePolygon)
    MyBase.Remove(recPecPolygon)
    For Each poly In outsideClippingAreas
      MyBase.Remove(poly)
    Next

  End Sub

  ''' <summary>
  ''' Starts at Double.MaxValue and keeps the smallest req_Distance_ZT of at least 0.00001 mm, which
  ''' skips zero and negative entries. If an entry qualified, the sub-element width divided by 100
  ''' is subtracted in metres. Example: entries of 0, 200 and 150 mm give 0.15 m, which becomes 0.05
  ''' m with a Width of 10.
  ''' </summary>
  Private Function GetReqDistance(ByVal bondProof As IBondProofResults) As Linear
    Dim distance As Linear = New Linear
    distance.ValueSI = Double.MaxValue

    For Each element In bondProof.BoundProofList
      'build minimum required GZT distance of all GZTs in the given direction
      If element.req_Distance_ZT(Linear.mm) >= 0.00001 Then
        distance.Value(Linear.mm) = Math.Min(element.req_Distance_ZT(Linear.mm),
                                             distance.Value(Linear.mm))
      End If
    Next

    ' The sentinel survives only when no entry passed the threshold, and the result is then zero.
    If distance.ValueSI = Double.MaxValue Then
      distance.ValueSI = 0
      Return distance
    Else
      distance.Value(Linear.m) -= LatticeGirderSubElementPlan.Width / 100
      Return distance
    End If
  End Function

  ''' <summary>
  ''' Returns the first gross point list of the named perimeter with each coordinate divided by 10.
  ''' It returns an empty list when the service, the perimeter or its point lists are missing.
  ''' </summary>
  Private Function GetUGTS(ByVal perimeter As String) As List(Of PointF)
    ' Rigid joint without force outside
    Dim points As New List(Of PointF)
    If _perimeterService Is Nothing OrElse _perimeterService(perimeter) Is Nothing OrElse _perimeterService(perimeter).Gross.PointsLists.Count <= 0 Then
      Return points
    End If

    For Each point As SellaVia.Math.PointD In _perimeterService(perimeter).Gross.PointsLists(0)
      points.Add(New PointF(point.X / 10.0, point.Y / 10.0))
    Next

    Dim column As Column = _position.Geometry.Column
    Dim inPoint As PointF
    Dim outPoint As PointF

    ' For corner columns in unit cases 4, 8 and 7, a point taking X from one neighbour and Y from
    ' the other is inserted, which squares off the outline. Example: top-left with points(0) = (0,
    ' 5) and points(1) = (8, 0) inserts (8, 5) at index 1.
    Select Case _position.Common.UnitCase
      Case 4, 8

        ' square/rectangular column on the edge
        If column.IsEdgeLeft AndAlso column.IsEdgeUp Then inPoint = points(0) : outPoint = points(1) : points.Insert(1, New PointF(outPoint.X, inPoint.Y))
        If column.IsEdgeRight AndAlso column.IsEdgeUp Then inPoint = points(0) : outPoint = points(points.Count - 1) : points.Add(New PointF(outPoint.X, inPoint.Y))
        If column.IsEdgeRight AndAlso column.IsEdgeDown Then inPoint = points(0) : outPoint = points(points.Count - 1) : points.Add(New PointF(inPoint.X, outPoint.Y))
        If column.IsEdgeLeft AndAlso column.IsEdgeDown Then inPoint = points(points.Count - 1) : outPoint = points(points.Count - 2) : points.Insert(points.Count - 1, New PointF(outPoint.X, inPoint.Y))

      Case 7

        ' round column on edge
        If column.IsEdgeLeft AndAlso column.IsEdgeUp Then inPoint = points(1) : outPoint = points(2) : points.Insert(2, New PointF(outPoint.X, inPoint.Y))
        If column.IsEdgeRight AndAlso column.IsEdgeUp Then inPoint = points(0) : outPoint = points(points.Count - 1) : points.Add(New PointF(outPoint.X, inPoint.Y))
        If column.IsEdgeRight AndAlso column.IsEdgeDown Then inPoint = points(0) : outPoint = points(points.Count - 1) : points.Add(New PointF(inPoint.X, outPoint.Y))
        If column.IsEdgeLeft AndAlso column.IsEdgeDown Then inPoint = points(points.Count - 1) : outPoint = points(points.Count - 2) : points.Insert(points.Count - 1, New PointF(outPoint.X, inPoint.Y))

    End Select

    ' Only the uGTS outline has edge segments moved by 1; uGTSi is kept as read.
    If perimeter.Equals("uGTS") Then
      ' Each edge the column touches moves both points of one outline segment by 1 in X or Y. The
      ' fixed indexes, up to 19, rely on the point layout of each unit case, and a shorter list
      ' throws ArgumentOutOfRangeException.
      Select Case _position.Common.UnitCase
        Case 2
          ' column is an edge wall
          If column.IsEdgeUp Then AddEdgeDistance(points(0), points(1), -1, False)
          If column.IsEdgeDown Then AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), +1, False)

        Case 3
          ' column is an edge wall
          If column.IsEdgeLeft Then AddEdgeDistance(points(17), points(18), +1, True)
          If column.IsEdgeRight Then AddEdgeDistance(points(0), points(points.Count - 1), -1, True)

        Case 6
          If column.IsEdgeLeft Then AddEdgeDistance(points(16), points(17), +1, True)
          If column.IsEdgeRight Then AddEdgeDistance(points(0), points(points.Count - 1), -1, True)
          If column.IsEdgeUp Then AddEdgeDistance(points(1), points(2), -1, False)
          If column.IsEdgeDown Then AddEdgeDistance(points(points.Count - 2), points(points.Count - 3), +1, False)

        Case 9
          If column.IsEdgeLeft Then AddEdgeDistance(points(17), points(18), +1, True)
          If column.IsEdgeRight Then AddEdgeDistance(points(0), points(points.Count - 1), -1, True)
          If column.IsEdgeUp Then AddEdgeDistance(points(0), points(1), -1, False)
          If column.IsEdgeDown Then AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), +1, False)

        Case 4, 8
          If column.IsEdgeLeft And column.IsEdgeUp Then AddEdgeDistance(points(1), points(2), +1, True) : AddEdgeDistance(points(0), points(1), -1, False)
          If column.IsEdgeLeft And column.IsEdgeDown Then AddEdgeDistance(points(17), points(18), +1, True) : AddEdgeDistance(points(18), points(19), +1, False)
          If column.IsEdgeRight And column.IsEdgeUp Then AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), -1, True) : AddEdgeDistance(points(0), points(points.Count - 1), -1, False)
          If column.IsEdgeRight And column.IsEdgeDown Then AddEdgeDistance(points(0), points(points.Count - 1), -1, True) : AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), +1, False)

        Case 7
          If column.IsEdgeLeft And column.IsEdgeUp Then AddEdgeDistance(points(2), points(3), +1, True) : AddEdgeDistance(points(1), points(2), -1, False)
          If column.IsEdgeLeft And column.IsEdgeDown Then AddEdgeDistance(points(17), points(18), +1, True) : AddEdgeDistance(points(18), points(19), +1, False)
          If column.IsEdgeRight And column.IsEdgeUp Then AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), -1, True) : AddEdgeDistance(points(0), points(points.Count - 1), -1, False)
          If column.IsEdgeRight And column.IsEdgeDown Then AddEdgeDistance(points(0), points(points.Count - 1), -1, True) : AddEdgeDistance(points(points.Count - 1), points(points.Count - 2), +1, False)
      End Select

    End If

    Return points
  End Function

  ''' <summary>
  ''' The List indexer arguments are properties passed ByRef, so VB copies each PointF in and writes
  ''' the changed copy back into the list after the call. That write-back is how the shift reaches
  ''' points.
  ''' </summary>
  Private Sub AddEdgeDistance(ByRef edgePoint1 As PointF, ByRef edgePoint2 As PointF, ByVal distance As Double, ByVal xDirection As Boolean)
    If xDirection Then
      edgePoint1.X += distance
      edgePoint2.X += distance
    Else
      edgePoint1.Y += distance
      edgePoint2.Y += distance
    End If
  End Sub

  ''' <summary>
  ''' Returns the largest n whose span n * W + (n - 1) * d stays below the side across the girders:
  ''' the width for vertical layouts, the height otherwise. It stops at the first n where n * (W +
  ''' d) exceeds that side, keeps n if its span still fits, and otherwise returns n - 1. Example
  ''' with W = 10 and d = 5: a side of 50 exceeds at n = 4 (60), span 55 is too long, so the result
  ''' is 3.
  ''' </summary>
  Private Function GetLatticeGirderCount(ByVal defaultWidth As Double, ByVal defaultHeight As Double) As Integer
    If _position.LatticeBeam.LatticeGriderOrientation = EnumDictionary.LatticeGriderOrientation.Vertical Then
      For index As Integer = 1 To Int32.MaxValue
        If index * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) > defaultWidth Then
          If index * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm) < defaultWidth Then
            Return index

          Else
            Return (index - 1)
          End If
        End If
      Next
    Else
      For index As Integer = 1 To Int32.MaxValue
        If index * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) > defaultHeight Then
          If index * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm) < defaultHeight Then
            Return index

          Else
            Return (index - 1)
          End If
        End If
      Next
    End If
  End Function

  ''' <summary>
  ''' Places count girders in each of two rows, spaced W + d apart and centred across the area, with
  ''' the second row beyond the axis gap. Each element gets the inside polygon and the outside
  ''' areas, and is kept only if clipping leaves points.
  ''' </summary>
  Private Sub ArrangeLatticeGirder(ByVal modifiedWidth As Double,
                                   ByVal modifiedHeight As Double,
                                   ByVal count As Integer,
                                   ByVal insideClippingPolygon As vp_Polygon,
                                   ByVal outsideClippingAreas As List(Of vp_Polygon))
    'Calculate direction offset
    Dim directionOffset As Double
    Dim offset As vp_Point
    Dim dout As Double

    ' Both vertical rows use the length directionOffset, which is half the modified height less
    ' _axisDistance.
    If _position.LatticeBeam.LatticeGriderOrientation = EnumDictionary.LatticeGriderOrientation.Vertical Then
      'Lattice girder direction is vertical for south and north
      directionOffset = (modifiedHeight / 2.0) - _axisDistance
      For i As Integer = 0 To count - 1
        'calculate offset for loop
        If i = 0 Then
          ' dout centres the row. Example: modifiedWidth 120, count 3, W 10 and d 5 give span 40
          ' and dout 40, so girders start at 40, 55 and 70. dout is set only at i = 0, so with
          ' count 0 it stays 0 for the dimension line.
          dout = ((modifiedWidth - (count * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm))) / 2.0)
          offset = New vp_Point(dout, 0.0)
        Else
          offset = New vp_Point((i * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout), 0.0)
        End If
        'create lattice girder element
        Dim northLatticeGirder As LatticeGirderElementPlan = New LatticeGirderElementPlan(Me.Viewport, directionOffset, LatticeGirderSubElementPlan.Width, offset, LatticeGirderDirection.North, insideClippingPolygon, outsideClippingAreas)

        ' Add only if collection has points
        If northLatticeGirder.Collection.Count > 0 Then
          MyBase.Add(northLatticeGirder)
        End If
      Next
      'calculate direction offset
      Dim extendedDirectionOffset As Double = (modifiedHeight / 2.0) + SlabPlan.axisGap + _axisDistance
      ' The second row starts at half the height plus axisGap and _axisDistance, on the far side
      ' of the gap from the first row.
      For j As Integer = 0 To count - 1
        'calculate offset for loop
        If j = 0 Then
          dout = ((modifiedWidth - (count * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm))) / 2.0)
          offset = New vp_Point(dout, extendedDirectionOffset)
        Else
          offset = New vp_Point((j * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout), extendedDirectionOffset)
        End If
        'create lattice girder element
        Dim southLatticeGirder As LatticeGirderElementPlan = New LatticeGirderElementPlan(Me.Viewport, directionOffset, LatticeGirderSubElementPlan.Width, offset, LatticeGirderDirection.South, insideClippingPolygon, outsideClippingAreas)

        ' Add only if collection has points
        If southLatticeGirder.Collection.Count > 0 Then
          MyBase.Add(southLatticeGirder)
        End If
      Next

      ' create dimensional line

      ' define count of elements
      Dim countOfElements As Double = Math.Ceiling(count / 2.0)
      ' The dimension line starts at the girder of index ceil(count / 2), stepped back by 2 at a
      ' right edge. Example: count 5 gives index 3, or 1 at a right edge.
      If _position.Geometry.Column.IsEdgeRight And countOfElements >= 2.0 Then countOfElements -= 2.0

      ' define start point of line
      _dimLineStartPoint.X = countOfElements * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout + (LatticeGirderSubElementPlan.Width / 2.0)

      _dimLineLatticeGirderDistance = New vp_Dimensional_Line(Me.Viewport)
      MyBase.Add(_dimLineLatticeGirderDistance)
      ' Spans one pitch, W + d, from the next girder's centre back to the chosen girder's centre,
      ' at the second row's start.
      _dimLineLatticeGirderDistance.SetValue(_dimLineStartPoint.X + _distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width, extendedDirectionOffset,
                                             _dimLineStartPoint.X, extendedDirectionOffset, "")

    Else

      'Lattice girder direction is horizontal for east and west
      Dim alternativeDirectionOffset As Double = (modifiedWidth / 2.0) - _axisDistance
      For i As Integer = 0 To count - 1
        'calculate offset for loop
        If i = 0 Then
          ' Same centring as in the vertical case, measured along the height.
          dout = ((modifiedHeight - (count * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm))) / 2.0)
          offset = New vp_Point(0.0, dout)
        Else
          offset = New vp_Point(0.0, (i * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout))
        End If
        'create lattice girder element
        Dim eastLatticeGirder As LatticeGirderElementPlan = New LatticeGirderElementPlan(Me.Viewport, alternativeDirectionOffset, LatticeGirderSubElementPlan.Width, offset, LatticeGirderDirection.East, insideClippingPolygon, outsideClippingAreas)

        ' Add only if collection has points
        If eastLatticeGirder.Collection.Count > 0 Then
          MyBase.Add(eastLatticeGirder)
        End If
      Next
      'calculate direction offset
      Dim alternativeExtendedDirectionOffset As Double = (modifiedWidth / 2.0) + SlabPlan.axisGap + _axisDistance
      For j As Integer = 0 To count - 1
        'calculate offset for loop
        If j = 0 Then
          dout = ((modifiedHeight - (count * (LatticeGirderSubElementPlan.Width + _distance.Value(Linear.cm)) - _distance.Value(Linear.cm))) / 2.0)
          offset = New vp_Point(alternativeExtendedDirectionOffset, dout)
        Else
          offset = New vp_Point(alternativeExtendedDirectionOffset, (j * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout))
        End If
        'create lattice girder element
        Dim westLatticeGirder As LatticeGirderElementPlan = New LatticeGirderElementPlan(Me.Viewport, alternativeDirectionOffset, LatticeGirderSubElementPlan.Width, offset, LatticeGirderDirection.West, insideClippingPolygon, outsideClippingAreas)

        ' Add only if collection has points
        If westLatticeGirder.Collection.Count > 0 Then
          MyBase.Add(westLatticeGirder)
        End If
      Next

      ' create dimensional line

      ' define count of elements
      Dim countOfElements As Double = Math.Ceiling(count / 2.0)
      ' Same index choice for horizontal layouts, stepped back at an upper edge.
      If _position.Geometry.Column.IsEdgeUp And countOfElements >= 2.0 Then countOfElements -= 2.0

      ' define start point of line
      _dimLineStartPoint.Y = countOfElements * (_distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width) + dout + (LatticeGirderSubElementPlan.Width / 2.0)

      _dimLineLatticeGirderDistance = New vp_Dimensional_Line(Me.Viewport)
      MyBase.Add(_dimLineLatticeGirderDistance)
      ' The dimension sits at x = modifiedWidth and spans one pitch upward from the chosen
      ' girder's centre.
      _dimLineLatticeGirderDistance.SetValue(modifiedWidth, _dimLineStartPoint.Y,
                                             modifiedWidth, _dimLineStartPoint.Y + _distance.Value(Linear.cm) + LatticeGirderSubElementPlan.Width, "")
    End If
  End Sub

  ''' <summary>
  ''' Exports under the GT layer, then restores the layer the viewport had before.
  ''' </summary>
  Public Overrides Sub DXF()
    Dim layer = Me.Viewport.DXFLayer
    Me.Viewport.DXFLayer = Graphic2D.DXFLayer_GT
    MyBase.DXF()
    Me.Viewport.DXFLayer = layer
  End Sub

#End Region

#Region "Domain events"

  ''' <summary>
  ''' Empties the item and drops the dimension line reference; the next Calculated event rebuilds
  ''' from scratch.
  ''' </summary>
  Private Sub _calculationService_Cleared(ByVal sender As Object,
                                            ByVal e As EventArgs)
    MyBase.Clear()
    _offSet.X = 0.0F
    _offSet.Y = 0.0F
    _dimLineLatticeGirderDistance = Nothing
  End Sub

  ''' <summary>
  ''' Rebuilds after each calculation; SetLatticeGirder also clears the item itself.
  ''' </summary>
  Private Sub _calculationService_Calculated(ByVal sender As Object,
                                            ByVal e As EventArgs)
    MyBase.Clear()
    SetLatticeGirder()
  End Sub

#End Region

#Region "Helper methods"

  ''' <summary>
  ''' CSng narrows each coordinate to single precision, so large or finely detailed values can lose
  ''' digits.
  ''' </summary>
  Public Shared Function CPntF(ByVal point As vp_Point) As PointF
    Return New PointF(CSng(point.X), CSng(point.Y))
  End Function

  ''' <summary>
  ''' Widening to Double is exact; used to feed perimeter points into polygons.
  ''' </summary>
  Public Shared Function CvpPnt(ByVal point As PointF) As vp_Point
    Return New vp_Point(CDbl(point.X), CDbl(point.Y))
  End Function

#End Region

End Class
