Namespace Calculation

    ''' <summary>
    ''' Inherited by IHDBDIN10451Result. The ls value is a plain Double and carries no measurement
    ''' unit.
    ''' </summary>
    Public Interface IDefaultStudRailResults


#Region "Results"


        ''' <summary>
        ''' Einbindetiefe zu hoch
        ''' </summary>
        ReadOnly Property ls() As Double


#End Region


    End Interface

End Namespace
