''' <summary>
''' Read-only perimeter inputs: the inner type through a method and the outer type through a
''' property, a blade-column method and flags, lettered Double values, and an Integer GeoCase.
''' </summary>
Public Interface IValuesForCalculationOfPerimeter

    Function GetInnerPerimeterType() As EnumDictionary.PerimeterType

    ReadOnly Property OuterPerimeterType As EnumDictionary.PerimeterType

    Function IsBladeColumn() As Boolean

    ReadOnly Property a As Double

    ReadOnly Property a1 As Double

    ReadOnly Property b As Double

    ReadOnly Property b1 As Double

    ReadOnly Property c As Double
    ReadOnly Property e As Double

    ReadOnly Property aIsBladeColumn As Boolean

    ReadOnly Property bIsBladeColumn As Boolean

    ReadOnly Property GeoCase As Integer

End Interface
