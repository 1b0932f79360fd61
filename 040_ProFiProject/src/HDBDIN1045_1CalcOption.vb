''' <summary>
''' Perimeter options for "HDB + DIN 1045-1" without the dynamic flag. The inner choices are
''' InputLoadIncreaseFactor, HDBApproval or Book525DAfStB, and the outer choices are None,
''' Book525DAfStB or HDBApproval.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "HDB + DIN 1045-1")> Public Class HDBDIN1045_1CalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of HDBDIN1045_1CalcOption.InnerPerimeterOptions, HDBDIN1045_1CalcOption.OuterPerimeterOptions)

#Region "Enums"
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        HDBApproval
        Book525DAfStB
    End Enum

    Public Enum OuterPerimeterOptions
        None
        Book525DAfStB
        HDBApproval
    End Enum
#End Region

    Public Sub New()
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        ' Unlike the other codes shown, the outer option starts at HDBApproval, and the XML
        ' fallback matches it.
        m_outerOptions = OuterPerimeterOptions.HDBApproval


        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.HDBApproval

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' Every member is allowed. The outer numbering differs from HbdDAU_CalcOption: HDBApproval
        ' is 2 here but 1 there, so integer values do not carry over between classes.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
