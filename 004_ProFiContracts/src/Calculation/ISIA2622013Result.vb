Imports ProFi.Contracts.Calculation.Perimeter

Namespace Calculation

    ''' <summary>
    ''' Does not inherit IPerimeterResultBase, because the SIA 262 2013 inner and outer results do
    ''' not inherit the base perimeter interfaces. InnerPerimeter, OuterPerimeter and PerimeterType
    ''' are therefore declared here directly. VEd, Kappa, BetaFactor, VRdSy, BetaRed and Nue come
    ''' from IDefaultResult and are not repeated. Implementers must also satisfy the anchor,
    ''' opening, error and steel shear head contracts.
    ''' </summary>
    Public Interface ISIA2622013Result(Of PerimeterTyp)
        Inherits IDefaultAnchorResults
        Inherits IDefaultResult
        Inherits IOpeningResult
        Inherits ICalculationErrorResult
        Inherits ISteelShearHeadResults


#Region "Eigenschaften"


        ''' <summary>
        ''' This inner result offers UCrit, PerimeterType and PerimeterLength only. It has none of
        ''' the VEdM, VRdCtM or VRdMaxM members found on IInnerPerimeterResultBase.
        ''' </summary>
        ReadOnly Property InnerPerimeter() As IInnerPerimeterResultSIA2622013(Of PerimeterTyp)

        ''' <summary>
        ''' The outer result carries its own PerimeterType besides the one declared on this result.
        ''' </summary>
        ReadOnly Property OuterPerimeter() As IOuterPerimeterResultSIA2622013(Of PerimeterTyp)


        ''' <summary>
        ''' Shares PerimeterTyp with InnerPerimeter and OuterPerimeter, so all three report values
        ''' of the same type.
        ''' </summary>
        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' Vrdc A B C der HDB berechnet nach DIN EN
        ''' </summary>
        ''' <value>Gridview mit 3 Einträgen Ucrit1, 4 oder 7.</value>
        ''' <remarks></remarks>
        ReadOnly Property VRdc() As Double()


        ReadOnly Property Vds() As Double


        ''' <summary>
        ''' Art der HDB
        ''' </summary>
        ''' <value>ComboBox</value>
        ''' <remarks></remarks>
        ReadOnly Property HDBArt() As EnumDictionary.HDBArt

        ''' <summary>
        ''' Stahldübelleistenbreite d
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property WidthSteelShearHead() As Boolean


        ''' <summary>
        ''' as 1 nachweis
        ''' </summary>
        ReadOnly Property AsNecessary() As Boolean


        ''' <summary>
        ''' RSx
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property RsX() As Double


        ''' <summary>
        ''' Direction counterpart of RsX. Both are single values, unlike the array members PsiX and
        ''' PsiY.
        ''' </summary>
        ReadOnly Property RsY() As Double


        ''' <summary>
        ''' Abstand
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property Bs() As Double


        ''' <summary>
        ''' The per-direction spacings bsx and bsy are held separately from the single value Bs.
        ''' </summary>
        ReadOnly Property bsx() As Double


        ReadOnly Property bsy() As Double


        ''' <summary>
        ''' Erf As
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property AsErf() As Double


        ''' <summary>
        ''' Fsd and FsdHdb are two separate values kept side by side.
        ''' </summary>
        ReadOnly Property Fsd() As Double


        ReadOnly Property FsdHdb() As Double

        ''' <summary>
        ''' cssh
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property CSSH() As Double

#End Region


#Region "Calculation tablesSIA"


#Region "Vorlast Methode"

        ''' <summary>
        ''' Mrd
        ''' </summary>
        ReadOnly Property L() As Double


        ''' <summary>
        ''' lu
        ''' </summary>
        ReadOnly Property Lu() As Double


        ''' <summary>
        ''' Vorlast nach Plattenformel
        ''' </summary>
        ReadOnly Property deltaVEdSlab() As Double


        ''' <summary>
        ''' VORLAST ETA TYP 4
        ''' </summary>
        ReadOnly Property deltaVEdSigma0_qD() As Double


        ''' <summary>
        ''' Vorlast nach Plattenformel
        ''' </summary>
        ReadOnly Property deltaVEdSlab_a() As Double


        ''' <summary>
        ''' VORLAST ETA TYP 4
        ''' </summary>
        ReadOnly Property deltaVEdSigma0_qD_a() As Double


        ''' <summary>
        ''' tau cd
        ''' </summary>
        ReadOnly Property TauCd() As Double


#End Region

        ''' <summary>
        ''' Formel Vrdmax
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property VRdc_max_Formula() As String


        ''' <summary>
        ''' Formel VRds
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property VRds_Formula() As String

#Region "Werte Plateversagen Innerer Umfang"

        ''' <summary>
        ''' uIntRes
        ''' </summary>
        ReadOnly Property Uintres() As Double


        ''' <summary>
        ''' VDRes
        ''' </summary>
        ReadOnly Property Vdres() As Double


        ''' <summary>
        ''' max vrdres
        ''' </summary>
        ReadOnly Property maxVRdres() As Double


        ''' <summary>
        ''' asres nötig
        ''' </summary>
        ReadOnly Property Asres() As Double


#End Region

        ''' <summary>
        ''' kBeta
        ''' </summary>
        ReadOnly Property kBeta() As Double


        ''' <summary>
        ''' Asres nötig
        ''' </summary>
        ReadOnly Property IsAsres_necessary() As Boolean


        ''' <summary>
        ''' DV
        ''' </summary>
        ReadOnly Property Dv() As Double


        ''' <summary>
        ''' Grundbruchversagen A-A Detailwerte
        ''' </summary>
        ReadOnly Property Vd_Minus_deltaVd() As Double

        ''' <summary>
        ''' The _a variant follows the same suffix as deltaVEdSlab_a and deltaVEdSigma0_qD_a.
        ''' </summary>
        ReadOnly Property Vd_Minus_deltaVd_a() As Double


#Region "Grundbruchversagen A-A Nachweisschnitte"

        ''' <summary>
        ''' Psi x
        ''' </summary>
        ReadOnly Property Psi_x() As Double

        ''' <summary>
        ''' Psi y
        ''' </summary>
        ReadOnly Property Psi_y() As Double


        ''' <summary>
        ''' Grundbruchversagen A-b Detailwerte
        ''' </summary>
        ReadOnly Property VRdc_Vd() As Double


#End Region

        ''' <summary>
        ''' ua erforderlich?
        ''' </summary>
        ReadOnly Property IsUaRequired() As Boolean


        ''' <summary>
        ''' Beginn Kraftübertragung Schublast  dynamische Beiwerte RED
        ''' </summary>
        ReadOnly Property IsReinforcementToEnsureTheDeformationCapacity() As Boolean

        ''' <summary>
        ''' Vorhandener Verdübelungsgrad liegt zwischen 30% Und 50%
        ''' </summary>
        ReadOnly Property IsReinforcementInsteadSecuring() As Boolean

        ''' <summary>
        ''' Vorlast mit VEd/2 aufgebracht Rechnung ohne Vorlast (delta Ved=0)
        ''' </summary>
        ReadOnly Property IsVdsLEVdDiv2() As Boolean


        ''' <summary>
        ''' Sigmasd
        ''' </summary>
        ReadOnly Property SigmaSd() As Double


        ''' <summary>
        ''' Mrd x der Haupttrichterbrüche
        ''' </summary>
        ReadOnly Property MRd_x() As Double

        ''' <summary>
        ''' Mrd y der Haupttrichterbrüche
        ''' </summary>
        ReadOnly Property MRd_y() As Double


        ''' <summary>
        ''' Psi xa b c
        ''' </summary>
        ReadOnly Property PsiX() As Double()

        ''' <summary>
        ''' The array type fixes no length. Check that PsiX and PsiY have equal lengths before
        ''' pairing their entries by index, and do the same for MSd, Kr and VRdc.
        ''' </summary>
        ReadOnly Property PsiY() As Double()


        ''' <summary>
        ''' Msd x
        ''' </summary>
        ReadOnly Property MSd_x() As Double()


        ''' <summary>
        ''' Msdy
        ''' </summary>
        ReadOnly Property MSd_y() As Double()


        ''' <summary>
        '''  Krx
        ''' </summary>
        ReadOnly Property Kr_x() As Double()


        ''' <summary>
        ''' kry
        ''' </summary>
        ReadOnly Property Kr_y() As Double()


        ''' <summary>
        ''' Minimal VRDC Achsparalellen Nachweise
        ''' </summary>
        ReadOnly Property VRdc_x() As Double()


        ''' <summary>
        ''' VRdcy
        ''' </summary>
        ReadOnly Property VRdc_y() As Double()

        ''' <summary>
        ''' Vrd c Mit Vred c
        ''' </summary>
        ReadOnly Property VRd_c() As Double()


#End Region

        ''' <summary>
        ''' Kr
        ''' </summary>
        ReadOnly Property kr_VRdc() As Double

        ''' <summary>
        ''' KR nach VRdmax
        ''' </summary>
        ReadOnly Property kr_VRd_max() As Double

        ''' <summary>
        ''' Kr
        ''' </summary>
        ReadOnly Property kr_VRdc_out() As Double


        ''' <summary>
        ''' Aa
        ''' </summary>
        ReadOnly Property dA() As Double


        ''' <summary>
        ''' Nur Steel an der Kraftübertragung beteiligt
        ''' </summary>
        ReadOnly Property IsOnlySteelContributing() As Boolean


        ''' <summary>
        ''' Dynamische Werte ergebnisse
        ''' </summary>
        ReadOnly Property IsDynamicDecisive() As Boolean

        ''' <summary>
        ''' Sits beside IsDynamicDecisive and IsDynamicsCalculated as an independent flag.
        ''' </summary>
        ReadOnly Property IsMinimumReinforcement() As Boolean

        ''' <summary>
        ''' KRTiteria DYN uCrit
        ''' </summary>
        ReadOnly Property DynUCritValue1() As Double


        ''' <summary>
        ''' Read-only here, while IHDBDIN10451Result declares the same dynamic values with setters.
        ''' </summary>
        ReadOnly Property DynUCritValue2() As Double


        ReadOnly Property DynUaValue1() As Double


        ReadOnly Property DynUaValue2() As Double


        ''' <summary>
        ''' Same name as in IETAResult and IHDBDIN10451Result, declared separately in each.
        ''' </summary>
        ReadOnly Property BetaDynRed() As Double

        ''' <summary>
        ''' VRd Sy Dynamisch
        ''' </summary>
        ReadOnly Property VRdsydyn() As Double

        ReadOnly Property maxVEddynBetaDynFactor() As Double

        ''' <summary>
        ''' Wurde der DynNach weiß getrennt berechnet
        ''' </summary>
        ReadOnly Property IsDynamicsCalculated() As Boolean


#Region "Eigenschaften btr faktoren dyn"


        ''' <summary>
        ''' lbarx
        ''' </summary>
        ReadOnly Property l_bar_x() As Double


        ''' <summary>
        ''' Direction counterpart of l_bar_x.
        ''' </summary>
        ReadOnly Property l_bar_y() As Double


        ''' <summary>
        ''' lbarx formel
        ''' </summary>
        ReadOnly Property l_bar_x_Formula() As String


        ''' <summary>
        ''' The formula string pairs with l_bar_y, as l_bar_x_Formula pairs with l_bar_x.
        ''' </summary>
        ReadOnly Property l_bar_y_Formula() As String


#End Region


#Region "Eigenschaften abhängig von Plattenstärke"

        ''' <summary>
        ''' The _Slablength values form a separate set from l_bar_x and l_bar_y, each with its own
        ''' formula string.
        ''' </summary>
        ReadOnly Property l_bar_x_Slablength() As Double

        ReadOnly Property l_bar_y_Slablength() As Double


        ''' <summary>
        ''' lbarx formel
        ''' </summary>
        ReadOnly Property l_bar_x_Slablength_Formula() As String

        ''' <summary>
        ''' Pairs with l_bar_y_Slablength.
        ''' </summary>
        ReadOnly Property l_bar_y_Slablength_Formula() As String


#End Region


    End Interface


End Namespace
