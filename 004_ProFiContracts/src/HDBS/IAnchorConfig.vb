Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    ''' <summary>
    ''' Da, Sa and Sb are read-only linear measurements. InputOptions is a flags value that can hold
    ''' several EAnchorInputOption bits at once, e.g. AutoA Or BLikeA = 9, so test it with And
    ''' rather than =. Alignment relies on Plumb being 0 and Parallel 1. Equals is a typed overload,
    ''' separate from Equals(Object).
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IAnchorConfig
        Inherits System.ComponentModel.INotifyPropertyChanged
        Inherits SellaVia.Data.IDataXMLValues


#Region "Eigenschaften"


        ''' <summary>
        ''' Bohrlochdurchmesser
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property Da() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Minimale Distanz  von der Befestigungsmittel zu den Anliegenden rändern
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property Sa() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Mindestabstand der Dübel
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property Sb() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Hauttyp der Berechnung kann auf Konstruktion oder Bemessung liegen
        ''' </summary>
        ''' <value>ComboBox</value>
        ''' <remarks></remarks>
        Property InputOptions As EAnchorInputOption


        ''' <summary>
        ''' Einbaurichtung
        ''' 0=Lotrecht
        ''' 1=Parallel
        ''' </summary>
        ''' <value>ComboBox</value>
        ''' <remarks></remarks>
        Property Alignment As EAnchorAlignment


        ''' <summary>
        ''' das maximale Verhältnis von Durchmesser des Befestigungsmittels im Vergleich zum vorhandenen Abstand Da/Sa darf auf der sicheren Seite das vorhandene Verhältnis Da/Sa, das den kleineren Wert ergibt, nicht überschreiten.
        ''' </summary>
        ''' <remarks></remarks>
        Property MaxAnchorCount As Integer

#End Region


        ''' <summary>
        ''' Vergleicht ob die bedingungen erfüllt sind
        ''' </summary>
        Overloads Function Equals(ByVal anchorConfig As IAnchorConfig) As Boolean


    End Interface

End Namespace
