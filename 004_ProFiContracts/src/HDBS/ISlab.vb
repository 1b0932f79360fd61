Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    ''' <summary>
    ''' Marked to expand into its sub-properties in a property grid. Beff, H, D, Dy and Z are
    ''' read-only references to linear measurements, so their values change through the measurement
    ''' objects and are never replaced. SlabWidthOption and InputOptions are the only settable
    ''' members declared here; the rest come from IBaseSlab.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ISlab
        Inherits IBaseSlab


#Region "Eigenschaften"


        ''' <summary>
        ''' Haupttyp, der berechnet wird. 
        ''' Ist z.B. die Breite gegeben oder H. 
        ''' Suppressed => Breite wird nicht angezeigt
        ''' </summary>
        ''' <remarks></remarks>
        Property SlabWidthOption As ESlabWidthOption        'SUPPRESSED, siehe imbCalculation.SuppressedConstants.HauptTyp


        ''' <summary>
        ''' Effektive Breite des Querschnitts
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ReadOnly Property Beff() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Höhe der Platte
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property H() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Statische Höhe
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property D() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Statische Höhe in y
        ''' </summary>
        ReadOnly Property Dy() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Hebelarm Z
        ''' </summary>
        ReadOnly Property Z() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Eingabeart der Geometrie
        ''' </summary>
        ''' <remarks></remarks>
        Property InputOptions As ESlabInputOption   ' SUPPRESSED, siehe ImbCalculation.SuppressedConstants.EingabeArt


        ''' <summary>
        ''' Art der Platte (oben oder unten liegend)
        ''' </summary>
        Property SlabType As EnumDictionary.SlabTyp

#End Region


    End Interface

End Namespace
