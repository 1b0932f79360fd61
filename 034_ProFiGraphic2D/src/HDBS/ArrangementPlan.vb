' Builds the plan-view drawing of a stud rail arrangement. ArrangementPlan reads the rail list
' from the arrangement service and adds one StudRailPlan per rail, plus greyed shadow rails when
' the slab width option is Combined, and then a StudRailDimensionPlan. Each StudRailPlan turns its
' rail's elements into StudRailElementPlan children, places them along the rail, rotates them by
' the rail's direction angle and moves the whole rail to its insert point. StudRailElementPlan
' draws one element as a filled strip polygon with a circle per anchor. Init must run before
' CreateArrangement so that _position is set, and with event handling on, the calculation
' service's Calculated and Cleared events rebuild or empty the plan.
Option Explicit On 

Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports ProFi.Project

Imports SellaVia.Common.Base
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Imports Pririra.Graphic2d

Namespace HDBS

    ''' <summary>
    ''' Graphic group holding the rail plans and their dimensioning. The position comes from Init,
    ''' and OffSet must be set before CreateArrangement for the rails to be shifted by it.
    ''' </summary>
    Public Class ArrangementPlan : Inherits AGraphicItem

#Region "Fields"

        Private calculationService As ICalculationService = Nothing
        Private arragementService As IArrangementService = Nothing
        ''' <summary>
        ''' Drawing shift applied to every rail. The setter also passes it to the dimension plan, so
        ''' both stay aligned.
        ''' </summary>
        Private _OffSet As PointF = New PointF(0.0F, 0.0F)
        ''' <summary>
        ''' Created once in the constructor and re-added to the collection on every
        ''' CreateArrangement, after Clear has emptied it.
        ''' </summary>
        Private _studRailDimensioning As StudRailDimensionPlan = Nothing
        Private _position As HDBPosition
        Private _measurementService As IMeasurementService = Nothing
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Decides whether calculation events are hooked here and in the dimension plan. Dispose
        ''' reads it so that it only removes handlers that were added.
        ''' </summary>
        Private m_withEventHandling As Boolean

        Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService,
                       ByVal withEventHandling As Boolean)

            MyBase.New(_Viewport, serviceContainer)

            m_withEventHandling = withEventHandling

            ' The handlers are attached only when event handling is requested and the service
            ' exists. Without them, callers must call CreateArrangement or Clear themselves.
            calculationService = serviceContainer.GetService(Of ICalculationService)()
            If (m_withEventHandling AndAlso Not (calculationService Is Nothing)) Then
                AddHandler calculationService.Cleared, AddressOf calculationService_Cleared
                AddHandler calculationService.Calculated, AddressOf calculationService_Calculated
            End If

            ' Supplies the main linear unit that MeasurementConverter converts from when it shifts
            ' shadow rails.
            _measurementService = serviceContainer.GetService(Of AppMeasureUnit)()

            arragementService = serviceContainer.GetService(Of IArrangementService)()

            _studRailDimensioning = New StudRailDimensionPlan(_Viewport, serviceContainer, m_withEventHandling)

        End Sub

        ''' <summary>
        ''' Mirrors the constructor by removing the same two handlers under the same conditions,
        ''' then disposes the dimension plan, which received the same event flag.
        ''' </summary>
        Public Sub Dispose()
            If (m_withEventHandling) Then
                If Not (calculationService Is Nothing) Then
                    RemoveHandler calculationService.Calculated, AddressOf calculationService_Calculated
                    RemoveHandler calculationService.Cleared, AddressOf calculationService_Cleared
                End If
            End If

            If (Not _studRailDimensioning Is Nothing) Then
                _studRailDimensioning.Dispose()
            End If

        End Sub

#End Region

#Region "Properties"

        Public Property OffSet() As PointF
            Get
                Return _OffSet
            End Get
            Set(ByVal Value As PointF)
                _OffSet = Value
                _studRailDimensioning.OffSet = _OffSet
            End Set
        End Property

        Public ReadOnly Property StudRailDimensionBounds() As RectangleF
            Get
                Return _studRailDimensioning.Bounds
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Stores the position that CreateArrangement, AddShadowRails and every new StudRailPlan
        ''' read, and passes it on to the dimension plan.
        ''' </summary>
        Public Overrides Sub Init(ByRef position As HDBPosition)
            _position = position
            _studRailDimensioning.Init(_position)
        End Sub

        ''' <summary>
        ''' Printing ignores the specification and simply rebuilds the arrangement from the current
        ''' rail list.
        ''' </summary>
        Public Overrides Sub InitPrinting(ByVal specification As String)
            Me.CreateArrangement()
        End Sub

        Public Overrides Sub Modify(ByVal changedProperty As String)

        End Sub

        ''' <summary>
        ''' Each StudRailPlan is cleared first because its Clear turns off allowMouseOver and
        ''' allowMouseClick, which removes it from the viewport's handlers before the base class
        ''' drops the children.
        ''' </summary>
        Public Overrides Sub Clear()
            For Each rail As StudRailPlan In Collection.OfType(Of StudRailPlan)()
                rail.Clear()
            Next
            MyBase.Clear()
        End Sub

        Private Sub calculationService_Cleared(ByVal sender As Object, ByVal e As EventArgs)
            Clear()
        End Sub

        Private Sub calculationService_Calculated(ByVal sender As Object, ByVal e As EventArgs)
            Me.CreateArrangement()
        End Sub

        ''' <summary>
        ''' Rebuilds from scratch: Clear, then one StudRailPlan per rail in list order, then shadow
        ''' rails for a Combined slab width. Move then shifts the group by the offset, and the
        ''' dimension plan is added last and told through Modify that the arrangement exists. If the
        ''' service or its rail list is missing, the plan stays empty after Clear.
        ''' </summary>
        Public Sub CreateArrangement()
            Clear()
            If Not (arragementService Is Nothing) Then
                If Not (arragementService.StudRailList Is Nothing) Then
                    Dim rails As IRailList = arragementService.StudRailList
                    For i As Integer = 0 To rails.Count - 1 Step 1
                        Add(New StudRailPlan(Viewport, _position, rails(i), _OffSet, m_serviceProvider))
                    Next

                    ' Shadow rails are drawn only for the Combined slab width option, and
                    ' AddShadowRails adds a further check for Plumb alignment.
                    If _position.GeometryS.Slab.SlabWidthOption.Equals(ESlabWidthOption.Combined) Then
                        AddShadowRails()
                    End If

                    ' The offset is also handed to each StudRailPlan constructor, but the visible
                    ' shift of the rail group happens here, after all rails and shadows have been
                    ' added.
                    Move(_OffSet.X, _OffSet.Y)

                    ' The dimension plan is added after the Move call, so this Move does not shift
                    ' it. It gets the offset through the OffSet property instead.
                    Add(_studRailDimensioning)
                    _studRailDimensioning.Modify("ArrangementCreated")
                End If

            End If

        End Sub

        ''' <summary>
        ''' For Plumb alignment, adds faded copies of the outermost rails, shifted in Y by the sb
        ''' value of the right and left results. The copies come from Clone, and their shifted
        ''' InsertPoint is what places them. Example, with the main unit in mm: if the top right
        ''' rail is at Y = 300 and Right.sb = 200, the shadow is drawn at Y = 500, and the bottom
        ''' rail's shadow goes downward by the same 200.
        ''' </summary>
        Private Sub AddShadowRails()

            If _position.AnchorConfigS.Alignment.Equals(EAnchorAlignment.Plumb) AndAlso
                (arragementService.StudRailList.Count) > 0 Then

                Dim breaks As IResultHDBS = TryCast(_position.Results, IResultHDBS)
                Dim downElement As IStudRail
                Dim upElement As IStudRail

                'Right side
                downElement = getBottomMostRail()
                ' Nothing is returned when no rail has X >= 0, and in that case no right-side
                ' shadow is drawn.
                If Not (downElement Is Nothing) Then
                    ' sb is converted to mm before it is subtracted, because the insert points it
                    ' is added to are divided by 10.0 in StudRailPlan, the same as the other
                    ' lengths.
                    downElement.InsertPoint.Y = downElement.InsertPoint.Y - MeasurementConverter(breaks.Right.sb)
                    Add(New StudRailPlan(Viewport, _position, downElement, _OffSet, m_serviceProvider, True))
                End If

                upElement = GetTopMostRail()
                If Not (upElement Is Nothing) Then
                    upElement.InsertPoint.Y = upElement.InsertPoint.Y + MeasurementConverter(breaks.Right.sb)
                    Add(New StudRailPlan(Viewport, _position, upElement, _OffSet, m_serviceProvider, True))
                End If

                'Left side
                If _position.Common.SupportType.Equals(ESupportType.IntermediatesSupports) Then
                    downElement = getBottomMostRail(False)
                    If Not (downElement Is Nothing) Then
                        downElement.InsertPoint.Y = downElement.InsertPoint.Y - MeasurementConverter(breaks.Left.sb)
                        Add(New StudRailPlan(Viewport, _position, downElement, _OffSet, m_serviceProvider, True))
                    End If

                    upElement = GetTopMostRail(False)
                    If Not (upElement Is Nothing) Then
                        upElement.InsertPoint.Y = upElement.InsertPoint.Y + MeasurementConverter(breaks.Left.sb)
                        Add(New StudRailPlan(Viewport, _position, upElement, _OffSet, m_serviceProvider, True))
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Get the topmost stud rail from the arrangement
        ''' </summary>
        Private Function GetTopMostRail(Optional rightSide As Boolean = True) As IStudRail

            Dim topMostRail As IStudRail = Nothing

            For Each rail As IStudRail In arragementService.StudRailList

                If rightSide Then
                    ' The first rail on the side seeds the candidate. In the same pass, the next
                    ' check compares it with itself and does not replace it.
                    If topMostRail Is Nothing And rail.InsertPoint.X >= 0 Then
                        topMostRail = rail.Clone
                    End If

                    If Not (topMostRail Is Nothing) AndAlso
                        rail.InsertPoint.Y > topMostRail.InsertPoint.Y AndAlso
                        rail.InsertPoint.X >= 0 Then

                        topMostRail = rail.Clone
                    End If

                Else
                    If topMostRail Is Nothing And rail.InsertPoint.X < 0 Then
                        topMostRail = rail.Clone
                    End If

                    If Not (topMostRail Is Nothing) AndAlso
                        rail.InsertPoint.Y > topMostRail.InsertPoint.Y AndAlso
                        rail.InsertPoint.X < 0 Then

                        topMostRail = rail.Clone
                    End If
                End If
            Next

            Return topMostRail

        End Function

        ''' <summary>
        ''' Get the bottommost stud rail from the arrangement
        ''' </summary>
        Private Function getBottomMostRail(Optional rightSide As Boolean = True) As IStudRail

            Dim botMostRail As IStudRail = Nothing

            For Each rail As IStudRail In arragementService.StudRailList

                If rightSide Then
                    If botMostRail Is Nothing And rail.InsertPoint.X >= 0 Then
                        botMostRail = rail.Clone
                    End If

                    If Not (botMostRail Is Nothing) AndAlso
                        rail.InsertPoint.Y < botMostRail.InsertPoint.Y AndAlso
                        rail.InsertPoint.X >= 0 Then

                        botMostRail = rail.Clone
                    End If
                Else
                    If botMostRail Is Nothing And rail.InsertPoint.X < 0 Then
                        botMostRail = rail.Clone
                    End If

                    If Not (botMostRail Is Nothing) AndAlso
                        rail.InsertPoint.Y < botMostRail.InsertPoint.Y AndAlso
                        rail.InsertPoint.X < 0 Then

                        botMostRail = rail.Clone
                    End If
                End If

            Next

            Return botMostRail

        End Function

        ''' <summary>
        ''' Converts breaks from position measurement unit to mm
        ''' </summary>
        Private Function MeasurementConverter(value As Double) As Double
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(value, _measurementService.MainLinearUnit, Linear.mm)
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Draws one stud rail element in local coordinates: a strip polygon along +X whose length is
    ''' shortened by 2.0 and which is scaled by one tenth, plus anchor circles. The final Move
    ''' centres the drawing on the X axis. Shadow elements are light grey and 60 transparent, and
    ''' for non-Plumb alignment they draw only one end stub with a curved cut.
    ''' </summary>
    Public Class StudRailElementPlan
        Inherits AbstractBindingPartPicture

        Private _strip As vp_Polygon = New vp_Polygon

        Public Sub New(viewPort As vp_Viewport, ByRef position As HDBPosition, serviceProvider As IServiceProvider, studRailElement As IStudRailElement, Optional isShadowElement As Boolean = False, Optional isDownElement As Boolean = False)
            MyBase.New(viewPort, serviceProvider)

            ' May be Nothing. Normal elements then keep the polygon's default colours and get no
            ' colour bindings.
            Dim _Colors = m_serviceProvider.GetService(Of ColorProxyController)()

            _strip = New vp_Polygon
            Me.Add(_strip)

            If isShadowElement = False Then

                If Not (_Colors Is Nothing) Then
                    _strip.FillColor = _Colors.StudRailBarColor
                    ' One-way binding from the proxy's StudRailBarColor to the strip's FillColor,
                    ' kept in m_bindings.
                    Me.m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Of System.Drawing.Color)(Function() _Colors.StudRailBarColor, Function() _strip.FillColor))
                End If

                ' Rectangle example: with Length = 120 and StripWidth = 25, the corners are (0,0),
                ' (11.8,0), (11.8,2.5) and (0,2.5).
                _strip.NewPoint(0, 0)
                _strip.NewPointDelta((studRailElement.Length - 2.0) / 10.0, 0)
                _strip.NewPointDelta(0, studRailElement.StripWidth / 10.0)
                _strip.NewPointDelta(-(studRailElement.Length - 2.0) / 10.0, 0)

            Else
                _strip.FillColor = Color.LightGray
                _strip.Transparent = 60

                If position.AnchorConfigS.Alignment.Equals(EAnchorAlignment.Plumb) Then
                    _strip.NewPoint(0, 0)
                    _strip.NewPointDelta((studRailElement.Length - 2) / 10.0, 0)
                    _strip.NewPointDelta(0, studRailElement.StripWidth / 10.0)
                    _strip.NewPointDelta(-(studRailElement.Length - 2) / 10.0, 0)

                Else
                    ' Stub width is the first anchor's distance plus a third of the last anchor's
                    ' distance, both scaled by one tenth. Example: distances 60 and 90 give 6 + 3
                    ' = 9.
                    Dim offSet As Double = (studRailElement.Anchors(0).Distance / 10.0) + studRailElement.Anchors(studRailElement.Anchors.Count - 1).Distance / 3 / 10.0

                    ' The down stub sits at the far end of the element, from Length/10 - offSet to
                    ' Length/10. Its left edge is closed by a Bezier that runs from the top back
                    ' down by one strip width.
                    If isDownElement = True Then
                        Dim startPosX As Double = studRailElement.Length / 10.0 - offSet
                        _strip.NewPoint(startPosX, 0)
                        _strip.NewPointDelta(offSet, 0)
                        _strip.NewPointDelta(0, studRailElement.StripWidth / 10.0)
                        _strip.NewPointDelta(-offSet, 0)

                        _strip.CreateBezierSegment(New vp_Point(_strip.LastPoint.X - 1.0, _strip.LastPoint.Y - studRailElement.StripWidth / 3.0 / 10.0),
                                                         New vp_Point(_strip.LastPoint.X + 1.0, _strip.LastPoint.Y - studRailElement.StripWidth / 2.0 / 10.0),
                                                         New vp_Point(_strip.LastPoint.X, _strip.LastPoint.Y - studRailElement.StripWidth / 10.0), 20)
                    Else
                        ' The up stub starts at 0. The Bezier runs upward at x = offSet and forms
                        ' the right edge before the top edge returns to 0.
                        _strip.NewPoint(0, 0)
                        _strip.NewPointDelta(offSet, 0)
                        _strip.CreateBezierSegment(New vp_Point(_strip.LastPoint.X - 1.0, _strip.LastPoint.Y + studRailElement.StripWidth / 3.0 / 10.0),
                                                         New vp_Point(_strip.LastPoint.X + 1.0, _strip.LastPoint.Y + studRailElement.StripWidth / 2.0 / 10.0),
                                                         New vp_Point(_strip.LastPoint.X, _strip.LastPoint.Y + studRailElement.StripWidth / 10.0), 20)

                        _strip.NewPointDelta(-offSet, 0)
                    End If

                End If

            End If

            '........... anchor symbol .............

            If isShadowElement = False Then

                Dim distanceToHead As Double = 0.0
                ' Anchor distances add up, so each circle sits at the sum of all distances so far.
                ' Example: distances 50 and 60 give centres at x = 5 and x = 11. y = StripWidth/20
                ' is mid-strip, and the third argument is dk/20, half of dk at the one-tenth
                ' scale.
                For i As Int32 = 0 To (studRailElement.Anchors.Count - 1) Step 1

                    Dim circle As vp_Circle = New vp_Circle
                    Me.Add(circle)
                    If Not (_Colors Is Nothing) Then
                        circle.FillColor = _Colors.StudRailAnchorColor
                        ' Each circle gets its own binding, so later changes to the anchor colour
                        ' reach every circle.
                        Me.m_bindings.Add(Hardcodet.Util.Dependencies.LambdaBinding.BindOneWay(Of System.Drawing.Color)(Function() _Colors.StudRailAnchorColor, Function() circle.FillColor))
                    End If

                    distanceToHead += studRailElement.Anchors(i).Distance / 10.0
                    circle.SetValue(distanceToHead, studRailElement.StripWidth / 20.0, studRailElement.Anchors(i).dk / 20.0)

                Next

            Else

                ' Plumb shadows repeat every anchor of the normal element, but in grey with 60
                ' transparency and with no colour binding.
                If position.AnchorConfigS.Alignment.Equals(EAnchorAlignment.Plumb) Then
                    Dim distanceToHead As Double = 0.0
                    For i As Int32 = 0 To (studRailElement.Anchors.Count - 1) Step 1

                        distanceToHead += studRailElement.Anchors(i).Distance / 10.0

                        Dim circle As vp_Circle = New vp_Circle
                        Me.Add(circle)
                        circle.FillColor = Color.Gray
                        circle.Transparent = 60
                        circle.SetValue(distanceToHead, studRailElement.StripWidth / 20.0, studRailElement.Anchors(i).dk / 20.0)

                    Next
                Else
                    ' The down stub shows only the last anchor, at the summed distance of all
                    ' anchors, and it uses the first anchor's dk as the size.
                    If isDownElement = True Then
                        Dim distanceToHead As Double = 0
                        For i As Int32 = 0 To (studRailElement.Anchors.Count - 1) Step 1
                            distanceToHead += studRailElement.Anchors(i).Distance / 10.0
                        Next

                        Dim circle As vp_Circle = New vp_Circle
                        Me.Add(circle)
                        circle.FillColor = Color.Gray
                        circle.Transparent = 60
                        circle.SetValue(distanceToHead, studRailElement.StripWidth / 20.0, studRailElement.Anchors(0).dk / 20.0)
                    Else
                        ' The up stub shows only the first anchor, at its own distance.
                        Dim circle As vp_Circle = New vp_Circle
                        Me.Add(circle)
                        circle.FillColor = Color.Gray
                        circle.Transparent = 60
                        circle.SetValue(studRailElement.Anchors(0).Distance / 10.0, studRailElement.StripWidth / 20.0, studRailElement.Anchors(0).dk / 20.0)
                    End If
                End If
            End If

            ' Shifts everything down by half the strip width, so the strip's centre line lies on y
            ' = 0. In the example above, 2.5 becomes ±1.25 and the circles sit on y = 0.
            Move(0, 0 - studRailElement.StripWidth / 20.0)

        End Sub

        ''' <summary>
        ''' Reads and writes only the strip's colour, so highlighting recolours the bar but not the
        ''' anchor circles.
        ''' </summary>
        Public Property FillColor() As Color
            Get
                Return _strip.FillColor
            End Get
            Set(ByVal Value As Color)
                _strip.FillColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Hit-testing uses only the strip polygon, so hovering over a circle outside the strip
        ''' does not count.
        ''' </summary>
        Public Overrides Function IsMouseOver(ByRef e As System.Windows.Forms.MouseEventArgs) As Boolean
            Return _strip.IsMouseOver(e)
        End Function

    End Class

    ''' <summary>
    ''' One rail in the plan. It is built from its elements, rotated by Direction.Angle, and then
    ''' moved to InsertPoint/10. It tracks its own insert point through Move and Drive overrides,
    ''' and it registers with the viewport for hover and click when the arrangement service is
    ''' available.
    ''' </summary>
    Public Class StudRailPlan : Inherits AbstractBindingPartPicture : Implements IMouseOver, IMouseClick
        Private _studRail As IStudRail
        Private _arrangement As IArrangementService
        ''' <summary>
        ''' Starts at the origin and follows every Move and Drive applied to the rail, so it always
        ''' holds where the rail's insert point is drawn.
        ''' </summary>
        Private _instertPoint As vp_Point = New vp_Point(0, 0)
        Private _offSet As PointF

        Private m_serviceContainer As IApplicationService = Nothing

        Public Sub New(viewPort As vp_Viewport, ByRef position As HDBPosition, studRail As IStudRail, offSet As PointF, serviceProvider As IServiceProvider, Optional isShadowRail As Boolean = False)
            MyBase.New(viewPort, serviceProvider)

            Dim _offSet_tmp As vp_Point = New vp_Point()

            Me.Viewport = viewPort
            _studRail = studRail

            _offSet = offSet

            For i As Int32 = 0 To studRail.Elements.Count - 1 Step 1
                ' Every child added in this constructor is a StudRailElementPlan. SetHightLighting
                ' depends on this when it casts each collection item.
                Dim ele As StudRailElementPlan = New StudRailElementPlan(Viewport, position, serviceProvider, studRail.Elements(i), isShadowRail)
                Me.Add(ele)

                ' Elements are laid out along local X by their DistanceToInsertPoint, then rotated
                ' about a freshly created vp_Point. The rotation is skipped when the angle is 0.
                ele.Move(studRail.Elements(i).DistanceToInsertPoint / 10.0, 0)

                If Not (studRail.Direction.Angle = 0) Then
                    ele.Drive(_offSet_tmp, studRail.Direction.Angle)
                End If
            Next

            ' For Combined slab width with Parallel alignment, curved shadow stubs are added past
            ' both ends of the rail. Example: the first element at 0 with Length 300 gives a down
            ' stub moved to -30, and the last element at 600 with Length 300 gives an up stub
            ' moved to 90.
            If position.GeometryS.Slab.SlabWidthOption.Equals(ESlabWidthOption.Combined) Then
                If position.AnchorConfigS.Alignment.Equals(EAnchorAlignment.Parallel) Then
                    If studRail.Elements.Count > 0 Then

                        Dim downElement As IStudRailElement = studRail.Elements(0)
                        Dim downElementPlan As StudRailElementPlan = New StudRailElementPlan(Viewport, position, serviceProvider, downElement, True, True)
                        Me.Add(downElementPlan)

                        Dim upElement As IStudRailElement = studRail.Elements(studRail.Elements.Count - 1)
                        Dim upElementPlan As StudRailElementPlan = New StudRailElementPlan(Viewport, position, serviceProvider, upElement, True)
                        Me.Add(upElementPlan)

                        downElementPlan.Move((downElement.DistanceToInsertPoint - downElement.Length) / 10.0, 0)
                        upElementPlan.Move((upElement.DistanceToInsertPoint + upElement.Length) / 10.0, 0)

                        If Not (studRail.Direction.Angle = 0) Then
                            downElementPlan.Drive(_offSet_tmp, studRail.Direction.Angle)
                            upElementPlan.Drive(_offSet_tmp, studRail.Direction.Angle)
                        End If

                    End If
                End If
            End If

            ' Moves the whole rail, with its shadow stubs, to its insert point. This Move call
            ' also adds the same amount to _instertPoint.
            Move(studRail.InsertPoint.X / 10.0, studRail.InsertPoint.Y / 10.0, 0)

            _arrangement = FentaVan.Extensions.ServiceContainerExtensions.GetService(Of ProFi.Contracts.IArrangementService)(serviceProvider)
            ' Hover, highlighting and click are enabled only when an arrangement service can be
            ' resolved. Setting them registers this rail with the viewport, and Marking becomes
            ' the ID that the handlers see.
            If Not _arrangement Is Nothing Then
                Me.ID = studRail.Marking
                MyBase.Tag = _studRail
                Me.allowMouseOver = True
                Me.allowHightlighting = True
                Me.allowMouseClick = True
            End If
        End Sub

        ''' <summary>
        ''' Turning both flags off unregisters the rail from the viewport's hover and click handlers
        ''' before its children are removed.
        ''' </summary>
        Public Overrides Sub Clear()
            Me.allowMouseOver = False
            Me.allowMouseClick = False
            MyBase.Clear()
        End Sub

        ''' <summary>
        ''' Updates _instertPoint together with the graphic, so its position matches the drawing
        ''' after every move.
        ''' </summary>
        Public Overrides Sub Move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            MyBase.Move(dx, dy, dz)
            _instertPoint.X += dx
            _instertPoint.Y += dy
            _instertPoint.Z += dz
        End Sub

        Public Overrides Sub Drive(ByVal DrivePoint As FentaVan.ViewGraphic.vp_Point, ByVal Angle As Double)

            MyBase.Drive(DrivePoint, Angle)

            ' Rotates the tracked insert point about the same drive point and angle as the
            ' graphic.
            FentaVan.ViewGraphic.Geo.DrivePoint_DEG(DrivePoint, _instertPoint, Angle)

        End Sub

#Region " IMouseClick -Member"

        Private _allowMouseClick As Boolean
        Public Property allowMouseClick() As Boolean Implements IMouseClick.allowMouseClick
            Get
                Return _allowMouseClick
            End Get
            Set(ByVal Value As Boolean)
                ' Registers or unregisters only on an actual change, so repeated assignments never
                ' add or remove the rail twice. The viewport must implement IMouseClickHandler for
                ' the cast to succeed.
                If Not (_allowMouseClick = Value) Then
                    _allowMouseClick = Value
                    Dim vpMouseClickHandler As IMouseClickHandler = Me.Viewport
                    If _allowMouseClick = True Then
                        vpMouseClickHandler.Add(Me)
                    Else
                        vpMouseClickHandler.Remove(Me)
                    End If
                End If
            End Set
        End Property

#End Region

#Region " IMouseHightlighting -Member"

        Private _allowHightlighting As Boolean
        Public Property allowHightlighting() As Boolean Implements IMouseOver.allowHightlighting
            Get
                Return _allowHightlighting
            End Get
            Set(ByVal Value As Boolean)
                _allowHightlighting = Value
            End Set
        End Property
#End Region

#Region " IMouseOver -Member"
        Private _allowMouseOver As Boolean
        Public Property allowMouseOver() As Boolean Implements IMouseOver.allowMouseOver
            Get
                Return _allowMouseOver
            End Get
            Set(ByVal Value As Boolean)
                ' Same change guard as allowMouseClick, applied to the viewport's
                ' IMouseOverHandler list.
                If Not (_allowMouseOver = Value) Then
                    _allowMouseOver = Value
                    Dim vpMouseOverHandler As IMouseOverHandler = Me.Viewport
                    If _allowMouseOver = True Then
                        vpMouseOverHandler.Add(Me)
                    Else
                        vpMouseOverHandler.Remove(Me)
                    End If
                End If
            End Set
        End Property

        Private _ID As String
        Public Property ID() As String Implements IMouseOver.ID, IMouseClick.ID
            Get
                Return _ID
            End Get
            Set(ByVal Value As String)
                _ID = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True as soon as any child element's strip is under the cursor.
        ''' </summary>
        Public Function MouseOver(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean Implements IMouseOver.MouseOver
            For i As Int32 = 0 To Me.Collection.Count - 1
                If Collection(i).IsMouseOver(e) Then Return True
            Next
            Return False
        End Function

#End Region

        ''' <summary>
        ''' Highlighting paints every element's strip red, draws once, then puts back the colours
        ''' saved in the hashtable. The stored state therefore stays unchanged and only that one
        ''' drawing shows red. Without highlighting, it just redraws normally.
        ''' </summary>
        Public Sub SetHightLighting(ByVal g As Graphics, ByVal hightLighting As Boolean) Implements IMouseOver.SetHightLighting
            Dim tmpColor As System.Collections.Hashtable = New System.Collections.Hashtable
            If hightLighting = True Then
                For i As Int32 = 0 To Collection.Count - 1 Step 1
                    Dim studRail As StudRailElementPlan = Collection(i)
                    tmpColor.Add(studRail, studRail.FillColor)
                    studRail.FillColor = Color.Red
                Next
                Draw(g)
                For i As Int32 = 0 To Collection.Count - 1 Step 1
                    Dim studRail As StudRailElementPlan = Collection(i)
                    studRail.FillColor = tmpColor(studRail)
                Next
            Else
                Draw(g)
            End If
        End Sub

        ''' <summary>
        ''' Exposes the base Tag through both mouse interfaces. The constructor sets it to the stud
        ''' rail, so handlers can reach the rail data.
        ''' </summary>
        Public Overloads Property Tag() As Object Implements IMouseOver.Tag, IMouseClick.Tag
            Get
                Return MyBase.Tag
            End Get
            Set(ByVal Value As Object)
                MyBase.Tag = Value
            End Set
        End Property

    End Class

End Namespace
