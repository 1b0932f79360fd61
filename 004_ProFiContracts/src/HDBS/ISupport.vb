' Support geometry holding a single linear measurement, T. Change notification and XML data values
' come from the inherited interfaces.
Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ISupport
        Inherits System.ComponentModel.INotifyPropertyChanged
        Inherits SellaVia.Data.IDataXMLValues

        'Konstruktion


#Region "Eigenschaften"


        ''' <summary>
        ''' Abstand der Sehne
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property T() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


#End Region

    End Interface

End Namespace
