Imports ProFi.Contracts.Calculation.Perimeter

Namespace Calculation

    ''' <summary>
    ''' The inner and outer type parameters are constrained to the SWE perimeter interfaces. This
    ''' result inherits IDefaultTypeResult but not IDefaultResult, so VEd, Kappa, BetaFactor,
    ''' BetaRed, VRdSy and IsReinforcementRequired are declared here. None of them is reachable
    ''' through an IDefaultResult reference.
    ''' </summary>
    Public Interface ISWEResult(Of PerimeterTyp, InnerPerimeterResult As IInnerPerimeterResultSWE(Of PerimeterTyp), OuterPerimeterResult As IOuterPerimeterResultSWE(Of PerimeterTyp))
        Inherits IDefaultAnchorResults
        Inherits IDefaultTypeResult
        Inherits IOpeningResult
        Inherits ICalculationErrorResult


#Region "Eigenschaften"


        ''' <summary>
        ''' Typed by the generic parameters, so callers get the concrete SWE perimeter types without
        ''' casting.
        ''' </summary>
        ReadOnly Property InnerPerimeter() As InnerPerimeterResult

        ReadOnly Property OuterPerimeter() As OuterPerimeterResult


        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' A separate load-increase type from the EC2, ETA and DIN variants.
        ''' </summary>
        ReadOnly Property LoadIncreaseResults() As ISWELoadIncreaseResults


        ''' <summary>
        ''' vrdc mit brandhebeleiste
        ''' </summary>
        ReadOnly Property VRdBHB() As Double


        ''' <summary>
        ''' Vrd max der HDB SWE und BSE
        ''' </summary>
        ReadOnly Property VRdMaxHDB() As Double


        ''' <summary>
        ''' Liegt die Befestigungsmittel innerhalb der Stütze (SWE, keine Eingabe, nur Berechnung)
        ''' </summary>
        ReadOnly Property IsInternColumn() As Boolean

        ''' <summary>
        ''' Ist Schubbewehrung erforderlich
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property IsReinforcementRequired() As Boolean

        ''' <summary>
        ''' VEddynmitBeta
        ''' </summary>
        ReadOnly Property VEd() As Double


        ''' <summary>
        ''' VEddynmitBeta
        ''' </summary>
        ReadOnly Property VEdBetaFactor() As Double

        ''' <summary>
        ''' Betared
        ''' </summary>
        ReadOnly Property BetaRed() As Double


        ''' <summary>
        ''' Betafaktor
        ''' </summary>
        ReadOnly Property BetaFactor() As Double

        ''' <summary>
        ''' rho des Querschnitts, Querkraft resultierend
        ''' </summary>
        ReadOnly Property Rho() As Double


        ''' <summary>
        ''' max Rho
        ''' </summary>
        ReadOnly Property MaxRho() As Double


        ''' <summary>
        ''' Kappa
        ''' </summary>
        ReadOnly Property Kappa() As Double

        ''' <summary>
        ''' Kasym
        ''' </summary>
        ReadOnly Property Kappa_a() As Double

        ''' <summary>
        ''' VreDCta
        ''' </summary>
        ReadOnly Property VRdCtAHDB() As Double

        ''' <summary>
        ''' VrdSY
        ''' </summary>
        ReadOnly Property VRdSy() As Double

        ''' <summary>
        ''' Fsw
        ''' </summary>
        ReadOnly Property Fsw() As Double

        ''' <summary>
        ''' anzahl anker in bereich c
        ''' </summary>
        ReadOnly Property CountAnchorInZoneC() As Integer


#End Region


    End Interface

End Namespace
