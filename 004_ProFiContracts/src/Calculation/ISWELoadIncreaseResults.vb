' Seven Double load-increase values of an SWE result, which a property grid can expand. The SWE
' result exposes them through its LoadIncreaseResults property.
Imports System.ComponentModel

Namespace Calculation

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ISWELoadIncreaseResults

        ReadOnly Property Mx() As Double

        ReadOnly Property My() As Double

        ReadOnly Property X1() As Double

        ReadOnly Property Y1() As Double

        ReadOnly Property Ex() As Double

        ReadOnly Property Ey() As Double

        ReadOnly Property Nue() As Double

    End Interface

End Namespace
