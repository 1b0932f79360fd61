''' <summary>
''' Option registered under "HUN". It reuses HbdDAU_CalcOption unchanged.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "HUN")> Public Class HCalcOption
    Inherits HbdDAU_CalcOption

    Public Sub New()
        MyBase.New()
    End Sub
End Class
