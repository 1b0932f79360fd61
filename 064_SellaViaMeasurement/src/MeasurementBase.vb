''' <summary>
''' Root of all quantities. Each quantity derives from MeasurementBase(Of T, U), so its
''' BaseType.BaseType is this class.
''' </summary>
<Serializable>
Public MustInherit Class MeasurementBase
End Class

''' <summary>
''' A quantity T with units U. The value is held in the base (SI) unit of T; the first unit that
''' T declares is its default unit.
''' </summary>
<Serializable>
Public MustInherit Class MeasurementBase(Of T As {MeasurementBase, New}, U As MeasurementUnit(Of T))
    Inherits MeasurementBase

    ''' <summary>The value in the base unit: m, m², N, N/m, N/m², Nm, Nm/m or rad.</summary>
    Public Property ValueSI As Double

    Public Property Value(unit As MeasurementUnit(Of T)) As Double
        Get
            Return unit.convertFromBase(ValueSI)
        End Get
        Set(v As Double)
            ValueSI = unit.convertToBase(v)
        End Set
    End Property

    Default Public Property Item(unit As MeasurementUnit(Of T)) As Double
        Get
            Return Value(unit)
        End Get
        Set(v As Double)
            Value(unit) = v
        End Set
    End Property

    Public Overloads Function ToString(unit As MeasurementUnit(Of T), Optional isUnitVisible As Boolean = True) As String
        Return If(isUnitVisible, Value(unit) & " " & unit.Symbol, Value(unit).ToString())
    End Function

    Public Overrides Function ToString() As String
        Return ToString(GetUnits()(0))
    End Function

    Public Shared Function Create() As T
        Return New T()
    End Function

    ''' <summary>Creates the quantity from a value in the default unit of T.</summary>
    Public Shared Function Create(value As Double) As T
        Return Create(value, GetUnits()(0))
    End Function

    Public Shared Function Create(value As Double, unit As MeasurementUnit(Of T)) As T
        Return FromSI(unit.convertToBase(value))
    End Function

    Public Shared Function Create(value As Double, unitSymbol As String) As T
        Return Create(value, GetUnit(unitSymbol))
    End Function

    Public Shared Function Convert(value As Double, fromUnit As MeasurementUnit(Of T), toUnit As MeasurementUnit(Of T)) As Double
        Return toUnit.convertFromBase(fromUnit.convertToBase(value))
    End Function

    Public Shared Function GetUnits() As MeasurementUnit(Of T)()
        Return MeasurementUnit(Of T).GetUnits()
    End Function

    ''' <summary>Returns the unit with the symbol, or Nothing.</summary>
    Public Shared Function GetUnit(symbol As String) As MeasurementUnit(Of T)
        Return GetUnits().FirstOrDefault(Function(n) n.Symbol = symbol)
    End Function

    Public Shared Function GetUnitSymbols() As String()
        Return GetUnits().Select(Function(n) n.Symbol).ToArray()
    End Function

    Private Shared Function FromSI(valueSI As Double) As T
        Dim result As New T()
        DirectCast(CObj(result), MeasurementBase(Of T, U)).ValueSI = valueSI
        Return result
    End Function

    Public Shared Operator +(a As MeasurementBase(Of T, U), b As MeasurementBase(Of T, U)) As T
        Return FromSI(a.ValueSI + b.ValueSI)
    End Operator

    Public Shared Operator -(a As MeasurementBase(Of T, U), b As MeasurementBase(Of T, U)) As T
        Return FromSI(a.ValueSI - b.ValueSI)
    End Operator

    Public Shared Operator *(a As MeasurementBase(Of T, U), b As Double) As T
        Return FromSI(a.ValueSI * b)
    End Operator

    Public Shared Operator /(a As MeasurementBase(Of T, U), b As Double) As T
        Return FromSI(a.ValueSI / b)
    End Operator

    Public Shared Operator <=(a As MeasurementBase(Of T, U), b As MeasurementBase(Of T, U)) As Boolean
        Return a.ValueSI <= b.ValueSI
    End Operator

    Public Shared Operator >=(a As MeasurementBase(Of T, U), b As MeasurementBase(Of T, U)) As Boolean
        Return a.ValueSI >= b.ValueSI
    End Operator

End Class

''' <summary>
''' Creates quantities without naming their unit type.
''' </summary>
Public NotInheritable Class MeasurementBase(Of T As {MeasurementBase, New})

    Private Sub New()
    End Sub

    Public Shared Function Create(value As Double, unit As MeasurementUnit(Of T)) As T
        Return MeasurementBase(Of T, MeasurementUnit(Of T)).Create(value, unit)
    End Function

End Class
