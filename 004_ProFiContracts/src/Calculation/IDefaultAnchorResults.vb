' Read-only anchor tally for a calculation result: one Integer count for each size suffix from 10
' to 25, plus the Double ha. The EC2, ETA, HDBDIN10451, SIA and SWE result contracts all inherit
' it.
Namespace Calculation

    Public Interface IDefaultAnchorResults


#Region "Properties"


        ReadOnly Property AnchorCount10() As Integer

        ReadOnly Property AnchorCount12() As Integer

        ReadOnly Property AnchorCount14() As Integer

        ReadOnly Property AnchorCount16() As Integer

        ReadOnly Property AnchorCount18() As Integer

        ReadOnly Property AnchorCount20() As Integer

        ReadOnly Property AnchorCount24() As Integer

        ReadOnly Property AnchorCount25() As Integer


        ''' <summary>
        ''' haMin
        ''' </summary>
        ReadOnly Property ha As Double


#End Region

    End Interface

End Namespace
