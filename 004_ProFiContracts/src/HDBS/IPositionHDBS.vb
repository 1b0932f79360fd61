' HDBS position that groups the common settings, anchor configuration, geometry, loads and
' material. Each group is exposed without a setter, so callers edit the contained objects rather
' than replace them.
Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IPositionHDBS
        Inherits IBasePosition

#Region "Properties"


        ReadOnly Property Common() As ICommon

        ReadOnly Property AnchorConfig() As IAnchorConfig

        ReadOnly Property Geometry() As IGeometry

        ReadOnly Property Loads() As ILoads


        ReadOnly Property Material() As IMaterial


#End Region


    End Interface

End Namespace
