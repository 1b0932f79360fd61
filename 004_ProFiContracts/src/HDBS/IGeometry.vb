' Geometry of an HDBS position: slab geometry and support geometry. A typed Equals overload
' compares it with another IGeometry.
Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IGeometry
        Inherits IBaseGeometry


#Region "Eigenschaften"

        ''' <summary>
        ''' Plattengeometrie
        ''' </summary>
        ReadOnly Property Slab() As ISlab


        ''' <summary>
        ''' Aufagergeometrie
        ''' </summary>
        ReadOnly Property Support() As ISupport


        Overloads Function Equals(ByVal geometry As IGeometry) As Boolean

#End Region

    End Interface

End Namespace
