''' <summary>
''' Perimeter options registered for ESP, and inherited unchanged by CZCalcOption and HCalcOption.
''' The inner choices are InputLoadIncreaseFactor or HDBApproval, and the outer choices are None or
''' HDBApproval.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "ESP")> Public Class HbdDAU_CalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of HbdDAU_CalcOption.InnerPerimeterOptions, HbdDAU_CalcOption.OuterPerimeterOptions)

#Region "Enums"
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        HDBApproval
    End Enum

    Public Enum OuterPerimeterOptions
        None
        HDBApproval
    End Enum
#End Region

    Public Sub New()
        ' The current selections start at InputLoadIncreaseFactor and None.
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptions = OuterPerimeterOptions.None

        ' The XML fallbacks equal the starting selections.
        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.None

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' Every member is allowed, so the CZ and HUN subclasses get the same two-by-two choice.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
