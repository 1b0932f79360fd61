' HDBDIN10451 outer perimeter: the base outer values plus a typed PerimeterType. This satisfies
' the outer constraint of IPerimeterResultBase.
Namespace Calculation.Perimeter

    Public Interface IOuterPerimeterResultHDBDIN10451(Of PerimeterTyp)
        Inherits IOuterPerimeterResultBase

#Region "Properties"


#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region


#End Region

    End Interface

End Namespace
