' Abstract base for 2D slab cross-section graphics. It holds the position being drawn and exposes
' the slab rectangle, support rectangle and legend anchor through ISlabCutGraphic. Building the
' outline and placing bars are left to subclasses. Init stores the position, calls initPolygon
' with the position's unit case and then SetBounds. Modify repeats those last two steps, so Init
' must run first because m_position is only assigned there. Geometry lengths are converted with
' measurementUnit, so all rectangles and points share centimetres.
Imports System.Drawing
Imports FentaVan.ViewGraphic
Imports Pririra.Graphic2D
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Project

Public MustInherit Class ASlabCutGraphicBase
	Inherits AGraphicItem
	Implements ISlabCutGraphic

#Region "Member"

	''' <summary>
	''' Resolved once from the service container in the constructor and kept for subclasses.
	''' </summary>
	Protected m_measurementService As IMeasurementService = Nothing

	''' <summary>
	''' Every geometry length passed through this unit comes out in centimetres. Subclasses rely on
	''' this so that the polygon points and the rectangles line up.
	''' </summary>
	Protected ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm


	''' <summary>
	''' Nothing until Init assigns it, and every member that reads geometry dereferences it
	''' directly.
	''' </summary>
	Protected m_position As HDBPosition

#End Region

#Region "Constructor"

	Public Sub New(viewport As vp_Viewport, serviceContainer As IApplicationService)

		MyBase.New(viewport, serviceContainer)

		m_measurementService = serviceContainer.GetService(Of IMeasurementService)()

	End Sub

#End Region

#Region "Interface Implementation: ISlabCutGraphic"

	Private ReadOnly Property ISlabCutGraphic_SlabPoints As RectangleF Implements ISlabCutGraphic.SlabPoints
		<DebuggerStepThrough>
		Get
			Return Me.SlabPoints
		End Get
	End Property

	Private ReadOnly Property ISlabCutGraphic_SupportPoints As RectangleF Implements ISlabCutGraphic.SupportPoints
		<DebuggerStepThrough>
		Get
			Return Me.SupportPoints
		End Get
	End Property

	Private ReadOnly Property Position As HDBPosition Implements ISlabCutGraphic.Position
		<DebuggerStepThrough>
		Get
			Return m_position
		End Get
	End Property

	Private ReadOnly Property ISlabCutGraphic_LegendInsertPoint As vp_Point Implements ISlabCutGraphic.LegendInsertPoint
		<DebuggerStepThrough>
		Get
			Return Me.LegendInsertPoint
		End Get
	End Property

	''' <summary>
	''' Subclasses place the bar cut representations relative to SlabPoints and SupportPoints, which
	''' initPolygon must already have set.
	''' </summary>
	Public MustOverride Sub MoveBar(ByRef bar As BarCutCollection) Implements ISlabCutGraphic.MoveBar

	''' <summary>
	''' Rebuilds the outline for the given construction case. Init and Modify call it before
	''' SetBounds so that the bounds reflect the new points.
	''' </summary>
	Protected MustOverride Sub initPolygon(ByVal geoCase As Integer)

#End Region

#Region "Properties"

	Protected ReadOnly Property SupportIsTop As Boolean
		<DebuggerStepThrough>
		Get
			' And binds tighter than OrElse. The result is true for a damp-proof slab, or when the
			' product and tension-load conditions hold together.
			Return m_position.Geometry.Slab.SlabType = SlabTyp.SlabDampProof OrElse m_position.Geometry.Slab.SlabType = SlabTyp.SlabDampProof OrElse m_position.Common.Product = EProduct.Pririra And m_position.Pririra.DirectionOfLoad = EDirectionOfLoad.Tension
		End Get
	End Property

	''' <summary>
	''' Set by initPolygon and read back by MoveBar and the dimension-line code.
	''' </summary>
	Protected Property SlabPoints As RectangleF

	Protected Property SupportPoints As RectangleF

	Protected Property LegendInsertPoint As vp_Point = New vp_Point()

#End Region

#Region "Public Methods: IGraphicItem"

	''' <summary>
	''' Methode wird aufgerufen nach einem Wechsel der Vergleichsstatik
	''' </summary>
	Public Overrides Sub Init(ByRef position As HDBPosition)

		m_position = position

		' Must come before SetBounds, because the bounds are computed from the items that
		' initPolygon adds.
		initPolygon(m_position.Common.UnitCase)

		SetBounds()

	End Sub

	''' <summary>
	''' Zum Setzen der Druckparameter
	''' </summary>
	''' <param name="specification"></param>
	Public Overrides Sub InitPrinting(ByVal specification As String)
		'Aktuell wird hier nichts ausgeführt
	End Sub

	Public Overrides Sub Modify(ByVal changedProperty As String)

		''Polygon je nach Konstruktionsfall setzen
		initPolygon(m_position.Common.UnitCase)

		''nach neuem Setzen der Punkte Bound neu setzen
		SetBounds()

	End Sub

	''' <summary>
	''' Dynamic Cast für Element aufs Interface vp_Element
	''' </summary>
	<DebuggerStepThrough>
	Public Function AsVp_Element() As vp_ViewBase Implements ISlabCutGraphic.AsVp_Element

		Return Me
	End Function

#End Region

#Region "Standardverankerung"

	''' <summary>
	''' Empty by default, so subclasses that show no lattice-girder dimensions need not override it.
	''' </summary>
	Public Overridable Sub SetLatticeGirderDimLines(ByRef latticeGirder As LatticeGirderCut, ByVal status As Boolean) Implements ISlabCutGraphic.SetLatticeGirderDimLines

	End Sub

#End Region

End Class
