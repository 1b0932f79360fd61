Namespace Calculation.Perimeter

    ''' <summary>
    ''' Declares the same LsReq, LsAvailable, UReq and UAvailable as IOuterPerimeterResultBase
    ''' without inheriting it, so it cannot stand in for that base.
    ''' </summary>
    Public Interface IOuterPerimeterResultSIA262(Of PerimeterTyp)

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


#End Region

    End Interface

End Namespace
