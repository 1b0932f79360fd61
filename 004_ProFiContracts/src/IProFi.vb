' Declares shared contracts in one place: service lookup and refresh, perimeter geometry built
' from lines and arcs, slab and corridor data, transforms, parts listing, addresses, positions,
' printing, plug-ins and an unlockable plus service, with mesh and accessory types in nested
' namespaces. Lengths and angles are read through indexed properties that take a MeasurementUnit,
' so the caller names the unit on every read or write. The service interfaces inherit IService,
' and some also inherit INotifyPropertyChanged so consumers can subscribe to changes. The
' ExpandableObjectConverter attribute lets property grids expand these objects into their members.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Media.Media3D
Imports FentaVan.ViewGraphic
Imports ProFi.Contracts.Calculation
Imports ProFi.Contracts.Common.PlugIns
Imports ProFi.Contracts.ShearHead.Enumerations
Imports ProFi.Contracts.ShearHead
Imports ProFi.Contracts.StudRailList.Elements.Interfaces
Imports ProFi.Contracts.StudRailList.Anchors.Interfaces
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts.Common.PrintItems
Imports ProFi.Contracts.Common.Types.Elements
Imports ProFi.Contracts.Common.Types.Elements.Interfaces
Imports ProFi.Contracts.Gui


#Region "common Interfaces"

''' <summary>
''' Shares its simple name with System.IServiceProvider. The base must be written fully qualified,
''' because an unqualified name here would resolve to this interface itself.
''' </summary>
Public Interface IServiceProvider
    Inherits System.IServiceProvider

    ''' <summary>
    ''' Typed lookup: the inherited GetService(Type) returns Object and needs a cast, while this
    ''' overload returns T directly.
    ''' </summary>
    Function GetService(Of T)() As T

End Interface

''' <summary>
''' A single Refresh hook, inherited by IPerimeterLineArcs and IPerimeter.
''' </summary>
Public Interface IRefresh

    Sub Refresh()

End Interface

#End Region

#Region "Geometry"

''' <summary>
''' Lines and arcs of one outline, with a total length per unit, point lists and a bounding
''' rectangle; Refresh comes from IRefresh.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeterLineArcs
    Inherits IRefresh


    Sub Clear()

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property LineList As Generic.List(Of IPerimeterLine)

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property ArcList As Generic.List(Of IPerimeterArc)

    ''' <summary>
    ''' Default property, so an outline can be indexed directly with a unit, and the returned Double
    ''' is expressed in that unit.
    ''' </summary>
    Default ReadOnly Property length(unit As MeasurementUnit(Of Linear)) As Double

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property PointsLists As Generic.List(Of Generic.List(Of PointD))

    ''' <summary>
    ''' RectangleF from System.Drawing stores Single values, not Double.
    ''' </summary>
    ReadOnly Property Bounds As RectangleF

End Interface


''' <summary>
''' Exposes perimeters both as a list and by string id through the default indexer, together with
''' the calculation object that receives perimeter lengths.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeterService
    Inherits IService
    Inherits INotifyPropertyChanged


    Sub Clear()

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property PerimeterList As Generic.List(Of IPerimeter)

    ReadOnly Property PerimeterCalculation As IPerimeterCalculation

    Default ReadOnly Property Item(ByVal id As String) As IPerimeter

End Interface

''' <summary>
''' One straight segment between two settable PointD ends.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeterLine

    <TypeConverter(GetType(ExpandableObjectConverter))> Property StartPoint As PointD
    <TypeConverter(GetType(ExpandableObjectConverter))> Property EndPoint As PointD

    ''' <summary>
    ''' Default property giving the segment length in the requested unit.
    ''' </summary>
    Default ReadOnly Property length(unit As MeasurementUnit(Of Linear)) As Double

    ''' <summary>
    ''' Takes four raw coordinates in one call instead of two PointD values.
    ''' </summary>
    Sub SetValues(ByVal xA As Double, ByVal yA As Double, ByVal xE As Double, ByVal yE As Double)

End Interface

''' <summary>
''' One perimeter identified by a string, with a length, a unit-dependent deltaU and two outlines.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeter
    Inherits IRefresh


    ReadOnly Property ID As String

    Sub Clear()

    Default ReadOnly Property length(unit As MeasurementUnit(Of Linear)) As Double

    ReadOnly Property deltaU(unit As MeasurementUnit(Of Linear)) As Double

    ''' <summary>
    ''' Gross and Net are separate IPerimeterLineArcs, so each keeps its own lines, arcs, length and
    ''' bounds.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Gross As IPerimeterLineArcs
    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Net As IPerimeterLineArcs

End Interface

''' <summary>
''' Arc defined by MPoint, radius and start and end angles. StartPoint and EndPoint are read-only,
''' so an arc changes only through its defining values.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IPerimeterArc

    Property MPoint As PointD

    ''' <summary>
    ''' Default property with a unit argument, so the same indexed form both reads and writes the
    ''' radius in that unit.
    ''' </summary>
    Default Property Radius(ByVal unit As MeasurementUnit(Of Linear)) As Double

    ''' <summary>
    ''' Angles carry a MeasurementUnit(Of Degree), so callers state the angle unit on each read and
    ''' write.
    ''' </summary>
    Property StartAngle(ByVal unit As MeasurementUnit(Of Degree)) As Double
    Property EndAngle(ByVal unit As MeasurementUnit(Of Degree)) As Double


    ReadOnly Property Angle(ByVal unit As MeasurementUnit(Of Degree)) As Double

    ReadOnly Property length(ByVal unit As MeasurementUnit(Of Linear)) As Double

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property StartPoint As PointD
    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property EndPoint As PointD

    ''' <summary>
    ''' Sets all defining values from raw Doubles in one call; unlike the indexed properties, it
    ''' takes no unit argument.
    ''' </summary>
    Sub SetValues(ByVal mX As Double, ByVal mY As Double, ByVal r As Double, ByVal startAngle As Double, ByVal endAngle As Double)

End Interface

Public Interface IPerimeterDimensions

    ReadOnly Property a0 As Double
    ReadOnly Property b0 As Double
    ReadOnly Property roundAngle As Double

End Interface

#End Region

#Region "Slab, Corridor"

''' <summary>
''' Slab data that extends IBaseSlab with measurement-typed properties, a slab type, a membrane flag
''' and an IRho provider.
''' </summary>
Public Interface ISlab
    Inherits IBaseSlab


    ReadOnly Property h As IMeasurementProperty(Of Linear)

    ReadOnly Property dm As IMeasurementProperty(Of Linear)

    ReadOnly Property DmY As IMeasurementProperty(Of Linear)

    Property SlabType As EnumDictionary.SlabTyp
    Property IsMembraneEffect As Boolean
    ReadOnly Property RhoProvider As IRho
    ''' <summary>
    ''' The event is declared here rather than inherited from INotifyPropertyChanged, so handlers
    ''' attach through ISlab itself.
    ''' </summary>
    Event PropertyChanged As PropertyChangedEventHandler

End Interface

''' <summary>
''' Corridor described like an arc: a Vector2D midpoint, a radius and start and end angles, all
''' settable.
''' </summary>
Public Interface IRotateCorridor
    Inherits ICorridor


    Property Midpoint As Vector2D

    Property Radius As Double

    Property StartAngle As Double

    Property EndAngle As Double

End Interface

#End Region

#Region "Visualisation"

''' <summary>
''' 2D transform calls: translation, Rotate without a point, RotateAt about a given point, and
''' mirroring.
''' </summary>
Public Interface ITransform

    Sub Translate(ByVal dx As Double, ByVal dy As Double)
    Sub Rotate(ByVal angle As Double)
    Sub RotateAt(ByVal angle As Double, ByVal point As PointD)

    ''' <summary>
    ''' The mirror line is given by one base point and an angle rather than by two points.
    ''' </summary>
    Sub Mirror(ByVal mirrorLineBasePoint As PointD, ByVal mirrorLineAngle As Double)

End Interface

#End Region

#Region "PartsListing"

''' <summary>
''' Parts-list service offering the lists through PartsListy, Show with an untyped parameter, and
''' Print.
''' </summary>
Public Interface IPartsListManager
    Inherits IService

    ReadOnly Property PartsListy As IPartsLists
    Sub Show(parameter As Object)
    Sub Print()
End Interface

#End Region

#Region "Document"


''' <summary>
''' Read-only address with each part as a separate string and also combined in AddressArray.
''' </summary>
Public Interface IAddress
    ReadOnly Property AddressArray As String() 'Array Noted 3 Strings' 
    ReadOnly Property Name As String
    ReadOnly Property Person As String
    ReadOnly Property Street As String
    ReadOnly Property PostalCode As String
    ReadOnly Property Phone As String
    ReadOnly Property Fax As String
End Interface

#End Region

#Region "Position"

''' <summary>
''' Position data: geometry, loads, Pririra and common values are read-only references, while
''' RailList and Results can be replaced.
''' </summary>
Public Interface IPosition
    Inherits IBasePosition

    ReadOnly Property Geometry As IGeometry

    ReadOnly Property Loads As ILoads

    ''' <summary>
    ''' Marked Obsolete, so each use compiles with a warning. Read Pririra.BondProof instead.
    ''' </summary>
    <Obsolete("Pririra.BondProof")> ReadOnly Property BondProof As IBondProof

    ReadOnly Property Pririra As IPririra

    ReadOnly Property Common As ICommon

    Property RailList As IRailList
    Property Results As ICalculationResult

    ''' <summary>
    ''' A typed Equals separate from Object.Equals(Object); calls made through an Object reference
    ''' do not reach it.
    ''' </summary>
    Function Equals(ByVal position As IPosition) As Boolean

End Interface

#End Region

#Region "Printing"

''' <summary>
''' Side notation settings (prefix, start number, suffix and separator), switched on or off by
''' Enabled.
''' </summary>
Public Interface IPrintSideNotation
    Property SidePreFix As String
    Property SideStartNumber As Integer
    Property SideSuffix As String

    Property Enabled As Boolean
    Property Separator As String
End Interface

''' <summary>
''' Cloneable print settings: a long-printing flag, which sections print, format flags, side
''' notation and a date.
''' </summary>
Public Interface IPrintOption
    Inherits ICloneable

    Property LongPrinting As Boolean


    Property Input As Boolean
    Property CalculationResults As Boolean
    Property Graphic As Boolean
    Property OptimizedForFax As Boolean

    Property ColorBlackWhite As Boolean

    ''' <summary>
    ''' The reference is read-only but the notation's own properties are settable, so it is edited
    ''' in place.
    ''' </summary>
    ReadOnly Property PrintSideNotation As IPrintSideNotation
    ''' <summary>
    ''' Date is bracketed because it is a VB keyword.
    ''' </summary>
    Property [Date] As Date

    Sub AdjustValues(ByVal values As IPrintOption)

End Interface

''' <summary>
''' Printable item holding its print options; every subject-based call takes the same subject,
''' position and application-service triple.
''' </summary>
Public Interface IPrintingItem
    Inherits IMergedPrintingItem


    Property PrintOptions As IPrintOption

    Overloads Sub Print(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService)

    Sub Preview(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService)

    Sub ShowPageSettingDialog()

    ''' <summary>
    ''' Unlike Print and Preview, this returns a list of System.Drawing Image values.
    ''' </summary>
    Function PrintEMF(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) As IList(Of Image)
    Function GetPrintImages() As IList(Of Image)

End Interface

''' <summary>
''' Printing service: Print and PreView each come in a subject-only form and a form that also takes
''' a position and an application service.
''' </summary>
Public Interface IPrintingService
    Inherits IService
    Inherits IMergedPrintingItem


    Overloads Sub Print(ByVal subject As EPrintSubject)


    Sub PreView(ByVal subject As EPrintSubject)
    Overloads Sub Print(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService)
    Sub PreView(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService)

    Sub PageSettings()


    ReadOnly Property Options As IPrintOption

    Sub PrintEmf(ByVal subject As EPrintSubject)
    ''' <summary>
    ''' Adds an explicit path and file prefix to the subject-only PrintEmf form.
    ''' </summary>
    Sub PrintEmf(ByVal subject As EPrintSubject, ByVal path As String, ByVal prefix As String)
    Sub PrintJpg(ByVal subject As EPrintSubject)
    Sub PrintGif(ByVal subject As EPrintSubject)
    Sub PrintImage(ByVal subject As EPrintSubject, ByVal path As String)

    ReadOnly Property ResultPrintImages As IList(Of Image)
    Sub PrintImagesRefresh()

End Interface


#End Region

#Region "Plug in"

''' <summary>
''' Service listing plug-in proxies.
''' </summary>
Public Interface IPlugInService
    Inherits IService

    ''' <summary>
    ''' The List itself is returned, so callers can add or remove entries through this read-only
    ''' property.
    ''' </summary>
    ReadOnly Property List As List(Of IPlugInProxy)

End Interface

''' <summary>
''' Wraps a SellaVia.Common.IPlugIn with an id, a name and a System.Drawing image.
''' </summary>
Public Interface IPlugInProxy

    ReadOnly Property PlugIn As SellaVia.Common.IPlugIn
    ReadOnly Property Id As String
    ReadOnly Property Name As String
    ReadOnly Property Image As System.Drawing.Image


End Interface

#End Region

#Region "Plus Version"

''' <summary>
''' Plus service raising PropertyChanged, with an enabled state, unlock state, password calls,
''' DoLock, an options dialog, and read-only flags, a value and a SIA262 option.
''' </summary>
Public Interface IPlusService
    Inherits IService
    Inherits INotifyPropertyChanged

    Property Enabled As Boolean

    ReadOnly Property IsUnlock As Boolean

    Function WillUnlock(ByVal passwort As String) As Boolean
    Function CheckPasswort(ByVal passwort As String) As Boolean

    Sub DoLock()

    Sub ShowOptionsDialogWindow()

    ReadOnly Property IsErrorAsWarning As Boolean
    ReadOnly Property IsAllAvailableDesignCodes As Boolean
    ReadOnly Property IsMaxls_n_x_dmManual As Boolean
    ReadOnly Property Maxls_n_x_dmManual As Double
    ReadOnly Property SIA262Option As ISIA262PlusOption


End Interface

#End Region

Namespace Common.Types.Calculation
Namespace Mesh
''' <summary>
''' Marker interface with no members; it only tags implementing types.
''' </summary>
Public Interface IReinforcementGridElement


End Interface
End Namespace
End Namespace

Namespace Common.Types.Elements.Interfaces
''' <summary>
''' Base accessory: a designation string and an EAccessory kind; the spacer, clamping-bracket and
''' info-text interfaces extend it.
''' </summary>
Public Interface IAccessory
    ReadOnly Property Designation As String

    ReadOnly Property Type As Enumerations.EAccessory

End Interface
End Namespace

''' <summary>
''' Spacer and clamping bracket declare the same Count and Marking members but remain separate
''' interfaces.
''' </summary>
Public Interface IAccessorySpacer
    Inherits Common.Types.Elements.Interfaces.IAccessory
    ReadOnly Property Count As Integer
    ReadOnly Property Marking As String
End Interface

Public Interface IAccessoryClampingBracket
    Inherits Common.Types.Elements.Interfaces.IAccessory
    ReadOnly Property Count As Integer
    ReadOnly Property Marking As String
End Interface

''' <summary>
''' Info-text accessory that adds only Text to the base.
''' </summary>
Public Interface IAccessoryInfoText
    Inherits Common.Types.Elements.Interfaces.IAccessory
    ReadOnly Property Text As String
End Interface
