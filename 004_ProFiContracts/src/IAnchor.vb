Imports SellaVia.Data
Imports SellaVia.Math

''' <summary>
''' One anchor (stud) of a stud-rail element; sizes in mm.
''' </summary>
Public Interface IAnchor
    Inherits IDataXMLValues

    ''' <summary>
    ''' Read-only, so the element type of an anchor is fixed by the implementer, while the sizes
    ''' below stay settable.
    ''' </summary>
    ReadOnly Property Type As EnumDictionary.HDBArt
    ''' <summary>
    ''' Da, Dk, Ha and Hk are Integers, so each holds whole millimetres only; Distance is a Double
    ''' and can hold fractions.
    ''' </summary>
    Property Da As Integer
    Property Dk As Integer
    Property Ha As Integer
    Property Hk As Integer
    Property Distance As Double

End Interface

Public Interface IBreakpointPosition
    Inherits IStudrailPosition
End Interface

Public Interface ICorridor
    Property StartVec As Vector2D
    Property EndVec As Vector2D
End Interface

Public Interface ITranslateCorridor
    Inherits ICorridor
    ''' <summary>
    ''' Returns one point and also writes a vector back through the ByRef
    ''' studRailDirectionPlumbPointToP, so callers must pass a variable to receive that second
    ''' result.
    ''' </summary>
    Function GetPlumbPointOnSection(ByVal p As Vector2D, ByRef studRailDirectionPlumbPointToP As Vector2D) As Vector2D
End Interface

Public Interface IMotionCorridors
    ''' <summary>
    ''' The property cannot be reassigned, but the List it returns is mutable, so callers can add or
    ''' remove corridors in place.
    ''' </summary>
    ReadOnly Property CorridorList As List(Of ICorridor)
End Interface

Public Interface IBladeColumn
    ''' <summary>
    ''' IsBladeColumn is a method while IsABladeColumn and IsBBladeColumn are properties; the
    ''' interface does not tie their values together.
    ''' </summary>
    Function IsBladeColumn() As Boolean
    ReadOnly Property IsABladeColumn As Boolean
    ReadOnly Property IsBBladeColumn As Boolean
    ReadOnly Property a1 As Double
    ReadOnly Property b1 As Double
End Interface

Public Interface ICalculationResults
    Inherits ICalculationResult
End Interface

''' <summary>
''' Rail positions and rail type names (HDBArt names) of a punching result.
''' </summary>
Public Interface ICalculationResultsHDB
    Inherits ICalculationResults

    ReadOnly Property StudrailPositions As IStudrailPositions
    ReadOnly Property StudrailType As String
    ReadOnly Property StudrailTypeInside As String
    ReadOnly Property StudrailTypeOutside As String

End Interface

Public Interface ICalculationResultsHDBS
    Inherits ICalculationResults

    ReadOnly Property StudrailPositions As IStudrailPositions
    ''' <summary>
    ''' Left and right each carry their own rail type, element list and reinforcement flag, while
    ''' both sides share one StudrailPositions.
    ''' </summary>
    ReadOnly Property LeftResults As ICalculationResultsHDBSValues
    ReadOnly Property RightResults As ICalculationResultsHDBSValues

End Interface

Public Interface ICalculationResultsHDBSValues
    ReadOnly Property StudrailType As String
    ReadOnly Property ElementsOnRail As List(Of String)
    ReadOnly Property IsReinforcementNessessary As Boolean
End Interface

Public Interface ILoadIncreaseService
    Inherits IService
    ReadOnly Property LoadIncreaseProvider As ILoadIncreaseProvider
End Interface

''' <summary>
''' In LoadIncreaseBase, Enabled only gates the view's model-change notifications; Refresh,
''' inherited from IRefresh, recalculates even while Enabled is False, which is the auto-property's
''' value after the pool creates a provider.
''' </summary>
Public Interface ILoadIncreaseProvider
    Inherits IRefresh
    Property Enabled As Boolean
End Interface

''' <summary>
''' Plastic β of EC 2, 6.4.3: section moduli W1 and factors k of the critical perimeter.
''' </summary>
Public Interface ILoadIncreaseEC2
    Inherits ILoadIncreaseProvider

    ReadOnly Property kx As Double
    ReadOnly Property ky As Double
    ''' <summary>
    ''' The section moduli and centroid distances are read in a unit the caller passes, while kx and
    ''' ky are plain Doubles without one.
    ''' </summary>
    ReadOnly Property W1x(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Surface)) As Double
    ReadOnly Property W1y(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Surface)) As Double
    ReadOnly Property xs(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double
    ReadOnly Property ys(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double

End Interface

Public Interface ILoadIncreaseETA
    Inherits ILoadIncreaseEC2
End Interface

Public Interface ILoadIncreaseVocke
    Inherits ILoadIncreaseProvider

    ''' <summary>
    ''' Each value is read in the unit passed; LoadIncreaseBook525 refreshes them through Cal_Value
    ''' when any of the model properties it lists changes.
    ''' </summary>
    ReadOnly Property e(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double
    ReadOnly Property lc(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double
    ReadOnly Property lcx(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double
    ReadOnly Property lcy(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Linear)) As Double
    ReadOnly Property M(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.PointMoment)) As Double
    ReadOnly Property V(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of SellaVia.Measurement.Pointload)) As Double

End Interface

Public Interface ILoadIncreaseBook525
    Inherits ILoadIncreaseVocke
End Interface

Public Interface ILoadIncreaseONorm
    Inherits ILoadIncreaseProvider
End Interface
