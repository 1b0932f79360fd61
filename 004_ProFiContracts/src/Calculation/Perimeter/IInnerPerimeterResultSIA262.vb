' SIA262 inner perimeter with UCrit and PerimeterType. It does not inherit
' IInnerPerimeterResultBase.
Namespace Calculation.Perimeter

    Public Interface IInnerPerimeterResultSIA262(Of PerimeterTyp)


#Region "Properties"


        ReadOnly Property UCrit() As Double

        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

    End Interface

End Namespace
