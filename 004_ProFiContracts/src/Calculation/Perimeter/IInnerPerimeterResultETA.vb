Imports ProFi.Contracts.HDBS

Namespace Calculation.Perimeter

    ''' <summary>
    ''' Does not inherit IInnerPerimeterResultBase, so it cannot serve as IPerimeterResultBase's
    ''' inner type. It declares ACrit and the VRdc values itself.
    ''' </summary>
    Public Interface IInnerPerimeterResultETA(Of PerimeterTyp)

#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' A second perimeter type, kept separately from PerimeterType.
        ''' </summary>
        ReadOnly Property PerimeterType_Acrit() As PerimeterTyp


        ''' <summary>
        ''' Abmessungen von HDB
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property u0() As Double


        ReadOnly Property u1() As Double


        ''' <summary>
        ''' Uses the same names as IInnerPerimeterResultEC2, but neither interface inherits the
        ''' other.
        ''' </summary>
        ReadOnly Property ls_ACrit() As Double

        ReadOnly Property ucrit_ls_ACrit() As Double


        ''' <summary>
        ''' Vrd1_m2
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property vRdc1_m2() As Double


        ReadOnly Property vmin_m2() As Double


        ''' <summary>
        ''' Faktor vmin_m2 vorgenullt
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property vmin_Factor() As Double


        ''' <summary>
        ''' Vrdc hdb
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property VRdc() As Double


        ReadOnly Property VRdmax() As Double


        ReadOnly Property CRdc() As Double

        ReadOnly Property CRdc_VRdMax() As Double


        ''' <summary>
        ''' Same name as IInnerPerimeterResultBase.ACrit, but unrelated to it, since this interface
        ''' has no base.
        ''' </summary>
        ReadOnly Property ACrit() As Double

        ''' <summary>
        ''' VRdcAddDeltaVEd
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property VRdcAddDeltaVEd() As Double


        ReadOnly Property lcrit() As Double


#End Region

    End Interface

End Namespace
