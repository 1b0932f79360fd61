' Holds the material inputs of one design case (concrete class, steel grade, angle, grain size,
' ratios and aggregate flags) and reports changes through PropertyChanged. Scalar properties are
' set through ChangeProperty. Alpha and GrainSize are MeasurementProperty objects whose own events
' are relayed by OnPropertyChanged, so listeners on a Material also see unit-value edits. There
' are two persistence paths: binary serialization via GetObjectData and the protected constructor,
' and XML text via GetXMLValues and SetXMLValues. Each pair must use the same keys and, for XML,
' the same units, and Equals compares two materials by that XML text.
Imports FentaVan.DataModel
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports System.Runtime.Serialization

Namespace HDBS

    ''' <summary>
    ''' With ISerializable, the formatter calls GetObjectData and the protected constructor instead
    ''' of copying fields, so only the entries written there are persisted.
    ''' </summary>
    <Serializable>
    Public Class Material
        Inherits NotifyPropertyChanged
        Implements IMaterial, ISerializable

#Region "Fields"

        ''' <summary>
        ''' This stays Nothing until a constructor assigns it through the Alpha setter, which also
        ''' hooks this object to the measurement's change events. Assigning the field directly would
        ''' skip that hook.
        ''' </summary>
        Private m_alpha As IMeasurementProperty(Of Degree) = Nothing
        ''' <summary>
        ''' VB runs these initializers in both constructors, so they are what a new instance starts
        ''' with; the deserializing constructor then overwrites each of them.
        ''' </summary>
        Private m_concrete As String = "C25/30"
        ''' <summary>
        ''' Same pattern as m_alpha: assign it only through GrainSize so the change relay is
        ''' attached.
        ''' </summary>
        Private m_grainSize As IMeasurementProperty(Of Linear) = Nothing
        Private m_md_mrd As Double = 1
        Private m_cotThetaOption As EMaterialCotOption = EMaterialCotOption.Simplifed_theta_at_Md_max
        Private m_cotTheta As Double = 1.2
        Private m_rhoL As Double = 1
        Private m_transversReinforcementOption As EMaterialTransversReinforcement = EMaterialTransversReinforcement.GreaterOrEqual20Percent
        Private m_Steel As ESteelGrad = ESteelGrad.B500
        Private m_bendingReinforcementPlasticDeformation As Boolean = False
        Private m_isTieredReinforcement As Boolean = True
        Private m_IsMaximumAggregateSizeD_maxLittle16mm As Boolean = False
        Private m_IsCourseAggregateAmountLittle50Procent As Boolean = False
        Private m_IsSoftRockAsCoarseAggregate As Boolean = False

#End Region 'Fields

#Region "Constructors"

        ''' <summary>
        ''' Creates both measurement objects through the private setters, which attach
        ''' OnPropertyChanged, then sets Alpha to 45 degrees and GrainSize to 32 mm. Those writes
        ''' raise events, but no one is subscribed yet.
        ''' </summary>
        Public Sub New()
            Me.Alpha = New MeasurementProperty(Of Degree)(NameOf(Alpha))
            Me.Alpha.Value(Degree.DEG) = 45
            Me.GrainSize = New MeasurementProperty(Of Linear)(NameOf(GrainSize))
            Me.GrainSize.Value(Linear.mm) = 32
        End Sub

        ''' <summary>
        ''' Rebuilds each value from the entry GetObjectData stored under its property name; a
        ''' missing entry makes SerializationInfo throw. Going through the setters rather than the
        ''' fields re-attaches the relay to the deserialized Alpha and GrainSize, whose handler
        ''' lists were not serialized.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            Me.Alpha = Me.GetValue(Of IMeasurementProperty(Of Degree))(info, NameOf(Alpha))
            Me.Concrete = Me.GetValue(Of String)(info, NameOf(Concrete))
            Me.Steel = Me.GetValue(Of ESteelGrad)(info, NameOf(Steel))
            Me.GrainSize = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, NameOf(GrainSize))
            Me.Md_MRd = Me.GetValue(Of Double)(info, NameOf(Md_MRd))
            Me.RhoL = Me.GetValue(Of Double)(info, NameOf(RhoL))
            Me.CotThetaOption = Me.GetValue(Of EMaterialCotOption)(info, NameOf(CotThetaOption))
            Me.CotTheta = Me.GetValue(Of Double)(info, NameOf(CotTheta))
            Me.TransversReinforcementOption = Me.GetValue(Of EMaterialTransversReinforcement)(info, NameOf(TransversReinforcementOption))
            Me.BendingReinforcementPlasticDeformation = Me.GetValue(Of Boolean)(info, NameOf(BendingReinforcementPlasticDeformation))
            Me.IsMaximumAggregateSizeD_maxLittle16mm = Me.GetValue(Of Boolean)(info, NameOf(IsMaximumAggregateSizeD_maxLittle16mm))
            Me.IsCourseAggregateAmountLittle50Procent = Me.GetValue(Of Boolean)(info, NameOf(IsCourseAggregateAmountLittle50Procent))
            Me.IsSoftRockAsCoarseAggregate = Me.GetValue(Of Boolean)(info, NameOf(IsSoftRockAsCoarseAggregate))
            Me.IsTieredReinforcement = Me.GetValue(Of Boolean)(info, NameOf(IsTieredReinforcement))
        End Sub

#End Region 'Constructors

#Region "Properties"

        ''' <summary>
        ''' Read-only view for IMaterial. Because the public Alpha has a private setter, interface
        ''' callers can change the value inside the measurement object but cannot swap the object
        ''' itself.
        ''' </summary>
        Private ReadOnly Property IMaterial_Alpha() As IMeasurementProperty(Of Degree) Implements IMaterial.Alpha
            <DebuggerStepThrough>
            Get
                Return Me.Alpha
            End Get
        End Property

        ''' <summary>
        ''' As with the other scalar properties, assigning the current value raises no event, and
        ''' the text is stored without any format check.
        ''' </summary>
        Public Property Concrete As String Implements IMaterial.Concrete
            <DebuggerStepThrough>
            Get
                Return Me.m_concrete
            End Get
            Set(value As String)
                Me.ChangeProperty(Of String)(Me.m_concrete, value, NameOf(Concrete))
            End Set
        End Property

        Public Property Steel As ESteelGrad Implements IMaterial.Steel
            Get
                Return Me.m_Steel
            End Get
            Set(value As ESteelGrad)
                Me.ChangeProperty(Of ESteelGrad)(Me.m_Steel, value, NameOf(Steel))
            End Set
        End Property

        Private ReadOnly Property IMaterial_GrainSize() As IMeasurementProperty(Of Linear) Implements IMaterial.GrainSize
            <DebuggerStepThrough>
            Get
                Return Me.GrainSize
            End Get
        End Property

        Public Property Md_MRd As Double Implements IMaterial.Md_MRd
            <DebuggerStepThrough>
            Get
                Return Me.m_md_mrd
            End Get
            Set(value As Double)
                Me.ChangeProperty(Of Double)(Me.m_md_mrd, value, NameOf(Md_MRd))
            End Set
        End Property

        Public Property RhoL As Double Implements IMaterial.RhoL
            <DebuggerStepThrough>
            Get
                Return Me.m_rhoL
            End Get
            Set(value As Double)
                Me.ChangeProperty(Of Double)(Me.m_rhoL, value, NameOf(RhoL))
            End Set
        End Property

        ''' <summary>
        ''' CotThetaOption and CotTheta are stored independently; nothing in this class ties the
        ''' chosen option to the number or recalculates CotTheta.
        ''' </summary>
        Public Property CotThetaOption As EMaterialCotOption Implements IMaterial.CotThetaOption
            Get
                Return Me.m_cotThetaOption
            End Get
            Set(value As EMaterialCotOption)
                Me.ChangeProperty(Of EMaterialCotOption)(Me.m_cotThetaOption, value, NameOf(CotThetaOption))
            End Set
        End Property

        Public Property CotTheta As Double Implements IMaterial.CotTheta
            <DebuggerStepThrough>
            Get
                Return Me.m_cotTheta
            End Get
            Set(value As Double)
                Me.ChangeProperty(Of Double)(Me.m_cotTheta, value, NameOf(CotTheta))
            End Set
        End Property

        Public Property TransversReinforcementOption As EMaterialTransversReinforcement Implements IMaterial.TransversReinforcementOption
            Get
                Return Me.m_transversReinforcementOption
            End Get
            Set(value As EMaterialTransversReinforcement)
                Me.ChangeProperty(Of EMaterialTransversReinforcement)(Me.m_transversReinforcementOption, value, NameOf(TransversReinforcementOption))
            End Set
        End Property

        Public Property BendingReinforcementPlasticDeformation As Boolean Implements IMaterial.BendingReinforcementPlasticDeformation
            Get
                Return Me.m_bendingReinforcementPlasticDeformation
            End Get
            Set(value As Boolean)
                Me.ChangeProperty(Of Boolean)(Me.m_bendingReinforcementPlasticDeformation, value, NameOf(BendingReinforcementPlasticDeformation))
            End Set
        End Property

        Public Property IsTieredReinforcement As Boolean Implements IMaterial.IsTieredReinforcement
            Get
                Return Me.m_isTieredReinforcement
            End Get
            Set(value As Boolean)
                Me.ChangeProperty(Of Boolean)(Me.m_isTieredReinforcement, value, NameOf(IsTieredReinforcement))
            End Set
        End Property

        Public Property IsMaximumAggregateSizeD_maxLittle16mm As Boolean Implements IMaterial.IsMaximumAggregateSizeD_maxLittle16mm
            Get
                Return Me.m_IsMaximumAggregateSizeD_maxLittle16mm
            End Get
            Set(value As Boolean)
                Me.ChangeProperty(Of Boolean)(Me.m_IsMaximumAggregateSizeD_maxLittle16mm, value, NameOf(IsMaximumAggregateSizeD_maxLittle16mm))
            End Set
        End Property

        Public Property IsCourseAggregateAmountLittle50Procent As Boolean Implements IMaterial.IsCourseAggregateAmountLittle50Procent
            Get
                Return Me.m_IsCourseAggregateAmountLittle50Procent
            End Get
            Set(value As Boolean)
                Me.ChangeProperty(Of Boolean)(Me.m_IsCourseAggregateAmountLittle50Procent, value, NameOf(IsCourseAggregateAmountLittle50Procent))
            End Set
        End Property

        ''' <summary>
        ''' Ist der eingesetzte Gesteinstyp weicher als Kalk- oder Sandstein oder ist der Gesteinstyp Basalt, denn true.
        ''' </summary>
        Public Property IsSoftRockAsCoarseAggregate As Boolean Implements IMaterial.IsSoftRockAsCoarseAggregate
            Get
                Return Me.m_IsSoftRockAsCoarseAggregate
            End Get
            Set(value As Boolean)
                Me.ChangeProperty(Of Boolean)(Me.m_IsSoftRockAsCoarseAggregate, value, NameOf(IsSoftRockAsCoarseAggregate))
            End Set
        End Property

        ''' <summary>
        ''' The private setter uses ChangePropertyChangeAttachment, which unhooks OnPropertyChanged
        ''' from the previous measurement object and hooks it to the new one, so only the current
        ''' instance feeds events into this Material.
        ''' </summary>
        Public Property Alpha As IMeasurementProperty(Of Degree)
            <DebuggerStepThrough>
            Get
                Return Me.m_alpha
            End Get
            Private Set(value As IMeasurementProperty(Of Degree))
                Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Degree))(Me.m_alpha, value, NameOf(Alpha), AddressOf Me.OnPropertyChanged)
            End Set
        End Property

        ''' <summary>
        ''' Same attachment handling as Alpha; the XML methods read and write this value in
        ''' millimetres.
        ''' </summary>
        Public Property GrainSize As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return Me.m_grainSize
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Linear))(Me.m_grainSize, value, NameOf(GrainSize), AddressOf Me.OnPropertyChanged)
            End Set
        End Property

#End Region 'Properties

#Region "Methods"

        ''' <summary>
        ''' Writes one entry per property under its NameOf key, the keys the deserializing
        ''' constructor reads back, so renaming a property changes its stored key. SetType records
        ''' the runtime type so a derived class is recreated as itself.
        ''' </summary>
        Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.SetType(Me.GetType())
            info.AddValue(NameOf(Alpha), Me.Alpha)
            info.AddValue(NameOf(Concrete), Me.Concrete)
            ' On reading, GetValue fetches every enum with GetInt32, which relies on the stored
            ' value converting to Int32.
            info.AddValue(NameOf(Steel), CObj(Me.Steel))
            info.AddValue(NameOf(GrainSize), Me.GrainSize)
            info.AddValue(NameOf(Md_MRd), Me.Md_MRd)
            info.AddValue(NameOf(RhoL), Me.RhoL)
            info.AddValue(NameOf(CotThetaOption), Me.CotThetaOption)
            info.AddValue(NameOf(CotTheta), Me.CotTheta)
            info.AddValue(NameOf(TransversReinforcementOption), Me.TransversReinforcementOption)
            info.AddValue(NameOf(BendingReinforcementPlasticDeformation), Me.BendingReinforcementPlasticDeformation)
            info.AddValue(NameOf(IsMaximumAggregateSizeD_maxLittle16mm), Me.IsMaximumAggregateSizeD_maxLittle16mm)
            info.AddValue(NameOf(IsCourseAggregateAmountLittle50Procent), Me.IsCourseAggregateAmountLittle50Procent)
            info.AddValue(NameOf(IsSoftRockAsCoarseAggregate), Me.IsSoftRockAsCoarseAggregate)
            info.AddValue(NameOf(IsTieredReinforcement), Me.IsTieredReinforcement)
        End Sub

        ''' <summary>
        ''' Appends one ValueString fragment per property, 14 in all, with Alpha always in degrees
        ''' and GrainSize always in millimetres. SetXMLValues reads with those units and Equals
        ''' compares this text, so the list and its units must stay in step with both.
        ''' </summary>
        Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues

            Dim xmlString As New System.Text.StringBuilder
            ' Example: a new Material writes Alpha as 45 and GrainSize as 32, whatever units other
            ' code used to set them.
            xmlString.Append(SellaVia.XML.ValueString(NameOf(Alpha),
                                                     Me.Alpha.Value(Degree.DEG).ToString()))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(Concrete),
                                                     Me.Concrete))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(Steel),
                                                   Me.Steel.ToString()))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(GrainSize),
                                                     Me.GrainSize.Value(Linear.mm).ToString()))
            ' Doubles use ToString() without a format provider, so the decimal separator follows
            ' the current culture; 1.2 may appear as 1,2.
            xmlString.Append(SellaVia.XML.ValueString(NameOf(Md_MRd),
                                                     Me.Md_MRd.ToString()))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(RhoL),
                                                     Me.RhoL.ToString()))
            ' Enums are written by name via ToString and read back with ParseEnum.
            xmlString.Append(SellaVia.XML.ValueString(NameOf(CotThetaOption),
                                   Me.CotThetaOption.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(CotTheta),
                                       Me.CotTheta.ToString()))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(TransversReinforcementOption),
                                   Me.TransversReinforcementOption.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(BendingReinforcementPlasticDeformation),
                                                     Me.BendingReinforcementPlasticDeformation.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(IsMaximumAggregateSizeD_maxLittle16mm),
                                                     Me.IsMaximumAggregateSizeD_maxLittle16mm.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(IsCourseAggregateAmountLittle50Procent),
                                                     Me.IsCourseAggregateAmountLittle50Procent.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(IsSoftRockAsCoarseAggregate),
                                                     Me.IsSoftRockAsCoarseAggregate.ToString))
            xmlString.Append(SellaVia.XML.ValueString(NameOf(IsTieredReinforcement),
                                                     Me.IsTieredReinforcement.ToString))
            Return xmlString.ToString
        End Function

        ''' <summary>
        ''' Reads each property from the child element named after it, passing the current value
        ''' along, and assigns through the setters so an unchanged value raises no event. A Nothing
        ''' node leaves everything as is. Alpha and GrainSize are written into the existing
        ''' measurement objects rather than replaced.
        ''' </summary>
        Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
            If xmlNode IsNot Nothing Then
                ' The XmlNode indexer returns the first child element with that name, or Nothing.
                Me.Alpha.Value(Degree.DEG) = SellaVia.XML.GetAttributes(xmlNode(NameOf(Alpha)), "value", Me.Alpha.Value(Degree.DEG))
                Me.Concrete = SellaVia.XML.GetAttributes(xmlNode(NameOf(Concrete)), "value", Me.Concrete)
                Me.Steel = SellaVia.XML.ParseEnum(xmlNode(NameOf(Steel)), "value", Me.Steel)
                Me.GrainSize.Value(Linear.mm) = SellaVia.XML.GetAttributes(xmlNode(NameOf(GrainSize)), "value", Me.GrainSize.Value(Linear.mm))
                Me.Md_MRd = SellaVia.XML.GetAttributes(xmlNode(NameOf(Md_MRd)), "value", Me.Md_MRd)
                Me.RhoL = SellaVia.XML.GetAttributes(xmlNode(NameOf(RhoL)), "value", Me.RhoL)
                Me.CotThetaOption = SellaVia.XML.ParseEnum(xmlNode(NameOf(CotThetaOption)), "value", Me.CotThetaOption)
                Me.CotTheta = SellaVia.XML.GetAttributes(xmlNode(NameOf(CotTheta)), "value", Me.CotTheta)
                Me.TransversReinforcementOption = SellaVia.XML.ParseEnum(xmlNode(NameOf(TransversReinforcementOption)), "value", Me.TransversReinforcementOption)
                Me.BendingReinforcementPlasticDeformation = SellaVia.XML.GetAttributes(xmlNode(NameOf(BendingReinforcementPlasticDeformation)), "value", Me.BendingReinforcementPlasticDeformation)
                Me.IsMaximumAggregateSizeD_maxLittle16mm = SellaVia.XML.GetAttributes(xmlNode(NameOf(IsMaximumAggregateSizeD_maxLittle16mm)), "value", Me.IsMaximumAggregateSizeD_maxLittle16mm)
                Me.IsCourseAggregateAmountLittle50Procent = SellaVia.XML.GetAttributes(xmlNode(NameOf(IsCourseAggregateAmountLittle50Procent)), "value", Me.IsCourseAggregateAmountLittle50Procent)
                Me.IsSoftRockAsCoarseAggregate = SellaVia.XML.GetAttributes(xmlNode(NameOf(IsSoftRockAsCoarseAggregate)), "value", Me.IsSoftRockAsCoarseAggregate)
                Me.IsTieredReinforcement = SellaVia.XML.GetAttributes(xmlNode(NameOf(IsTieredReinforcement)), "value", Me.IsTieredReinforcement)
            End If
        End Sub

        ''' <summary>
        ''' Two materials are equal when their XML texts match character for character, and a
        ''' Nothing argument gives False. Example: materials differing only in IsTieredReinforcement
        ''' differ in the last fragment and compare unequal. This overload applies only where the
        ''' argument is typed as IMaterial; calls through Object use the inherited Equals.
        ''' </summary>
        Public Overloads Function Equals(material As IMaterial) As Boolean Implements IMaterial.Equals
            If material IsNot Nothing _
                AndAlso String.Equals(Me.GetXMLValues(), material.GetXMLValues()) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Relays events from Alpha and GrainSize with this Material as sender, keeping the child's
        ''' property name. One value write therefore arrives here twice: once named Value, and once
        ''' under the measurement's own name with its old and new numbers.
        ''' </summary>
        Private Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
            Me.firePropertyChanged(e.PropertyName, e)
        End Sub

#End Region 'Methods

    End Class

End Namespace
