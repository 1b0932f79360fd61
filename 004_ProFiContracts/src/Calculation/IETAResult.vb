' Result contract for an ETA calculation, generic over the perimeter type and over the type that
' BaseDyn returns. Unlike the EC2 and HDBDIN10451 results, it does not inherit
' IPerimeterResultBase. IInnerPerimeterResultETA does not derive from IInnerPerimeterResultBase,
' so it could not meet that interface's constraint. Instead, this contract declares its own
' InnerPerimeter and OuterPerimeter with the ETA perimeter interfaces. Both the static half and
' the seismic half of IETADResult have this type.
Imports ProFi.Contracts.Calculation.Perimeter
Imports ProFi.Contracts.HDBS

Namespace Calculation


    Public Interface IETAResult(Of PerimeterTyp, BaseDynType)
        Inherits IDefaultAnchorResults
        Inherits IDefaultResult
        Inherits IOpeningResult
        Inherits ICalculationErrorResult
        Inherits IBondProofResults


#Region "Eigenschaften"


        ReadOnly Property InnerPerimeter() As IInnerPerimeterResultETA(Of PerimeterTyp)

        ReadOnly Property OuterPerimeter() As IOuterPerimeterResultETA(Of PerimeterTyp)


        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' Ergebnisse des Dialoges
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property VEd_BetaFak_VRdsy() As Double


        ReadOnly Property LoadIncreaseResults() As IETALoadIncreaseResults

        ''' <summary>
        ''' Ist Ua erforderlich
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property IsUaRequired() As Boolean

        ReadOnly Property VRdSyAddDeltaVEd() As Double

        ReadOnly Property VEdDivAF() As Double


        ''' <summary>
        ''' d krit FUßproblematik
        ''' </summary>
        ReadOnly Property d_crit() As Double

        ''' <summary>
        ''' ACrit
        ''' </summary>
        ReadOnly Property u0_VRdmax() As Double


        ReadOnly Property VRdmax_u0() As Double


        ''' <summary>
        ''' formel vrdmaxu0
        ''' </summary>
        ReadOnly Property VRdmax_u0_Formula() As String

#End Region


#Region "Calculation tables"


        ReadOnly Property ShearSlenderness() As Double

        ReadOnly Property l_bar_x() As Double

        ReadOnly Property l_bar_y() As Double


        ''' <summary>
        ''' These formula strings pair by name with the l_bar_x and l_bar_y values above.
        ''' </summary>
        ReadOnly Property l_bar_x_Formula() As String

        ReadOnly Property l_bar_y_Formula() As String


        ReadOnly Property minRohDIN4149() As Double

        ReadOnly Property vorhRohDIN4149() As Double

#End Region


#Region "Eigenschaften für DYN"

        ''' <summary>
        ''' The Dyn values come in numbered pairs: 1 and 2 for uCrit, then 1 and 2 for Ua.
        ''' </summary>
        ReadOnly Property DynUCritValue1() As Double

        ReadOnly Property DynUCritValue2() As Double


        ReadOnly Property DynUaValue1() As Double

        ReadOnly Property DynUaValue2() As Double

#End Region


#Region "Eigenschaften für dyn beiwerte"

        ''' <summary>
        ''' Typed by the second generic parameter, so the implementer decides what a BaseDyn value
        ''' is.
        ''' </summary>
        ReadOnly Property BaseDyn() As BaseDynType

        ReadOnly Property BetaDynRed() As Double


        ReadOnly Property VRdsydyn() As Double

        ReadOnly Property maxVEddynBetaDynFactor() As Double

        ReadOnly Property l_bar_x_Slablength() As Double

        ReadOnly Property l_bar_y_Slablength() As Double


        ''' <summary>
        ''' These are the text companions of the two slab-length values just above, matched by name.
        ''' </summary>
        ReadOnly Property l_bar_x_Slablength_Formula() As String

        ReadOnly Property l_bar_y_Slablength_Formula() As String


#End Region


        ''' <summary>
        ''' Wurde die DYN berechnet
        ''' </summary>
        ReadOnly Property IsDynamicsCalculated() As Boolean


        ''' <summary>
        ''' Unlike the perimeter members, this uses the non-generic EDecisiveCalculation enum.
        ''' </summary>
        ReadOnly Property DecisiveReinforcement() As EDecisiveCalculation


    End Interface


End Namespace
