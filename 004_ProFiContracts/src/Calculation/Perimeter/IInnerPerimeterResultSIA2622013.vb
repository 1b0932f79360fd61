Namespace Calculation.Perimeter

    ''' <summary>
    ''' Has no base interface. It adds PerimeterLength, which IInnerPerimeterResultSIA262 does not
    ''' have.
    ''' </summary>
    Public Interface IInnerPerimeterResultSIA2622013(Of PerimeterTyp)

#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property UCrit() As Double


        ''' <summary>
        ''' Auszugebender peremeter Typ
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


        ''' <summary>
        ''' Umfang der fußzone
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterLength() As Double


#End Region

    End Interface

End Namespace
