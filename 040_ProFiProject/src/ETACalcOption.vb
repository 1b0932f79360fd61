''' <summary>
''' Option registered for the ETA codes. It reuses EC2CalcOption unchanged.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "ETA, ETAD, ETANOR, ETAA, ETASWE")> Public Class ETACalcOption
    Inherits EC2CalcOption

    Public Sub New()
        MyBase.New()
    End Sub

End Class
