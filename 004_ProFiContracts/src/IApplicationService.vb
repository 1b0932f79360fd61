Imports System.ComponentModel
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement

''' <summary>
''' The service registry of one runtime. GetService(Of T) returns the first registered service of
''' type T, or Nothing.
''' </summary>
Public Interface IApplicationService
    Inherits IService
    Inherits System.IServiceProvider

    ''' <summary>
    ''' CurrentRuntime is an Integer and CreateNewRuntime returns a registry of this same interface,
    ''' so services of a new runtime are looked up through the returned object.
    ''' </summary>
    ReadOnly Property CurrentRuntime As Integer
    Function CreateNewRuntime() As IApplicationService
    ''' <summary>
    ''' Overloads is needed because System.IServiceProvider already declares GetService(Type) As
    ''' Object; the generic forms return the service typed instead of as Object.
    ''' </summary>
    Overloads Function GetService(Of T As {Class, IService})() As T
    ''' <summary>
    ''' Looks the service up by T but returns it typed as R, which T must implement, so a caller
    ''' gets an interface view of a concrete service class.
    ''' </summary>
    Overloads Function GetService(Of T As {Class, IService, R}, R As Class)() As R

End Interface

''' <summary>
''' Marks a class of ProFi.Project that the registry creates itself.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> Public Class ServiceAttribute
    Inherits Attribute

    ''' <summary>
    ''' Promote is False unless the attribute names it, as in Service(Promote:=True).
    ''' </summary>
    Public Property Promote As Boolean

End Class

Public Interface IDesignCodeService
    Inherits SellaVia.Common.IDesignCodeService
    Inherits IService

    ''' <summary>
    ''' As the Default property it lets callers write service(designCode); the key is a design code
    ''' string such as the one in IBaseCommon.DesignCode.
    ''' </summary>
    Default ReadOnly Property Item(ByVal designCode As String) As IHDBDesignCode

End Interface

Public Interface IHDBDesignCode
    Inherits IDesignCode

    ReadOnly Property Approval As String
    ReadOnly Property NationalAnnex As String
    ''' <summary>
    ''' Enabled, DefaultSteelGrade and MaterialDistributedLoadUnit are the only settable members, so
    ''' just these can be changed on a design code after it is obtained.
    ''' </summary>
    Property Enabled As Boolean
    Property DefaultSteelGrade As ESteelGrad
    ReadOnly Property SteelGradList As List(Of ESteelGrad)
    ReadOnly Property STeelDiameter As List(Of Linear)
    ReadOnly Property ListOfAnchorDiameters As List(Of Linear)
    ReadOnly Property ElementTypes As List(Of EnumDictionary.HDBArt)
    ReadOnly Property SlabTypes As List(Of EnumDictionary.SlabTyp)
    ReadOnly Property SlabLiveLoadDefaultValues As List(Of Double)
    ReadOnly Property MainLinearUnit As MeasurementUnit(Of Linear)
    ReadOnly Property SlabLinearUnit As MeasurementUnit(Of Linear)
    ReadOnly Property AsSurfaceUnit As MeasurementUnit(Of Surface)
    Property MaterialDistributedLoadUnit As MeasurementUnit(Of Distributedload)
    ReadOnly Property PointloadUnit As MeasurementUnit(Of Pointload)
    ReadOnly Property PointmomentUnit As MeasurementUnit(Of PointMoment)
    ''' <summary>
    ''' geometryCase is a plain Integer, so any Common.UnitCase value can be passed, from the ten
    ''' FormOfSupport cases (1 to 10) through the EUnitCases variants (11 to 20) to EUnitCase.SI
    ''' (101).
    ''' </summary>
    Function GetLoadIncrease(ByVal geometryCase As Integer) As Double

End Interface

''' <summary>
''' Runs the calculation of the current position. Start raises Started, then Calculated.
''' </summary>
Public Interface ICalculationService
    Inherits IService
    Inherits IRequesting

    Event Started As EventHandler
    ''' <summary>
    ''' Declared with an explicit (sender, e As EventArgs) signature, which matches EventHandler, so
    ''' handlers of Started and Calculated share one shape.
    ''' </summary>
    Event Calculated(ByVal sender As Object, ByVal e As EventArgs)
    Event Cleared As EventHandler

    ReadOnly Property Status As IStatus
    ''' <summary>
    ''' IsBusy and Status are read-only here, so only the implementer changes them.
    ''' </summary>
    ReadOnly Property IsBusy As Boolean
    ReadOnly Property PririraCalculationStrategy As ICalculationStrategy
    Sub Start()
    Sub Clear()

End Interface

''' <summary>
''' Declares no members of its own; a strategy is defined by being requestable, observable through
''' PropertyChanged, refreshable and able to answer GetService(Type).
''' </summary>
Public Interface ICalculationStrategy
    Inherits IRequesting
    Inherits INotifyPropertyChanged
    Inherits IRefresh
    Inherits IServiceProvider

End Interface

Public Interface ICalculationStrategyProvider
    Inherits IRequesting

    ReadOnly Property CalculationStrategy As ICalculationStrategy
    ReadOnly Property Status As IStatus
    ''' <summary>
    ''' IsDataWritingBack is the only settable member; everything else is read or triggered through
    ''' Attach, Detach, Clear and StartCalculation.
    ''' </summary>
    Property IsDataWritingBack As Boolean
    Sub Attach()
    Sub Detach()
    Sub Clear()
    Sub StartCalculation()

End Interface

Public Interface ICalculationResult
End Interface

Public Interface ICalculationErrorResult
    ''' <summary>
    ''' ErrorID is an Integer; EMPunchingShear numbers error IDs with 0 (NO_PUNCHINGSHEAR) for a
    ''' calculation that went through.
    ''' </summary>
    ReadOnly Property ErrorID As Integer
End Interface

Public Interface IRequestService
    Inherits IService
    Inherits IRequesting
End Interface

Public Class RequestEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Stores the request as given without checking it, and the read-only property keeps it for the
    ''' life of the event args.
    ''' </summary>
    Public Sub New(ByVal request As IRequest)
        Me.Request = request
    End Sub

    Public ReadOnly Property Request As IRequest

End Class

Public Interface IOptionsRequest
    Inherits IRequest

    ReadOnly Property Options As List(Of IRequestOption)
    ''' <summary>
    ''' Options lists the choices as IRequestOption, and Answer, the only settable member, takes a
    ''' value of that same type.
    ''' </summary>
    Property Answer As IRequestOption

End Interface

''' <summary>
''' Holds the project document; the view controller is this service too.
''' </summary>
Public Interface IDataElementService
    Inherits IService

    ReadOnly Property Root As StructureData
    Property IsLoadingTemplate As Boolean
    Sub Add(ByVal element As StructureElement)
    ''' <summary>
    ''' Only this overload takes doSelect; the one-argument Add leaves selection to the implementer.
    ''' </summary>
    Sub Add(ByVal element As StructureElement, ByVal doSelect As Boolean)
    Sub CopyDataElement()

End Interface

Public Interface IFocusService
    Inherits IService

    ''' <summary>
    ''' Both events carry PropertyChangedEventArgs, so each names a property, matching the
    ''' propertyName parameter of Focus and UnFocus.
    ''' </summary>
    Event GotFocus(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    Event LostFocus(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    Function Focus(ByVal obj As Object, ByVal propertyName As String) As Boolean
    Function UnFocus(ByVal obj As Object, ByVal propertyName As String) As Boolean

End Interface

''' <summary>
''' The units in which values are shown and entered.
''' </summary>
Public Interface IMeasurementService
    Inherits IService
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Every unit is settable and the service is an INotifyPropertyChanged, so views can follow a
    ''' unit switch; slab lengths and other lengths can use different units through MainLinearUnit
    ''' and SlabLinearUnit.
    ''' </summary>
    Property MainLinearUnit As MeasurementUnit(Of Linear)
    Property SlabLinearUnit As MeasurementUnit(Of Linear)
    Property LineloadUnit As MeasurementUnit(Of Lineload)
    Property LineMomentUnit As MeasurementUnit(Of LineMoment)
    Property DistributedloadUnit As MeasurementUnit(Of Distributedload)
    Property MaterialDistributedloadUnit As MeasurementUnit(Of Distributedload)
    Property PointloadUnit As MeasurementUnit(Of Pointload)
    Property PointmomentUnit As MeasurementUnit(Of PointMoment)
    Property AsSurfaceUnit As MeasurementUnit(Of Surface)
    Property SoilPressureSurfaceUnit As MeasurementUnit(Of Surface)
    ''' <summary>
    ''' Format takes the non-generic MeasurementUnit, so one method turns a unit of any quantity
    ''' into its text.
    ''' </summary>
    Function Format(ByVal unit As MeasurementUnit) As String

End Interface

Public Interface IMapService
    Inherits IService
End Interface

Public Interface IMovexService
    Inherits IService
    Function GetXML() As String
End Interface

Public Interface IAllPlanService
    Inherits IService
    Function Load(ByVal fileName As String) As String
End Interface

Public Interface IFriLoService
    Inherits IService
    Sub Init(ByVal args As String())
    ''' <summary>
    ''' Load takes no arguments, so whatever it reads must already be held by the implementer, such
    ''' as the args given to Init.
    ''' </summary>
    Sub Load()
End Interface

Public Interface IRibService
    Inherits ImbAECService
End Interface

Public Interface IReinforcementService
    Inherits IService
End Interface

''' <summary>
''' Combines the service role with IValidationMessagesProvider, so it can be asked for validation
''' messages wherever services are looked up.
''' </summary>
Public Interface IDependencyService
    Inherits IService
    Inherits IValidationMessagesProvider
End Interface

Public Interface IExportService
    Inherits IService
    ''' <summary>
    ''' An exporter is obtained for one parts list; ExportTo then needs only the file name.
    ''' </summary>
    Function GetExporter(ByVal partsList As IPartsListManager) As IExporter
End Interface

Public Interface IExporter
    Sub ExportTo(ByVal fileName As String)
End Interface

Public Interface IMergedPrintingService
    Inherits IService
    ''' <summary>
    ''' Uses the standard ProgressChangedEventHandler, so handlers receive a
    ''' ProgressChangedEventArgs with a percentage.
    ''' </summary>
    Event ProgressChanged As ProgressChangedEventHandler
    Sub Show(ByVal withPreview As Boolean)
End Interface

Public Interface IPerimeterRefreshService
    Inherits IPerimeterService
    Sub Refresh()
End Interface

''' <summary>
''' Rails of the current arrangement as the user edits them in the plan.
''' </summary>
Public Interface IArrangementService
    Inherits IService
    Inherits INotifyPropertyChanged

    ReadOnly Property StudRailList As IRailList
    Property IsFrozen As Boolean
    ''' <summary>
    ''' InsertStudRail takes a second rail, atRail, besides the one inserted; MoveStudRail and
    ''' RotateStudRail return a Boolean and take xGrid, yGrid and a target vector.
    ''' </summary>
    Sub InsertStudRail(ByVal rail As IStudRail, ByVal atRail As IStudRail)
    Sub RemoveStudRail(ByVal rail As IStudRail)
    Function MoveStudRail(ByVal rail As IStudRail, ByVal xGrid As Double, ByVal yGrid As Double, ByVal position As SellaVia.Math.Vector2D) As Boolean
    Function RotateStudRail(ByVal rail As IStudRail, ByVal xGrid As Double, ByVal yGrid As Double, ByVal position As SellaVia.Math.Vector2D) As Boolean
    Sub DragDropStudRail()
    ''' <summary>
    ''' The largest distance between neighbouring rails at the first (InSide) or last (OutSide) anchor, in the unit given.
    ''' </summary>
    Function GetMaxTangentialDistanceInSide(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Function GetMaxTangentialDistanceOutSide(ByVal unit As MeasurementUnit(Of Linear)) As Double

End Interface

Public Interface IGraphicService
    Inherits IService

    ReadOnly Property Graphic2D As IViewArea
    ReadOnly Property HDB2DGraphicController As IHDB2DGraphicController
    Sub ZoomAll()
    Sub DXFExport(ByVal fileName As String)

End Interface

Public Interface IHDB2DGraphicController
    ''' <summary>
    ''' The members are delegates the caller assigns, so the controller holds callbacks for
    ''' mirroring, base transformation and rotation (Rotation takes a Double) rather than methods.
    ''' </summary>
    Property MirrorOn_X_Axis As Action
    Property MirrorOn_Y_Axis As Action
    Property SetBaseTransformation As Action
    Property Rotation As Action(Of Double)
    Property PerimeterVisibility As Boolean
    Property CircleRingVisibility As Boolean
    Property BondReinforcementVisibility As Boolean
End Interface

Public Interface IGraphic2D
    Inherits INotifyPropertyChanged
    Property LinearUnit As MeasurementUnit(Of Linear)
    ''' <summary>
    ''' CanExecute and Execute have the shape of System.Windows.Input.ICommand without inheriting
    ''' it.
    ''' </summary>
    Function CanExecute(parameter As Object) As Boolean
    Sub Execute(parameter As Object)
End Interface

Public Interface IGraphic2DMeasurementController
    Property LinearUnit As MeasurementUnit(Of Linear)
End Interface

Public Interface ISpecificPrinting

    Property PageFrame As SellaVia.PageFrame
    Property Position As IBasePosition
    Property TabStop As Integer
    Property ServiceContainer As IApplicationService
    Property Printingoptions As IPrintOption
    ReadOnly Property IsShowGraphic As Boolean
    ReadOnly Property GraphicInfoTextRowCount As Integer
    ''' <summary>
    ''' Each print method gets only the Graphics and the page number; position, frame, options and
    ''' services come from the settable properties above.
    ''' </summary>
    Sub PrintHeader(ByVal g As Drawing.Graphics, ByVal page As Integer)
    Sub PrintInput(ByVal g As Drawing.Graphics, ByVal page As Integer)
    Sub PrintCalculation(ByVal g As Drawing.Graphics, ByVal page As Integer)
    Sub PrintGraphicInfoText(ByVal g As Drawing.Graphics, ByVal page As Integer)
    Sub PrintGraphicCutInfoText(ByVal g As Drawing.Graphics, ByVal page As Integer)

End Interface

''' <summary>
''' One position's pages inside a merged print job.
''' </summary>
Public Interface IMergedPrintingItem
    Property ServiceContainer As IApplicationService
    Sub Init(ByVal position As IPosition, ByVal subject As EPrintSubject, ByVal options As IPrintOption, ByVal pageFrame As SellaVia.PageFrame)
    ''' <summary>
    ''' Print has the PrintPage handler signature, so it can be attached to a PrintDocument; it
    ''' receives nothing about the position, which therefore must come from Init.
    ''' </summary>
    Sub Print(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
End Interface

Public Class NotifyInformationEventArgs
    Inherits EventArgs

    Public Sub New(ByVal info As String)
        ' Holds one info string, read-only after construction.
        Me.Info = info
    End Sub

    Public ReadOnly Property Info As String

End Class
