Imports ProFi.Contracts.HDBS

Namespace Calculation.Perimeter

    ''' <summary>
    ''' Inherits the EC2 outer result and, through it, IOuterPerimeterResultBase.
    ''' </summary>
    Public Interface IOuterPerimeterResultETA(Of PerimeterTyp)
        Inherits IOuterPerimeterResultEC2(Of PerimeterTyp)


#Region "Properties"


        ''' <summary>
        ''' A second perimeter type, separate from the inherited PerimeterType.
        ''' </summary>
        ReadOnly Property PerimeterType_Acrit() As PerimeterTyp


        ''' <summary>
        ''' Probleme bei maßgebender Fußzone
        ''' </summary>
        ReadOnly Property CRdc_a() As Double


        ''' <summary>
        '''  vrd1_m2 in A
        ''' </summary>
        ReadOnly Property vRdc_a_m2() As Double


        ReadOnly Property vmin_a_m2() As Double


        ''' <summary>
        ''' VRdc in A
        ''' </summary>
        ReadOnly Property VRdc_a() As Double


        ReadOnly Property Acrit_lsw() As Double

        ''' <summary>
        ''' VRdc + delta VEd
        ''' </summary>
        ReadOnly Property VRdc_aAddDeltaVEd() As Double


        ReadOnly Property lout() As Double


#End Region


    End Interface

End Namespace
