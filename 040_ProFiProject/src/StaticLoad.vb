' Holds the static load input for one design and saves it as XML: the loads, moments,
' eccentricities, the four spans, the partial safety factors, the soil pressures and a
' calculation-options object. Each setter compares the new value with the stored one and only then
' raises PropertyChanged, with the class type name as a prefix, such as "StaticLoad.Vg". The three
' measurement objects (VEd, the earthquake punching force and eOutOfCenterY) forward their own
' change events through OnMeasurementPropertyChanged, while events from the calc options are
' passed on unchanged. GetXMLValues writes every quantity in a fixed base unit, and SetXMLValues
' reads those units back. FillComponentList sets the design-code load increase and stores it as
' the default that the InnerOptions handler restores.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts

''' <summary>
''' Binary-serializable; the PropertyChanged event is marked NonSerialized, so its subscribers are
''' not written out with the object.
''' </summary>
<Serializable>
Public Class StaticLoad
    Inherits AMissingPropertyBase
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

    ''' <summary>
    ''' Starts as Nothing; the constructor assigns it through the VEd property so that the change
    ''' handler gets hooked.
    ''' </summary>
    Private _VEd As IMeasurementProperty(Of Pointload) = Nothing

    Public Sub New(ByVal DesignCode As String, ByVal UnitCase As Int32)
        ' The options object is created and subscribed before anything else, so option changes
        ' from the very start reach HDBCalcOptions_PropertyChanged.
        _calcOptions = New HDBCalcOptions
        AddHandler CType(_calcOptions, INotifyPropertyChanged).PropertyChanged, AddressOf HDBCalcOptions_PropertyChanged

        '8.1.3.1	mit pririra 5, ohne pririra 20, Untergrudplatte 10,
        _lx1.Value(SellaVia.Measurement.Linear.cm) = 600
        ' Together with lx1 above, all four spans start at 600 cm, which GetXMLValues writes as
        ' 6000 (mm).
        _lx2.Value(SellaVia.Measurement.Linear.cm) = 600
        _ly1.Value(SellaVia.Measurement.Linear.cm) = 600
        _ly2.Value(SellaVia.Measurement.Linear.cm) = 600

        'VEd = 1000kN*(1.35-20%) 
        VEd = New MeasurementProperty(Of Pointload)("VEd")
        VEd.Value(Pointload.kN) = 1000

        ' Same pattern as VEd: the setter hooks the handler, and 750 kN is stored as 750000 N in
        ' XML.
        PunchingShearforceEarthquake = New MeasurementProperty(Of Pointload)("PunchingShearforceEarthquake")
        PunchingShearforceEarthquake.Value(Pointload.kN) = 750

        ' Only the object is created here; no value is set, and the private setter hooks its
        ' change handler.
        eOutOfCenterY = New MeasurementProperty(Of Linear)("eOutOfCenterY")
    End Sub

    <OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As StreamingContext)
        ' The constructor does not run on deserialization, so the forwarding handlers on the three
        ' measurement objects are attached again here. Without this, their value changes would no
        ' longer be reported through this instance.
        If Not ReferenceEquals(_VEd, Nothing) Then AddHandler CType(_VEd, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not ReferenceEquals(m_punchingShearforceEarthquake, Nothing) Then AddHandler CType(m_punchingShearforceEarthquake, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not m_eY Is Nothing Then AddHandler CType(m_eY, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
    End Sub

#Region " INotifyPropertyChanged Implementation "
    ''' <summary>
    ''' The Event is fired each time a Property has been changed
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Forwards every options event unchanged, then checks for an InnerOptions change. Removing the
    ''' sender's type name from the event name leaves ".InnerOptions" when a sender of type T
    ''' reports "T.InnerOptions".
    ''' </summary>
    Private Sub HDBCalcOptions_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        OnPropertyChanged(sender, e)

        If e.PropertyName.Replace(sender.GetType().Name, String.Empty) = ".InnerOptions" Then
            ' When the perimeter option's InnerOptions becomes 0, the load increase goes back to
            ' the default stored by FillComponentList. That default is 0 until FillComponentList
            ' has found a design code.
            If _calcOptions.GetCalcOption(Of IPerimeterOption).InnerOptions = 0 Then
                LoadIncreasePercent = _DefaultLoadIncreasePercent
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting a property clears its name from the inherited missing-properties list, so a value
    ''' the user entered is no longer flagged as missing. The event name uses the runtime type name:
    ''' "Vg" becomes "StaticLoad.Vg".
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(ByVal info As String)
        If m_missingProperties.Contains(info) Then
            m_missingProperties.Remove(info)
        End If

        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub

    ''' <summary>
    ''' Pass-through for the options events: the original sender and name are kept and the
    ''' missing-properties list is not touched.
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Used for the measurement objects: the sender stays the measurement object, and its property
    ''' name P is forwarded as "StaticLoad.P".
    ''' </summary>
    Protected Overloads Sub OnMeasurementPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, e.PropertyName)))
    End Sub
#End Region

    Private _calcOptions As HDBCalcOptions
    Public ReadOnly Property CalcOptions() As HDBCalcOptions
        Get
            Return _calcOptions
        End Get
    End Property

    Private _IsLoadDin4149 As Boolean = False
    Public Property IsLoadDin4149() As Boolean
        Get
            Return _IsLoadDin4149
        End Get
        Set(ByVal value As Boolean)
            ' The early return keeps repeated assignments of the same value from raising events or
            ' clearing the missing flag again; the scalar setters below follow the same rule.
            If (_IsLoadDin4149 = value) Then Return
            _IsLoadDin4149 = value
            OnPropertyChanged("IsLoadDin4149")
        End Set
    End Property

    Private m_punchingShearforceEarthquake As IMeasurementProperty(Of Pointload)
    Public Property PunchingShearforceEarthquake As IMeasurementProperty(Of Pointload)
        Get
            Return m_punchingShearforceEarthquake
        End Get
        Set(value As IMeasurementProperty(Of Pointload))
            ' Unhooks the old object before hooking the new one, so a replaced object can no
            ' longer raise events through this instance. Assigning the same reference changes
            ' nothing.
            If Not ReferenceEquals(m_punchingShearforceEarthquake, value) Then
                If Not ReferenceEquals(m_punchingShearforceEarthquake, Nothing) Then RemoveHandler CType(m_punchingShearforceEarthquake, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                m_punchingShearforceEarthquake = value
                If Not ReferenceEquals(m_punchingShearforceEarthquake, Nothing) Then AddHandler CType(m_punchingShearforceEarthquake, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                OnPropertyChanged("PunchingShearforceEarthquake")
            End If
        End Set
    End Property


    Private _Sigma0Earthquake As Measurement.Distributedload = MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload)).Create()
    ''' <summary>
    ''' Declared Default, so instance(unit) reads and writes this value. The comparison is exact and
    ''' is done in the caller's unit.
    ''' </summary>
    Default Public Property Sigma0Earthquake(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Distributedload)) As Double
        Get
            Return _Sigma0Earthquake.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_Sigma0Earthquake.Value(unit) = value) Then Return
            _Sigma0Earthquake.Value(unit) = value
            OnPropertyChanged("Sigma0Earthquake")
        End Set
    End Property

    Private m_IsSigma0AutoEarthquake As Boolean = True


    Public Property IsSigma0AutoEarthquake As Boolean
        Get
            Return m_IsSigma0AutoEarthquake
        End Get
        Set(value As Boolean)
            If m_IsSigma0AutoEarthquake = value Then Return
            m_IsSigma0AutoEarthquake = value
            OnPropertyChanged("IsSigma0AutoEarthquake")
        End Set
    End Property

    '06022015 -- begin
    '06022015 END
    Public Property VEd As IMeasurementProperty(Of Pointload)
        Get
            Return _VEd
        End Get
        Set(ByVal value As IMeasurementProperty(Of Pointload))
            ' Unlike the earthquake force setter, the event is raised before the new object is
            ' hooked. The new value is already stored when listeners read it.
            If _VEd IsNot value Then
                If _VEd IsNot Nothing Then RemoveHandler CType(_VEd, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _VEd = value
                OnPropertyChanged("VEd")
                If _VEd IsNot Nothing Then AddHandler CType(_VEd, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    '17022015 -- begin
    Private _IsMoment As Boolean = True
    Public Property IsMoment() As Boolean
        Get
            Return _IsMoment
        End Get
        Set(ByVal value As Boolean)
            If (_IsMoment = value) Then Return
            _IsMoment = value
            OnPropertyChanged("IsMoment")
        End Set
    End Property
    Private _TSFgammaG As Double = 1.35
    Public Property TSFgammaG() As Double
        Get
            Return _TSFgammaG
        End Get
        Set(ByVal value As Double)
            If (_TSFgammaG = value) Then Return
            _TSFgammaG = value
            OnPropertyChanged("TSFgammaG")
        End Set
    End Property
    Private _TSFgammaQ As Double = 1.5
    Public Property TSFgammaQ() As Double
        Get
            Return _TSFgammaQ
        End Get
        Set(ByVal value As Double)
            If (_TSFgammaQ = value) Then Return
            _TSFgammaQ = value
            OnPropertyChanged("TSFgammaQ")
        End Set
    End Property

    Private _e As Measurement.Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    ''' <summary>
    ''' A scalar held in its own measurement, unlike eOutOfCenterY, which exposes a replaceable
    ''' measurement object.
    ''' </summary>
    Public Property eOutOfCenter(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Linear)) As Double
        Get
            Return _e.Value(unit)
        End Get
        Set(ByVal value As Double)
            ' 16012017 fehlender Set available
            If (_e.Value(unit) = value) Then Return
            _e.Value(unit) = value
            OnPropertyChanged("eOutOfCenter")
        End Set
    End Property

    Private m_eY As IMeasurementProperty(Of Linear) = Nothing
    Public Property eOutOfCenterY As IMeasurementProperty(Of Linear)
        Get
            Return m_eY
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            If Not m_eY Is value Then
                If Not m_eY Is Nothing Then RemoveHandler CType(m_eY, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                m_eY = value
                OnPropertyChanged("eOutOfCenterY")
                If Not m_eY Is Nothing Then AddHandler CType(m_eY, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property
    '17022015 END

    '06022015 -- end
#Region "Loads "
    Private _lx1 As Measurement.Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Public Property lx1(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Linear)) As Double
        Get
            Return _lx1.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_lx1.Value(unit) = value) Then Return
            _lx1.Value(unit) = value
            OnPropertyChanged("lx1")
        End Set
    End Property
    Private _lx2 As Measurement.Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Public Property lx2(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Linear)) As Double
        Get
            Return _lx2.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_lx2.Value(unit) = value) Then Return
            _lx2.Value(unit) = value
            OnPropertyChanged("lx2")
        End Set
    End Property

    Private _ly1 As Measurement.Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Public Property ly1(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Linear)) As Double
        Get
            Return _ly1.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_ly1.Value(unit) = value) Then Return
            _ly1.Value(unit) = value
            OnPropertyChanged("ly1")
        End Set
    End Property

    Private _ly2 As Measurement.Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create()
    Public Property ly2(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Linear)) As Double
        Get
            Return _ly2.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_ly2.Value(unit) = value) Then Return
            _ly2.Value(unit) = value
            OnPropertyChanged("ly2")
        End Set
    End Property

    Private _Vg As Measurement.Pointload = MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload)).Create()
    Public Property Vg(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Pointload)) As Double
        Get
            Return _Vg.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_Vg.Value(unit) = value) Then Return
            _Vg.Value(unit) = value
            OnPropertyChanged("Vg")
        End Set
    End Property

    Private _Vq As Measurement.Pointload = MeasurementBase(Of Pointload, MeasurementUnit(Of Pointload)).Create()
    Public Property Vq(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Pointload)) As Double
        Get
            Return _Vq.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_Vq.Value(unit) = value) Then Return
            _Vq.Value(unit) = value
            OnPropertyChanged("Vq")
        End Set
    End Property

    Private m_IsSigma0Auto As Boolean = True
    Private _Sigma0 As Measurement.Distributedload = MeasurementBase(Of Distributedload, MeasurementUnit(Of Distributedload)).Create()
    Public Property Sigma0(ByVal unit As Measurement.MeasurementUnit(Of Measurement.Distributedload)) As Double
        Get
            Return _Sigma0.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (_Sigma0.Value(unit) = value) Then Return
            _Sigma0.Value(unit) = value
            OnPropertyChanged("Sigma0")
        End Set
    End Property

    Public Property IsSigma0Auto As Boolean
        Get
            Return m_IsSigma0Auto
        End Get
        Set(value As Boolean)
            If m_IsSigma0Auto = value Then Return
            m_IsSigma0Auto = value
            OnPropertyChanged("IsSigma0Auto")
        End Set
    End Property


    Private _Mx As Measurement.PointMoment = MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment)).Create()
    Public Property Mx(ByVal unit As Measurement.MeasurementUnit(Of Measurement.PointMoment)) As Double
        Get
            Return _Mx.Value(unit)
        End Get
        Set(ByVal value As Double)
            ' Changes of 0.00001 or less are ignored. Because the check is done in the caller's
            ' unit, the real threshold depends on that unit (for example 0.00001 kNm versus
            ' 0.00001 Nmm).
            If System.Math.Abs(_Mx.Value(unit) - value) <= 0.00001 Then Return
            _Mx.Value(unit) = value
            OnPropertyChanged("Mx")
        End Set
    End Property

    Private _My As Measurement.PointMoment = MeasurementBase(Of PointMoment, MeasurementUnit(Of PointMoment)).Create()
    ''' <summary>
    ''' The property is named M_Y, but the event and the XML key both use "My", so listeners must
    ''' look for "StaticLoad.My".
    ''' </summary>
    Public Property M_Y(ByVal unit As Measurement.MeasurementUnit(Of Measurement.PointMoment)) As Double
        Get
            Return _My.Value(unit)
        End Get
        Set(ByVal value As Double)
            If System.Math.Abs(_My.Value(unit) - value) <= 0.00001 Then Return
            _My.Value(unit) = value
            OnPropertyChanged("My")
        End Set
    End Property

    ''' <summary>
    ''' The field default is 5, but SetXMLValues falls back to 20 when the entry is absent.
    ''' FillComponentList replaces the value with the design code's figure.
    ''' </summary>
    Private _LoadIncreasePercent As Double = 5
    Public Property LoadIncreasePercent() As Double
        Get
            Return _LoadIncreasePercent
        End Get
        Set(value As Double)
            If System.Math.Abs(_LoadIncreasePercent - value) <= 0.00001 Then Return

            _LoadIncreasePercent = value
            OnPropertyChanged("LoadIncreasePercent")
        End Set
    End Property

    ''' <summary>
    ''' Starts at 1; SetXMLValues uses the same 1 as its fallback.
    ''' </summary>
    Private _LoadCalcOptions As Integer = 1
    Public Property LoadCalcOptions As Integer
        Get
            Return _LoadCalcOptions
        End Get
        Set(value As Integer)
            If _LoadCalcOptions <> value Then
                _LoadCalcOptions = value
                OnPropertyChanged("LoadCalcOptions")
            End If
        End Set
    End Property

#End Region


#Region " IDataXMLValues "

    ''' <summary>
    ''' Appends one ValueString element per value. Each measurement is converted to a fixed unit (N,
    ''' N/mm², Nmm, mm), so the stored numbers do not depend on the display units. _VEd, the
    ''' earthquake force and m_eY must be non-null, which the constructor ensures.
    ''' </summary>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim XMLString As String = String.Empty

        XMLString += SellaVia.XML.ValueString("LoadIncreasePercent", _LoadIncreasePercent.ToString())
        XMLString += SellaVia.XML.ValueString("TSFgammaG", _TSFgammaG.ToString())
        XMLString += SellaVia.XML.ValueString("TSFgammaQ", _TSFgammaQ.ToString())
        ' Example: the constructor's 1000 kN is written as 1000000.
        XMLString += SellaVia.XML.ValueString("VEd", _VEd.Value(Pointload.N).ToString())

        XMLString += SellaVia.XML.ValueString("Vg", _Vg.Value(Pointload.N).ToString())
        XMLString += SellaVia.XML.ValueString("Vq", _Vq.Value(Pointload.N).ToString())
        XMLString += SellaVia.XML.ValueString("Sigma0", _Sigma0.Value(Distributedload.N_mm2).ToString())
        XMLString += SellaVia.XML.ValueString("IsSigma0Auto", IsSigma0Auto.ToString())
        XMLString += SellaVia.XML.ValueString("Sigma0Earthquake", _Sigma0Earthquake.Value(Distributedload.N_mm2).ToString())
        XMLString += SellaVia.XML.ValueString("IsSigma0AutoEarthquake", IsSigma0AutoEarthquake.ToString())
        XMLString += SellaVia.XML.ValueString("Mx", _Mx.Value(PointMoment.Nmm).ToString())
        XMLString += SellaVia.XML.ValueString("My", _My.Value(PointMoment.Nmm).ToString())
        XMLString += SellaVia.XML.ValueString("IsLoadDin4149", _IsLoadDin4149.ToString())

        XMLString += SellaVia.XML.ValueString("PunchingShearforceEarthquake", m_punchingShearforceEarthquake.Value(Pointload.N).ToString())

        XMLString += SellaVia.XML.ValueString("IsMoment", _IsMoment.ToString())
        XMLString += SellaVia.XML.ValueString("eOutOfCenter", _e.Value(Linear.mm).ToString())
        XMLString += SellaVia.XML.ValueString("eOutOfCenterY", m_eY.Value(Linear.mm).ToString())
        XMLString += SellaVia.XML.ValueString("lx1", _lx1.Value(Linear.mm).ToString())
        XMLString += SellaVia.XML.ValueString("lx2", _lx2.Value(Linear.mm).ToString())
        XMLString += SellaVia.XML.ValueString("ly1", _ly1.Value(Linear.mm).ToString())
        XMLString += SellaVia.XML.ValueString("ly2", _ly2.Value(Linear.mm).ToString())

        ' The options' elements are inserted into the same flat sequence, and
        ' _calcOptions.SetXMLValues reads them back from the same node.
        XMLString += _calcOptions.GetXMLValues

        XMLString += SellaVia.XML.ValueString("LoadCalcOptions", _LoadCalcOptions.ToString)

        Return XMLString
    End Function

    ''' <summary>
    ''' A null node returns at once and keeps every current value. Most fields are written directly,
    ''' bypassing the setters, so loading raises no PropertyChanged for them. The two auto flags are
    ''' the exception, because they go through their properties.
    ''' </summary>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then
            Return
        End If

        Dim isMissingProperty As Boolean = False

        ' The inherited GetXMLAttribut receives 20 as its fallback; the isMissingProperty flag is
        ' shared with the VEd read below.
        _LoadIncreasePercent = Me.GetXMLAttribut(Of Double)(xmlNode, "LoadIncreasePercent", 20, isMissingProperty)

        ' The current value is passed as the fallback, so a missing entry leaves the constructor's
        ' 1000 kN in place.
        _VEd.Value(Pointload.N) = Me.GetXMLAttribut(Of Double)(xmlNode, "VEd", _VEd.Value(Pointload.N), isMissingProperty)

        ' These reads pass 0 as the fallback, unlike VEd, which falls back to the current value.
        _Vg.Value(Pointload.N) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Vg"), "value", 0)
        _Vq.Value(Pointload.N) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Vq"), "value", 0)
        _Sigma0.Value(Distributedload.N_mm2) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Sigma0"), "value", 0)
        IsSigma0Auto = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsSigma0Auto"), "value", IsSigma0Auto)
        _Sigma0Earthquake.Value(Distributedload.N_mm2) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Sigma0Earthquake"), "value", 0)
        IsSigma0AutoEarthquake = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsSigma0AutoEarthquake"), "value", IsSigma0AutoEarthquake)
        _Mx.Value(PointMoment.Nmm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Mx"), "value", 0)
        _My.Value(PointMoment.Nmm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("My"), "value", 0)
        ' Both safety factors fall back to 0, not to the field defaults of 1.35 and 1.5.
        _TSFgammaG = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("TSFgammaG"), "value", 0)
        _TSFgammaQ = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("TSFgammaQ"), "value", 0)
        _IsLoadDin4149 = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsLoadDin4149"), "value", False)

        m_punchingShearforceEarthquake.Value(Pointload.N) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("PunchingShearforceEarthquake"), "value", 0)

        ' IsMoment falls back to True, which matches its field default.
        _IsMoment = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsMoment"), "value", True)
        _e.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("eOutOfCenter"), "value", 0)
        m_eY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("eOutOfCenterY"), "value", 0)


        ' Values are read in mm, matching GetXMLValues. The fallback is 0 rather than the
        ' constructor's 6000 mm.
        _lx1.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("lx1"), "value", 0)
        _lx2.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("lx2"), "value", 0)
        _ly1.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("ly1"), "value", 0)
        _ly2.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("ly2"), "value", 0)

        ' Reads the options from the same node that was written by GetXMLValues.
        _calcOptions.SetXMLValues(xmlNode)

        ' Read after the options, in the same order in which it was written.
        _LoadCalcOptions = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("LoadCalcOptions"), "value", 1)

    End Sub

    ''' <summary>
    ''' Not written to XML. It is only set by FillComponentList, and HDBCalcOptions_PropertyChanged
    ''' reads it.
    ''' </summary>
    Private _DefaultLoadIncreasePercent As Double

    ''' <summary>
    ''' Fills the options for the design code and geometry case, then asks the application's service
    ''' registry for the design-code service. Only when both the service and the code are found is
    ''' the load increase replaced.
    ''' </summary>
    Public Sub FillComponentList(ByVal designCode As String, geometryCase As Integer)
        _calcOptions.FillComponentList(designCode, geometryCase)

        Dim dcService As ProFi.Contracts.IDesignCodeService = DirectCast(ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IDesignCodeService)), ProFi.Contracts.IDesignCodeService)
        If Not dcService Is Nothing Then
            Dim dc As DesignCode = DirectCast(dcService(designCode), DesignCode)

            If Not dc Is Nothing Then
                ' Goes through the setter, so listeners are notified, unless the new value differs
                ' from the current one by 0.00001 or less.
                LoadIncreasePercent = dc.GetLoadIncrease(geometryCase)
                ' Copied from the field after the setter has run, so the default is what is
                ' actually stored, even when the setter ignored a tiny change.
                _DefaultLoadIncreasePercent = _LoadIncreasePercent
            End If
        End If

        ' For the "SWE" code, Sigma0 is set directly to 10 kN/m², which is 0.01 N/mm², without
        ' raising PropertyChanged.
        If designCode = "SWE" Then
            _Sigma0.Value(Measurement.Distributedload.kN_m2) = 10
        End If
    End Sub


#End Region

End Class
