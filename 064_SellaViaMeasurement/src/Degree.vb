''' <summary>
''' An angle; base unit rad, default unit degree.
''' </summary>
<Serializable>
Public Class Degree
    Inherits MeasurementBase(Of Degree, MeasurementUnit(Of Degree))

    ''' <summary>
    ''' Degrees convert by π/180, and DEG is declared first as the default unit, so Create(90)
    ''' stores about 1.5708 in ValueSI.
    ''' </summary>
    Public Shared ReadOnly DEG As New MeasurementUnit(Of Degree)("°", "degree", Math.PI, 180)
    Public Shared ReadOnly RAD As New MeasurementUnit(Of Degree)("rad", "radian", 1)

    ''' <summary>
    ''' Because RAD has factor 1, Value_RAD reads and writes ValueSI unchanged.
    ''' </summary>
    Public Property Value_RAD As Double
        Get
            Return Value(RAD)
        End Get
        Set(v As Double)
            Value(RAD) = v
        End Set
    End Property

End Class
