' Six Double load-increase values of an HDBDIN10451 result. The member names match the DIN10451
' variant, but this is a separate type.
Imports System.ComponentModel

Namespace Calculation

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IHDBDIN10451LoadIncreaseResults

        ReadOnly Property V() As Double

        ReadOnly Property M() As Double

        ReadOnly Property E() As Double

        ReadOnly Property Cx() As Double

        ReadOnly Property Cy() As Double

        ReadOnly Property C() As Double

    End Interface

End Namespace
