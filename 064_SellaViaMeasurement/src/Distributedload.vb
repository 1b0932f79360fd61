''' <summary>
''' A load per area or a stress; base unit N/m², default unit N/mm².
''' </summary>
<Serializable>
Public Class Distributedload
    Inherits MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload))

    Public Shared ReadOnly N_mm2 As New MeasurementUnit(Of Distributedload)("N/mm²", "newton per square millimetre", 1000000)
    Public Shared ReadOnly MPa As New MeasurementUnit(Of Distributedload)("MPa", "megapascal", 1000000)
    Public Shared ReadOnly MN_m2 As New MeasurementUnit(Of Distributedload)("MN/m²", "meganewton per square metre", 1000000)
    Public Shared ReadOnly kN_m2 As New MeasurementUnit(Of Distributedload)("kN/m²", "kilonewton per square metre", 1000)

End Class
