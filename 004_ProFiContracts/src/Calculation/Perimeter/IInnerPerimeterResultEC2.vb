' EC2 inner perimeter: the shared base values plus a typed PerimeterType and three EC2-only Double
' values.
Imports ProFi.Contracts.HDBS

Namespace Calculation.Perimeter

    Public Interface IInnerPerimeterResultEC2(Of PerimeterTyp)
        Inherits IInnerPerimeterResultBase

#Region "Properties"

        ReadOnly Property PerimeterType As PerimeterTyp

        ReadOnly Property U0 As Double

        ReadOnly Property ls_ACrit As Double

        ReadOnly Property ucrit_ls_ACrit As Double

#End Region


    End Interface

End Namespace
