' One entry of the DIN10451 perimeter list, read through the indexer that IDIN10451Result
' inherits. It must inherit IMultiPerimeterResultBase to meet the constraint of
' IMultiPerimeterResultListBase. It adds LsReq, U, VEd, Asw and the values below for that one
' perimeter.
Imports System.ComponentModel

Namespace Calculation.Perimeter

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IMultiPerimeterResultDIN10451
        Inherits IMultiPerimeterResultBase

#Region "Properties"


        ReadOnly Property LsReq() As Double

        ReadOnly Property U() As Double

        ReadOnly Property VEd() As Double

        ReadOnly Property Asw() As Double


        ''' <summary>
        ''' VEda
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property VEda() As Double

        ReadOnly Property VRdCtA() As Double

        ''' <summary>
        ''' ist ASw nach Tabelle 10 eingehalten
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property IsMinAsw() As Boolean

        ''' <summary>
        ''' Modifikationsbeiwert
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property BetaRed() As Double

#End Region

    End Interface

End Namespace
