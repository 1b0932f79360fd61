' Builds the 2D plan of a slab and its column, including openings, perimeters, stud-rail
' arrangement, lattice girders, reinforcement grid, circle rings, bond reinforcement, an optional
' steel shear head, a coordinate system and dimension lines. The constructor creates the child
' plans once. Init adds them in a fixed order, initializes them from an HDBPosition and then calls
' MoveToOffset, which resets the transformation and runs MoveTo. MoveTo places the slab, aligns
' the support against it and reuses the resulting column offset for the other children and the
' dimension lines. Calculation events decide whether per-opening dimension lines exist, and focus
' events highlight matching dimension lines or coordinate arrows. The mirror and rotation methods
' build matrices about the bounds centre and re-anchor them.
Imports System.ComponentModel
Imports FentaVan.ViewGraphic
Imports Hardcodet.Wpf.Util
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Common
Imports ProFi.Project
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports Pririra.Graphic2D.Container
Imports ProFi.Contracts.Calculation
Imports Pririra.Calculation.ETA
Imports SellaVia.Clipping
Imports ProFi.Project.SteelShearHead


''' <summary>
''' Graphic container whose children are the individual plans; the order in which Init adds them is
''' the order in which they are held.
''' </summary>
Public Class GeoPlan
    Inherits AGraphicItem

#Region "Membervariables"

    ''' <summary>
    ''' Base position used by MoveToOffset when not printing; it is read and written only through
    ''' OffSet.
    ''' </summary>
    Private _offSet As new PointF(0,0)

    ''' <summary>
    ''' Displacement computed by MoveSupport. MoveTo reuses it for the perimeter, circle rings, bond
    ''' reinforcement and the uGTS dimension lines; the lattice girder and reinforcement grid
    ''' receive a copy as their OffSet.
    ''' </summary>
    Private _columnOffSet As new pointf(0,0)

    Private viewController As ProFi.Contracts.IViewController = Nothing
    Private m_slab As SlabPlan = Nothing

    Private m_SlabEnvironment As SlabEnvironmentPlan = Nothing

    Private m_steelShearHead as ASteelShearHeadPlan = Nothing
    Private support As SupportPlan = Nothing

    Private _CoordinateSystem As vp_CoordinateSystem = Nothing

    Private arrangement As ArrangementPlan = Nothing

    Private _openingList As OpeningsList = Nothing

    ''' <summary>
    ''' Copy of position.Common.UnitCase taken in Init. The values 5, 6, 7, 8 and 9 select different
    ''' branches in MoveSupport and SupportLineParts.
    ''' </summary>
    Private geoCase As Integer

    Private dimLinesSupport As DimensionLines
    Private dimLinesPerimeter As DimensionLines
    Private dimLinesSlab As DimensionLines
    ''' <summary>
    ''' Holds two DimensionLines per opening: even indexes carry the opening size and odd indexes
    ''' carry its distance from the column centre. The list is emptied while a calculation result is
    ''' present.
    ''' </summary>
    Private dimLineOpeningsList As List(Of DimensionLines)
    ''' <summary>
    ''' The four uGTS/uGTSi lines exist only once a perimeter with that name has non-empty bounds,
    ''' and they are set back to Nothing when the calculation is cleared.
    ''' </summary>
    Private m_dimLineUGTSWidth As vp_Dimensional_Line
    Private m_dimLineUGTSHeight As vp_Dimensional_Line
    Private m_dimLineUGTSiWidth As vp_Dimensional_Line
    Private m_dimLineUGTSiHeight As vp_Dimensional_Line

    Private perimeterPlan As PerimeterPlan = Nothing
    ''' <summary>
    ''' True only while InitPrinting runs. It switches MoveToOffset to the slab's own position and
    ''' makes setOpeningslines anchor at the stud-rail dimension bounds.
    ''' </summary>
    Private isPrinting As Boolean = False
    ''' <summary>
    ''' Set by the calculation service events; when true, synchronizeOpeningLines removes every
    ''' opening dimension line instead of matching the opening count.
    ''' </summary>
    Private isCalculated As Boolean = False

    Private latticeGirder As LatticeGirderPlan = Nothing

    Private m_reinforcementGrid As ReinforcementGridPlan = Nothing

    Private steelShearHeadFactory As SteelShearHead2DFactory

    Private position As HDBPosition
    Private circleRingsPlan as CircleRingsPlan = Nothing
    Private bondReinforcementPlan As BondReinforcementPlan = Nothing
    
    Private m_varNameService as IVarNameService = NoThing
    Private calculationService As ICalculationService = Nothing


    Private focusService As IFocusService

    ''' <summary>
    ''' Width saved by HighlightDimensionLine before highlighting, restored when the highlight ends.
    ''' </summary>
    Private m_dimensionLine_LineWith As cLineWith
    ''' <summary>
    ''' Width applied to a highlighted line: a default cLineWith scaled by 3.
    ''' </summary>
    Private m_SelectedDimensionLine_LineWith As cLineWith = New cLineWith() * 3F

    Private m_SelectedDimensionLine As String = String.Empty
    ''' <summary>
    ''' Colour saved before highlighting. It is a single field, so each highlight call overwrites
    ''' it.
    ''' </summary>
    Private m_OldDimensionLineColor As Color = Color.Red

    ''' <summary>
    ''' Decides whether the constructor subscribes to service events and whether Dispose
    ''' unsubscribes; it is also passed to each child that accepts it.
    ''' </summary>
    Private m_withEventHandling As Boolean

#End Region ' Membervariables

#Region "Constructor"
    ''' <summary>
    ''' Creates only the steel shear head factory. No viewport registration, service lookup,
    ''' subscription or child plan is set up here.
    ''' </summary>
    Protected Sub New(serviceContainer As IApplicationService, withEventHandling As Boolean)
        MyBase.New(Nothing, serviceContainer)
        m_withEventHandling = withEventHandling
        steelShearHeadFactory = New SteelShearHead2DFactory(serviceContainer, m_withEventHandling)
    End Sub

    ''' <summary>
    ''' Registers this graphic as a sub-transformation area of the viewport, resolves services and
    ''' creates every child plan once. Those same instances are reused by each later Init call.
    ''' </summary>
    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService, withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)
        m_withEventHandling = withEventHandling
        
        _Viewport.SubTransformationAeras.Add(me)
        steelShearHeadFactory = New SteelShearHead2DFactory(serviceContainer, m_withEventHandling)
        viewController = serviceContainer.GetService(Of ProFi.Contracts.IViewController)()

        m_varNameService = serviceContainer.GetService(Of IVarNameService)()
        calculationService = serviceContainer.GetService(Of ICalculationService)()
        ' Handlers are attached only when event handling is on and the service resolved; Dispose
        ' mirrors these exact conditions when it unsubscribes.
        If m_withEventHandling Then
            If calculationService isNot nothing Then
                AddHandler calculationService.Cleared, AddressOf calculationService_Cleared
                AddHandler calculationService.Calculated, AddressOf calculationService_Calculated
            End If
        End If

        ' The children are only constructed here. Init adds them to this container, so its Add
        ' order decides their order in the collection.
        m_slab = New SlabPlan(_Viewport, serviceContainer)
        support = New SupportPlan(_Viewport, serviceContainer)
        m_SlabEnvironment = New SlabEnvironmentPlan(_Viewport, serviceContainer)
        _CoordinateSystem = New vp_CoordinateSystem(_Viewport)
        _CoordinateSystem.ArrowX.LineColor = Color.Black
        _CoordinateSystem.ArrowY.LineColor = Color.Black
        _openingList = New OpeningsList(_Viewport, serviceContainer, m_withEventHandling)
        dimLineOpeningsList = new List(Of DimensionLines)
        perimeterPlan = New PerimeterPlan(_Viewport, serviceContainer, m_withEventHandling)
        arrangement = New ArrangementPlan(_Viewport, serviceContainer, m_withEventHandling)
        latticeGirder = New LatticeGirderPlan(_Viewport, serviceContainer, m_withEventHandling)

        m_reinforcementGrid = New ReinforcementGridPlan(_Viewport, serviceContainer, m_withEventHandling)
        circleRingsPlan = New CircleRingsPlan(_Viewport, serviceContainer, m_withEventHandling)
        bondReinforcementPlan = New BondReinforcementPlan(_Viewport, serviceContainer, m_withEventHandling)

        ' A change in the stud-rail arrangement moves the support and perimeter dimension lines so
        ' they stay clear of the stud-rail dimensions.
        if m_withEventHandling Then
            AddHandler arrangement.Changed, AddressOf arrangement_Changed
        End If

        ' Focus notifications drive the highlighting of dimension lines and coordinate arrows.
        focusService = serviceContainer.GetService(Of IFocusService)()
        If m_withEventHandling Then
            If focusService isNot nothing Then
                AddHandler focusService.GotFocus, AddressOf OnGotFocus
                AddHandler focusService.LostFocus, AddressOf OnLostFocus
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unsubscribes the same handlers the constructor added and leaves the viewport's
    ''' sub-transformation areas, then disposes the child plans that own their own subscriptions.
    ''' </summary>
    Public Sub Dispose()
        If m_withEventHandling Then
            If calculationService isNot nothing Then
                RemoveHandler calculationService.Calculated, AddressOf calculationService_Calculated
                RemoveHandler calculationService.Cleared, AddressOf calculationService_Cleared
            End If
        End If

        If m_withEventHandling AndAlso arrangement IsNot Nothing Then
            RemoveHandler arrangement.Changed, AddressOf arrangement_Changed
        End If

        If Me.Viewport IsNot Nothing Then
            Me.Viewport.SubTransformationAeras.Remove(Me)
        End If

        If perimeterPlan isNot nothing Then
            perimeterPlan.Dispose()
        End If

        If arrangement isNot nothing Then
            arrangement.Dispose()
        End If

        If latticeGirder isNot nothing Then
            latticeGirder.Dispose()
        End If

        
        If m_reinforcementGrid isNot nothing Then
            m_reinforcementGrid.Dispose()
        End If

        If _openingList isNot nothing Then
            _openingList.Dispose()
        End If

        If circleRingsPlan isNot nothing Then
            circleRingsPlan.Dispose()
        End If

        If bondReinforcementPlan isNot nothing Then
            bondReinforcementPlan.Dispose()
        End If

        If m_withEventHandling Then
            If focusService isNot nothing Then
                RemoveHandler focusService.GotFocus, AddressOf OnGotFocus
                RemoveHandler focusService.LostFocus, AddressOf OnLostFocus
            End If
        End If
    End Sub

#End Region ' Constructor

#Region "Properties"

    ''' <summary>
    ''' The setter also stores the matrix in position.Pririra.ColumnEdgeTransformation, which Reset
    ''' reads back. Assigning it therefore needs a position, meaning Init must already have run.
    ''' </summary>
    Public Overrides Property Transformation() As System.Drawing.Drawing2D.Matrix
        Get
            Return MyBase.Transformation
        End Get
        Set(value As System.Drawing.Drawing2D.Matrix)
            MyBase.Transformation = value
            position.Pririra.ColumnEdgeTransformation = value
        End Set
    End Property

    Public Property OffSet() As System.Drawing.PointF
        Get
            Return _offSet
        End Get
        Set(value As System.Drawing.PointF)
            _offSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the head removes the previous one from the children before the new one is added,
    ''' and then gives it the position's openings. Removing and re-adding the coordinate system
    ''' moves it after the head in the child list. Assigning Nothing only removes the old head.
    ''' </summary>
    Public Property SteelShearHead As ASteelShearHeadPlan
        Get
            Return m_steelShearHead
        End get
        Private Set (value As ASteelShearHeadPlan)
            if SteelShearHead IsNot Nothing then Remove(steelShearHead)
            m_steelShearHead = value 
            if SteelShearHead IsNot Nothing then 
                Add(steelShearHead)
                SteelShearHead.AddOpenings(position)
                Remove(_coordinatesystem)
                Add(_coordinatesystem)

            end if
        End Set
    End Property

    ''' <summary>
    ''' Each uGTS dimension-line setter follows the same pattern: remove the old line, store the new
    ''' one, and add it on the DXFLayer_GT layer. Assigning Nothing just removes the line.
    ''' </summary>
    Public Property DimLineUGTSWidth() As vp_Dimensional_Line
        Get
            Return m_dimLineUGTSWidth
        End get
        Private Set(value As vp_Dimensional_Line)
            if DimLineUGTSWidth IsNot Nothing then Remove(DimLineUGTSWidth)
            m_dimLineUGTSWidth = value 
            if DimLineUGTSWidth IsNot Nothing then 
                Add(DimLineUGTSWidth)
                DimLineUGTSWidth.DXFLayer = Graphic2D.DXFLayer_GT
            End If
        End Set
    End Property

    Public Property DimLineUGTSHeight() As vp_Dimensional_Line
        Get
            Return m_dimLineUGTSHeight
        End Get
        Private Set(value As vp_Dimensional_Line)
            if DimLineUGTSHeight IsNot Nothing then Remove(DimLineUGTSHeight)
            m_dimLineUGTSHeight = value 
            if DimLineUGTSHeight IsNot Nothing then 
                Add(DimLineUGTSHeight)
                DimLineUGTSHeight.DXFLayer = Graphic2D.DXFLayer_GT
            End If
        End Set
    End Property
    Public Property DimLineUGTSiWidth() As vp_Dimensional_Line
        Get
            Return m_dimLineUGTSiWidth
        End get
        Private Set(value As vp_Dimensional_Line)
            if DimLineUGTSiWidth IsNot Nothing then Remove(DimLineUGTSiWidth)
            m_dimLineUGTSiWidth = value 
            if DimLineUGTSiWidth IsNot Nothing then 
                Add(DimLineUGTSiWidth)
                DimLineUGTSiWidth.DXFLayer = Graphic2D.DXFLayer_GT
            End If
        End Set
    End Property

    Public Property DimLineUGTSiHeight() As vp_Dimensional_Line
        Get
            Return m_dimLineUGTSiHeight
        End get
        Private Set(value As vp_Dimensional_Line)
            if DimLineUGTSiHeight IsNot Nothing then Remove(DimLineUGTSiHeight)
            m_dimLineUGTSiHeight = Value 
            if DimLineUGTSiHeight IsNot Nothing then 
                Add(DimLineUGTSiHeight)
                DimLineUGTSiHeight.DXFLayer = Graphic2D.DXFLayer_GT

            End If
        End Set

    End Property
#End Region ' Properties
    ''' <summary>
    ''' Rebuilds the plan for a position. Opening lines need _openingList.Init to have run, because
    ''' synchronizeOpeningLines sizes them from its count. MoveToOffset needs initLines to have
    ''' created dimLinesSupport, and it needs the steel shear head to exist so MoveTo can centre it
    ''' on the support.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As HDBPosition)
        ' Clear drops all children, including the dimension lines created by an earlier initLines,
        ' before they are rebuilt below.
        Clear()
        dimLineOpeningsList.Clear
        
        Me.position = position
        geoCase = position.Common.UnitCase

        Me.ADD(m_slab)
        Me.Add(support)
        Me.Add(m_SlabEnvironment)

        Me.Add(_openingList)

        Me.Add(perimeterPlan)
        Me.Add(circleRingsPlan)
        Me.Add(bondReinforcementPlan)

        ' Visibility of the rings and bond reinforcement follows the graphic controller when one
        ' is available; otherwise the previous Visible values stay.
        Dim graphicService As IGraphicService = serviceContainer.GetService(Of IGraphicService)()
        If graphicService isnot Nothing Then
            Dim headGraphicController As IHDB2DGraphicController = graphicService.HDB2DGraphicController
            If headGraphicController isnot Nothing Then
                circleRingsPlan.Visible = headGraphicController.CircleRingVisibility 
                bondReinforcementPlan.Visible = headGraphicController.BondReinforcementVisibility 
            End If
        End If

        Me.Add(arrangement)

        Me.Add(latticeGirder)

        Me.Add(_CoordinateSystem)
        Me.Add(m_reinforcementGrid)
        
        m_slab.Init(position)
        support.Init(position)
        m_SlabEnvironment.Init(position)
        _openingList.Init(position)
        initLines
        perimeterPlan.Init(position)

        _CoordinateSystem.SetValues(0, 0, 15)

        arrangement.Init(position)
        latticeGirder.Init(position)
        bondReinforcementPlan.Init(position)
        
        ' The head plan is rebuilt from the position results. TryCast yields Nothing when the
        ' results do not implement ISteelShearHeadResults.
        SteelShearHead = steelShearHeadFactory.createSteelShearHeadPlan(viewport,TryCast(position.Results, ISteelShearHeadResults))
        
        MoveToOffset
        ' The reinforcement grid is initialized after MoveToOffset, so MoveSupport has already set
        ' its OffSet from the column offset.
        m_reinforcementGrid.Init(position)
        setColorsAndBindings()
    End Sub

    ''' <summary>
    ''' Sets isPrinting before Init so the MoveToOffset call inside it uses the slab's current
    ''' position. The model is fetched from the view controller rather than passed in, and the
    ''' reinforcement grid is hidden for printing.
    ''' </summary>
    Public Overrides Sub InitPrinting(ByVal specification As String)
        isPrinting = True
        m_reinforcementGrid.Visible = False
        Dim txt As HDBPosition = DirectCast(DirectCast(serviceContainer.GetService(Of ProFi.Contracts.IViewController)(), IController).Model, HDBPosition)
        Init(txt)

        Dim graphicService As IGraphicService = serviceContainer.GetService(Of IGraphicService)()
        If graphicService IsNot Nothing Then
            Dim headGraphicController As IHDB2DGraphicController = graphicService.HDB2DGraphicController
            If headGraphicController IsNot Nothing Then
                perimeterPlan.Visible = headGraphicController.perimeterVisibility
                ' The perimeter dimension lines share the perimeter's visibility, so hidden
                ' perimeters print without their dimensions.
                PerimeterLines.Visible = headGraphicController.perimeterVisibility

                If headGraphicController.BondReinforcementVisibility Then
                    bondReinforcementPlan.InitPrinting(specification)
                    bondReinforcementPlan.CreateBondReinforcement
                    bondReinforcementPlan.Visible = True
                Else
                    bondReinforcementPlan.Visible = False
                End If
            End If
        End If
        
        ' The specification string is passed as the changed-property name, which runs the full
        ' Modify cycle (including MoveToOffset) while isPrinting is still true.
        Modify(specification)

        arrangement.InitPrinting(specification)
        m_slab.InitPrinting(specification)

        CircleRings.CreateCircleRings

        m_SlabEnvironment.InitPrinting(specification)

        ' Math.Max on Right and Math.Min on Top put the dimension lines outside both the perimeter
        ' and the stud-rail dimensions. For example, perimeter Right 120 and stud-rail Right 135
        ' give x = 135.
        dimLinesSupport.setValues(Math.Max(perimeterPlan.Bounds.Right, arrangement.StudRailDimensionBounds.Right),
                                   Math.Min(perimeterPlan.Bounds.Top, arrangement.StudRailDimensionBounds.Top),
                                   SupportLineParts, True, True)
        dimLinesPerimeter.setValues(Math.Max(perimeterPlan.Bounds.Right, arrangement.StudRailDimensionBounds.Right),
                                   Math.Min(perimeterPlan.Bounds.Top, arrangement.StudRailDimensionBounds.Top),
                                   PerimeterLineParts, False, False)
        ' Opening lines are placed again after the stud-rail bounds exist, because
        ' setOpeningslines anchors at them while printing.
        setOpeningslines()
        isPrinting = False
    End Sub


    ''' <summary>
    ''' Forwards a property change to each child and rebuilds the steel shear head.
    ''' synchronizeOpeningLines runs right after the openings are modified, so the line list holds
    ''' two entries per opening before MoveToOffset reaches setOpeningslines.
    ''' </summary>
    Public Overrides Sub Modify(ByVal changedProperty As String)
        m_slab.Modify(changedProperty)
        support.Modify(changedProperty)
        m_SlabEnvironment.Modify(changedProperty)
        _openingList.Modify(changedProperty)
        synchronizeOpeningLines()
        perimeterPlan.Modify(changedProperty)
        latticeGirder.Modify(changedProperty)
        SteelShearHead = steelShearHeadFactory.createSteelShearHeadPlan(viewport, TryCast(position.Results, ISteelShearHeadResults))

        MoveToOffset
        m_reinforcementGrid.Modify(changedProperty)

        ' Drawing order between the reinforcement grid and the stud-rail arrangement depends on
        ' the placement side: UP sends the grid behind the arrangement, and any other side brings
        ' it in front.
        if position.Arrangement.Combinations.Site.Equals(EElementPlacing.UP) then
            BringToBack(m_reinforcementGrid,arrangement)
        Else
            BringToFront(m_reinforcementGrid,arrangement)
        End If

        setColorsAndBindings()
    End Sub

    ''' <summary>
    ''' Aligns the support with the slab rectangle and records the shift as the column offset. For
    ''' example, with slab left 0, support left −20, isLeft and Margin.X 15 outside cases 8 and 9:
    ''' MoveX = 20 + 0 + 15 = 35, so the support's left edge lands 15 inside the slab.
    ''' </summary>
    Private Sub MoveSupport()
        ' Both are reset first so their bounds no longer include a previous move, which keeps
        ' repeated calls from accumulating shifts.
        Support.Reset()
        m_slab.Rectangle.Reset()

        Dim MoveX As Double
        Dim MoveY As Double

        If support.isLeft Then
            MoveX = -support.Bounds.Left + m_slab.Rectangle.Bounds.Left
            If geoCase <> 8 AndAlso geoCase <> 9 Then
                MoveX += Support.Margin.X
            End If
        ElseIf support.isRight Then
            MoveX = -Support.Bounds.Right + m_slab.Rectangle.Bounds.Right
            If geoCase <> 8 AndAlso geoCase <> 9 Then
                MoveX -= Support.Margin.X
            End If
        Else
            ' Neither left nor right: the shift is the slab rectangle's centre x rather than an
            ' edge difference. For example, left 0 and width 200 give 100.
            MoveX = m_slab.Rectangle.Bounds.Left + m_slab.Rectangle.Bounds.Width / 2
        End If

        If Support.isUp Then
            ' Up aligns the support's bottom with the slab's bottom, then subtracts the margin.
            ' Down aligns the tops and adds the margin. Cases 8 and 9 skip the margin on both
            ' axes.
            MoveY = -Support.Bounds.Bottom + m_slab.Rectangle.Bounds.Bottom

            If geoCase <> 8 AndAlso geoCase <> 9 Then MoveY -= Support.Margin.Y

        ElseIf Support.isDown Then
            MoveY = -Support.Bounds.Top + m_slab.Rectangle.Bounds.Top
            If geoCase <> 8 AndAlso geoCase <> 9 Then
                MoveY += Support.Margin.Y
            End If
        Else
            MoveY = m_slab.Rectangle.Bounds.Top + m_slab.Rectangle.Bounds.Height / 2
        End If

        support.Move(MoveX, MoveY)
        m_SlabEnvironment.Move(MoveX, MoveY)

        ' Stored so MoveTo, setLines and the child plans can apply the same shift as the support.
        _columnOffSet.x = MoveX
        _columnOffSet.y = MoveY

        dim o as new PointF()
        o.X = CSng(MoveX)
        o.Y = CSng(MoveY)

        ' The lattice girder and reinforcement grid receive new PointF copies; they are not given
        ' the field itself.
        arrangement.OffSet = o
        latticeGirder.OffSet = new PointF(_columnOffSet.x, _columnOffSet.y)
        m_reinforcementGrid.OffSet = new PointF(_columnOffSet.x, _columnOffSet.y)
    End Sub

    ''' <summary>
    ''' Reset runs the base reset twice. The first pass runs with no viewport transformation and
    ''' MinMaxXY locked. The second runs unlocked with the re-anchored column-edge transformation
    ''' applied. The viewport transformation is cleared again at the end.
    ''' </summary>
    Public Overrides Sub Reset()
        ' Set the Base Transformation for all components
        Me.viewport.Transformation = Nothing
        Me.Viewport.MinMaxXYLocked = True
        MyBase.Reset()
        ' Reads the model's transformation. Both this assignment and the re-anchoring below go
        ' through the setter, which writes back to the model.
        Me.Transformation = Me.position.Pririra.ColumnEdgeTransformation

        Me.SetTransformBoundsToBasePoint(Me.Transformation)
        Me.viewport.Transformation = Transformation
        Me.Viewport.MinMaxXYLocked = False
        MyBase.Reset()
        Me.Viewport.Transformation = Nothing
    End Sub
    ''' <summary>
    ''' The order matters. The slab moves first because MoveSupport measures against its rectangle.
    ''' The head and openings are then centred on the moved support. setLines needs the final
    ''' support and slab bounds. The remaining children use the column offset computed by
    ''' MoveSupport.
    ''' </summary>
    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        Slab.MoveTo(x,y)
        MoveSupport()

        if steelShearHead isnot nothing then
            steelShearHead.Move(Support.Bounds.Left + Support.Bounds.width/2,Support.Bounds.Top + Support.Bounds.height/2) 
        end if

        MoveOpenings()
        setLines

        Perimeter.MoveTo(_columnOffSet.x, _columnOffSet.y)
        CircleRings.MoveTo(_columnOffSet.x, _columnOffSet.y)
        BondReinforcement.MoveTo(_columnOffSet.x, _columnOffSet.y)

        ' The coordinate system is moved to the support centre only when it already holds items.
        if _CoordinateSystem.Collection.count > 0 then
            _CoordinateSystem.MoveTo(support.Bounds.Left + support.Bounds.width/2, Support.Bounds.Top +  Support.Bounds.height/2)
        End If

    End Sub

    ''' <summary>
    ''' Resets the transformation, then places the plan. The non-printing y is OffSet.Y + difference
    ''' + (openingLines + 1) × ElementHeigth + 65. For example, slab height 100 and perimeter height
    ''' 160 give difference 30. With two openings (4 lines) and ElementHeigth 10, the result is
    ''' OffSet.Y + 30 + 50 + 65 = OffSet.Y + 145.
    ''' </summary>
    Public Sub MoveToOffset()
        Reset()

        If isPrinting Then
            ' When printing, the plan stays at the slab's current corner, and the lattice girder
            ' and grid offsets are reassigned from the column offset afterwards.
            MoveTo(m_slab.Bounds.Left, m_slab.Bounds.Top)
            latticeGirder.OffSet = new PointF(_columnOffSet.x, _columnOffSet.y)
            m_reinforcementGrid.OffSet = new PointF(_columnOffSet.x, _columnOffSet.y)
        Else
            Dim difference As Single = 0
            ' The difference is half the height by which the perimeter exceeds the slab; it is
            ' zero when the slab is at least as tall.
            If Slab.Bounds.Height < perimeterPlan.Bounds.height Then
                difference = (perimeterPlan.Bounds.Height - Slab.Bounds.Height)/2
            End If

            MoveTo(OffSet.X,OffSet.Y + difference + (dimLineOpeningsList.Count + 1) *  dimLinesSupport.ElementHeigth +   15 + 50)
        End If

    End Sub

    ''' <summary>
    ''' Lays out every dimension line from the current slab, support and perimeter bounds. The
    ''' support lines sit at the slab's top right, and the slab lines sit one ElementHeigth further
    ''' out in both directions.
    ''' </summary>
    Private Sub setLines()
        dimLinesSupport.setValues(m_slab.Bounds.Right, m_slab.Bounds.Top, SupportLineParts, True, True)
        dimLinesSlab.setValues(m_slab.Bounds.Right + dimLinesSupport.ElementHeigth, m_slab.Bounds.Top - dimLinesSupport.ElementHeigth, SlabLineParts, True, True)

        Dim perimeterBounds As RectangleF
        perimeterBounds = perimeterPlan.GetPerimeterBounds("uGTS")

        ' Perimeter bounds are scaled by 1/10 here, as everywhere else in this class, and then
        ' shifted by the column offset. For example, X 300 and Width 600 span 30 to 90 before the
        ' shift. When the bounds are empty, any existing lines keep their previous values.
        If Not perimeterBounds.IsEmpty Then
            If DimLineUGTSWidth is nothing then DimLineUGTSWidth = new vp_Dimensional_Line(me.viewport)
            If DimLineUGTSHeight is nothing then DimLineUGTSHeight = new vp_Dimensional_Line(me.viewport)

            ' The width line runs one unit above the support dimension row; the height line runs
            ' along the slab's left edge.
            DimLineUGTSWidth.SetValue(perimeterBounds.X / 10, m_slab.Bounds.Top - dimLinesSupport.ElementHeigth - 1, (perimeterBounds.X + perimeterBounds.Width) / 10, m_slab.Bounds.Top - dimLinesSupport.ElementHeigth - 1, "")
            DimLineUGTSWidth.Move(_columnOffSet.x, 0)
            DimLineUGTSHeight.SetValue(m_slab.Bounds.Left, (perimeterBounds.Y + perimeterBounds.Height) / 10, m_slab.Bounds.Left, perimeterBounds.Y / 10, "")
            DimLineUGTSHeight.Move(0, _columnOffSet.y)
        End If

        perimeterBounds = perimeterPlan.GetPerimeterBounds("uGTSi")
        if not perimeterBounds.IsEmpty then
            If DimLineUGTSiWidth is nothing then DimLineUGTSiWidth = new vp_Dimensional_Line(me.viewport)
            If DimLineUGTSiHeight is nothing then DimLineUGTSiHeight = new vp_Dimensional_Line(me.viewport)

            ' The inner-perimeter lines go on the opposite sides: the width along the slab bottom,
            ' and the height one unit right of the support dimension row.
            DimLineUGTSiWidth.SetValue((PerimeterBounds.X + PerimeterBounds.Width)/10, m_slab.Bounds.Y + m_slab.Bounds.Height, perimeterBounds.X / 10, m_slab.Bounds.Y + m_slab.Bounds.Height, "")
            DimLineUGTSiWidth.Move(_columnOffSet.x, 0)
            DimLineUGTSiHeight.SetValue(m_slab.Bounds.Right + dimLinesSupport.ElementHeigth + 1, perimeterBounds.Y / 10, m_slab.Bounds.Right + dimLinesSupport.ElementHeigth + 1, (PerimeterBounds.Y + perimeterBounds.Height) / 10, "")
            DimLineUGTSiHeight.Move(0, _columnOffSet.y)
        End If

        dimLinesPerimeter.setValues(m_slab.Bounds.Right, m_slab.Bounds.Top, PerimeterLineParts, False, False)
        setOpeningslines()
        setColorsAndBindings()

    End Sub

    ''' <summary>
    ''' Creates new support, perimeter and slab DimensionLines on each Init; Init's Clear has
    ''' already removed the previous ones. The perimeter lines take perimeterPlan's visibility as it
    ''' is at this moment.
    ''' </summary>
    Private Sub initLines()

        Dim perimeterBounds As RectangleF
        perimeterBounds = perimeterPlan.GetPerimeterBounds("uGTS")

        dimLinesSupport = new DimensionLines(viewport, serviceContainer)
        Me.Add(dimLinesSupport)
        dimLinesPerimeter = new DimensionLines(viewport, serviceContainer)
        dimLinesPerimeter.Visible = perimeterPlan.Visible
        Me.Add(dimLinesPerimeter)
        dimLinesSlab = New DimensionLines(viewport, serviceContainer)
        Me.Add(dimLinesSlab)

        ' All four uGTS lines are created together when the uGTS bounds are non-empty; setLines
        ' later creates any that are still missing.
        If Not perimeterBounds.IsEmpty Then
            DimLineUGTSWidth = new vp_Dimensional_Line(me.Viewport)
            DimLineUGTSHeight = new vp_Dimensional_Line(me.Viewport)
            DimLineUGTSiWidth = new vp_Dimensional_Line(me.Viewport)
            DimLineUGTSiHeight = new vp_Dimensional_Line(me.Viewport)
        End If

        ' Sizes the opening line list to the current openings before anything positions it.
        synchronizeOpeningLines()
        setColorsAndBindings()
    End Sub
    ''' <summary>
    ''' Centres the whole opening list on the support, so opening coordinates are relative to the
    ''' column centre.
    ''' </summary>
    Private Sub MoveOpenings()

        _openingList.MoveTo(support.Bounds.Left + (support.Bounds.Width / 2), support.Bounds.Top +( support.Bounds.Height / 2))
    End Sub

    ''' <summary>
    ''' Only composite slabs get slab dimensions. Any other slab type returns an empty list. The IDs
    ''' Lx and Ly are what OnGotFocus searches for.
    ''' </summary>
    Private ReadOnly Property SlabLineParts() As list(Of DimensionLinePart)
        Get
            Dim dimLinePart As new List(Of DimensionLinePart)
            If position.Geometry.Slab.SlabType = SlabTyp.Composite Then
                dimLinePart.add(New DimensionLinePart(Slab.Bounds.Left, Slab.Bounds.Width, "Lx = ", True, "Lx"))
                dimLinePart.add(new DimensionLinePart(Slab.Bounds.Bottom, Slab.Bounds.height, "Ly = ", False, "Ly"))
            End If
            Return dimLinePart
        End Get
    End Property

    ''' <summary>
    ''' Chooses labels by case. Case 9 with the support up or down gives b on the width and a on the
    ''' height. Cases 5–7 give d on the width and no height part. Case 8 gives a on both. Other
    ''' cases give a and b. Margin parts c (left/right) and e (up/down) are added except in cases 8
    ''' and 9. Labels come from the variable name service, and the IDs match the focus property
    ''' names.
    ''' </summary>
    Private ReadOnly Property SupportLineParts() As list(Of DimensionLinePart)
        Get
            Dim dimLinePart As new List(Of DimensionLinePart)

            If geoCase = 9 AndAlso (support.isUp OrElse Support.isDown) Then
                dimLinePart.add(new DimensionLinePart(support.Bounds.Left, support.Bounds.Width, $"{m_varNameService.Items("Column.b").ToString()} = ", True, "b"))
            ElseIf geoCase= 5 OrElse geoCase = 6 OrElse geoCase = 7 Then
                dimLinePart.add(new DimensionLinePart(support.Bounds.Left, support.Bounds.Width, $"{m_varNameService.Items("Column.d").ToString()} = ", True, "d"))
            Else
                dimLinePart.add(new DimensionLinePart(support.Bounds.Left, support.Bounds.Width, $"{m_varNameService.Items("Column.a").ToString()} = ", True, "a"))
            End If

            If support.isLeft AndAlso geoCase <> 8 AndAlso geoCase <> 9 Then
                dimLinePart.add(new DimensionLinePart(m_slab.Bounds.Left, support.Margin.X, $"{m_varNameService.Items("Column.c").ToString()} = ", True, "c"))
            ElseIf support.isRight  AndAlso geoCase <> 8 AndAlso geoCase <> 9 Then
                ' On the right, the c part starts at the slab's right edge minus the margin, so it
                ' spans the margin strip inside the slab edge.
                dimLinePart.add(new DimensionLinePart(m_slab.Bounds.Right-support.Margin.X, support.Margin.X, $"{m_varNameService.Items("Column.c").ToString()} = ", True, "c"))
            End If

            If (geoCase = 9 AndAlso (support.isUp OrElse Support.isDown)) OrElse geoCase = 8 Then
                dimLinePart.add(New DimensionLinePart(support.Bounds.Bottom, support.Bounds.Height, $"{m_varNameService.Items("Column.a").ToString()} = ", False, "a"))
            Else
                If geoCase <> 5 AndAlso geoCase <> 6 AndAlso geoCase <> 7 Then dimLinePart.add(New DimensionLinePart(support.Bounds.Bottom, support.Bounds.Height, $"{m_varNameService.Items("Column.b").ToString()} = ", False, "b"))
            End If

            If support.isUp  AndAlso geoCase <> 8 AndAlso geoCase <> 9 Then
                dimLinePart.add(new DimensionLinePart(m_slab.Bounds.Bottom, support.Margin.Y, $"{m_varNameService.Items("Column.e").ToString()} =", False, "e"))
            ElseIf support.isDown  AndAlso geoCase <> 8 AndAlso geoCase <> 9 Then
                ' When the support is down, the e part starts at slab top plus margin and has the
                ' margin as its length, since vertical parts start at their lower coordinate.
                dimLinePart.add(new DimensionLinePart(m_slab.Bounds.Top + support.Margin.Y, support.Margin.Y, $"{m_varNameService.Items("Column.e").ToString()} =", False, "e"))
            End If

            Return dimLinePart
        End Get

    End Property

    ''' <summary>
    ''' Produces at most one horizontal part from the ucrit perimeter and one vertical part from the
    ''' ua perimeter. With a steel shear head, each length is half of (perimeter size/10 − X/10).
    ''' For example, ucrit width 800 and X 200 mm give (80 − 20)/2 = 30.
    ''' </summary>
    Private ReadOnly Property PerimeterLineParts() As list(Of DimensionLinePart)
        Get
            Dim supportPerimeterDimensionLineParts As New List(Of DimensionLinePart)

            Dim perimeterBounds As RectangleF = perimeterPlan.GetPerimeterBounds("ua")
            Dim perimeterBoundsUcrit As RectangleF = perimeterPlan.GetPerimeterBounds("ucrit")
            Dim steelHeadProfile As ISteelShearHeadResults = TryCast(position.Results, ISteelShearHeadResults)

            If steelHeadProfile IsNot Nothing AndAlso  steelHeadProfile.SteelShearHead IsNot Nothing Then
                Dim shp As New SteelShearHeadProfile(steelHeadProfile.SteelShearHead.Name,steelHeadProfile.SteelShearHead.Type,steelHeadProfile.SteelShearHead.A.value(Linear.mm),steelHeadProfile.SteelShearHead.e.value(Linear.mm),steelHeadProfile.SteelShearHead.h.value(Linear.mm),steelHeadProfile.SteelShearHead.X.value(Linear.mm),steelHeadProfile.SteelShearHead.B.value(Linear.mm),steelHeadProfile.SteelShearHead.minCol.value(Linear.mm))
            End If

            If Not perimeterBoundsUcrit.IsEmpty Then
                If SteelShearHead IsNot Nothing AndAlso  steelHeadProfile IsNot Nothing AndAlso  steelHeadProfile.SteelShearHead IsNot Nothing Then
                    Dim uWidth As Double = (perimeterBoundsUcrit.Width /10) - (steelHeadProfile.SteelShearHead.X.value(Linear.mm)/10)
                    Dim uHeigth As Double = SteelShearHead.Bounds.Width - (steelHeadProfile.SteelShearHead.X.value(Linear.mm)/10)
                    supportPerimeterDimensionLineParts.add(new DimensionLinePart( SteelShearHead.Bounds.Right - uHeigth/2, uWidth/2, "", True, ""))
                Else
                    ' Without a head, the length runs from the support edge to the perimeter edge.
                    ' For example, ucrit left −400, width 800 and support width 40 give −40 + 80 −
                    ' 20 = 20.
                    If support.isLeft Then
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(Support.Bounds.Right,  + (perimeterBoundsUcrit.left / 10 + perimeterBoundsUcrit.Width / 10 - Support.Bounds.width / 2 ), "", True, ""))
                    ElseIf support.isRight Then
                        ' For a right-hand support, the part starts left of the support and has
                        ' length −width/2 − left/10. With the same numbers: −20 + 40 = 20, so the
                        ' part ends at the support's left edge.
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(Support.bounds.left - (-support.Bounds.Width/2 - perimeterBoundsUcrit.left / 10),- support.Bounds.Width/2 - perimeterBoundsUcrit.left / 10, "", True, ""))
                    Else
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(Support.Bounds.Right,  + (perimeterBoundsUcrit.left / 10 + perimeterBoundsUcrit.Width / 10 - Support.Bounds.width / 2 ), "", True, ""))
                    End If
                End If
            End If

            If Not perimeterBounds.IsEmpty Then
                If SteelShearHead IsNot Nothing  AndAlso  steelHeadProfile IsNot Nothing AndAlso  steelHeadProfile.SteelShearHead IsNot Nothing  Then
                    Dim vheigth As Double =  (perimeterBounds.Height /10) - (steelHeadProfile.SteelShearHead.X.Value(Linear.mm)/10)
                    Dim vwidth As Double = SteelShearHead.Bounds.Height - (steelHeadProfile.SteelShearHead.X.Value(Linear.mm)/10)
                    supportPerimeterDimensionLineParts.add(new DimensionLinePart(SteelShearHead.Bounds.Top + vwidth/2, vheigth/2, "", False, ""))
                Else
                    If support.isUp Then
                        ' For up or centred supports, the vertical length is −(height/2 + top/10).
                        ' For example, top −400 and height 40 give −(20 − 40) = 20.
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(Support.Bounds.Top, - (Support.Bounds.Height/2 + perimeterBounds.top/10), "", False, ""))
                    ElseIf support.isDown Then
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(support.bounds.Bottom + perimeterBounds.Y/10 + perimeterBounds.height/10 - support.Bounds.Height/2, perimeterBounds.y/10 + perimeterBounds.height/10 - support.Bounds.Height/2, "", False, ""))
                    Else
                        supportPerimeterDimensionLineParts.add(new DimensionLinePart(Support.Bounds.Top, - (Support.Bounds.Height/2 + perimeterBounds.top/10), "", False, ""))
                    End If
                End If
            End If

            Return supportPerimeterDimensionLineParts
        End Get

    End Property

    ''' <summary>
    ''' Openings with non-zero DY get separate x and y size parts. Otherwise a single part labelled
    ''' d covers the width.
    ''' </summary>
    Private ReadOnly Property OpeningDimLineParts(opening As OpeningGraphic) As list(Of DimensionLinePart)
        Get
            Dim openingDimLinePart As new List(Of DimensionLinePart)
            If opening.DY <> 0 Then
                openingDimLinePart.add(New DimensionLinePart(opening.Bounds.Left, opening.Bounds.Width, "x =", True))
                openingDimLinePart.add(New DimensionLinePart(opening.Bounds.Bottom, opening.Bounds.height, "y =", False))
            Else
                openingDimLinePart.add(new DimensionLinePart(opening.Bounds.Left, opening.Bounds.Width, "d =", True))
            End If
            return openingDimLinePart
        End Get
    End Property

    ''' <summary>
    ''' Measures from the support centre to the opening centre on each axis. Min and Max keep the
    ''' lengths non-negative. For example, support centre x 100 and opening centre x 60 give start
    ''' 60 and length 40. The vertical part starts at the larger y.
    ''' </summary>
    Private ReadOnly Property OpeningMarginLineParts(opening As OpeningGraphic) As list(Of DimensionLinePart)
        Get
            Dim marginDimLinePart As new List(Of DimensionLinePart)
            Dim sLeft As Double = Math.Min(support.Bounds.left + support.Bounds.width/2,opening.Bounds.left + opening.Bounds.width/2)
            Dim sRight As Double = Math.Max(support.Bounds.left + support.Bounds.width/2,opening.Bounds.left + opening.Bounds.width/2)
            marginDimLinePart.add(new DimensionLinePart(sLeft, sRight-sLeft, "xs =", True))
            Dim [sTop] As Double = Math.Min(support.Bounds.top + support.Bounds.height/2,opening.Bounds.top + opening.Bounds.height/2)
            Dim sBottom As Double = Math.Max(support.Bounds.top + support.Bounds.height/2,opening.Bounds.top + opening.Bounds.height/2)
            marginDimLinePart.add(new DimensionLinePart(sBottom, sBottom-[sTop], "ys =", False))
            return marginDimLinePart
        End Get
    End Property

    ''' <summary>
    ''' While a calculation result exists, every opening line is removed. Otherwise lines are added
    ''' or removed at the end until there are exactly two per opening. For example, 3 openings and 2
    ''' existing lines add 4 more.
    ''' </summary>
    Private Sub synchronizeOpeningLines()
        If isCalculated Then
            For i As Integer = 0 To dimLineOpeningsList.Count - 1
                Remove(dimLineOpeningsList(i))
            Next

            dimLineOpeningsList.Clear
        else
            Do While _openingList.Count * 2 > dimLineOpeningsList.Count
                dimLineOpeningsList.Add(new DimensionLines(viewport, serviceContainer))
                Add(dimLineOpeningsList(dimLineOpeningsList.Count -1))
            Loop

            Do While _openingList.Count * 2 < dimLineOpeningsList.Count
                Remove(dimLineOpeningsList(dimLineOpeningsList.Count - 1))
                dimLineOpeningsList.removeAt(dimLineOpeningsList.Count - 1)
            Loop
        End If


    End Sub

    ''' <summary>
    ''' Row k (k = loopVar + 1 or + 2) is offset by (k + 1) × ElementHeigth right and up from the
    ''' anchor. With ElementHeigth 10, the first opening's lines are at +20 and +30 and the second's
    ''' at +40 and +50. Each opening uses index loopVar/2, which is why the list must hold exactly
    ''' two lines per opening.
    ''' </summary>
    Private Sub setOpeningslines()
        Dim loopVar As Integer
        ' While printing, the anchor is the stud-rail dimension bounds; otherwise it is the slab's
        ' top-right corner.
        dim x As Double = IIf(isPrinting, arrangement.StudRailDimensionBounds.Right, m_slab.Bounds.Right)
        Dim y As Double = IIf(isPrinting,arrangement.StudRailDimensionBounds.Top, m_slab.Bounds.Top)

        For loopVar = 0 To dimLineOpeningsList.Count - 1 Step 2
            dimLineOpeningsList.Item(loopVar).setValues(x + (loopVar +1) * dimLinesSupport.ElementHeigth + dimLinesSupport.ElementHeigth, y - ((loopVar+1) * dimLinesSupport.ElementHeigth + dimLinesSupport.ElementHeigth), OpeningDimLineParts(_openingList.Item(loopVar/2)), False,False)
            dimLineOpeningsList.Item(loopVar+1).setValues(x + (loopVar +2) * dimLinesSupport.ElementHeigth + dimLinesSupport.ElementHeigth, y - ((loopVar+2) * dimLinesSupport.ElementHeigth + dimLinesSupport.ElementHeigth), OpeningMarginLineParts(_openingList.Item(loopVar/2)),  false, false)
        Next
    End Sub

    Public ReadOnly Property OpeningList() As OpeningsList
        Get
            Return _openingList
        End Get
    End Property

    Public ReadOnly Property Slab() As SlabPlan
        Get
            Return m_slab
        End Get
    End Property
    Public ReadONly Property ReinforcementGrid() As ReinforcementGridPlan
        Get
            Return m_reinforcementGrid
        End Get
    End Property
    Public ReadOnly Property Perimeter() As PerimeterPlan
        Get
            Return perimeterPlan
        End Get
    End Property
    ''' <summary>
    ''' Exposes the perimeter dimension lines so InitPrinting and callers can toggle their
    ''' visibility with the perimeter.
    ''' </summary>
    Public ReadOnly Property PerimeterLines() As DimensionLines
        Get
            Return dimLinesPerimeter
        End Get
    End Property

    Public Readonly Property CircleRings As CircleRingsPlan
        Get
            Return circleRingsPlan
        End Get
    End Property

    Public Readonly Property BondReinforcement As BondReinforcementPlan
        Get
            Return bondReinforcementPlan
        End Get
    End Property

    ''' <summary>
    ''' Drops calculation-dependent graphics. The perimeter and lattice girder are cleared. The head
    ''' and uGTS lines are set to Nothing through their setters, which also removes them from the
    ''' children. Opening lines come back on the next synchronizeOpeningLines.
    ''' </summary>
    Private Sub calculationService_Cleared(sender As Object, e As EventArgs)
        isCalculated = False
        perimeterPlan.Clear
        latticeGirder.Clear
        SteelShearHead = Nothing
        DimLineUGTSHeight = Nothing
        DimLineUGTSWidth = Nothing
        DimLineUGTSiHeight = Nothing
        DimLineUGTSiWidth = Nothing
    End Sub

    ''' <summary>
    ''' The flag is set before Modify, so the Modify pass removes the opening dimension lines and
    ''' rebuilds the head from the new results before Reset.
    ''' </summary>
    Private Sub calculationService_Calculated(sender As Object, e As EventArgs)
        isCalculated = True
        Modify("calculated")
        Reset
    End Sub
    
    ''' <summary>
    ''' With stud-rail dimensions present, the lines move outside both the slab and the stud-rail
    ''' bounds using the same Max/Min rule as printing; without them, they sit at the slab corner.
    ''' </summary>
    Private Sub arrangement_Changed(sender As Object, e As EventArgs)
        If arrangement.StudRailDimensionCount >0 Then
            dimLinesSupport.setValues(Math.Max(m_slab.Bounds.Right, arrangement.StudRailDimensionBounds.Right),
                                   Math.Min(m_slab.Bounds.Top, arrangement.StudRailDimensionBounds.Top),
                                   SupportLineParts, True, True)
            dimLinesPerimeter.setValues(Math.Max(m_slab.Bounds.Right, arrangement.StudRailDimensionBounds.Right),
                                   Math.Min(m_slab.Bounds.Top, arrangement.StudRailDimensionBounds.Top),
                                   PerimeterLineParts, false, false)
        Else
            dimLinesSupport.setValues(m_slab.Bounds.Right,
                                      m_slab.Bounds.Top,
                                      SupportLineParts, True, True)
            dimLinesPerimeter.setValues(m_slab.Bounds.Right,
                                        m_slab.Bounds.Top,
                                        PerimeterLineParts, false, false)
        End If
    End Sub

    ''' <summary>
    ''' Overload for callers without a property name; the selection name is stored as empty.
    ''' </summary>
    Private Sub HighlightDimensionLine(highlight As Boolean, item As vp_Dimensional_Line, bringToFrontContainer As DimensionLines)
        HighlightDimensionLine(highlight, item, bringToFrontContainer, string.Empty)
    End Sub

    ''' <summary>
    ''' Returns without changes, clearing the selection name, when the viewport has no cover or no
    ''' line was found. Highlighting saves the colour and width, then turns the line and its text
    ''' blue. Unhighlighting restores the saved values but always sets the text to black. Both paths
    ''' bring the line and its container to the front and refresh.
    ''' </summary>
    Private Sub HighlightDimensionLine(highlight As Boolean, item As vp_Dimensional_Line, bringToFrontContainer As DimensionLines, ByVal propertyName As String)
        If ( _
                Me.Viewport.Cover is nothing _
                Or _
                item Is nothing _
        ) Then
            m_SelectedDimensionLine = String.Empty
            Return
        End If
        If highlight Then
            m_SelectedDimensionLine = propertyName
            m_OldDimensionLineColor = item.LineColor
            item.LineColor = Color.Blue
            ' LineWith
            m_dimensionLine_LineWith = item.LineWidth
            item.LineWidth = m_SelectedDimensionLine_LineWith
            item.Text.Color = item.LineColor
            bringToFrontContainer.BringToFront(item)
            BringToFront(bringToFrontContainer)
            Me.Viewport.Refresh()
        else
            m_SelectedDimensionLine = String.Empty
            item.LineColor = m_OldDimensionLineColor
            item.LineWidth = m_dimensionLine_LineWith
            item.Text.Color = color.Black
            bringToFrontContainer.BringToFront(item)
            BringToFront(bringToFrontContainer)
            Me.Viewport.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Reacts only to notifications with no sender and PropertyChangedEventArgs. Column.a
    ''' highlights the lines with ID a and d, since cases 5–7 label the width d. Unknown names fall
    ''' through to suffix checks on the coordinate arrows.
    ''' </summary>
    Private Sub OnGotFocus(sender As Object, e As System.EventArgs)

        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then

            Dim propertyName As String = DirectCast(e, PropertyChangedEventArgs).PropertyName

            Select Case propertyName

                Case "Column.a"
                    dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "a" _
                              Or n.ID = "d"). _
                              ToList().ForEach(Sub(item) 
                                                    HighlightDimensionLine(True, item, dimLinesSupport, "Column.a")
                                               End Sub)
                Case "Column.b"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "b").FirstOrDefault

                    HighlightDimensionLine(True, item, dimLinesSupport, "Column.b")

                Case "Column.c"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "c").FirstOrDefault

                    HighlightDimensionLine(True, item, dimLinesSupport, "Column.c")
                Case "Column.e"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "e").FirstOrDefault

                    HighlightDimensionLine(True, item, dimLinesSupport, "Column.e")
                Case "Slab.SingleFoundationLX"
                    Dim item As vp_Dimensional_Line = dimLinesSlab.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "Lx").FirstOrDefault

                    HighlightDimensionLine(True, item, dimLinesSlab, "Slab.SingleFoundationLX")
                Case "Slab.SingleFoundationLY"
                    Dim item As vp_Dimensional_Line = dimLinesSlab.Collection.OfType(Of vp_Dimensional_Line)().
                         Where(Function(n) n.ID = "Ly").FirstOrDefault

                    HighlightDimensionLine(True, item, dimLinesSlab, "Slab.SingleFoundationLY")
                Case else

                    ' EndsWith("Roh") colours both arrows. Names ending in RohX or DiameterX do
                    ' not match it, so they reach the per-axis checks below.
                    If propertyname.EndsWith("Roh") Then
                        _CoordinateSystem.ArrowX.LineColor = Color.Yellow
                        _CoordinateSystem.ArrowY.LineColor = Color.Yellow
                        Me.Viewport.Refresh
                    Else
                        If propertyname.EndsWith("RohX") OrElse propertyname.EndsWith("DiameterX") then
                            _CoordinateSystem.ArrowX.LineColor = Color.Yellow
                            Me.Viewport.Refresh
                        Else 
                            if propertyname.EndsWith("RohY") OrElse propertyname.EndsWith("DiameterY") Then
                                _CoordinateSystem.ArrowY.LineColor = Color.Yellow
                                Me.Viewport.Refresh
                            End If
                        End If
                    End If
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Mirrors OnGotFocus with the highlight switched off. The arrows are reset to blue, not to the
    ''' black set in the constructor.
    ''' </summary>
    Private Sub OnLostFocus(sender As Object, e As System.EventArgs)

        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then

            Dim propertyName As String = DirectCast(e, PropertyChangedEventArgs).PropertyName

            Select Case propertyName

                Case "Column.a"
                    dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "a" _
                              Or n.ID = "d"). _
                              ToList().ForEach(Sub(item) 
                                                    HighlightDimensionLine(False, item, dimLinesSupport, "Column.a")
                                               End Sub)
                Case "Column.b"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "b").FirstOrDefault

                    HighlightDimensionLine(False, item, dimLinesSupport)

                Case "Column.c"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "c").FirstOrDefault

                    HighlightDimensionLine(False, item, dimLinesSupport)
                Case "Column.e"
                    Dim item As vp_Dimensional_Line = dimLinesSupport.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "e").FirstOrDefault

                    HighlightDimensionLine(False, item, dimLinesSupport)
                Case "Slab.SingleFoundationLX"
                    Dim item As vp_Dimensional_Line = dimLinesSlab.Collection.OfType(Of vp_Dimensional_Line)().
                        Where(Function(n) n.ID = "Lx").FirstOrDefault

                    HighlightDimensionLine(False, item, dimLinesSlab, "Slab.SingleFoundationLX")
                Case "Slab.SingleFoundationLY"
                    Dim item As vp_Dimensional_Line = dimLinesSlab.Collection.OfType(Of vp_Dimensional_Line)().
                         Where(Function(n) n.ID = "Ly").FirstOrDefault

                    HighlightDimensionLine(False, item, dimLinesSlab, "Slab.SingleFoundationLY")
           
                Case Else

                    If propertyname.EndsWith("Roh") Then
                        _CoordinateSystem.ArrowX.LineColor = Color.Blue
                        _CoordinateSystem.ArrowY.LineColor = Color.Blue
                        Me.Viewport.Refresh
                    Else
                        If propertyname.EndsWith("RohX") OrElse propertyname.EndsWith("DiameterX") then
                            _CoordinateSystem.ArrowX.LineColor = Color.Blue
                            Me.Viewport.Refresh
                        Else 
                            if propertyname.EndsWith("RohY") OrElse propertyname.EndsWith("DiameterY") Then
                                _CoordinateSystem.ArrowY.LineColor = Color.Blue
                                Me.Viewport.Refresh
                            End If
                        End If
                    End If

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Sets an identity matrix; the setter also stores it in the model's column-edge
    ''' transformation.
    ''' </summary>
    Public Sub SetBaseTransformation()
        Transformation = New System.Drawing.Drawing2D.Matrix()
    End Sub

    ''' <summary>
    ''' The matrix (-1,0,0,1) negates x, and with the translations it flips about the vertical line
    ''' through the bounds centre. For example, with centre x 50, x 80 goes to 30, then −30, then
    ''' 20. Because Matrix.Multiply prepends by default, the existing transformation is applied
    ''' before the mirror.
    ''' </summary>
    Public Sub MirrorOn_X_Axis()
        Dim msrSymmetry As System.Drawing.Drawing2D.Matrix
        Dim msrSymmetryCenter As System.Drawing.Drawing2D.Matrix
        Dim pX As Single
        Dim pY As Single

        msrSymmetry = New System.Drawing.Drawing2D.Matrix(-1, 0, 0, 1, 0, 0)
        msrSymmetryCenter = New System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0, 0)

        pX = Me.Bounds.X + Me.Bounds.Width / 2
        pY = Me.Bounds.Y + Me.Bounds.Height / 2


        msrSymmetryCenter.Translate(pX, pY)
        msrSymmetryCenter.Multiply(msrSymmetry)
        msrSymmetryCenter.Translate(-pX, -pY)


        msrSymmetryCenter.Multiply(Me.Transformation)
        SetTransformBoundsToBasePoint(msrSymmetryCenter)

    End Sub

    ''' <summary>
    ''' Same construction with (1,0,0,−1), flipping y about the horizontal line through the bounds
    ''' centre.
    ''' </summary>
    Public Sub MirrorOn_Y_Axis()
        Dim msrSymmetry As System.Drawing.Drawing2D.Matrix
        Dim msrSymmetryCenter As System.Drawing.Drawing2D.Matrix
        Dim pX As Single
        Dim pY As Single

        msrSymmetry = New System.Drawing.Drawing2D.Matrix(1, 0, 0, -1, 0, 0)
        msrSymmetryCenter = New System.Drawing.Drawing2D.Matrix(1, 0, 0, 1, 0, 0)

        pX = Me.Bounds.X + Me.Bounds.Width / 2
        pY = Me.Bounds.Y + Me.Bounds.Height / 2


        msrSymmetryCenter.Translate(pX, pY)
        msrSymmetryCenter.Multiply(msrSymmetry)
        msrSymmetryCenter.Translate(-pX, -pY)


        msrSymmetryCenter.Multiply(Me.Transformation)
        SetTransformBoundsToBasePoint(msrSymmetryCenter)

    End Sub

    ''' <summary>
    ''' Rotates by angle_DEG degrees (Matrix.Rotate takes degrees) about the bounds centre, applied
    ''' after the current transformation, and then re-anchors the result.
    ''' </summary>
    Public Sub Rotation(ByVal angle_DEG As Double)
        Dim msrSymmetry As System.Drawing.Drawing2D.Matrix
        Dim msrSymmetryCenter As System.Drawing.Drawing2D.Matrix
        Dim pX As Single
        Dim pY As Single

        msrSymmetry = New System.Drawing.Drawing2D.Matrix()
        msrSymmetry.Rotate(CType(angle_DEG, Single))

        msrSymmetryCenter = New System.Drawing.Drawing2D.Matrix()
        pX = Me.Bounds.X + Me.Bounds.Width / 2
        pY = Me.Bounds.Y + Me.Bounds.Height / 2
        msrSymmetryCenter.Translate(pX, pY)
        msrSymmetryCenter.Multiply(msrSymmetry)
        msrSymmetryCenter.Translate(-pX, -pY)
        msrSymmetryCenter.Multiply(Me.Transformation)

        SetTransformBoundsToBasePoint(msrSymmetryCenter)
    End Sub

    ''' <summary>
    ''' Transforms the four bounds corners and prepends a translation so the transformed box's
    ''' top-left returns to the original bounds' top-left. For example, bounds (0,0,100,50) rotated
    ''' 90° about (50,25) span x 25..75 and y −25..75, so the translation (−25, 25) moves the
    ''' minimum corner to (0,0).
    ''' </summary>
    Private Sub SetTransformBoundsToBasePoint(ByVal transform As System.Drawing.Drawing2D.Matrix)
        Dim pA(3) As System.Drawing.PointF

        pA(0) = New System.Drawing.PointF(Me.Bounds.X, Me.Bounds.Y)
        pA(1) = New System.Drawing.PointF(Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y)
        pA(2) = New System.Drawing.PointF(Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y + Me.Bounds.Height)
        pA(3) = New System.Drawing.PointF(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height)

        transform.TransformPoints(pA)

        Dim ox As Single = pA.Min(Function(n) n.X)
        Dim oy As Single = pA.Min(Function(n) n.Y)
        Dim m As New System.Drawing.Drawing2D.Matrix()
        m.Translate(Me.Bounds.X - ox, Me.Bounds.Y - oy)
        m.Multiply(transform)
        ' The property setter also writes this matrix to
        ' position.Pririra.ColumnEdgeTransformation, so the model keeps the re-anchored
        ' matrix.
        Me.Transformation = m
    End Sub
End Class
