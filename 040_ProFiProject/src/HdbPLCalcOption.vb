''' <summary>
''' Perimeter options registered for PL. The inner choices are InputLoadIncreaseFactor, HDBApproval
''' or Book525DAfStB, and the outer choices are None or HDBApproval.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "PL")> _
Public Class HdbPLCalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of HdbPLCalcOption.InnerPerimeterOptions, HdbPLCalcOption.OuterPerimeterOptions)

#Region "Enums"
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        HDBApproval
        Book525DAfStB
    End Enum

    Public Enum OuterPerimeterOptions
        None
        HDBApproval
    End Enum
#End Region

    Public Sub New()
        ' Both the starting values and the XML fallbacks are InputLoadIncreaseFactor and None.
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptions = OuterPerimeterOptions.None

        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.None

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' Every member is allowed in declaration order, so the integer IPerimeterOption value 2
        ' selects Book525DAfStB for the inner option.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
