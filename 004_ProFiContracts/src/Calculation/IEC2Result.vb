' EC2 result contract that binds IPerimeterResultBase to the EC2 inner and outer perimeter
' interfaces, so InnerPerimeter and OuterPerimeter are returned typed. It also brings in anchor,
' default, opening, error and bond proof results, and adds the EC2-specific values below.
Imports ProFi.Contracts.Calculation.Perimeter

Namespace Calculation

    Public Interface IEC2Result(Of PerimeterTyp)
        Inherits IPerimeterResultBase(Of PerimeterTyp, IInnerPerimeterResultEC2(Of PerimeterTyp), IOuterPerimeterResultEC2(Of PerimeterTyp))
        Inherits IDefaultAnchorResults
        Inherits IDefaultResult
        Inherits IOpeningResult
        Inherits ICalculationErrorResult
        Inherits IBondProofResults


#Region "Eigenschaften"

        ReadOnly Property LoadIncreaseResults() As IEC2LoadIncreaseResults

        ReadOnly Property IsLEFVisible() As Boolean

        ReadOnly Property VRdC11() As Double

        ReadOnly Property VEdBetaFactorA0() As Double

        ReadOnly Property VEd_BetaFak_VRdsy() As Double

        ReadOnly Property VRdMaxPreFactor() As Double

        ReadOnly Property A0() As Double

#End Region

    End Interface

End Namespace
