''' <summary>
''' A moment per length; base unit Nm/m, default unit Nmm/mm.
''' </summary>
<Serializable>
Public Class LineMoment
    Inherits MeasurementBase(Of LineMoment, MeasurementUnit(Of LineMoment))

    Public Shared ReadOnly Nmm_mm As New MeasurementUnit(Of LineMoment)("Nmm/mm", "newton millimetre per millimetre", 1)
    Public Shared ReadOnly kNm_m As New MeasurementUnit(Of LineMoment)("kNm/m", "kilonewton metre per metre", 1000)

End Class
