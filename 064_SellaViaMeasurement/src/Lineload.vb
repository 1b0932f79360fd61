''' <summary>
''' A load per length; base unit N/m, default unit kN/m.
''' </summary>
<Serializable>
Public Class Lineload
    Inherits MeasurementBase(Of Lineload, MeasurementUnit(Of Lineload))

    Public Shared ReadOnly kN_m As New MeasurementUnit(Of Lineload)("kN/m", "kilonewton per metre", 1000)
    Public Shared ReadOnly N_m As New MeasurementUnit(Of Lineload)("N/m", "newton per metre", 1)
    Public Shared ReadOnly MN_m As New MeasurementUnit(Of Lineload)("MN/m", "meganewton per metre", 1000000)
    Public Shared ReadOnly N_mm As New MeasurementUnit(Of Lineload)("N/mm", "newton per millimetre", 1000)

End Class
