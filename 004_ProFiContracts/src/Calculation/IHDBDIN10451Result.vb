' HDBDIN10451 result contract, generic over the perimeter type and the BaseDyn type. It binds
' IPerimeterResultBase to the HDBDIN10451 inner and outer perimeter interfaces. It gathers anchor,
' default, opening, stud-rail, bond proof and error results. Unlike the other result contracts in
' this set, several members here have setters, so consumers can write those values as well as read
' them.
Imports ProFi.Contracts.Calculation.Perimeter
Imports ProFi.Contracts.HDBS

Namespace Calculation

    Public Interface IHDBDIN10451Result(Of PerimeterTyp, BaseDynType)
        Inherits IPerimeterResultBase(Of PerimeterTyp, IInnerPerimeterResultHDBDIN10451(Of PerimeterTyp), IOuterPerimeterResultHDBDIN10451(Of PerimeterTyp))
        Inherits IDefaultAnchorResults
        Inherits IDefaultResult
        Inherits IReinforcementRatioResult
        Inherits IOpeningResult
        Inherits IDefaultStudRailResults
        Inherits IBondProofResults
        Inherits ICalculationErrorResult


#Region "Eigenschaften"

        ReadOnly Property LoadIncreaseResults() As IHDBDIN10451LoadIncreaseResults

        ''' <summary>
        ''' IsLEFVisible and IsDIN10529 are read-write here but read-only on IDIN10451Result. An
        ''' implementer of both must therefore expose setters only through this interface.
        ''' </summary>
        Property IsLEFVisible() As Boolean

        Property IsDIN10529() As Boolean

        Property IsConstructiveDIN4149() As Boolean

        ReadOnly Property IsDynConstructiveHDB() As Boolean

        ''' <summary>
        ''' konstruktiv DIN4149
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property minRohDIN4149() As Double

        ''' <summary>
        ''' vorhandene Biegezugbewehrung
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property vorhRohDIN4149() As Double

        ''' <summary>
        ''' PreFactorVRdmax, the Dyn pairs, Ka, BaseDyn, BetaDynRed and UaHDB are all settable.
        ''' VRdsydyn and maxVEddynBetaDynFactor stay read-only.
        ''' </summary>
        Property PreFactorVRdmax() As Double

        ''' <summary>
        ''' KRTiteria DYN uCrit
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property DynUCritValue1() As Double

        Property DynUCritValue2() As Double

        ''' <summary>
        ''' Kaksymm
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property Ka() As Double

        Property DynUaValue1() As Double

        Property DynUaValue2() As Double


        Property BaseDyn() As BaseDynType

        Property BetaDynRed() As Double

        Property UaHDB() As Double

        ReadOnly Property VRdsydyn() As Double

        ReadOnly Property maxVEddynBetaDynFactor() As Double


#End Region

    End Interface

End Namespace
