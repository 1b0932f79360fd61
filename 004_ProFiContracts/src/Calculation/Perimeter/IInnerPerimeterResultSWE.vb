Namespace Calculation.Perimeter

    ''' <summary>
    ''' Standalone interface. ISWEResult constrains its inner type to it, so members added here are
    ''' visible through that result without casting.
    ''' </summary>
    Public Interface IInnerPerimeterResultSWE(Of PerimeterTyp)

#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property UCrit() As Double


        ''' <summary>
        ''' Durchmesser HDB
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property DIdBHB() As Double


        ''' <summary>
        ''' Umfang HDB
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property UBHB() As Double


        ''' <summary>
        ''' FV1Id 
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property FV1Id() As Double


        ''' <summary>
        ''' FV1 Phi
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property FV1() As Double


        ''' <summary>
        ''' ls
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp

#End Region

    End Interface

End Namespace
