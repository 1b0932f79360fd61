''' <summary>
''' Calculation option registered under "CZ". It reuses HbdDAU_CalcOption's perimeter choices
''' unchanged.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "CZ")> Public Class CZCalcOption
    Inherits HbdDAU_CalcOption

    Public Sub New()
        MyBase.New()
    End Sub

End Class
