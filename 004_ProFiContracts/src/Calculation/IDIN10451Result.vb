' Read-only result contract for a DIN10451 calculation, generic over the perimeter type so each
' implementer chooses its own perimeter type. It combines an indexed list of
' IMultiPerimeterResultDIN10451 entries with reinforcement ratio, bond proof and error results,
' and adds the critical-perimeter values declared here. The inner, outer and overall perimeter
' types all use the same generic parameter. The ExpandableObjectConverter attribute lets a
' property grid unfold the object into its members.
Imports System.ComponentModel
Imports ProFi.Contracts.Calculation.Perimeter

Namespace Calculation

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IDIN10451Result(Of PerimeterTyp)
        Inherits IMultiPerimeterResultListBase(Of IMultiPerimeterResultDIN10451)
        Inherits IReinforcementRatioResult
        Inherits IBondProofResults
        Inherits ICalculationErrorResult


#Region "Eigenschaften"

        ReadOnly Property LoadIncreaseResults() As IDIN10451LoadIncreaseResults

        ReadOnly Property UCrit() As Double

        ReadOnly Property VEdCritM() As Double

        ReadOnly Property VRdCtCrit() As Double

        ReadOnly Property VRdCt() As Double

        ReadOnly Property VRdMax() As Double

        ReadOnly Property VRdMaxCrit() As Double

        ReadOnly Property Kappa() As Double

        ReadOnly Property IsLEFVisible() As Boolean

        ReadOnly Property BetaFactor() As Double

        ReadOnly Property InnerPerimeterType() As PerimeterTyp

        ReadOnly Property OuterPerimeterType() As PerimeterTyp

        ReadOnly Property PerimeterType() As PerimeterTyp

        ReadOnly Property IsReinforcementRequired() As Boolean

        ReadOnly Property IsDIN10529() As Boolean

#End Region

    End Interface

End Namespace
