Imports ProFi.Contracts.Calculation.Perimeter

Namespace Calculation


    ''' <summary>
    ''' IDefaultResult, ISWEResult and ISIA262Result inherit this. TypeIn and TypeOut are free
    ''' strings, not enums, so nothing restricts their values at compile time.
    ''' </summary>
    Public Interface IDefaultTypeResult

        ''' <summary>
        ''' Einflussseite gegenüber dem Rand
        ''' </summary>
        ReadOnly Property TypeIn() As String


        ''' <summary>
        ''' Einflussseite gegenüber dem Querschnittswechsel
        ''' </summary>
        ReadOnly Property TypeOut() As String


        ''' <summary>
        ''' MassInnen
        ''' </summary>
        ReadOnly Property ElementMarginInside() As Double


        ''' <summary>
        ''' MassAussen
        ''' </summary>
        ReadOnly Property ElementMarginOutside() As Double

    End Interface


    ''' <summary>
    ''' The EC2, HDB DIN 10451, SIA 262 2013 and ETA results inherit this, so every one of their
    ''' implementations must provide a member added here. ISWEResult declares its own VEd, Kappa,
    ''' BetaFactor and similar members, so it cannot be reached through an IDefaultResult reference.
    ''' </summary>
    Public Interface IDefaultResult
        Inherits IDefaultTypeResult
        Inherits IReinforcementRatioResult

        ''' <summary>
        ''' Befestigungen inerhalt 3, 3d
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property IsInternColumn() As Boolean


        ''' <summary>
        ''' Schubbewehrung erforderlich
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property IsReinforcementRequired() As Boolean


        ''' <summary>
        ''' Betafaktor
        ''' </summary>
        ReadOnly Property BetaFactor() As Double


        ''' <summary>
        ''' Κ <= 0,3
        ''' </summary>
        ReadOnly Property Kappa() As Double


        ''' <summary>
        ''' VEDa nach DIN EN
        ''' </summary>
        ReadOnly Property VEd() As Double


        ''' <summary>
        ''' VEddynmitBeta
        ''' </summary>
        ReadOnly Property VEdBetaFactor() As Double


        ''' <summary>
        ''' Vrdmax hdb
        ''' </summary>
        ReadOnly Property VRdMaxHDB() As Double


        ''' <summary>
        '''  Vrdct rechnerischvergleichbar HDB
        ''' </summary>
        ReadOnly Property VRdCt() As Double


        ''' <summary>
        ''' Betared
        ''' </summary>
        ReadOnly Property BetaRed() As Double


        ''' <summary>
        ''' VRdctA hdb
        ''' </summary>
        ReadOnly Property VRdCtAHDB() As Double


        ''' <summary>
        ''' VRdsy
        ''' </summary>
        ReadOnly Property VRdSy() As Double


        ''' <summary>
        ''' Nue
        ''' </summary>
        ReadOnly Property Nue() As Double

    End Interface

End Namespace
