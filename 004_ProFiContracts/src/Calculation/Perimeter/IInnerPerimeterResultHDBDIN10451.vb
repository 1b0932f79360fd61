' HDBDIN10451 inner perimeter: the base values plus a typed PerimeterType.
Namespace Calculation.Perimeter

    Public Interface IInnerPerimeterResultHDBDIN10451(Of PerimeterTyp)
        Inherits IInnerPerimeterResultBase

#Region "Properties"

        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

    End Interface

End Namespace
