' Loads of a position as two ILoadValues sets, Left and Right. Change notification and XML data
' values come from the inherited interfaces, and a typed Equals compares two ILoads.
Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ILoads
        Inherits System.ComponentModel.INotifyPropertyChanged
        Inherits SellaVia.Data.IDataXMLValues


#Region "Eigenschaften"


        ''' <summary>
        ''' Lasten
        ''' </summary>
        ReadOnly Property Left As ILoadValues


        ''' <summary>
        ''' Lasten
        ''' </summary>
        ReadOnly Property Right As ILoadValues


        Overloads Function Equals(ByVal loads As ILoads) As Boolean

#End Region


    End Interface

End Namespace
