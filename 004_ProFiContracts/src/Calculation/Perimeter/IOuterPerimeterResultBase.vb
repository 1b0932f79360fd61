Imports System.ComponentModel
Imports ProFi.Contracts.Calculation

Namespace Calculation.Perimeter

    ''' <summary>
    ''' Inherited by the EC2 and HDB DIN 10451 outer results, and through EC2 by the ETA outer
    ''' result. IPerimeterResultBase requires it of its outer type.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IOuterPerimeterResultBase

#Region "Properties"


        ''' <summary>
        ''' LausenReq
        ''' </summary>
        ReadOnly Property LsReq() As Double


        ''' <summary>
        ''' Vorhandene Einbindung
        ''' </summary>
        ReadOnly Property LsAvailable() As Double


        ''' <summary>
        ''' UReq
        ''' </summary>
        ReadOnly Property UReq() As Double


        ''' <summary>
        ''' Vorhandener weitere umfang
        ''' </summary>
        ReadOnly Property UAvailable() As Double


        ''' <summary>
        ''' VEdM
        ''' </summary>
        ReadOnly Property VEdM() As Double


        ''' <summary>
        ''' VRdctM
        ''' </summary>
        ReadOnly Property VRdCtM() As Double


#End Region


    End Interface

End Namespace
