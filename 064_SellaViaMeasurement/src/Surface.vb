''' <summary>
''' An area; base unit m², default unit mm².
''' </summary>
<Serializable>
Public Class Surface
    Inherits MeasurementBase(Of Surface, MeasurementUnit(Of Surface))

    Public Shared ReadOnly mm2 As New MeasurementUnit(Of Surface)("mm²", "square millimetre", 1, 1000000)
    Public Shared ReadOnly cm2 As New MeasurementUnit(Of Surface)("cm²", "square centimetre", 1, 10000)
    Public Shared ReadOnly m2 As New MeasurementUnit(Of Surface)("m²", "square metre", 1)

End Class
