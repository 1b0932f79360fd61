' Shared read-only inner-perimeter values. The constraint on IPerimeterResultBase requires every
' inner perimeter type it accepts to inherit this interface.
Imports ProFi.Contracts.HDBS
Imports System.ComponentModel

Namespace Calculation.Perimeter

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IInnerPerimeterResultBase


        ReadOnly Property UCrit() As Double


        ReadOnly Property VEdM() As Double


        ReadOnly Property VRdCtM() As Double


        ReadOnly Property VRdMaxM() As Double


        ReadOnly Property ACrit() As Double

    End Interface

End Namespace
