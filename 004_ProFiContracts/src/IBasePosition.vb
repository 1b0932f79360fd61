Imports System.ComponentModel
Imports System.Xml
Imports SellaVia.Data
Imports SellaVia.Measurement

''' <summary>
''' The part of a position that punching (IPosition) and slab-edge (HDBS.IPositionHDBS) positions
''' share. IsHDBS tells which of the two it is.
''' </summary>
Public Interface IBasePosition

    Property Name As String
    ReadOnly Property IsHDBS As Boolean
    ''' <summary>
    ''' Common, Geometry and Options are read-only, so only the implementer replaces these parts,
    ''' while their own members stay editable.
    ''' </summary>
    ReadOnly Property Common As IBaseCommon
    ReadOnly Property Geometry As IBaseGeometry
    ReadOnly Property Options As IProvider(Of IBaseOption)

End Interface

''' <summary>
''' As an INotifyPropertyChanged it drives recalculation: LoadIncreaseBook525 reacts to the names
''' "Common.DesignCode" and "Common.UnitCase".
''' </summary>
Public Interface IBaseCommon
    Inherits INotifyPropertyChanged
    Inherits IDataXMLValues

    Property Count As Integer
    Property Comment As String
    ''' <summary>
    ''' LoadIncreaseProviderAttribute trims only its list entries before comparing, so a list "A, B"
    ''' matches "B" but not " B".
    ''' </summary>
    Property DesignCode As String
    ''' <summary>
    ''' Holds a FormOfSupport case (1 to 10), an EUnitCases variant (11 to 20) or EUnitCase.SI
    ''' (101); the provider attribute takes unit cases as text, where "ALL" matches any value.
    ''' </summary>
    Property UnitCase As Integer

End Interface

Public Interface ICommon
    Inherits IBaseCommon

    Property Product As EProduct
    ''' <summary>
    ''' Declared with Overloads, so a call with an ICommon argument binds here while Object.Equals
    ''' stays separate; IGeometry, IPririra and IBondProof follow the same pattern.
    ''' </summary>
    Overloads Function Equals(ByVal common As ICommon) As Boolean

End Interface

Public Interface IBaseGeometry
    ReadOnly Property Slab As IBaseSlab
End Interface

Public Interface IGeometry
    Inherits IBaseGeometry

    ''' <summary>
    ''' Shadows the base Slab: read through IGeometry it is an ISlab, through IBaseGeometry an
    ''' IBaseSlab, so an implementer must supply both.
    ''' </summary>
    Shadows ReadOnly Property Slab As ISlab
    ''' <summary>
    ''' Takes the same designCode and geometryCase pair as IBondProof.FillComponentList and
    ''' IHDBDesignCode.GetLoadIncrease.
    ''' </summary>
    Sub FillComponentList(ByVal designCode As String, ByVal geometryCase As Integer)
    Overloads Function Equals(ByVal geometry As IGeometry) As Boolean

End Interface

Public Interface IBaseSlab
    ''' <summary>
    ''' Co and Cu cannot be replaced, but their values change through Value and ValueSI of
    ''' IMeasurementProperty, which is itself an INotifyPropertyChanged.
    ''' </summary>
    ReadOnly Property Co As IMeasurementProperty(Of Linear)
    ReadOnly Property Cu As IMeasurementProperty(Of Linear)
End Interface

Public Interface ILoads
End Interface

Public Interface IBaseOption
    Inherits IDataXMLValues
End Interface

''' <summary>
''' A value read and written in any unit of its quantity; ValueSI is the value in the base unit.
''' </summary>
Public Interface IMeasurementProperty(Of T As MeasurementBase)
    Inherits INotifyPropertyChanged

    ''' <summary>
    ''' Indexed by unit, so reading with two different units gives the same quantity as two numbers;
    ''' ValueSI always uses the base unit.
    ''' </summary>
    Property Value(ByVal unit As MeasurementUnit(Of T)) As Double
    Property ValueSI As Double
    Overloads Function ToString(ByVal unit As MeasurementUnit(Of T)) As String

End Interface

Public Interface IMaterialOption
End Interface

Public Interface ICalcOption
    Inherits IDataXMLValues

    ''' <summary>
    ''' getValues takes the dictionary ByRef, so an implementer may fill it or hand back a different
    ''' one; setValues takes it ByVal and cannot replace the caller's reference.
    ''' </summary>
    Sub getValues(ByRef dictionary As IDictionary)
    Sub setValues(ByVal dictionary As IDictionary)

End Interface

''' <summary>
''' Input of the lattice-girder (FDB II) punching calculation.
''' </summary>
Public Interface IPririra

    Property ArrangeFdbIIConstructively As Boolean
    Property ArrangementStrategy As EArrangementStrategy
    Property BondProof As IBondProofPririra
    Property DiameterLongitudinalReinforcement As IMeasurementProperty(Of Linear)
    Property DiameterTransverseReinforcement As IMeasurementProperty(Of Linear)
    Property DirectionOfFDB As ELatticeGirderDirection
    Property DirectionOfLoad As EDirectionOfLoad
    Property DistanceBesideColumn As IMeasurementProperty(Of Linear)
    Property DistanceToFaceOfColumn As IMeasurementProperty(Of Linear)
    Property ElementStaggering As Boolean
    Property FatigueDesign As IFatigueDesign
    ''' <summary>
    ''' IsFatigueDesign is a flag separate from FatigueDesign, so each is set on its own.
    ''' </summary>
    Property IsFatigueDesign As Boolean
    ''' <summary>
    ''' Each IsManualInput flag pairs with the count of the same name, MaxGirdBesidesCount or
    ''' MaxGirdFrontCount.
    ''' </summary>
    Property IsManualInputMaxGirdBesidesCount As Boolean
    Property IsManualInputMaxGirdFrontCount As Boolean
    Property JointHorizontalAlignment As EJointHorizontalAlignment
    Property JointParallelToFDB As Boolean
    Property JointPerpendicularToFDB As Boolean
    Property JointVerticalAlignment As EJointVerticalAlignment
    Property JointWidth As IMeasurementProperty(Of Linear)
    Property MaxGirdBesidesCount As Integer
    Property MaxGirdFrontCount As Integer
    Property MaxLatticeGirderLength As IMeasurementProperty(Of Linear)
    Property MinLatticeGirderLength As IMeasurementProperty(Of Linear)
    Property ParallelAligned As Boolean
    Property UpperLoopOfDiagonals As IMeasurementProperty(Of Linear)
    Property VerificationOfShear As Boolean
    ''' <summary>
    ''' Yield strength is held as a Distributedload quantity, so it shares the unit handling of
    ''' loads per area.
    ''' </summary>
    Property YieldStrengthFyk As IMeasurementProperty(Of Distributedload)
    Overloads Function Equals(ByVal other As IPririra) As Boolean

End Interface

Public Interface IBondProof
    Overloads Function Equals(ByVal proof As IBondProof) As Boolean
    Sub FillComponentList(ByVal designCode As String, ByVal geometryCase As Integer)
End Interface

Public Interface IBondProofPririra

    ReadOnly Property AssemblingLatticeGirderProperties As ILatticeGirderProperties
    ReadOnly Property AdditionalLatticeGirderProperties As ILatticeGirderProperties
    ReadOnly Property AssemblingGirderDistance As IMeasurementProperty(Of Linear)
    ReadOnly Property DeductibleLoad As IMeasurementProperty(Of Distributedload)
    Property LatticeGirderHeightsFreelySelectable As Boolean

End Interface

Public Interface IFatigueDesign

    Property DesignCase As EFatigueLoadingCase
    ''' <summary>
    ''' Min and Max are point-load quantities, while NumberOfLoadCycles is a plain Integer.
    ''' </summary>
    ReadOnly Property Min As IMeasurementProperty(Of Pointload)
    ReadOnly Property Max As IMeasurementProperty(Of Pointload)
    Property NumberOfLoadCycles As Integer

End Interface

Public Interface ILatticeGirderProperties

    ''' <summary>
    ''' Type is the only settable member; the sizes are read-only properties whose values change
    ''' through IMeasurementProperty.
    ''' </summary>
    Property Type As ELatticeGirderType
    ReadOnly Property Name As String
    ReadOnly Property Height As IMeasurementProperty(Of Linear)
    ReadOnly Property TopChord As IMeasurementProperty(Of Linear)
    ReadOnly Property BottomChord As IMeasurementProperty(Of Linear)
    ReadOnly Property Diagonal As IMeasurementProperty(Of Linear)

End Interface

''' <summary>
''' A lattice girder of the older bond proof; each size is read and written per unit.
''' </summary>
Public Interface ILatticeGrider

    Property LatticeGriderType As ELatticeGriderType
    ''' <summary>
    ''' Chooses between entering a height and entering an inclination, per
    ''' EInputInclinationDiagonalBar.
    ''' </summary>
    Property InputInclinationDiagonalBar As EInputInclinationDiagonalBar
    Property IsCalculated As Boolean
    Property Alfa(ByVal unit As MeasurementUnit(Of Degree)) As Double
    Property ds(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property B(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property r(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property Height(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property fyk(ByVal unit As MeasurementUnit(Of Distributedload)) As Double
    Property vRdsy(ByVal unit As MeasurementUnit(Of Distributedload)) As Double

End Interface

Public Interface ICable

    ''' <summary>
    ''' Declares its own PropertyChanged event instead of inheriting INotifyPropertyChanged, and
    ''' OnPropertyChanged is public, so any holder of an ICable can raise it.
    ''' </summary>
    Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    Property Route As String
    Property Direction As String
    Property CablePath As String
    Sub OnPropertyChanged(ByVal info As String)

End Interface

Public Interface IBondProofResults
    ReadOnly Property BoundProofIsSuccess As Boolean
    ''' <summary>
    ''' BoundProofList is an IList, so callers can index it; each entry is one IBondProofValues set.
    ''' </summary>
    ReadOnly Property BoundProofList As IList(Of IBondProofValues)
End Interface

''' <summary>
''' Values of the bond proof along one girder; read by the printout and the tests.
''' </summary>
Public Interface IBondProofValues
    ''' <summary>
    ''' All members are typed quantities (Linear, Surface, Distributedload) rather than Doubles, so
    ''' each carries its quantity type.
    ''' </summary>
    ReadOnly Property lu As Linear
    ReadOnly Property b As Linear
    ReadOnly Property u As Linear
    ReadOnly Property uStart As Linear
    ReadOnly Property uEnd As Linear
    ReadOnly Property z As Linear
    ReadOnly Property req_Distance_ZT As Linear
    ReadOnly Property Au As Surface
    ReadOnly Property veda As Distributedload
    ReadOnly Property ved As Distributedload
    ReadOnly Property vede As Distributedload
    ReadOnly Property vrd_max As Distributedload
    ReadOnly Property vRd_c As Distributedload
    ReadOnly Property vRd_sy_HDB As Distributedload
    ReadOnly Property vRd_sy_MT As Distributedload
    ReadOnly Property vRd_sy_ZT As Distributedload
    ReadOnly Property vRd_sy_ZT_1m As Distributedload
    ReadOnly Property req_vRd_sy_ZT As Distributedload
    ReadOnly Property S_vRd As Distributedload
End Interface

Public Interface IBondProofValues_FatigueDesign
    ''' <summary>
    ''' utilisation_VRdimax is a plain Double, while the other two are distributed-load quantities.
    ''' </summary>
    ReadOnly Property utilisation_VRdimax As Double
    ReadOnly Property beta_x_Vedfat_Div_uz_Div_VRdimax As Distributedload
    ReadOnly Property k_Add_045_x_beta_x_minVedfat_Div_uz_Div_VRdimax As Distributedload
End Interface

Public Interface IOpeningResult
    ReadOnly Property dui As Double
    ReadOnly Property dua As Double
End Interface

''' <summary>
''' Same names as kx, ky, W1x and W1y of ILoadIncreaseEC2, but as plain Doubles with no unit
''' parameter.
''' </summary>
Public Interface IETALoadIncreaseResults
    ReadOnly Property kx As Double
    ReadOnly Property ky As Double
    ReadOnly Property W1x As Double
    ReadOnly Property W1y As Double
End Interface

Public Interface ISIA262ResultTable
End Interface

Public Interface IMultiPerimeterResultBase
End Interface
