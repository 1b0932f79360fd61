' Perimeter options for DIN 1045-1. The inner choices are InputLoadIncreaseFactor or
' Book525DAfStB, and the outer choices are None or Book525DAfStB. The constructor fills the
' generic base's fields, and the base's dictionary, XML and IPerimeterOption code then reads them.
Imports ProFi.Contracts

<Serializable(), HDBCalcOption(0, "All", "DIN 1045-1")> Public Class DIN1045_1CalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of DIN1045_1CalcOption.InnerPerimeterOptions, DIN1045_1CalcOption.OuterPerimeterOptions)

#Region "Enums"
    ''' <summary>
    ''' Aufstellung der Optionen für die Innere-Perimeter-Kombination
    ''' </summary>
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        Book525DAfStB
    End Enum

    Public Enum OuterPerimeterOptions
        None
        Book525DAfStB
    End Enum
#End Region

    Public Sub New()
        ' The current and fallback values start equal. The fallback is handed to XML parsing in
        ' the base SetXMLValues.
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptions = OuterPerimeterOptions.None

        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.None

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' Every enum member is allowed, in declaration order. Adding a member to the enum makes it
        ' selectable with no other change.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
