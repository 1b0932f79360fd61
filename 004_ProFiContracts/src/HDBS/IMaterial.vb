Imports SellaVia

Namespace HDBS
    ''' <summary>
    ''' Setters should raise PropertyChanged so bound views refresh. Concrete is a free string,
    ''' while Steel is an enum. TransversReinforcementOption defaults to GreaterOrEqual20Percent,
    ''' the zero member of its enum. GrainSize and Alpha are read-only measurement references,
    ''' unlike the plain Double members CotTheta, RhoL and Md_MRd.
    ''' </summary>
    Public Interface IMaterial
        Inherits System.ComponentModel.INotifyPropertyChanged
        Inherits SellaVia.Data.IDataXMLValues

#Region "Eigenschaften"


        ''' <summary>
        ''' Betonart
        ''' </summary>
        ''' <value>Suppressed SITE2015</value>
        ''' <remarks></remarks>
        Property Concrete() As String


        ''' <summary>
        ''' Betonstahlgrad der Anker diese werden tabellarisch geladen -> keine Eingabe
        ''' </summary>
        ''' <value>Suppressed SITE2015</value>
        ''' <remarks></remarks>
        Property Steel() As ESteelGrad



        ''' <summary>
        ''' Maximale Korngröße
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        ReadOnly Property GrainSize() As IMeasurementProperty(Of SellaVia.Measurement.Linear)


        ''' <summary>
        ''' Md/MRd
        ''' </summary>
        ''' <value>Suppressed SITE2015</value>
        ''' <remarks></remarks>
        Property Md_MRd() As Double

        ''' <summary>
        ''' Abbrandfaktor Bewehrungszulage
        ''' </summary>
        ReadOnly Property Alpha() As IMeasurementProperty(Of SellaVia.Measurement.Degree)


        ''' <summary>
        ''' Option des CotThetas wird entweder berechnet oder eingegeben 
        ''' </summary>
        ''' <value>ComboBox    
        ''' 0=berechnet, 1=eingegeben</value>
        ''' <remarks></remarks>
        Property CotThetaOption As EMaterialCotOption


        ''' <summary>
        ''' Cot Theta
        ''' </summary>
        ''' <value>NumericUpDown</value>
        ''' <remarks></remarks>
        Property CotTheta() As Double


        ''' <summary>
        ''' Längsbewehrungsgrad
        ''' </summary>
        ''' <value>NumericUpDown, Readonly</value>
        ''' <remarks></remarks>
        Property RhoL() As Double


        ''' <summary>
        ''' Auswahl der Bedinung der Querkraftbewehrung
        ''' </summary>
        ''' <value>NumericUpDown, Readonly</value>
        ''' <remarks></remarks>
        Property TransversReinforcementOption As EMaterialTransversReinforcement '  GreaterOrEqual20Percent »Dummy, RadioGroup
        '» Viertel der Biegebelastung, mindestens 20%
        '» Zur Hälfte ausgenutzt, mindestens 50%

        ''' <summary>
        ''' Abminderung der Biegezugbewehrung konstruktiv EC2/DIN1045-1/Cl.10.3.1: Falls deren Querschnittsfläche nicht ausgenutzt wird, darf die Biegezugbewehrung auf der sicheren Seite um jeweils 0,75*alpha verringert werden. Bei Bauteilen mit PlastischerVerformung ist dies nur erlaubt, falls die Biegezugbewehrung ausreichend verankert und gegen Abziehen gesichert ist. 
        ''' </summary>
        ''' <value>Checkbox</value>
        ''' <remarks></remarks>
        Property BendingReinforcementPlasticDeformation() As Boolean

        ''' <summary>
        ''' Alle anderen Angaben zum Material sind ausschliesslich dazu da, um zu zeigen, ob die Voraussetzungen erfuellt sind, so dass die Bemessungsformeln anwendbar sind. Hierzu ist nachzupruefen  dass der Nennwert des groessten Grobkornanteils D_max nicht groesser als 16mm ist Wenn D_max > 16 mm, wird ein Verbundbeiwert von 0,4 angenommen
        ''' </summary>
        ''' <value>Checkbox</value>
        ''' <remarks></remarks>
        Property IsMaximumAggregateSizeD_maxLittle16mm() As Boolean


        ''' <summary>
        ''' Alle anderen Angaben zum Material sind ausschliesslich dazu da, um zu zeigen, ob die Voraussetzungen erfuellt sind, so dass die Bemessungsformeln anwendbar sind.  Hierzu ist nachzupruefen, dass der Grobkornanteil weniger als 50% der Grundmasse ausmacht (alpha_gk). Ist alpha_gk groesser als 50%, wird nur ein Verbundbeiwert von 0,4 angenommen.
        ''' </summary>
        ''' <value>Checkbox</value>
        ''' <remarks></remarks>
        Property IsCourseAggregateAmountLittle50Procent() As Boolean


        ''' <summary>
        ''' Checkbox für die Abminderung der Verbundsfestigkeit wegen weichem Gestein
        ''' </summary>
        ''' <value>Checkbox</value>
        ''' <remarks></remarks>
        Property IsSoftRockAsCoarseAggregate() As Boolean

        ''' <summary>
        ''' Checkbox für gestaffelte Bewehrung
        ''' </summary>
        ''' <value>Checkbox</value>
        ''' <remarks></remarks>
        Property IsTieredReinforcement() As Boolean


        ''' <summary>
        ''' Typed overload. Equals(Object) and GetHashCode are separate members and are not routed
        ''' through it, so hash-based collections ignore this comparison.
        ''' </summary>
        Overloads Function Equals(ByVal material As IMaterial) As Boolean

#End Region

    End Interface

End Namespace
