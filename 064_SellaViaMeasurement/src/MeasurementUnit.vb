''' <summary>
''' A unit of measurement, known to users by its symbol.
''' </summary>
<Serializable>
Public MustInherit Class MeasurementUnit

    Protected Sub New(symbol As String, name As String)
        Me.Symbol = symbol
        Me.Name = name
    End Sub

    Public ReadOnly Property Symbol As String

    Public ReadOnly Property Name As String

End Class

''' <summary>
''' A unit of the quantity T. A value v in this unit is v * factor / divisor in the base unit of T
''' (the SI unit, e.g. m for Linear), so 12 mm (1 / 1000) gives exactly 0.012 m.
''' </summary>
<Serializable>
Public Class MeasurementUnit(Of T As MeasurementBase)
    Inherits MeasurementUnit

    ''' <summary>Units of T in the order of their declaration; the first is the default unit.</summary>
    Private Shared ReadOnly s_units As New List(Of MeasurementUnit(Of T))

    Private ReadOnly m_factor As Double
    Private ReadOnly m_divisor As Double

    Friend Sub New(symbol As String, name As String, factor As Double, Optional divisor As Double = 1)
        MyBase.New(symbol, name)
        m_factor = factor
        m_divisor = divisor
        s_units.Add(Me)
    End Sub

    ''' <summary>Converts a value in this unit to the base unit of T.</summary>
    Public Function convertToBase(value As Double) As Double
        Return value * m_factor / m_divisor
    End Function

    ''' <summary>Converts a value in the base unit of T to this unit.</summary>
    Friend Function convertFromBase(value As Double) As Double
        Return value * m_divisor / m_factor
    End Function

    Public Shared Function GetUnits() As MeasurementUnit(Of T)()
        ' The units are shared fields of T, so T's initializer must have run.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(T).TypeHandle)
        Return s_units.ToArray()
    End Function

End Class
