' Calculation option exposing three lengths, LB, LC and LD, each read or written in a
' caller-chosen linear unit.
Imports SellaVia.Measurement

Public Interface ISIA262WithSpreadCalculation
    Inherits ICalcOption

    Property LB(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property LC(ByVal unit As MeasurementUnit(Of Linear)) As Double
    Property LD(ByVal unit As MeasurementUnit(Of Linear)) As Double
End Interface
