''' <summary>
''' Perimeter options registered for EC2FRA, EC2D, EC2ITA and EC2A, and also the base of
''' EC2SWECalcOption and ETACalcOption. The inner choices are InputLoadIncreaseFactor,
''' PlasticLoadIncrease or DefaultLoadIncreaseFactor, and the outer choices are None or
''' BetaRedEQBeta.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "EC2FRA, EC2D, EC2ITA, EC2A")> Public Class EC2CalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of EC2CalcOption.InnerPerimeterOptions, EC2CalcOption.OuterPerimeterOptions)

#Region "Enums"
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        PlasticLoadIncrease
        DefaultLoadIncreaseFactor
    End Enum

    Public Enum OuterPerimeterOptions
        None
        BetaRedEQBeta
    End Enum
#End Region

    Public Sub New()
        ' Subclasses that run this constructor start from these same selections.
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptions = OuterPerimeterOptions.None

        ' These fallbacks are what the base passes along when reading options from XML.
        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.None

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' All members of each enum are allowed, listed in declaration order. For example, the
        ' outer list is None, BetaRedEQBeta.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
