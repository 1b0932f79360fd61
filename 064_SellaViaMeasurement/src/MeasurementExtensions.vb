Imports System.Runtime.CompilerServices

''' <summary>
''' Lets C# read and write a quantity as x.Value(unit) and x.Value(unit, value), as Visual Basic
''' does with the property Value(unit).
''' </summary>
Public Module MeasurementExtensions

    <Extension>
    Public Function Value(Of T As {MeasurementBase, New})(x As MeasurementBase(Of T, MeasurementUnit(Of T)), unit As MeasurementUnit(Of T)) As Double
        Return x.Value(unit)
    End Function

    <Extension>
    Public Sub Value(Of T As {MeasurementBase, New})(x As MeasurementBase(Of T, MeasurementUnit(Of T)), unit As MeasurementUnit(Of T), v As Double)
        x.Value(unit) = v
    End Sub

End Module

''' <summary>
''' Creates a quantity of value zero.
''' </summary>
Public Module MeasurementFactory

    Public Function Create(Of T As {MeasurementBase, New})() As T
        Return New T()
    End Function

End Module
