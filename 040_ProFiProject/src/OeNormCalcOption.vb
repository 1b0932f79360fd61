''' <summary>
''' Perimeter options registered for ÖNorm97. The inner choices are InputLoadIncreaseFactor or
''' OeNormlxly. The outer option has the single member None, so the allowed list offers nothing else
''' for it.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "ÖNorm97")> _
Public Class OeNormCalcOption
    Inherits InnerOuterPerimeterOptionsBase(Of OeNormCalcOption.InnerPerimeterOptions, OeNormCalcOption.OuterPerimeterOptions)

#Region "Enums"
    ''' <summary>
    ''' Aufstellung der Optionen für die Innere-Perimeter-Kombination
    ''' </summary>
    Public Enum InnerPerimeterOptions
        InputLoadIncreaseFactor
        OeNormlxly
    End Enum

    Public Enum OuterPerimeterOptions
        None
    End Enum
#End Region

    Public Sub New()
        ' Both the current values and the XML fallbacks start at InputLoadIncreaseFactor and None.
        m_innerOptions = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptions = OuterPerimeterOptions.None

        m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadIncreaseFactor
        m_outerOptionsDefaultValue = OuterPerimeterOptions.None

        m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
        m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)

        ' The allowed lists hold every member: two inner entries and one outer entry.
        For Each element As Object In [Enum].GetValues(GetType(InnerPerimeterOptions))
            m_allowInnerPerimeterOptions.Add(CType(element, InnerPerimeterOptions))
        Next element

        For Each element As Object In [Enum].GetValues(GetType(OuterPerimeterOptions))
            m_allowOuterPerimeterOptions.Add(CType(element, OuterPerimeterOptions))
        Next element

    End Sub

End Class
