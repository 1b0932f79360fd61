' Holds the dynamic-load inputs: the maximum and minimum design forces as Pointload values, a
' dynamic load-increase percentage, an integer load-calculation choice and an HDBCalcOptions
' collection. Changes to its own properties are raised as "DynamicLoads.<name>" and remove that
' name from the base class's missing-property list. Notifications from the option collection are
' forwarded unchanged. FillComponentList fills the options for the dynamic case and takes the
' percentage from the design code. It must run before SetXMLValues, because HDBCalcOptions only
' loads options it already holds.
Imports ProFi.Contracts
Imports SellaVia.Common
Imports SellaVia.XML
Imports SellaVia.Measurement
<Serializable()>
Public Class DynamicLoads
    Inherits AMissingPropertyBase
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

    Private _VEdMax As Pointload = Pointload.Create()
    Private _VEdMin As Pointload = Pointload.Create()
    ''' <summary>
    ''' The default of 5 stays unless FillComponentList finds the design code or the XML supplies a
    ''' value.
    ''' </summary>
    Private _dynLoadIncreasePercent As Double = 5
    Private _calcOptions As New HDBCalcOptions()
    Private _LoadCalcOptions As Integer = 1
    ''' <summary>
    ''' Event for Property changed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements SellaVia.Common.IModel.PropertyChanged
#Region "Constructor"
    Public Sub New()
        MyBase.New()

        ' Subscribed once here. _calcOptions is never reassigned, so the subscription survives
        ' FillComponentList replacing the option list inside that object.
        AddHandler _calcOptions.PropertyChanged, AddressOf HDBCalcOptions_PropertyChanged
    End Sub
#End Region

    ''' <summary>
    ''' Property changed event from the calcOptions.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HDBCalcOptions_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' The original sender and arguments are passed on, so option changes keep their own class
        ' prefix rather than "DynamicLoads.".
        OnPropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Raises the PropertyChanged event to all subscribers.
    ''' </summary>
    ''' <param name="info">Infos about the changed property.</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal info As String)

        ' Removing the name marks the property as supplied. For example, setting VEdMax clears
        ' "VEdMax" and raises "DynamicLoads.VEdMax".
        If (m_missingProperties.Contains(info)) Then
            m_missingProperties.Remove(info)
        End If
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Raises the PropertyChanged event to all subscribers.
    ''' </summary>
    ''' <param name="sender">Where the event is trigger.</param>
    ''' <param name="e">The event infos.</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' This is the default indexed property, so loads(unit) reads and writes VEdMax converted to
    ''' that unit.
    ''' </summary>
    Default Public Property VEdMax(ByVal unit As MeasurementUnit(Of Pointload)) As Double
        Get
            Return _VEdMax.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (value <> _VEdMax.Value(unit)) Then
                _VEdMax.Value(unit) = value
                OnPropertyChanged("VEdMax")
            End If
        End Set
    End Property

    Public Property dynLoadIncreasePercent() As Double
        Get
            Return _dynLoadIncreasePercent
        End Get
        Set(ByVal value As Double)
            If (value <> _dynLoadIncreasePercent) Then
                _dynLoadIncreasePercent = value
                OnPropertyChanged("dynLoadIncreasePercent")
            End If
        End Set
    End Property

    Public Property VEdMin(ByVal unit As MeasurementUnit(Of Pointload)) As Double
        Get
            Return _VEdMin.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (value <> _VEdMin.Value(unit)) Then
                _VEdMin.Value(unit) = value
                OnPropertyChanged("VEdMin")
            End If
        End Set
    End Property

    Public ReadOnly Property CalcOptions() As HDBCalcOptions
        Get
            Return _calcOptions
        End Get
    End Property
    Public Property LoadCalcOptions() As Integer
        Get
            Return _LoadCalcOptions
        End Get
        Set(ByVal value As Integer)
            If (value <> _LoadCalcOptions) Then
                _LoadCalcOptions = value
                OnPropertyChanged("LoadCalcOptions")
            End If
        End Set
    End Property

#Region "IDataXMLValues Member"


    ''' <summary>
    ''' Outputs a formatted string including all values (read/write) of this instance.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Return String.Empty & _
               ValueString("VEdMax", CStr(_VEdMax.Value(Pointload.N))) & _
               ValueString("VEdMin", CStr(_VEdMin.Value(Pointload.N))) & _
               ValueString("dynLoadIncreasePercent", CStr(_dynLoadIncreasePercent)) & _
               _calcOptions.GetXMLValues() & _
               ValueString("LoadCalcOptions", CStr(_LoadCalcOptions))
    End Function

    ''' <summary>
    ''' Set's the infos from a XML to this instance. 
    ''' </summary>
    ''' <param name="xmlNode"></param>
    ''' <remarks></remarks>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If (Not xmlNode Is Nothing) Then
            Dim wasValid As Boolean = False

            ' Each read falls back to the current value, so an absent attribute leaves the field
            ' as it was. Fields are assigned directly, so no PropertyChanged is raised and no
            ' missing property is cleared.
            _dynLoadIncreasePercent = Me.GetXMLAttribut(Of Double)(xmlNode, "dynLoadIncreasePercent", _dynLoadIncreasePercent, wasValid)
            _VEdMax.Value(Pointload.N) = Me.GetXMLAttribut(Of Double)(xmlNode, "VEdMax", _VEdMax.Value(Pointload.N), wasValid)
            _VEdMin.Value(Pointload.N) = Me.GetXMLAttribut(Of Double)(xmlNode, "VEdMin", _VEdMin.Value(Pointload.N), wasValid)
            ' The whole node is passed, because HDBCalcOptions selects its own CalcOptions child.
            _calcOptions.SetXMLValues(xmlNode)
            _LoadCalcOptions = Me.GetXMLAttribut(Of Integer)(xmlNode, "LoadCalcOptions", _LoadCalcOptions, wasValid)
        End If
    End Sub
#End Region

#Region "Overridings"
    Public Sub FillComponentList(designCode As String, geometryCase As Integer)
        ' True asks the factory for the dynamic option set.
        _calcOptions.FillComponentList(designCode, geometryCase, True)

        Dim desCodeService As Contracts.IDesignCodeService = ApplicationServices.GetInstance().GetService(GetType(Contracts.IDesignCodeService))
        ' If the service or the design code is not found, the percentage keeps its value. When one
        ' is found, the percentage is overwritten directly, without a notification.
        If Not desCodeService Is Nothing Then
            Dim desCode As DesignCode = desCodeService(designCode)
            If (Not desCode Is Nothing) Then
                _dynLoadIncreasePercent = desCode.GetLoadIncrease(geometryCase)
            End If
        End If
    End Sub
#End Region

End Class
