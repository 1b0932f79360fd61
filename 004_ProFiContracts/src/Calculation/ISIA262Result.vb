Imports ProFi.Contracts.Calculation.Perimeter
Imports ProFi.Contracts.HDBS

Namespace Calculation


    ''' <summary>
    ''' Five type parameters; only the inner and outer result types are constrained. VrdLimitTyp and
    ''' UTypSIA are free and surface only through VrdMaxLimitType and UTypeSIA. This result does not
    ''' inherit IDefaultResult, so Nue and VRdMaxHDB are declared here.
    ''' </summary>
    Public Interface ISIA262Result(Of PerimeterTyp, VrdLimitTyp, UTypSIA, InnerPerimeterResult As IInnerPerimeterResultSIA262(Of PerimeterTyp), OuterPerimeterResult As IOuterPerimeterResultSIA262(Of PerimeterTyp))
        Inherits IDefaultTypeResult
        Inherits IDefaultAnchorResults
        Inherits ISIA262ResultTable
        Inherits ISteelShearHeadResults
        Inherits ICalculationErrorResult
        Inherits IOpeningResult


#Region "Eigenschaften"


        ''' <summary>
        ''' Constrained to the SIA 262 inner and outer interfaces, neither of which inherits a
        ''' perimeter base.
        ''' </summary>
        ReadOnly Property InnerPerimeter() As InnerPerimeterResult
        ReadOnly Property OuterPerimeter() As OuterPerimeterResult


        ''' <summary>
        ''' PerimeterType
        ''' </summary>
        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' Vrdeff Davon die Hälfte StSch
        ''' </summary>
        ReadOnly Property VRdeff() As Double


        ''' <summary>
        ''' Vrd max der HDB SWE und BSE
        ''' </summary>
        ReadOnly Property VRdMaxHDB() As Double


        ''' <summary>
        ''' a
        ''' </summary>
        ReadOnly Property VRda() As Double


        ''' <summary>
        ''' ISIA2622013Result declares a member of the same name separately.
        ''' </summary>
        ReadOnly Property AsNecessary() As Boolean

        ''' <summary>
        ''' VdKe
        ''' </summary>
        ReadOnly Property VdKeU() As Double


        ''' <summary>
        ''' vdke
        ''' </summary>
        ReadOnly Property VdKe() As Double


        ''' <summary>
        ''' Breite L SH
        ''' </summary>
        ReadOnly Property WidthSteelShearHead() As Boolean


        ''' <summary>
        ''' cssh
        ''' </summary>
        ReadOnly Property CSSH() As Double

        ''' <summary>
        ''' Maßgebender Bereichslänge lw DM
        ''' </summary>
        ReadOnly Property Dm() As Double


        ''' <summary>
        ''' Vrd Max berechnet nach C Rd max
        ''' </summary>
        ReadOnly Property VrdMaxLimitType() As VrdLimitTyp


        ''' <summary>
        ''' sIGMA O
        ''' </summary>
        ReadOnly Property SIGMA_0() As Double


        ''' <summary>
        ''' Ue2 haupttyp UA Diagramm
        ''' </summary>
        ReadOnly Property UTypeSIA() As UTypSIA


        ReadOnly Property Nue() As Double


#End Region


#Region "Vorlastmethode Tabellen"

        ''' <summary>
        ''' Mrd
        ''' </summary>
        ReadOnly Property L() As Double


        ''' <summary>
        ''' lu
        ''' </summary>
        ReadOnly Property Lu() As Double


        ''' <summary>
        ''' Asno
        ''' </summary>
        ReadOnly Property AsEmergency() As Double


        ''' <summary>
        ''' kc für zugkraft in c
        ''' </summary>
        ReadOnly Property Kc4218() As Boolean


        ''' <summary>
        ''' Örtliche Überschreitung der Pressung
        ''' </summary>
        ReadOnly Property IsLocalPressureExceeded() As Boolean


        ''' <summary>
        ''' tau cd
        ''' </summary>
        ReadOnly Property TauCd() As Double


        ''' <summary>
        ''' Fsd Stauchung Stahlstörstelle
        ''' </summary>
        ReadOnly Property Fsd() As Double


        ''' <summary>
        ''' VRdsy
        ''' </summary>
        ReadOnly Property Vrdsy() As Double


#End Region


#Region "Eigenschaften biegebemessung Befestigungsmittel"

        ''' <summary>
        ''' M0d x
        ''' </summary>
        ReadOnly Property M0d_x() As Double()


        ''' <summary>
        ''' x and y arrays are separate, and the type fixes no length. Check lengths before pairing
        ''' entries by index.
        ''' </summary>
        ReadOnly Property M0d_y() As Double()


        ''' <summary>
        ''' MRd der HDB bei mehreren Leisten 
        ''' </summary>
        ReadOnly Property MRd_x() As Double()

        ''' <summary>
        ''' Direction counterpart of MRd_x; ISIA2622013Result has single-valued MRd_x and MRd_y
        ''' instead.
        ''' </summary>
        ReadOnly Property MRd_y() As Double()


        ''' <summary>
        ''' Ry nach beiden richtungen
        ''' </summary>
        ReadOnly Property Ry_x() As Double()

        ''' <summary>
        ''' Direction counterpart of Ry_x.
        ''' </summary>
        ReadOnly Property Ry_y() As Double()


        ''' <summary>
        '''  kr
        ''' </summary>
        ReadOnly Property Kr() As Double()


        ''' <summary>
        ''' alle Vrd nach beiden Richtungen
        ''' </summary>
        ReadOnly Property VRd_x() As Double()

        ''' <summary>
        ''' Direction counterpart of VRd_x.
        ''' </summary>
        ReadOnly Property VRd_y() As Double()


#End Region

        ''' <summary>
        ''' Art der HDB
        ''' </summary>
        ReadOnly Property HDBArt() As EnumDictionary.HDBArt


        ''' <summary>
        ''' Delta VEd
        ''' </summary>
        ReadOnly Property deltaVEdSlab() As Double

        ''' <summary>
        ''' Declared beside deltaVEdSlab. ISIA2622013Result additionally carries _a variants of
        ''' both.
        ''' </summary>
        ReadOnly Property deltaVEdSigma0_qD() As Double


    End Interface

End Namespace
