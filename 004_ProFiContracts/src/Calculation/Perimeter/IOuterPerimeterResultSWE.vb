Namespace Calculation.Perimeter

    ''' <summary>
    ''' Has the same four length and perimeter members as IOuterPerimeterResultBase without
    ''' inheriting it, and adds FV1A and PerimeterType.
    ''' </summary>
    Public Interface IOuterPerimeterResultSWE(Of PerimeterTyp)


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
        ''' FV1a
        ''' </summary>
        ReadOnly Property FV1A() As Double


        ''' <summary>
        ''' ls
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

    End Interface

End Namespace
