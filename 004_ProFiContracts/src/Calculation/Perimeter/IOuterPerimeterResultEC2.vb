' EC2 outer perimeter: the shared outer base values plus a typed PerimeterType. The ETA outer
' perimeter builds on this interface.
Namespace Calculation.Perimeter

    Public Interface IOuterPerimeterResultEC2(Of PerimeterTyp)
        Inherits IOuterPerimeterResultBase


#Region "Properties"


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

    End Interface

End Namespace
