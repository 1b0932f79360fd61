Imports System.ComponentModel
Imports SellaVia

Namespace HDBS

    ''' <summary>
    ''' Holds every load form side by side: distributed, line with its distance LineA, and point
    ''' with PointA and PointB. Each measurement is typed by kind: VEd and LineGdQd are Lineload,
    ''' DistributedGdQd is Distributedload, PointGdQd is Pointload, lengths are Linear and
    ''' RequiredShearReinforcement is Surface. A value of one kind does not compile where another
    ''' kind is expected. ILoads holds one set for each side.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface ILoadValues
        Inherits System.ComponentModel.INotifyPropertyChanged
        Inherits SellaVia.Data.IDataXMLValues


#Region "Eigenschaften"


        ''' <summary>
        ''' Eingabeoption für Lasten
        ''' </summary>
        ''' <value>RadioButtons</value>
        ''' <remarks></remarks>
        Property LoadOption() As ELoadOption

        ''' <summary>
        ''' Querkraft infolge Linienlast Vstence die mit der Methode von Ghali oder Leonhardt ermittelt wurde
        ''' </summary>
        ''' <value>linkes Numeric Up/Down</value>
        ''' <remarks></remarks>
        ReadOnly Property VEd() As IMeasurementProperty(Of SellaVia.Measurement.Lineload)


        ''' <summary>
        ''' Flächenlast als Ersatzlast
        ''' </summary>
        ''' <value>2. numeric</value>
        ''' <remarks></remarks>
        ReadOnly Property DistributedGdQd() As IMeasurementProperty(Of SellaVia.Measurement.Distributedload)


        ''' <summary>
        ''' Linienlast als Ersatzlast
        ''' </summary>
        ReadOnly Property LineGdQd() As IMeasurementProperty(Of SellaVia.Measurement.Lineload)

        ''' <summary>
        ''' Abstand der Linienlast
        ''' </summary>
        ReadOnly Property LineA() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Punktförmige Last Qd bei der Last nach Stiglat verteilt werden muss
        ''' </summary>
        ReadOnly Property PointGdQd() As IMeasurementProperty(Of SellaVia.Measurement.Pointload)

        ''' <summary>
        ''' Abstand A von punktlastbeginn zum Auflager
        ''' </summary>
        ReadOnly Property PointA() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Breite der Last in Deckenspannrichtung 
        ''' </summary>
        ReadOnly Property PointB() As IMeasurementProperty(Of SellaVia.Measurement.Linear)

        ''' <summary>
        ''' Erf Aswa
        ''' </summary>
        ReadOnly Property RequiredShearReinforcement() As IMeasurementProperty(Of SellaVia.Measurement.Surface)

        ''' <summary>
        ''' Bereichslänge Oder reduzierungslänge je nach methode
        ''' </summary>
        ReadOnly Property AreaLength() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


#End Region


    End Interface

End Namespace
