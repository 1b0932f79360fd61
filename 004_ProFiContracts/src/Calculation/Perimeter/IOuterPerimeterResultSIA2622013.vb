Namespace Calculation.Perimeter

    ''' <summary>
    ''' Adds PerimeterLength, DvOut and the required and provided ke values to the members of the
    ''' SIA 262 outer result. Neither interface inherits the other, so one cannot be passed where
    ''' the other is expected.
    ''' </summary>
    Public Interface IOuterPerimeterResultSIA2622013(Of PerimeterTyp)

#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

#Region "Properties"


        ''' <summary>
        ''' LausenReq
        ''' </summary>
        ReadOnly Property LsReq() As Double

        ''' <summary>
        ''' Vorhandene Einbindung
        ''' </summary>
        ReadOnly Property LsAvailable() As Double


        ''' <summary>
        ''' UReq
        ''' </summary>
        ReadOnly Property UReq() As Double


        ''' <summary>
        ''' Vorhandener weitere umfang
        ''' </summary>
        ReadOnly Property UAvailable() As Double


        ''' <summary>
        ''' Vorhandener weitere umfang
        ''' </summary>
        ReadOnly Property PerimeterLength() As Double


        ''' <summary>
        ''' Dv außen
        ''' </summary>
        ReadOnly Property DvOut() As Double


        ''' <summary>
        ''' ke required
        ''' </summary>
        ReadOnly Property ke_req() As Double


        ''' <summary>
        ''' ke provided 
        ''' </summary>
        ReadOnly Property ke_prov() As Double


#End Region

    End Interface

End Namespace
