' Models one punching-shear position on top of StructurePosition and relays change notifications
' from every part through its own PropertyChanged event. The HDBS parts are attached through
' ChangePropertyChangeAttachment, which adds a prefix to the names of the relayed events. The
' other parts are relayed unchanged through OnPropertyChanged. IsHDBS is worked out from
' Common.UnitCase each time Common is replaced or its DesignCode or UnitCase changes, and
' SetXMLValues can also load it from XML. A change of design code or unit case also reselects the
' current options and refills the component lists. Binary serialization writes both part sets in
' either mode. Results decide Status and the lattice girder list kept on CAD.
Imports System.ComponentModel
Imports SellaVia.Data
Imports ProFi.Contracts.HDBS
Imports ProFi.Contracts
Imports Pririra.Contracts

''' <summary>
''' One punching-shear position that holds both part sets at all times. IsHDBS picks which set is
''' compared and written to XML: AnchorConfigS, GeometryS, LoadsS and MaterialS, or Pririra,
''' Geometry, Loads, BondProof and SteelShearHead.
''' </summary>
<Serializable>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class HDBPosition
    Inherits SellaVia.Data.StructurePosition
    Implements ProFi.Contracts.IPosition, ProFi.Contracts.HDBS.IPositionHDBS, System.Runtime.Serialization.ISerializable, SellaVia.Data.IDataXMLValues, INotifyPropertyChanged

#Region "Private Fields"

    ''' <summary>
    ''' Backing delegate list for the custom PropertyChanged event. GetObjectData does not write it,
    ''' so a deserialized position starts with no subscribers.
    ''' </summary>
    <NonSerialized()>
    Private m_propertyChanged As PropertyChangedEventHandler
    ''' <summary>
    ''' Changed only through the private IsHDBS setter, which setIsHDBS and SetXMLValues call.
    ''' </summary>
    Private m_isHDB As Boolean
    Private _Geometry As Geometry
    Private _Loads As Loads
    <Obsolete("Pririra.BondProof")>
    Private _BondProof As BondProof
    Private _StealShearHead As SteelShearHead
    Private _Arrangement As Arrangement
    Private _CAD As CAD
    Private _Common As Common
    ''' <summary>
    ''' Holds this position's own clone of the service's grid options. It stays Nothing when no grid
    ''' service is registered, and the XML code then skips it.
    ''' </summary>
    Private m_ReinforcementGridOptions As ProFi.Contracts.IReinforcementGridOptions
    Private m_options As OptionProvider
    <NonSerialized()>
    Private _CalculationResults As ProFi.Contracts.ICalculationResult = Nothing
    Private m_Pririra As Pririra
    Private m_anchorConfigS As ProFi.Contracts.HDBS.IAnchorConfig = Nothing
    Private m_geometryS As ProFi.Contracts.HDBS.IGeometry = Nothing
    Private m_loadsS As ProFi.Contracts.HDBS.ILoads = Nothing
    Private m_materialS As ProFi.Contracts.HDBS.IMaterial = Nothing
    ''' <summary>
    ''' Nothing means no status is known. Status then reports Stopped, and SetXMLValues may infer
    ''' CalculationFinished from the stud rails.
    ''' </summary>
    Private m_Status As PositionStatus?
#End Region

#Region "Events"

    ''' <summary>
    ''' Add and remove are synchronized on the instance, so concurrent subscribers cannot lose each
    ''' other's Combine or Remove.
    ''' </summary>
    Public Custom Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)>
        AddHandler(ByVal value As PropertyChangedEventHandler)
            m_propertyChanged = CType([Delegate].Combine(m_propertyChanged, value), PropertyChangedEventHandler)
        End AddHandler
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)>
        RemoveHandler(ByVal value As PropertyChangedEventHandler)
            m_propertyChanged = CType([Delegate].Remove(m_propertyChanged, value), PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
            ' Copying the delegate to a local first means a handler removed between the check and
            ' the call cannot leave a Nothing to invoke.
            Dim handler As PropertyChangedEventHandler = m_propertyChanged
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Common must be set first. Its setter fixes IsHDBS, and the Loads constructor and every
    ''' FillComponentList call below read its DesignCode and UnitCase.
    ''' </summary>
    Public Sub New()
        Me.Common = New Common
        Me.Geometry = New Geometry
        Me.Options = New OptionProvider
        Me.Loads = New Loads(_Common.DesignCode, Me.Common.UnitCase)
        Me.BondProof = New BondProof
        Me.StealShearHead = New SteelShearHead
        Me.Arrangement = New Arrangement
        Me.CAD = New CAD

        ' The grid service is optional. Without it, m_ReinforcementGridOptions stays Nothing.
        Dim lReinforcementGridService As ProFi.Contracts.IReinforcementGridService = CType(ApplicationServices.GetInstance.GetService(GetType(ProFi.Contracts.IReinforcementGridService)), ProFi.Contracts.IReinforcementGridService)
        If lReinforcementGridService IsNot Nothing Then
            Me.m_ReinforcementGridOptions = CType(lReinforcementGridService.ReinforcementGridOptions.Clone(), ProFi.Contracts.IReinforcementGridOptions)
        End If

        ' Both part sets are always created, whatever the mode. These setters attach change
        ' handlers and raise PropertyChanged, but no one has subscribed yet.
        Me.Pririra = New Pririra()
        Me.AnchorConfigS = New ProFi.Project.HDBS.AnchorConfig()
        Me.GeometryS = New ProFi.Project.HDBS.Geometry()
        Me.LoadsS = New ProFi.Project.HDBS.Loads()
        Me.MaterialS = New ProFi.Project.HDBS.Material()

        ' Selects the option set for the design code before the component lists are filled,
        ' following the same order OnPropertyChanged uses.
        Me.Options.SetCurrent(_Common.DesignCode)

        Me.Common.FillComponentList(_Common.DesignCode, _Common.UnitCase)
        Me.Loads.FillComponentList(Me.Common.DesignCode, Me.Common.UnitCase)
        Me.Geometry.FillComponentList(Me.Common.DesignCode, Me.Common.UnitCase)
        Me.Arrangement.FillComponentList(Me.Common.DesignCode, Me.Common.UnitCase)
        Me.BondProof.FillComponentList(Me.Common.DesignCode, Me.Common.UnitCase)
    End Sub
#End Region


#Region "Properties"

#Region "Properties from IPosition"

    ''' <summary>
    ''' The explicit interface members are private and only forward to the public properties, so
    ''' callers of an interface reach the same objects.
    ''' </summary>
    Private ReadOnly Property BaseIsHDBS As Boolean Implements ProFi.Contracts.IBasePosition.IsHDBS
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return IsHDBS
        End Get
    End Property
    Private ReadOnly Property BaseCommon As ProFi.Contracts.IBaseCommon Implements ProFi.Contracts.IBasePosition.Common
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.Common
        End Get
    End Property
    Private ReadOnly Property BaseGeometry As ProFi.Contracts.IBaseGeometry Implements ProFi.Contracts.IBasePosition.Geometry
        <System.Diagnostics.DebuggerStepThrough>
        Get
            ' IIf returns Object, hence the CType. In HDBS mode, callers of IBasePosition get
            ' GeometryS, otherwise the Pririra-mode Geometry.
            Return CType(IIf(IsHDBS, Me.GeometryS, Me.Geometry), ProFi.Contracts.IBaseGeometry)
        End Get
    End Property
    Private ReadOnly Property BaseOptions As ProFi.Contracts.IProvider(Of ProFi.Contracts.IBaseOption) Implements ProFi.Contracts.IBasePosition.Options
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Options
        End Get
    End Property
#End Region

#Region "Properties from IPosition for CAD"

    ' Die Entität RailList wird für ein spezifische Verbundbewehrung eingefügt. Bspw. Hilti Studs.
    Public Property ReinforcementGridOptions As ProFi.Contracts.IReinforcementGridOptions
        Get
            Return m_ReinforcementGridOptions
        End Get
        Set(value As ProFi.Contracts.IReinforcementGridOptions)
            m_ReinforcementGridOptions = value
        End Set
    End Property

    ''' <summary>
    ''' Stud rails are kept on CAD, so they are saved and loaded with CAD's XML.
    ''' </summary>
    Property RailList As ProFi.Contracts.IRailList Implements ProFi.Contracts.IPosition.RailList
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return CAD.StudRailList
        End Get
        <System.Diagnostics.DebuggerStepThrough>
        Set(ByVal value As ProFi.Contracts.IRailList)

            CAD.StudRailList = value
        End Set
    End Property

    ' Die Entität LatticeGirder wird für ein spezifische Verbundbewehrung eingefügt. Bspw. Pririra.

    Public Property LatticeGirderList As List(Of ILatticeGirder)
        Get
            ' The Results setter replaces this list whenever a result is assigned.
            Return Me.CAD.LatticeGirderList
        End Get
        Set(value As List(Of ILatticeGirder))
            Me.CAD.LatticeGirderList = value
        End Set
    End Property

#End Region

#Region "Properties from Object"

    ''' <summary>
    ''' Name and Text share the base Text. The setter goes through the Text property below, so a
    ''' real change raises a "Text" event.
    ''' </summary>
    Property Name As String Implements ProFi.Contracts.IBasePosition.Name
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If String.Equals(Name, value) Then

            Else
                Me.Text = value
            End If
        End Set
    End Property

#End Region

    Private ReadOnly Property HDBCommon As ProFi.Contracts.ICommon Implements ProFi.Contracts.IPosition.Common
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.Common
        End Get
    End Property

    ''' <summary>
    ''' Unlike BaseGeometry, this always returns the Pririra-mode Geometry, even in HDBS mode.
    ''' </summary>
    Private ReadOnly Property Geo As ProFi.Contracts.IGeometry Implements ProFi.Contracts.IPosition.Geometry
        Get
            Return Me.Geometry
        End Get
    End Property


    Private ReadOnly Property HDBLoads As ProFi.Contracts.ILoads Implements ProFi.Contracts.IPosition.Loads
        Get
            Return Me.Loads
        End Get
    End Property

    <Obsolete("Pririra.BondProof")>
    Private ReadOnly Property HDBBondProof As ProFi.Contracts.IBondProof Implements ProFi.Contracts.IPosition.BondProof
        Get
            Return Me.BondProof
        End Get
    End Property

    Private ReadOnly Property HDBPririra As ProFi.Contracts.IPririra Implements ProFi.Contracts.IPosition.Pririra
        Get
            Return Me.Pririra
        End Get
    End Property


#Region "Properties from HDBS.IPosition"

    ''' <summary>
    ''' One Common object serves IBasePosition, IPosition and IPositionHDBS alike.
    ''' </summary>
    Private ReadOnly Property HDBSCommon As ProFi.Contracts.HDBS.ICommon Implements ProFi.Contracts.HDBS.IPositionHDBS.Common
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.Common
        End Get
    End Property

    Private ReadOnly Property AnchorConfig As ProFi.Contracts.HDBS.IAnchorConfig Implements ProFi.Contracts.HDBS.IPositionHDBS.AnchorConfig
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.AnchorConfigS
        End Get
    End Property

    Private ReadOnly Property HDBSGeometry As ProFi.Contracts.HDBS.IGeometry Implements ProFi.Contracts.HDBS.IPositionHDBS.Geometry
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.GeometryS
        End Get
    End Property

    Private ReadOnly Property HDBSLoads As ProFi.Contracts.HDBS.ILoads Implements ProFi.Contracts.HDBS.IPositionHDBS.Loads
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.LoadsS
        End Get
    End Property

    Private ReadOnly Property Material As ProFi.Contracts.HDBS.IMaterial Implements ProFi.Contracts.HDBS.IPositionHDBS.Material
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.MaterialS
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Ist die aktuelle Position eine HDBS Position?
    ''' </summary>
    Public Property IsHDBS As Boolean
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return m_isHDB
        End Get
        Private Set(ByVal value As Boolean)
            ' Fires only on a real change. The generic event args carry both the old and the new
            ' flag to listeners.
            If value <> IsHDBS Then
                Dim oldValue = m_isHDB
                Dim newValue = value
                m_isHDB = value
                firePropertyChangedEvent(String.Empty, New PropertyChangedEventArgs(Of Boolean)(NameOf(IsHDBS), oldValue, newValue))
            End If
        End Set
    End Property

    Public Property Common As Common
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _Common
        End Get
        Private Set(ByVal value As Common)
            ' Detaches from the old Common before attaching to the new one, so a replaced Common
            ' stops triggering refreshes. Assigning Nothing makes IsHDBS False.
            If Me.Common IsNot Nothing Then
                RemoveHandler Me.Common.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _Common = value
            If Me.Common IsNot Nothing Then
                AddHandler Me.Common.PropertyChanged, AddressOf OnPropertyChanged
            End If

            setIsHDBS()
        End Set
    End Property

    Public Property Options As OptionProvider
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return m_options
        End Get
        Private Set(ByVal value As OptionProvider)
            ' Uses the shared attach helper, so events from the options reach listeners with an
            ' "Options." prefix.
            ChangePropertyChangeAttachment(m_options, value, NameOf(Options), AddressOf OnOptionsChanged)
        End Set
    End Property

    Public Overrides ReadOnly Property Status As PositionStatus
        Get
            ' Example: a position never calculated and loaded without a Status element reports
            ' Stopped.
            If Me.m_Status IsNot Nothing Then
                Return CType(Me.m_Status, PositionStatus)
            Else
                Return PositionStatus.Stopped
            End If

        End Get
    End Property

    ''' <summary>
    ''' Returns the same object as BondProof, but without the Obsolete mark. In XML this part is
    ''' written as the LatticeBeam element.
    ''' </summary>
    Public ReadOnly Property LatticeBeam As BondProof
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _BondProof
        End Get
    End Property

    Public Property Geometry As Geometry
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _Geometry
        End Get
        Private Set(ByVal value As Geometry)
            ' Same pattern as Common: detach the old part, then attach the new one. Unlike
            ' ChangePropertyChangeAttachment, the replacement itself raises no event and is not
            ' checked for equality.
            If Me.Geometry IsNot Nothing Then
                RemoveHandler Me.Geometry.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _Geometry = value
            If Me.Geometry IsNot Nothing Then
                AddHandler Me.Geometry.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property Loads As Loads
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _Loads
        End Get
        Private Set(ByVal value As Loads)
            If Me.Loads IsNot Nothing Then
                RemoveHandler Me.Loads.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _Loads = value
            If Me.Loads IsNot Nothing Then
                AddHandler Me.Loads.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property Pririra As Pririra
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.m_Pririra
        End Get
        Private Set(ByVal value As Pririra)
            If Me.Pririra IsNot Nothing Then
                RemoveHandler Me.Pririra.PropertyChanged, AddressOf OnPropertyChanged
            End If

            Me.m_Pririra = value
            If Me.Pririra IsNot Nothing Then
                AddHandler Me.Pririra.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property Arrangement As Arrangement
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _Arrangement
        End Get
        Private Set(ByVal value As Arrangement)
            If Me.Arrangement IsNot Nothing Then
                RemoveHandler Me.Arrangement.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _Arrangement = value
            If Me.Arrangement IsNot Nothing Then
                AddHandler Me.Arrangement.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    <Obsolete("Pririra.BondProof")>
    Public Property BondProof As BondProof
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _BondProof
        End Get
        Private Set(ByVal value As BondProof)
            If Me.BondProof IsNot Nothing Then
                RemoveHandler Me.BondProof.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _BondProof = value
            If Me.BondProof IsNot Nothing Then
                AddHandler Me.BondProof.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property StealShearHead As SteelShearHead
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _StealShearHead
        End Get
        Private Set(ByVal value As SteelShearHead)
            ' The unqualified property reads here are the same as Me.StealShearHead. The handler
            ' moves to the new object exactly as for the other parts.
            If StealShearHead IsNot Nothing Then
                RemoveHandler StealShearHead.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _StealShearHead = value
            If StealShearHead IsNot Nothing Then
                AddHandler StealShearHead.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property CAD As CAD
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return _CAD
        End Get
        Private Set(ByVal value As CAD)
            If Me.CAD IsNot Nothing Then
                RemoveHandler Me.CAD.PropertyChanged, AddressOf OnPropertyChanged
            End If

            _CAD = value
            If Me.CAD IsNot Nothing Then
                AddHandler Me.CAD.PropertyChanged, AddressOf OnPropertyChanged
            End If
        End Set
    End Property

    Public Property Results As ProFi.Contracts.ICalculationResult Implements ProFi.Contracts.IPosition.Results
        Get
            Return _CalculationResults
        End Get
        Set(ByVal value As ProFi.Contracts.ICalculationResult)
            _CalculationResults = value
            ' Setting Results raises no change event; only Status follows. Nothing resets to
            ' Stopped and clears the lattice girder list on CAD; a calculated result puts the
            ' girders of its (static) arrangement there.
            If value Is Nothing Then
                Me.m_Status = PositionStatus.Stopped
                LatticeGirderList = Nothing
            ElseIf CType(value, ProFi.Contracts.ICalculationErrorResult).ErrorID = 0 Then
                Me.m_Status = PositionStatus.CalculationFinished
                ' A plain IResults is used directly. For an IETAMultipleResults, its StaticResults
                ' are used. If the value is neither, both TryCasts give Nothing and the list is
                ' cleared.
                Dim results As IResults = If(TryCast(value, IResults), TryCast(value, IETAMultipleResults)?.StaticResults)
                Dim girders = If(results Is Nothing OrElse results.Arrangement Is Nothing, Nothing, results.Arrangement.LatticeGirders)
                ' Copies the girders into a new list, so later edits to LatticeGirderList do not
                ' change the result's own collection. Example: a static arrangement with 3 girders
                ' gives a fresh list of 3.
                LatticeGirderList = If(girders Is Nothing, Nothing, New List(Of ILatticeGirder)(girders))
            Else
                Me.m_Status = PositionStatus.Error
            End If
        End Set
    End Property

    Public Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal, so setting "" over a Nothing
            ' text raises no event.
            If MyBase.Text <> value Then
                MyBase.Text = value
                firePropertyChangedEvent("Text")
            End If
        End Set
    End Property

    Public Property AnchorConfigS As ProFi.Contracts.HDBS.IAnchorConfig
        Get
            Return m_anchorConfigS
        End Get
        Private Set(ByVal value As ProFi.Contracts.HDBS.IAnchorConfig)
            ChangePropertyChangeAttachment(m_anchorConfigS, value, NameOf(Geometry), AddressOf OnAnchorConfigChanged)
        End Set
    End Property

    Public Property GeometryS As ProFi.Contracts.HDBS.IGeometry
        Get
            Return m_geometryS
        End Get
        Private Set(ByVal value As ProFi.Contracts.HDBS.IGeometry)
            ChangePropertyChangeAttachment(m_geometryS, value, NameOf(Geometry), AddressOf OnGeometryChanged)
        End Set
    End Property

    Public Property LoadsS As ProFi.Contracts.HDBS.ILoads
        Get
            Return m_loadsS
        End Get
        Private Set(ByVal value As ProFi.Contracts.HDBS.ILoads)
            ChangePropertyChangeAttachment(m_loadsS, value, NameOf(Loads), AddressOf OnLoadsChanged)
        End Set
    End Property

    Public Property MaterialS As ProFi.Contracts.HDBS.IMaterial
        Get
            Return m_materialS
        End Get
        Private Set(ByVal value As ProFi.Contracts.HDBS.IMaterial)
            ChangePropertyChangeAttachment(m_materialS, value, NameOf(Material), AddressOf OnMaterialChanged)
        End Set
    End Property


#End Region

#Region "Constructor for serialization"

    ''' <summary>
    ''' Common is read first so that IsHDBS is set before the other parts. Unlike New, this
    ''' constructor does not fill component lists or select current options, so the parts are used
    ''' exactly as stored.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New()

        ' Goes through the Name setter, which writes the base Text.
        Name = info.GetString("Name")
        Me.Common = CType(info.GetValue("Common", GetType(Common)), Common)
        Me.Geometry = CType(info.GetValue("Geometry", GetType(Geometry)), Geometry)
        Me.Options = CType(info.GetValue("Options", GetType(OptionProvider)), OptionProvider)
        Me.Loads = CType(info.GetValue("Loads", GetType(Loads)), Loads)
        Me.BondProof = CType(info.GetValue("BondProof", GetType(BondProof)), BondProof)
        Me.StealShearHead = CType(info.GetValue("StealShearHead", GetType(SteelShearHead)), SteelShearHead)
        Me.Arrangement = CType(info.GetValue("Arrangement", GetType(Arrangement)), Arrangement)
        Me.CAD = CType(info.GetValue("CAD", GetType(CAD)), CAD)
        Me.AnchorConfigS = CType(info.GetValue("AnchorConfigS", GetType(HDBS.AnchorConfig)), HDBS.AnchorConfig)
        Me.GeometryS = CType(info.GetValue("GeometryS", GetType(HDBS.Geometry)), HDBS.Geometry)
        Me.LoadsS = CType(info.GetValue("LoadsS", GetType(HDBS.Loads)), HDBS.Loads)
        Me.MaterialS = CType(info.GetValue("MaterialS", GetType(HDBS.Material)), HDBS.Material)
        Me.m_ReinforcementGridOptions = CType(info.GetValue("ReinforcementGridOptions", GetType(ProFi.Contracts.IReinforcementGridOptions)), ProFi.Contracts.IReinforcementGridOptions)

        ' A status stored as Nothing reads back as Nothing, and m_Status then stays unset.
        If info.GetValue("Status", GetType(PositionStatus)) IsNot Nothing Then
            Me.m_Status = CType(info.GetValue("Status", GetType(PositionStatus)), PositionStatus)
        End If

        Me.Pririra = CType(info.GetValue("Pririra", GetType(Pririra)), Pririra)

    End Sub

    ''' <summary>
    ''' Writes both part sets in either mode. IsHDBS is not written, because the Common setter works
    ''' it out again on deserialization.
    ''' </summary>
    Public Overloads Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData

        info.SetType(Me.GetType)
        info.AddValue("Name", Name)

        info.AddValue("Common", Common)
        info.AddValue("Geometry", Geometry)
        info.AddValue("Options", Options)
        info.AddValue("Loads", Loads)
        info.AddValue("BondProof", BondProof)
        info.AddValue("StealShearHead", Me.StealShearHead)
        info.AddValue("Arrangement", Arrangement)
        info.AddValue("CAD", Me.CAD)
        info.AddValue("AnchorConfigS", Me.AnchorConfigS)
        info.AddValue("GeometryS", Me.GeometryS)
        info.AddValue("LoadsS", Me.LoadsS)
        info.AddValue("MaterialS", Me.MaterialS)
        ' The nullable status is stored as is, so an unknown status is written as Nothing.
        info.AddValue("Status", Me.m_Status)
        info.AddValue("ReinforcementGridOptions", Me.m_ReinforcementGridOptions)

        info.AddValue("Pririra", Me.m_Pririra)

    End Sub

    ''' <summary>
    ''' The comparison first checks Name, the mode flag and Common, then one part set. Arrangement,
    ''' CAD, Options, StealShearHead, Status and Results take no part in it.
    ''' </summary>
    Public Overloads Function Equals(ByVal position As ProFi.Contracts.IPosition) As Boolean Implements ProFi.Contracts.IPosition.Equals

        Dim result As Boolean

        ' A Nothing argument, a different name or a different mode gives False, but the part
        ' comparison below still runs.
        If position IsNot Nothing AndAlso
            Name.Equals(position.Name) AndAlso
            IsHDBS.Equals(CType(position, ProFi.Contracts.IBasePosition).IsHDBS) Then

            result = Me.Common.Equals(CType(position, ProFi.Contracts.IPosition).Common)
        Else
            result = False
        End If

        ' The HDBS parts are compared only when the other side implements IPositionHDBS. Otherwise
        ' even an HDBS position is compared by its Pririra-mode parts.
        If IsHDBS AndAlso TypeOf position Is ProFi.Contracts.HDBS.IPositionHDBS Then
            result = result AndAlso
            AnchorConfigS.Equals(CType(position, ProFi.Contracts.HDBS.IPositionHDBS).AnchorConfig) AndAlso
            GeometryS.Equals(CType(position, ProFi.Contracts.HDBS.IPositionHDBS).Geometry) AndAlso
            LoadsS.Equals(CType(position, ProFi.Contracts.HDBS.IPositionHDBS).Loads) AndAlso
            MaterialS.Equals(CType(position, ProFi.Contracts.HDBS.IPositionHDBS).Material)
        Else
            result = result AndAlso
            Me.Pririra.Equals(CType(position, ProFi.Contracts.IPosition).Pririra) AndAlso
            Me.Geometry.Equals(CType(position, ProFi.Contracts.IPosition).Geometry) AndAlso
            Me.Loads.Equals(CType(position, ProFi.Contracts.IPosition).Loads) AndAlso
            Me.BondProof.Equals(CType(position, ProFi.Contracts.IPosition).BondProof)
        End If


        Return result
    End Function

#End Region

#Region "Event handlers"


    ''' <summary>
    ''' Works on the backing field by reference. Equal values are ignored, so reassigning the same
    ''' part neither re-attaches the handler nor raises an event. Each value must implement
    ''' INotifyPropertyChanged, or DirectCast throws. The replacement is announced under
    ''' propertyName alone, with no prefix.
    ''' </summary>
    Protected Sub ChangePropertyChangeAttachment(Of T)(ByRef source As T, newValue As T, propertyName As String, eventHandler As PropertyChangedEventHandler)
        If Not Object.Equals(source, newValue) Then
            If source IsNot Nothing Then RemoveHandler DirectCast(source, INotifyPropertyChanged).PropertyChanged, eventHandler
            source = newValue
            If source IsNot Nothing Then AddHandler DirectCast(source, INotifyPropertyChanged).PropertyChanged, eventHandler
            firePropertyChangedEvent(propertyName)
        End If
    End Sub

    ''' <summary>
    ''' Handles events from Common, Geometry, Loads, Pririra, Arrangement, BondProof, StealShearHead
    ''' and CAD. It refreshes the lists first and then relays the event with its original sender and
    ''' name, so listeners see the lists already rebuilt.
    ''' </summary>
    Private Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            ' Matches only the prefixed names "Common.DesignCode" and "Common.UnitCase", so the
            ' refresh depends on Common raising exactly these names.
            Case "Common.DesignCode", "Common.UnitCase"
                Me.Options.SetCurrent(_Common.DesignCode)
                _Common.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _Loads.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _Geometry.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _Arrangement.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _BondProof.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                ' May raise an IsHDBS change before the original event is relayed. Example:
                ' UnitCase going from 100 to 101 switches the position to HDBS mode.
                setIsHDBS()
        End Select

        firePropertyChangedEvent(sender, e)
    End Sub

    Private Sub OnAnchorConfigChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' With generic args, an AnchorConfig property "X" reaches listeners as "AnchorConfig.X".
        ' With plain args, only "AnchorConfig." arrives.
        firePropertyChanged("AnchorConfig.", e)
    End Sub
    Private Sub OnGeometryChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' The empty prefix leaves generic event names unchanged. Plain event args end up with an
        ' empty property name.
        firePropertyChanged(String.Empty, e)
    End Sub
    Private Sub OnOptionsChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        firePropertyChanged("Options.", e)
    End Sub
    Private Sub OnLoadsChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)

        firePropertyChanged("Loads.", e)
    End Sub
    Private Sub OnMaterialChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        firePropertyChanged("Material.", e)
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
    Protected Sub firePropertyChanged(ByVal propertyName As String, ByVal args As PropertyChangedEventArgs)
        If Not args.GetType().IsGenericType Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        Else
            Dim cloneMethod = args.GetType.GetMethod("Clone", New Type() {GetType(String)})
            Dim newargs = CType(cloneMethod.Invoke(args, New Object() {propertyName + args.PropertyName}), PropertyChangedEventArgs)
            RaiseEvent PropertyChanged(Me, newargs)
        End If
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
    Protected Sub firePropertyChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
    Protected Sub firePropertyChangedEvent(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

#Region "XML Input/Output"

    ''' <summary>
    ''' Builds an XML fragment with no root element. The caller supplies the enclosing element, and
    ''' SetXMLValues reads the same layout back. An unknown status is written as an empty value,
    ''' because a Nothing nullable's ToString gives an empty string.
    ''' </summary>
    Public Overrides Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues

        Dim s = String.Empty

        s += SellaVia.XML.ValueString(NameOf(IsHDBS), IsHDBS.ToString())
        s += SellaVia.XML.ValueString("Status", m_Status.ToString)

        s += "<Common>"
        s += _Common.GetXMLValues
        s += "</Common>"

        s += "<Options>"
        s += Options.GetXMLValues
        s += "</Options>"

        If Me.IsHDBS Then

            ' Each HDBS part that is Nothing is left out entirely. SetXMLValues then skips the
            ' missing element.
            If AnchorConfigS IsNot Nothing Then
                s += "<AnchorConfig>"
                s += CType(AnchorConfigS, SellaVia.Data.IDataXMLValues).GetXMLValues
                s += "</AnchorConfig>"
            End If

            If GeometryS IsNot Nothing Then
                s += "<Geometry>"
                s += CType(GeometryS, SellaVia.Data.IDataXMLValues).GetXMLValues
                s += "</Geometry>"
            End If

            If (LoadsS IsNot Nothing) Then
                s += "<Loads>"
                s += CType(LoadsS, SellaVia.Data.IDataXMLValues).GetXMLValues
                s += "</Loads>"
            End If

            If MaterialS IsNot Nothing Then
                s += "<Material>"
                s += CType(MaterialS, SellaVia.Data.IDataXMLValues).GetXMLValues
                s += "</Material>"
            End If
        Else

            ' These three write their own elements straight into the position node, unwrapped.
            ' SetXMLValues therefore passes them the whole position node.
            s += Me.m_Pririra.GetXMLValues

            s += _Geometry.GetXMLValues

            s += _Loads.GetXMLValues

            s += "<LatticeBeam>"
            s += _BondProof.GetXMLValues
            s += "</LatticeBeam>"

            s += "<SteelShearHead>"
            s += _StealShearHead.GetXMLValues
            s += "</SteelShearHead>"
        End If

        ' Arrangement, CAD and the grid options are written in both modes.
        s += "<Arrangement>"
        s += _Arrangement.GetXMLValues
        s += "</Arrangement>"

        s += _CAD.GetXMLValues

        If Me.m_ReinforcementGridOptions IsNot Nothing Then
            s += CType(Me.m_ReinforcementGridOptions, SellaVia.Data.IDataXMLValues).GetXMLValues
        End If

        Return s
    End Function
    ''' <summary>
    ''' Order matters. IsHDBS and Status come first, then Common, because Options, the component
    ''' lists and the branch below all depend on the design code, the unit case and the mode loaded
    ''' from the file.
    ''' </summary>
    Public Overrides Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

        If xmlNode IsNot Nothing Then
            ' An empty position number defaults to "1".
            If MyBase.Position.Length = 0 Then
                MyBase.Position = "1"
            End If


            Dim tmpNode As System.Xml.XmlNode = xmlNode.Item("IsHDBS")
            ' The current flag is the default when the attribute is missing. The file's value is
            ' taken as it is, without checking it against UnitCase.
            If tmpNode IsNot Nothing Then Me.IsHDBS = SellaVia.XML.GetAttributes(tmpNode, "value", IsHDBS)

            tmpNode = xmlNode.Item("Status")
            If tmpNode IsNot Nothing Then
                Me.m_Status = SellaVia.XML.ParseEnum(tmpNode, "value", PositionStatus.Stopped)
            End If

            _Common.SetXMLValues(xmlNode.SelectSingleNode("Common"))
            Me.Options.SetCurrent(_Common.DesignCode)
            ' When the design code has no current option set, the Options element is ignored.
            If Me.Options.Current IsNot Nothing Then
                CType(Me.Options.Current, SellaVia.Data.IDataXMLValues).SetXMLValues(xmlNode.SelectSingleNode("Options"))
            End If


            If Me.IsHDBS Then
                _Loads.FillComponentList(_Common.DesignCode, _Common.UnitCase)

                tmpNode = xmlNode.Item("AnchorConfig")
                ' Each HDBS part is read only when both the part and its element exist. Otherwise
                ' it keeps its current values.
                If AnchorConfigS IsNot Nothing AndAlso tmpNode IsNot Nothing Then CType(AnchorConfigS, SellaVia.Data.IDataXMLValues).SetXMLValues(tmpNode)

                tmpNode = xmlNode.Item("Geometry")
                If GeometryS IsNot Nothing AndAlso tmpNode IsNot Nothing Then CType(GeometryS, SellaVia.Data.IDataXMLValues).SetXMLValues(tmpNode)

                tmpNode = xmlNode.Item("Loads")
                If LoadsS IsNot Nothing AndAlso tmpNode IsNot Nothing Then CType(LoadsS, SellaVia.Data.IDataXMLValues).SetXMLValues(tmpNode)

                tmpNode = xmlNode.Item("Material")
                If MaterialS IsNot Nothing AndAlso tmpNode IsNot Nothing Then CType(MaterialS, SellaVia.Data.IDataXMLValues).SetXMLValues(tmpNode)
            Else
                m_Pririra.SetXMLValues(xmlNode)

                ' The lists are filled for the loaded design code before the values are set, so
                ' the stored choices can be matched against the right lists.
                _Geometry.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _Geometry.SetXMLValues(xmlNode)
                ' For design codes without "SIA" in the name, a simple reinforcement ratio gets
                ' RhoY set equal to Rho. Example: Rho 0.012 and RhoY 0.010 differ by more than
                ' 0.0001, so RhoY becomes 0.012. SIA codes keep the two values as read.
                If Not _Common.DesignCode.Contains("SIA") Then
                    If TypeOf (_Geometry.Slab.RhoProvider) Is rhoSimple Then
                        With CType(_Geometry.Slab.RhoProvider, rhoSimple)
                            If Math.Abs(.Rho - .RhoY) > 0.0001 Then .RhoY = .Rho
                        End With
                    End If
                End If


                _Loads.FillComponentList(_Common.DesignCode, _Common.UnitCase)
                _Loads.SetXMLValues(xmlNode)

                ' SelectSingleNode gives Nothing when the element is missing, and that Nothing is
                ' passed on as it is.
                _BondProof.SetXMLValues(xmlNode.SelectSingleNode("LatticeBeam"))

                _StealShearHead.SetXMLValues(xmlNode.SelectSingleNode("SteelShearHead"))

            End If

            ' Arrangement is refilled and read in both modes.
            _Arrangement.FillComponentList(_Common.DesignCode, _Common.UnitCase)
            _Arrangement.SetXMLValues(xmlNode.SelectSingleNode("Arrangement"))

            _CAD.SetXMLValues(xmlNode)

            If Me.m_ReinforcementGridOptions IsNot Nothing Then
                CType(Me.m_ReinforcementGridOptions, SellaVia.Data.IDataXMLValues).SetXMLValues(xmlNode)
            End If

            ' A file without a Status element, but with at least one stud rail on CAD, is treated
            ' as calculated. Example: 4 rails and no Status gives CalculationFinished. With no
            ' rails, the status stays unknown and reads as Stopped.
            If Not m_Status.HasValue Then
                If _CAD.StudRailList IsNot Nothing AndAlso _CAD.StudRailList.Count > 0 Then
                    m_Status = PositionStatus.CalculationFinished
                End If
            End If
        End If

        ' Runs even when xmlNode is Nothing.
        PostXmlReadHelper.DoPostXmlWork(Me)

    End Sub

#End Region

#Region "Methods"

    Private Sub setIsHDBS()
        ' Example: UnitCase 101 gives True, and 100 or a missing Common gives False. Setting the
        ' value through IsHDBS raises a change event only when the mode actually flips.
        Me.IsHDBS = (Me.Common IsNot Nothing AndAlso Me.Common.UnitCase > 100)
    End Sub

#End Region


End Class
