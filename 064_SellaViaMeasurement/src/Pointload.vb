''' <summary>
''' A force; base unit N, default unit N.
''' </summary>
<Serializable>
Public Class Pointload
    Inherits MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload))

    Public Shared ReadOnly N As New MeasurementUnit(Of Pointload)("N", "newton", 1)
    Public Shared ReadOnly kN As New MeasurementUnit(Of Pointload)("kN", "kilonewton", 1000)
    Public Shared ReadOnly MN As New MeasurementUnit(Of Pointload)("MN", "meganewton", 1000000)

End Class
