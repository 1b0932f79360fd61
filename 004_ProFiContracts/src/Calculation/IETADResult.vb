' Pairs a static and a seismic IETAResult, both with the same generic types, under one calculation
' result.
Imports ProFi.Contracts.HDBS

Namespace Calculation

    Public Interface IETADResult(Of PerimeterTyp, BaseDynType)
        Inherits ICalculationResult
        Inherits IBondProofResults


#Region "Eigenschaften"


        ReadOnly Property StaticResults() As IETAResult(Of PerimeterTyp, BaseDynType)

        ReadOnly Property SeismicResults() As IETAResult(Of PerimeterTyp, BaseDynType)


#End Region

    End Interface

End Namespace
