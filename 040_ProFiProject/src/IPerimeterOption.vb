''' <summary>
''' Calculation option holding inner and outer perimeter choices as integers, with lists of the
''' allowed values.
''' </summary>
Public Interface IPerimeterOption
    Inherits ICalcOption

    Property InnerOptions As Integer
    Property OuterOptions As Integer
    ReadOnly Property AllowInnerPerimeterOptions As IList
    ReadOnly Property AllowOuterPerimeterOptions As IList
End Interface
