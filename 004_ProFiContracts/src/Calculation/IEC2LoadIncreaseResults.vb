' Four Double load-increase values of an EC2 result, which a property grid can expand.
Imports System.ComponentModel

Namespace Calculation

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IEC2LoadIncreaseResults

        ReadOnly Property W1x() As Double

        ReadOnly Property W1y() As Double

        ReadOnly Property kx() As Double

        ReadOnly Property ky() As Double

    End Interface

End Namespace
