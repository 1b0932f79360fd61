' Holds the input data of one slab: measurement-property members, plain lengths kept as Linear
' values, material and reinforcement choices, and four reinforcement input objects of which
' RhoProvider exposes one. Changes in the child objects are forwarded through a single
' PropertyChanged event. Setters change a field and raise the event only when the value really
' differs, with the name prefixed by the runtime type name. GetXMLValues and SetXMLValues write
' and read the same keys, with lengths stored in millimetres. After binary deserialization,
' OnDeserialized rebuilds the subscriptions that the constructor would otherwise have made.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports FentaVan.Extensions
Imports ProFi.Contracts

<Serializable>
Partial Public Class Slab
    Inherits AMissingPropertyBase
    Implements IModel, ProFi.Contracts.ISlab, IDataXMLValues

#Region "Property Changed Event"
    ''' <summary>
    ''' Marked NonSerialized so subscribers are not carried into a serialized copy; OnDeserialized
    ''' re-attaches only this object's own subscriptions to its children.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements ProFi.Contracts.ISlab.PropertyChanged, INotifyPropertyChanged.PropertyChanged
#End Region

#Region "Child ohne Ermüdung"
    ''' <summary>
    ''' One reinforcement input object per input option. All four are created and subscribed in
    ''' InitializeRohComponents, and all four are written and read by the XML methods whichever
    ''' option is active.
    ''' </summary>
    Private _Reinf_rho As ProFi.Contracts.IRho
    Private _ReinfArea As ProFi.Contracts.IRho
    Private _ReinfBarCountAndDiameter As ProFi.Contracts.IRho
    Private _ReinfBarDistanceAndDiameter As ProFi.Contracts.IRho
#End Region

#Region "MemberVariable"

    ''' <summary>
    ''' Backing fields of the measurement properties. They are assigned only through the private
    ''' setters, which also move the OnPropertyChanged2 subscription from the old object to the new
    ''' one.
    ''' </summary>
    Private m_h As IMeasurementProperty(Of Linear) = Nothing
    Private m_dmX As IMeasurementProperty(Of Linear) = Nothing
    Private m_dmY As IMeasurementProperty(Of Linear) = Nothing
    Private m_cO As IMeasurementProperty(Of Linear) = Nothing
    Private m_cU As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>
    ''' Plain Linear values with no change events of their own; the indexed properties below raise
    ''' PropertyChanged for them.
    ''' </summary>
    Private _lX As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _lY As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _lX2 As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _lY2 As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _SingleFoundationlX As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _SingleFoundationlY As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Private _grainSize As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    ''' <summary>
    ''' Default concrete grade. Its setter compares strings, so any different spelling counts as a
    ''' change.
    ''' </summary>
    Private _Concrete As String = "C25/30"
    Private _Steel As ESteelGrad
    Private _slabType As EnumDictionary.SlabTyp
    Private _alfaS As Double
    Private _IsAlfaUcrit As Boolean
    Private _IsMembraneEffect As Boolean

    ''' <summary>
    ''' Selects which of the four reinforcement objects RhoProvider returns.
    ''' </summary>
    Private _ReinforcementInputOptionIndex As EInputOptionsReinforcement
    ''' <summary>
    ''' Created together with the field; the constructor subscribes to it and FillComponentList
    ''' delegates to it.
    ''' </summary>
    Private _materialOptions As HDBMaterialOptions = New HDBMaterialOptions()
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The event subscriptions are made first, so every change made later in the constructor
    ''' already travels through them. The defaults set here are what SetXMLValues keeps for any key
    ''' the XML leaves out, because the current value is passed as the fallback.
    ''' </summary>
    Public Sub New()
        ' 09.10.2017: nachträglich eingefügt (Error Case: Projektmanager -> Problem beim initialen speichern)
        AddHandler _materialOptions.PropertyChanged, AddressOf HDBMaterialOptions_PropertyChanged

        ' Must run before anything reads RhoProvider or calls GetXMLValues or SetXMLValues,
        ' because those use all four reinforcement objects without a null check.
        InitializeRohComponents()

        ' Defaults of 600 cm and 200 cm; GetXMLValues writes them as 6000 and 2000 millimetres.
        _lX.Value(Linear.cm) = 600.0
        _lX2.Value(Linear.cm) = 600.0
        _lY.Value(Linear.cm) = 600.0
        _lY2.Value(Linear.cm) = 600.0
        _SingleFoundationlX.Value(Linear.cm) = 200.0
        _SingleFoundationlY.Value(Linear.cm) = 200.0
        _grainSize.Value(Linear.mm) = 32.0

        _slabType = ProFi.Contracts.EnumDictionary.SlabTyp.Slab
        _Steel = ESteelGrad.IIIV


        'Define properties
        Me.h = New MeasurementProperty(Of Linear)("h")
        Me.dm = New MeasurementProperty(Of Linear)("dm")
        Me.DmY = New MeasurementProperty(Of Linear)("DmY")
        Me.Co = New MeasurementProperty(Of Linear)("co")
        Me.Cu = New MeasurementProperty(Of Linear)("cu")

        ' These lines need the property objects created just above; run earlier, m_h and the
        ' others would still be Nothing. Example: h = 32 cm is written to XML as 320.
        m_h.Value(Linear.cm) = 32.0
        m_dmX.Value(Linear.cm) = 28.0
        m_dmY.Value(Linear.cm) = 28.0
        m_cO.Value(Linear.cm) = 2.5
        m_cU.Value(Linear.cm) = 2.5


    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Each simple setter here returns early on an equal value, so assigning the current value
    ''' raises no event and leaves the missing-property list unchanged.
    ''' </summary>
    Property SlabType As ProFi.Contracts.EnumDictionary.SlabTyp Implements ProFi.Contracts.ISlab.SlabType
        Get
            Return _slabType
        End Get
        Set(value As ProFi.Contracts.EnumDictionary.SlabTyp)
            If (_slabType <> value) Then
                _slabType = value
            Else
                Return
            End If
            OnPropertyChanged("SlabType")
        End Set
    End Property

    ''' <summary>
    ''' The setter is private and is used only in the constructor. It delegates to
    ''' ChangePropertyChangeAttachment, which raises a typed event with the old and new objects.
    ''' </summary>
    Public Property h As ProFi.Contracts.IMeasurementProperty(Of Linear) Implements ProFi.Contracts.ISlab.h
        <DebuggerStepThrough>
        Get
            Return Me.m_h
        End Get
        Private Set(value As ProFi.Contracts.IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(m_h, value, "h", AddressOf OnPropertyChanged2)
        End Set
    End Property

    Public Property dm As ProFi.Contracts.IMeasurementProperty(Of Linear) Implements ProFi.Contracts.ISlab.dm
        <DebuggerStepThrough>
        Get
            Return Me.m_dmX
        End Get
        Private Set(value As ProFi.Contracts.IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(m_dmX, value, "dm", AddressOf OnPropertyChanged2)
        End Set
    End Property

    Public Property DmY As ProFi.Contracts.IMeasurementProperty(Of Linear) Implements ProFi.Contracts.ISlab.DmY
        <DebuggerStepThrough>
        Get
            Return Me.m_dmY
        End Get
        Private Set(value As ProFi.Contracts.IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(m_dmY, value, "DmY", AddressOf OnPropertyChanged2)
        End Set
    End Property

    Public Property Co As ProFi.Contracts.IMeasurementProperty(Of Linear) Implements ProFi.Contracts.IBaseSlab.Co
        <DebuggerStepThrough>
        Get
            Return Me.m_cO
        End Get
        Private Set(value As ProFi.Contracts.IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(m_cO, value, "Co", AddressOf OnPropertyChanged2)
        End Set
    End Property

    Public Property Cu As IMeasurementProperty(Of Linear) Implements ProFi.Contracts.IBaseSlab.Cu
        <DebuggerStepThrough>
        Get
            Return Me.m_cU
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(m_cU, value, "Cu", AddressOf OnPropertyChanged2)
        End Set

    End Property

    ''' <summary>
    ''' Written to and read from XML only while an IPlusService is registered.
    ''' </summary>
    Public Property IsScaleFactorManually As Boolean
        Get
            Return _IsScaleFactorManually
        End Get
        Set(value As Boolean)
            If _IsScaleFactorManually <> value Then
                _IsScaleFactorManually = value
                OnPropertyChanged("IsScaleFactorManually")
            End If
        End Set
    End Property
    Private _IsScaleFactorManually As Boolean = False

    Public Property ScaleFactorManually As Double
        Get
            Return _ScaleFactorManually
        End Get
        Set(value As Double)
            If _ScaleFactorManually <> value Then
                _ScaleFactorManually = value
                OnPropertyChanged("ScaleFactorManually")
            End If
        End Set
    End Property
    Private _ScaleFactorManually As Double = 1.0

    ''' <summary>
    ''' Returns one of the four reinforcement objects according to ReinforcementInputOptionIndex. An
    ''' option value not listed falls back to the ratio object, so the result is never Nothing once
    ''' the constructor has run.
    ''' </summary>
    Public ReadOnly Property RhoProvider As ProFi.Contracts.IRho Implements ProFi.Contracts.ISlab.RhoProvider

        Get
            Select Case Me.ReinforcementInputOptionIndex
                Case EInputOptionsReinforcement.Ratio
                    Return Me._Reinf_rho
                Case EInputOptionsReinforcement.Area
                    Return Me._ReinfArea
                Case EInputOptionsReinforcement.BarCountAndDiameter
                    Return Me._ReinfBarCountAndDiameter
                Case EInputOptionsReinforcement.BarDistanceAndDiameter
                    Return Me._ReinfBarDistanceAndDiameter
                Case Else
                    Return Me._Reinf_rho
            End Select
        End Get
    End Property

    Property IsMembraneEffect As Boolean Implements ProFi.Contracts.ISlab.IsMembraneEffect
        Get
            Return _IsMembraneEffect
        End Get
        Set(value As Boolean)
            If (_IsMembraneEffect <> value) Then
                _IsMembraneEffect = value
            Else
                Return
            End If
            OnPropertyChanged("IsMembraneEffect")
        End Set
    End Property

    Property IsAlfaUcrit As Boolean
        Get
            Return _IsAlfaUcrit
        End Get
        Set(value As Boolean)
            If (_IsAlfaUcrit <> value) Then
                _IsAlfaUcrit = value
            Else
                Return
            End If
            OnPropertyChanged("IsAlfaUcrit")
        End Set
    End Property

    Property AlfaS As Double
        Get
            Return _alfaS
        End Get
        Set(value As Double)
            If (_alfaS <> value) Then
                _alfaS = value
            Else
                Return
            End If
            OnPropertyChanged("AlfaS")
        End Set
    End Property

    Property Concrete As String
        Get
            Return _Concrete
        End Get
        Set(value As String)
            If (_Concrete <> value) Then
                _Concrete = value
            Else
                Return
            End If
            OnPropertyChanged("Concrete")
        End Set
    End Property

    Property Steel As ESteelGrad
        Get
            Return _Steel
        End Get
        Set(value As ESteelGrad)
            ' Compares the enum values with Equals, which works the same way as the inequality
            ' test used in the other setters.
            If Not _Steel.Equals(value) Then
                _Steel = value
            Else
                Return
            End If
            OnPropertyChanged("Steel")
        End Set
    End Property

    Public Property ReinforcementInputOptionIndex As EInputOptionsReinforcement
        Get
            Return _ReinforcementInputOptionIndex
        End Get
        Set(value As EInputOptionsReinforcement)
            If _ReinforcementInputOptionIndex <> value Then
                _ReinforcementInputOptionIndex = value
                OnPropertyChanged("ReinforcementInputOptionIndex")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Has no setter, so the one options object created with the field stays subscribed for the
    ''' whole life of the slab.
    ''' </summary>
    Public ReadOnly Property MaterialOptions As HDBMaterialOptions
        Get
            Return _materialOptions
        End Get
    End Property

    ''' <summary>
    ''' Marked Default, so slab(unit) reads and writes LX. The comparison is made in the caller's
    ''' unit: setting LX(Linear.cm) = 600 while it holds 600 cm changes nothing and raises no event.
    ''' </summary>
    Default Property LX(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _lX.Value(unit)
        End Get
        Set(ByVal value As Double)

            If _lX.Value(unit) <> value Then

                _lX.Value(unit) = value

            Else
                Return
            End If

            ' Like the other indexed lengths, it reports a single name whichever unit was used for
            ' the assignment.
            OnPropertyChanged("LX")
        End Set
    End Property

    Property LY(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _lY.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _lY.Value(unit) <> value Then

                _lY.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("LY")
        End Set
    End Property

    Property LX2(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _lX2.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _lX2.Value(unit) <> value Then

                _lX2.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("LX2")
        End Set
    End Property

    Property LY2(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _lY2.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _lY2.Value(unit) <> value Then

                _lY2.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("LY2")
        End Set
    End Property

    ''' <summary>
    ''' The length and grain-size properties below follow the same pattern as LX: they read and
    ''' write in the caller's unit and raise an event only on a real change.
    ''' </summary>
    Property SingleFoundationLX(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _SingleFoundationlX.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _SingleFoundationlX.Value(unit) <> value Then

                _SingleFoundationlX.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("SingleFoundationLX")
        End Set
    End Property
    Property SingleFoundationLY(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _SingleFoundationlY.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _SingleFoundationlY.Value(unit) <> value Then

                _SingleFoundationlY.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("SingleFoundationLY")
        End Set
    End Property

    Property GrainSize(ByVal unit As SellaVia.Measurement.MeasurementUnit(Of Linear)) As Double
        Get
            Return _grainSize.Value(unit)
        End Get
        Set(ByVal value As Double)
            If _grainSize.Value(unit) <> value Then

                _grainSize.Value(unit) = value

            Else
                Return
            End If

            OnPropertyChanged("GrainSize")
        End Set
    End Property

#End Region

#Region "Implements IDataXMLValues"
    ''' <summary>
    ''' Formatter deserialization does not run the constructor, so the handlers it added to the
    ''' child objects are added again here. The Nothing checks cover children that were not
    ''' restored.
    ''' </summary>
    <OnDeserialized>
    Private Sub OnDeserialized(context As StreamingContext)
        If m_h IsNot Nothing Then AddHandler DirectCast(m_h, INotifyPropertyChanged).PropertyChanged, AddressOf OnPropertyChanged2
        If m_dmX IsNot Nothing Then AddHandler DirectCast(m_dmX, INotifyPropertyChanged).PropertyChanged, AddressOf OnPropertyChanged2
        If m_dmY IsNot Nothing Then AddHandler DirectCast(m_dmY, INotifyPropertyChanged).PropertyChanged, AddressOf OnPropertyChanged2
        If m_cO IsNot Nothing Then AddHandler DirectCast(m_cO, INotifyPropertyChanged).PropertyChanged, AddressOf OnPropertyChanged2
        If m_cU IsNot Nothing Then AddHandler DirectCast(m_cU, INotifyPropertyChanged).PropertyChanged, AddressOf OnPropertyChanged2


        ' The reinforcement objects are routed to Slab_PropertyChanged, as InitializeRohComponents
        ' does.
        If _Reinf_rho IsNot Nothing Then AddHandler DirectCast(_Reinf_rho, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        If _ReinfArea IsNot Nothing Then AddHandler DirectCast(_ReinfArea, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        If _ReinfBarCountAndDiameter IsNot Nothing Then AddHandler DirectCast(_ReinfBarCountAndDiameter, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        If _ReinfBarDistanceAndDiameter IsNot Nothing Then AddHandler DirectCast(_ReinfBarDistanceAndDiameter, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged


        ' The constructor subscribed HDBMaterialOptions_PropertyChanged here instead. Both forward
        ' sender and args unchanged, so the events seen by listeners are identical.
        If Me.MaterialOptions IsNot Nothing Then AddHandler Me.MaterialOptions.PropertyChanged, AddressOf Me.OnPropertyChanged
    End Sub

    ''' <summary>
    ''' Builds the XML fragment by concatenation in a fixed order: geometry in millimetres, then the
    ''' scalars and enums, then each reinforcement object's own fragment, the scale-factor pair when
    ''' the service is present, and the material options last.
    ''' </summary>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues

        Dim xmlValues As String = String.Empty
        ' The Value(Linear.mm) conversion keeps the stored number unit-independent, so it does not
        ' matter which unit was used to set it.
        xmlValues &= SellaVia.XML.ValueString("h", m_h.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("Dm", m_dmX.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("DmY", m_dmY.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("co", m_cO.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("cu", m_cU.Value(Linear.mm).ToString)

        xmlValues &= SellaVia.XML.ValueString("LX", _lX.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("LY", _lY.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("LX2", _lX2.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("LY2", _lY2.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("SingleFoundationLX", _SingleFoundationlX.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("SingleFoundationLY", _SingleFoundationlY.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("AlfaS", _alfaS.ToString)
        xmlValues &= SellaVia.XML.ValueString("GrainSize", _grainSize.Value(Linear.mm).ToString)
        xmlValues &= SellaVia.XML.ValueString("Concrete", _Concrete)
        xmlValues &= SellaVia.XML.ValueString("Steel", _Steel.ToString)
        ' The key is spelled "SlapType", and SetXMLValues reads that same key, so both sides must
        ' change together.
        xmlValues &= SellaVia.XML.ValueString("SlapType", _slabType.ToString)
        xmlValues &= SellaVia.XML.ValueString("IsAlfaUcrit", _IsAlfaUcrit.ToString)
        xmlValues &= SellaVia.XML.ValueString("IsMembraneEffect", _IsMembraneEffect.ToString)

        xmlValues &= SellaVia.XML.ValueString("IsloadDIN4149", _IsMembraneEffect.ToString)
        xmlValues &= SellaVia.XML.ValueString("ReinforcementInputOptionIndex", _ReinforcementInputOptionIndex.ToString)

        ' All four fragments are written, not only the one for the active option, so switching
        ' option after loading keeps each object's input.
        xmlValues &= _Reinf_rho.GetXMLValues
        xmlValues &= _ReinfArea.GetXMLValues
        xmlValues &= _ReinfBarCountAndDiameter.GetXMLValues
        xmlValues &= _ReinfBarDistanceAndDiameter.GetXMLValues


        'IsScaleFactorManually/ScaleFactorManually
        If ApplicationServices.GetInstance.GetService(GetType(IPlusService)) IsNot Nothing Then
            ' Written only when an IPlusService is registered; SetXMLValues applies the same
            ' condition when reading.
            xmlValues &= SellaVia.XML.ValueString("IsScaleFactorManually", _IsScaleFactorManually.ToString)
            xmlValues &= SellaVia.XML.ValueString("ScaleFactorManually", _ScaleFactorManually.ToString)
        End If

        ' The material options append their own keys after the slab's keys.
        xmlValues &= _materialOptions.GetXMLValues()

        Return xmlValues.ToString
    End Function

    ''' <summary>
    ''' Does nothing when the node is Nothing. The fields are assigned directly instead of through
    ''' the public setters, so the plain fields raise no PropertyChanged while loading.
    ''' </summary>
    Public Sub SetXMLValues(xmlNode As Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
        If xmlNode IsNot Nothing Then

            Dim RecalculateNeeded As Boolean = False
            ' Each read passes the current value as the fallback, so a key missing from the XML
            ' leaves the constructor default or an earlier loaded value in place.
            m_h.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "h", m_h.Value(Linear.mm), RecalculateNeeded)
            ' Two keys are given: "Dm", which GetXMLValues writes, and "dm".
            m_dmX.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "Dm", "dm", m_dmX.Value(Linear.mm), RecalculateNeeded)
            m_dmY.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "DmY", m_dmY.Value(Linear.mm), RecalculateNeeded)
            m_cO.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "co", m_cO.Value(Linear.mm), RecalculateNeeded)
            m_cU.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "cu", m_cU.Value(Linear.mm), RecalculateNeeded)

            _lX.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "LX", _lX.Value(Linear.mm), RecalculateNeeded)
            _lY.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "LY", _lY.Value(Linear.mm), RecalculateNeeded)
            _lX2.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "LX2", _lX2.Value(Linear.mm), RecalculateNeeded)
            _lY2.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "LY2", _lY2.Value(Linear.mm), RecalculateNeeded)
            _SingleFoundationlX.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "SingleFoundationLX", _SingleFoundationlX.Value(Linear.mm), RecalculateNeeded)
            _SingleFoundationlY.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "SingleFoundationLY", _SingleFoundationlY.Value(Linear.mm), RecalculateNeeded)

            _alfaS = GetXMLAttribut(Of Double)(xmlNode, "AlfaS", _alfaS, RecalculateNeeded)

            _grainSize.Value(Linear.mm) = GetXMLAttribut(Of Double)(xmlNode, "GrainSize", _grainSize.Value(Linear.mm), RecalculateNeeded)

            ' Trailing A, B or C letters are removed from the stored name before Enum.Parse.
            ' Enum.Parse throws ArgumentException if the remaining text names no ESteelGrad
            ' member.
            _Steel = [Enum].Parse(GetType(ESteelGrad), GetXMLAttribut(Of String)(xmlNode, "Steel", _Steel.ToString, RecalculateNeeded).TrimEnd("A"c, "B"c, "C"c))
            _Concrete = GetXMLAttribut(Of String)(xmlNode, "Concrete", _Concrete, RecalculateNeeded)

            _IsAlfaUcrit = GetXMLAttribut(Of Boolean)(xmlNode, "IsAlfaUcrit", _IsAlfaUcrit, RecalculateNeeded)
            _IsMembraneEffect = GetXMLAttribut(Of Boolean)(xmlNode, "IsMembraneEffect", _IsMembraneEffect, RecalculateNeeded)
            ' Reads the "SlapType" key that GetXMLValues writes.
            _slabType = ParseEnum(Of EnumDictionary.SlabTyp)(xmlNode, "SlapType", _slabType, RecalculateNeeded)
            _ReinforcementInputOptionIndex = ParseEnum(Of EInputOptionsReinforcement)(xmlNode, "ReinforcementInputOptionIndex", _ReinforcementInputOptionIndex, RecalculateNeeded)

            ' Each reinforcement object reads its own values from the same node that holds the
            ' slab's keys.
            _Reinf_rho.SetXMLValues(xmlNode)

            _ReinfArea.SetXMLValues(xmlNode)
            _ReinfBarCountAndDiameter.SetXMLValues(xmlNode)
            _ReinfBarDistanceAndDiameter.SetXMLValues(xmlNode)

            Dim xmlEdgeNode As Xml.XmlNode = xmlNode.SelectSingleNode("Edges")


            If ApplicationServices.GetInstance.GetService(GetType(IPlusService)) IsNot Nothing Then
                'IsScaleFactorManually/ScaleFactorManually
                _IsScaleFactorManually = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsScaleFactorManually"), "value", False)
                ' Unlike the other reads, these fall back to fixed defaults of False and 1.0
                ' rather than to the current values. A file without these nodes therefore resets
                ' the manual scale factor whenever the service is present.
                _ScaleFactorManually = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("ScaleFactorManually"), "value", 1.0)
            End If


            ' Read last, matching the place where GetXMLValues writes it.
            _materialOptions.SetXMLValues(xmlNode)

        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Creates a fresh object for each reinforcement option and subscribes to it, so any change
    ''' made in a child is raised again on this slab.
    ''' </summary>
    Private Sub InitializeRohComponents()
        _Reinf_rho = New rhoSimple()
        _ReinfArea = New reinfArea()
        _ReinfBarCountAndDiameter = New BarCountAndDiameter()
        _ReinfBarDistanceAndDiameter = New BarDistanceAndDiameter()

        AddHandler DirectCast(_Reinf_rho, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        AddHandler DirectCast(_ReinfArea, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        AddHandler DirectCast(_ReinfBarCountAndDiameter, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged
        AddHandler DirectCast(_ReinfBarDistanceAndDiameter, INotifyPropertyChanged).PropertyChanged, AddressOf Slab_PropertyChanged

    End Sub

    ''' <summary>
    ''' Forwards the options' own sender and args, so listeners see the options object as sender and
    ''' its original property name.
    ''' </summary>
    Private Sub HDBMaterialOptions_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        OnPropertyChanged(sender, e)
    End Sub

#Region "PropertyChangedEvents"
    ''' <summary>
    ''' Removes the name from the inherited missing-property collection once the value has been set.
    ''' The raised name is prefixed with the runtime type name, e.g. "Slab.LX", or a subclass's name
    ''' for a subclass.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal info As String)

        If m_missingProperties.Contains(info) Then m_missingProperties.Remove(info)

        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))

    End Sub

    ''' <summary>
    ''' Forwards another object's event unchanged. Unlike the string overload, it neither adds a
    ''' prefix nor updates the missing-property collection.
    ''' </summary>
    Protected Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        RaiseEvent PropertyChanged(sender, e)

    End Sub
    ''' <summary>
    ''' Handler for the measurement properties; it re-raises their change under this object as the
    ''' sender.
    ''' </summary>
    Private Sub OnPropertyChanged2(sender As Object, e As PropertyChangedEventArgs)
        firePropertyChanged(e.PropertyName, e)
    End Sub

    Private Sub Slab_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        OnPropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Swaps the subscription from the old object to the new one, so a replaced property object
    ''' stops reporting to this slab. The ByRef source is the backing field itself.
    ''' </summary>
    Protected Sub ChangePropertyChangeAttachment(Of T As INotifyPropertyChanged)(ByRef source As T, newValue As T, propertyName As String, eventHandler As PropertyChangedEventHandler)
        ' Assigning the same object, or Nothing to Nothing, does nothing and raises no event.
        If Not Object.Equals(source, newValue) Then
            Dim oldValue As T = source
            If source IsNot Nothing Then
                RemoveHandler source.PropertyChanged, eventHandler
            End If
            source = newValue
            If source IsNot Nothing Then
                AddHandler source.PropertyChanged, eventHandler
            End If
            ' Raises the typed event carrying both the previous and the new object, and uses the
            ' name without a type prefix.
            Me.firePropertyChanged(propertyName, oldValue, newValue)
        End If
    End Sub

    Protected Overridable Sub firePropertyChanged(Of T)(propertyName As String, oldValue As T, newValue As T)
        RaiseEvent PropertyChanged(Me, New ProFi.Contracts.PropertyChangedEventArgs(Of T)(propertyName, oldValue, newValue))
    End Sub

    ''' <summary>
    ''' Non-generic args are re-raised with only the property name. Generic args are copied through
    ''' their Clone(String) method, found by reflection, under the name "TypeName.propertyName", so
    ''' any extra data they carry is kept.
    ''' </summary>
    Protected Overridable Sub firePropertyChanged(propertyName As String, args As PropertyChangedEventArgs)
        If Not args.GetType().IsGenericType Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        Else
            ' If the generic args type has no public Clone(String), GetMethod returns Nothing and
            ' the Invoke call throws NullReferenceException.
            Dim clonedArgs As PropertyChangedEventArgs = DirectCast(args.GetType().GetMethod("Clone", New Type() {GetType(String)}).Invoke(args, New Object() {String.Format("{0}.{1}", Me.GetType().Name, propertyName)}), PropertyChangedEventArgs)
            RaiseEvent PropertyChanged(Me, clonedArgs)
        End If
    End Sub
#End Region

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Passes both arguments straight to the material options without checking them.
    ''' </summary>
    Public Sub FillComponentList(designCode As String, geometryCase As Integer)
        _materialOptions.FillComponentList(designCode, geometryCase)
    End Sub

#End Region

End Class
