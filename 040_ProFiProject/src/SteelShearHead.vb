' Holds the input data of a steel shear head: marking, type, the dimension c, four opening flags
' and a set of check overrides. All are exposed as properties that raise PropertyChanged only when
' a value actually changes. GetXMLValues and SetXMLValues serialize the same fields as flat value
' elements. The override fields are written and read only while an IPlusService is registered with
' ApplicationServices. When it is missing, those settings are neither saved nor changed on load.
Imports System.ComponentModel
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports SellaVia.XML
Imports ProFi.Contracts

<Serializable()> _
Public Class SteelShearHead
    Implements IModel
    Implements IDataXMLValues
    Implements INotifyPropertyChanged
#Region "public Properties"
#Region "Marking"
    ''' <summary>
    ''' Starts empty; a missing Marking element also restores "".
    ''' </summary>
    Private _Marking As String = String.Empty
#End Region 'Marking
#Region "Type"
    ''' <summary>
    ''' Starts as Empty, which is also the fallback when the Type element is missing or cannot be
    ''' parsed.
    ''' </summary>
    Private _Type As EnumDictionary.ESteelShearHeadType = EnumDictionary.ESteelShearHeadType.Empty
#End Region 'Type
#Region "c"
    ''' <summary>
    ''' An = 2 π c²
    ''' </summary>
    Private _c As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm)
#End Region 'c
#Region "IsPreFactorManually"
    ''' <summary>
    ''' Changing this flag only raises a notification; nothing is recomputed here.
    ''' </summary>
    Private _IsPreFactorManually As Boolean = False
    Public Property IsPreFactorManually As Boolean
        Get
            Return _IsPreFactorManually
        End Get
        Set(value As Boolean)
            If _IsPreFactorManually <> value Then
                _IsPreFactorManually = value
                OnPropertyChanged("IsPreFactorManually")
            End If
        End Set
    End Property
#End Region 'IsPreFactorManually
#Region "PreFactorManually"
    ''' <summary>
    ''' The default 3.0 matches the fallback used when loading.
    ''' </summary>
    Private _PreFactorManually As Double = 3.0
    Public Property PreFactorManually As Double
        Get
            Return _PreFactorManually
        End Get
        Set(value As Double)
            If _PreFactorManually <> value Then
                _PreFactorManually = value
                OnPropertyChanged("PreFactorManually")
            End If
        End Set
    End Property
#End Region 'PreFactorManually
#Region "IsLimitcPilzIgnored"
    ''' <summary>
    ''' Like the other override flags, it defaults to False and is saved only when the Plus service
    ''' is present.
    ''' </summary>
    Private _IsLimitcPilzIgnored As Boolean = False
    Public Property IsLimitcPilzIgnored As Boolean
        Get
            Return _IsLimitcPilzIgnored
        End Get
        Set(value As Boolean)
            If _IsLimitcPilzIgnored <> value Then
                _IsLimitcPilzIgnored = value
                OnPropertyChanged("IsLimitcPilzIgnored")
            End If
        End Set
    End Property
#End Region 'IsLimitcPilzIgnored
#Region "IsMaxHIgnored"
    Private _IsMaxHIgnored As Boolean = False
    Public Property IsMaxHIgnored As Boolean
        Get
            Return _IsMaxHIgnored
        End Get
        Set(value As Boolean)
            If _IsMaxHIgnored <> value Then
                _IsMaxHIgnored = value
                OnPropertyChanged("IsMaxHIgnored")
            End If
        End Set
    End Property
#End Region 'IsMaxHIgnored
#Region "IsLimitExtentIgnored"
    ''' <summary>
    ''' The initial value is True, but SetXMLValues falls back to False. A file saved with the Plus
    ''' service but lacking this element loads as False.
    ''' </summary>
    Private _IsLimitExtentIgnored As Boolean = True
    Public Property IsLimitExtentIgnored As Boolean
        Get
            Return _IsLimitExtentIgnored
        End Get
        Set(value As Boolean)
            If _IsLimitExtentIgnored <> value Then
                _IsLimitExtentIgnored = value
                OnPropertyChanged("IsLimitExtentIgnored")
            End If
        End Set
    End Property
#End Region 'IsLimitExtentIgnored
#Region "IsMinColumSizeIgnored"
    Private _IsMinColumSizeIgnored As Boolean = False
    Public Property IsMinColumSizeIgnored As Boolean
        Get
            Return _IsMinColumSizeIgnored
        End Get
        Set(value As Boolean)
            If _IsMinColumSizeIgnored <> value Then
                _IsMinColumSizeIgnored = value
                OnPropertyChanged("IsMinColumSizeIgnored")
            End If
        End Set
    End Property
#End Region 'IsMinColumSizeIgnored
#Region "IsSharedCriticalSectionAllowed"
    Private _IsSharedCriticalSectionAllowed As Boolean = False
    Public Property IsSharedCriticalSectionAllowed As Boolean
        Get
            Return _IsSharedCriticalSectionAllowed
        End Get
        Set(value As Boolean)
            If _IsSharedCriticalSectionAllowed <> value Then
                _IsSharedCriticalSectionAllowed = value
                OnPropertyChanged("IsSharedCriticalSectionAllowed")
            End If
        End Set
    End Property
#End Region 'IsSharedCriticalSectionAllowed
#Region "Marking"
    Public Property Marking As String
        Get
            Return _Marking
        End Get
        Set(value As String)
            ' VB string comparison treats Nothing as "". Assigning Nothing while the marking is ""
            ' changes nothing and raises no event.
            If _Marking <> value Then
                _Marking = value
                OnPropertyChanged("Marking")
            End If
        End Set
    End Property
#End Region 'Marking
#Region "Type"
    Public Property Type As EnumDictionary.ESteelShearHeadType
        Get
            Return _Type
        End Get
        Set(value As EnumDictionary.ESteelShearHeadType)
            If _Type <> value Then
                _Type = value
                OnPropertyChanged("Type")
            End If
        End Set
    End Property
#End Region 'Type
#Region "c"
    Public Property c(unit As MeasurementUnit(Of Linear)) As Double
        Get
            Return _c.Value(unit)
        End Get
        Set(value As Double)
            ' The comparison and storage use the caller's unit. Setting 2 cm when c is 20 mm
            ' counts as no change.
            If _c.Value(unit) <> value Then
                _c.Value(unit) = value
                OnPropertyChanged("c")
            End If
        End Set
    End Property
#End Region 'c
#Region "IsOpeningLeft"
    ''' <summary>
    ''' The four opening flags default to False, the same as their load fallbacks.
    ''' </summary>
    Private _IsOpeningLeft As Boolean
    Public Property IsOpeningLeft As Boolean
        Get
            Return _IsOpeningLeft
        End Get
        Set(value As Boolean)
            If _IsOpeningLeft <> value Then
                _IsOpeningLeft = value
                OnPropertyChanged("IsOpeningLeft")
            End If
        End Set
    End Property
#End Region 'IsOpeningLeft
#Region "IsOpeningRight"
    Private _IsOpeningRight As Boolean
    Public Property IsOpeningRight As Boolean
        Get
            Return _IsOpeningRight
        End Get
        Set(value As Boolean)
            If _IsOpeningRight <> value Then
                _IsOpeningRight = value
                OnPropertyChanged("IsOpeningRight")
            End If
        End Set
    End Property
#End Region 'IsOpeningRight
#Region "IsOpeningTop"
    Private _IsOpeningTop As Boolean
    Public Property IsOpeningTop As Boolean
        Get
            Return _IsOpeningTop
        End Get
        Set(value As Boolean)
            If _IsOpeningTop <> value Then
                _IsOpeningTop = value
                OnPropertyChanged("IsOpeningTop")
            End If
        End Set
    End Property
#End Region 'IsOpeningTop
#Region "IsOpeningBottom"
    Private _IsOpeningBottom As Boolean
    Public Property IsOpeningBottom As Boolean
        Get
            Return _IsOpeningBottom
        End Get
        Set(value As Boolean)
            If _IsOpeningBottom <> value Then
                _IsOpeningBottom = value
                OnPropertyChanged("IsOpeningBottom")
            End If
        End Set
    End Property
#End Region 'IsOpeningBottom
#End Region 'public Properties
#Region "implement INotifyPropertyChanged"
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="info">Name of property</param>
    Protected Sub OnPropertyChanged(ByVal info As String)
        ' Event names carry the type prefix, for example "SteelShearHead.Marking".
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", MyBase.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' procs to notify properties changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region 'implement INotifyPropertyChanged
#Region "implement IDataXMLValues"
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues

        ' The values are concatenated without a wrapping element. SetXMLValues therefore reads the
        ' children directly from the node it is given, not from a named child.
        Dim retVal As String = String.Empty

        retVal += ValueString("Marking", _Marking.ToString())
        retVal += ValueString("Type", _Type.ToString())
        ' c is saved in millimetres, the unit SetXMLValues reads it back in.
        retVal += ValueString("c", _c.Value(Linear.mm).ToString())
        retVal += ValueString("IsOpeningBottom", _IsOpeningBottom.ToString())
        retVal += ValueString("IsOpeningLeft", _IsOpeningLeft.ToString())
        retVal += ValueString("IsOpeningRight", _IsOpeningRight.ToString())
        retVal += ValueString("IsOpeningTop", _IsOpeningTop.ToString())


        ' The override settings are written only while an IPlusService is registered. Without it,
        ' these elements are left out.
        If ApplicationServices.GetInstance.GetService(GetType(IPlusService)) IsNot Nothing Then
            retVal += ValueString("IsPreFactorManually", _IsPreFactorManually.ToString())
            ' Double.ToString uses the current culture's number format.
            retVal += ValueString("PreFactorManually", _PreFactorManually.ToString())
            retVal += ValueString("IsLimitcPilzIgnored", _IsLimitcPilzIgnored.ToString())
            retVal += ValueString("IsMaxHIgnored", _IsMaxHIgnored.ToString())
            retVal += ValueString("IsLimitExtentIgnored", _IsLimitExtentIgnored.ToString())
            retVal += ValueString("IsMinColumSizeIgnored", _IsMinColumSizeIgnored.ToString())
            retVal += ValueString("IsSharedCriticalSectionAllowed", _IsSharedCriticalSectionAllowed.ToString())
        End If

        Return retVal
    End Function

    Public Sub SetXMLValues(xmlNode As Xml.XmlNode) Implements IDataXMLValues.SetXMLValues
        ' A Nothing node leaves every field as it was.
        If xmlNode IsNot Nothing Then
            ' The fields are assigned directly, so loading raises no PropertyChanged events.
            _Marking = GetAttributes(Of String)(xmlNode.SelectSingleNode("Marking"), "value", "")
            _Type = ParseEnum(xmlNode.SelectSingleNode("Type"), "value", EnumDictionary.ESteelShearHeadType.Empty)
            ' The 20 mm fallback matches the field's initial value.
            _c.Value(Linear.mm) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("c"), "value", 20)

            _IsOpeningBottom = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsOpeningBottom"), "value", False)
            _IsOpeningLeft = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsOpeningLeft"), "value", False)
            _IsOpeningRight = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsOpeningRight"), "value", False)
            _IsOpeningTop = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsOpeningTop"), "value", False)

            ' Without the Plus service, the override fields keep their current in-memory values.
            If ApplicationServices.GetInstance.GetService(GetType(IPlusService)) IsNot Nothing Then
                _IsPreFactorManually = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsPreFactorManually"), "value", False)
                _PreFactorManually = GetAttributes(Of Double)(xmlNode.SelectSingleNode("PreFactorManually"), "value", 3.0)
                _IsLimitcPilzIgnored = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsLimitcPilzIgnored"), "value", False)
                _IsMaxHIgnored = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsMaxHIgnored"), "value", False)
                _IsLimitExtentIgnored = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsLimitExtentIgnored"), "value", False)
                _IsMinColumSizeIgnored = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsMinColumSizeIgnored"), "value", False)
                _IsSharedCriticalSectionAllowed = GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsSharedCriticalSectionAllowed"), "value", False)
            End If
        End If
    End Sub

#End Region 'implement IDataXMLValues

End Class
