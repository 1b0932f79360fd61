' Read-only set of six Double load-increase values that IDIN10451Result exposes through its
' LoadIncreaseResults property.
Imports System.ComponentModel

Namespace Calculation

    Public Interface IDIN10451LoadIncreaseResults

        ReadOnly Property V() As Double

        ReadOnly Property M() As Double

        ReadOnly Property E() As Double

        ReadOnly Property Cx() As Double

        ReadOnly Property Cy() As Double

        ReadOnly Property C() As Double

    End Interface

End Namespace
