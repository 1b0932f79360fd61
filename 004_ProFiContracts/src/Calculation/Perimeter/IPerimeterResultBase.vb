' Generic pairing of an inner and an outer perimeter result with a perimeter type. The constraints
' require the inner and outer types to inherit the two base interfaces. Code holding this
' interface can therefore read the shared values without knowing the standard.
Imports System.ComponentModel

Namespace Calculation.Perimeter

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IPerimeterResultBase(Of PerimeterTyp, InnerPerimeterResult As IInnerPerimeterResultBase, OuterPerimeterResult As IOuterPerimeterResultBase)


#Region "Properties"


        ReadOnly Property InnerPerimeter() As InnerPerimeterResult

        ReadOnly Property OuterPerimeter() As OuterPerimeterResult


        ''' <summary>
        ''' Erforderlicher ucrit
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PerimeterType() As PerimeterTyp


#End Region

    End Interface

End Namespace
