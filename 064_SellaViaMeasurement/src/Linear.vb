''' <summary>
''' A length; base unit m, default unit mm.
''' </summary>
<Serializable>
Public Class Linear
    Inherits MeasurementBase(Of Linear, MeasurementUnit(Of Linear))

    Public Shared ReadOnly mm As New MeasurementUnit(Of Linear)("mm", "millimetre", 1, 1000)
    Public Shared ReadOnly cm As New MeasurementUnit(Of Linear)("cm", "centimetre", 1, 100)
    Public Shared ReadOnly m As New MeasurementUnit(Of Linear)("m", "metre", 1)

End Class
