''' <summary>
''' A moment; base unit Nm, default unit Nmm.
''' </summary>
<Serializable>
Public Class PointMoment
    Inherits MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment))

    ''' <summary>
    ''' Declared first, so GetUnits lists it first as the default unit; factor 1 over divisor 1000
    ''' turns 2500 Nmm into 2.5 Nm.
    ''' </summary>
    Public Shared ReadOnly Nmm As New MeasurementUnit(Of PointMoment)("Nmm", "newton millimetre", 1, 1000)
    Public Shared ReadOnly kNm As New MeasurementUnit(Of PointMoment)("kNm", "kilonewton metre", 1000)
    Public Shared ReadOnly MNm As New MeasurementUnit(Of PointMoment)("MNm", "meganewton metre", 1000000)
    ''' <summary>
    ''' 1 kNcm is 1000 N times 0.01 m, hence factor 10, so 3 kNcm gives 30 Nm.
    ''' </summary>
    Public Shared ReadOnly kNcm As New MeasurementUnit(Of PointMoment)("kNcm", "kilonewton centimetre", 10)

End Class
