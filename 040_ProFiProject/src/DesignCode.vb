' Abstract base for a design code, supplying the option lists and default units that the
' calculation offers for that code. Derived codes supply the identifiers and GetLoadIncrease. The
' concrete, slab type, steel diameter, placing and steel grade lists have no setters and can only
' be filled through their read-only properties, which hand out the live list instances.
' GetListOfAnchorDiameters rebuilds a cached anchor list only when its arguments change, and
' DefaultConcrete and DefaultSteelGrade pick defaults from the filled lists. Units start as cm,
' mm, cm², kN, kNm and MN/m², and only some of them can be changed by derived codes.
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

Public MustInherit Class DesignCode
    Implements SellaVia.Common.IDesignCode
    Implements ProFi.Contracts.IHDBDesignCode

    Friend Const IsSIA2622013_Allow As Boolean = True
    Friend Const IsETA_Allow As Boolean = True
    Friend Const IsEC2_Allow As Boolean = False

    Public MustOverride ReadOnly Property ID As String Implements SellaVia.Common.IDesignCode.ID
    Public MustOverride ReadOnly Property ContryCode As Int32 Implements ProFi.Contracts.IHDBDesignCode.ContryCode 'IDesignCode.ContryCode
    Public MustOverride ReadOnly Property ContryID As String Implements ProFi.Contracts.IHDBDesignCode.ContryID 'IDesignCode.ContryID

    ''' <summary>
    ''' Empty unless a derived code overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property Approval As String Implements ProFi.Contracts.IHDBDesignCode.Approval
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Returns the private list itself, so items added by callers persist on this instance.
    ''' </summary>
    Public ReadOnly Property ElementTypes As List(Of ProFi.Contracts.EnumDictionary.HDBArt) Implements ProFi.Contracts.IHDBDesignCode.ElementTypes
        Get
            Return _ElementTypes
        End Get
    End Property

    Private _ElementTypes As New List(Of HDBArt)

    Public MustOverride Function GetLoadIncrease(geometryCase As Integer) As Double Implements ProFi.Contracts.IHDBDesignCode.GetLoadIncrease

    Public ReadOnly Property ListOfAnchorDiameters As List(Of Linear) Implements ProFi.Contracts.IHDBDesignCode.ListOfAnchorDiameters
        Get
            Return _ListOfAnchorDiameters
        End Get
    End Property
    Private _ListOfAnchorDiameters As New List(Of Linear)
    ''' <summary>
    ''' These remember the arguments of the last build; because the list starts empty, the first
    ''' call builds it whatever the enum defaults are.
    ''' </summary>
    Private _lastHdbArt As ProFi.Contracts.EnumDictionary.HDBArt
    Private _slabTyp As ProFi.Contracts.EnumDictionary.SlabTyp

    Public Overridable Function GetListOfAnchorDiameters(ByVal hdbArt As ProFi.Contracts.EnumDictionary.HDBArt, slabTyp As ProFi.Contracts.EnumDictionary.SlabTyp) As List(Of Linear)
        ' Rebuilds when either argument differs from the last build or the list is empty. The same
        ' list object is cleared and refilled, so a list returned earlier, or read through
        ' ListOfAnchorDiameters, changes content on the next call with other arguments.
        If Not _lastHdbArt = hdbArt Or Not _slabTyp = slabTyp Or _ListOfAnchorDiameters.Count = 0 Then
            _ListOfAnchorDiameters.Clear()
            Select Case hdbArt
                ' DK gives 10 to 20 mm in 2 mm steps, six sizes, with 10 mm marked as the standard
                ' value.
                Case ProFi.Contracts.EnumDictionary.HDBArt.DK
                    'bei DK ist der kleinste Eckneg.Anker M10
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm)) 'Standardwert
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
                ' DZ starts higher and skips sizes: 14, 18, 20 and 24 mm.
                Case ProFi.Contracts.EnumDictionary.HDBArt.DZ
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(24, Linear.mm))
                ' Every other type gives 10 to 20 mm with 12 mm marked as standard, plus 25 mm
                ' unless the slab is Composite, so a Composite slab gets six sizes and any other
                ' slab seven.
                Case Else
                    'bis HDB 63 kleinste Anker M10
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm)) 'Standardwert
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
                    _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
                    If Not slabTyp = ProFi.Contracts.EnumDictionary.SlabTyp.Composite Then
                        _ListOfAnchorDiameters.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
                    End If
            End Select
            ' Stored only after the list is built, so the next call compares against what the list
            ' now holds.
            _lastHdbArt = hdbArt
            _slabTyp = slabTyp
        End If

        Return _ListOfAnchorDiameters
    End Function


    ''' <summary>
    ''' wird nur angezeigt wenn es freigegeben ist
    ''' </summary>
    Public Overridable ReadOnly Property NationalAnnex As String Implements ProFi.Contracts.IHDBDesignCode.NationalAnnex
        Get
            ' Uses the object's ToString, which yields the full type name unless a derived code
            ' overrides ToString or this property.
            Return Me.ToString
        End Get
    End Property

#Region "ProFi"
    Public ReadOnly Property SlabTypes As List(Of EnumDictionary.SlabTyp) Implements ProFi.Contracts.IHDBDesignCode.SlabTypes
        Get
            Return _SlabTypes
        End Get
    End Property

    Public ReadOnly Property STeelDiameter As List(Of Linear) Implements ProFi.Contracts.IHDBDesignCode.STeelDiameter
        Get
            Return _STeelDiameter
        End Get
    End Property

    Public ReadOnly Property Concrete As List(Of Project.Concrete)
        Get
            Return _concrete
        End Get
    End Property


    ''' <summary>
    ''' Prefers the entry named C25/30, otherwise the first entry, and returns Nothing when the list
    ''' is empty.
    ''' </summary>
    Public Overridable ReadOnly Property DefaultConcrete As Project.Concrete
        Get
            If _concrete.Count > 0 Then
                For i = 0 To _concrete.Count - 1
                    If _concrete(i).Name = "C25/30" Then Return _concrete(i)
                Next
                Return _concrete(0)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property PlacingSituation As List(Of EElementPlacing)
        Get
            Return _placingSituation
        End Get
    End Property

    Public ReadOnly Property SteelGradList As List(Of ESteelGrad) Implements ProFi.Contracts.IHDBDesignCode.SteelGradList
        Get
            Return _SteelGradList
        End Get
    End Property
    Private _concrete As New List(Of Project.Concrete)
    Private _SlabTypes As New List(Of EnumDictionary.SlabTyp)
    Private _STeelDiameter As New List(Of Linear)
    Private _placingSituation As New List(Of EElementPlacing)
    Private _SteelGradList As New List(Of ESteelGrad)
    ''' <summary>
    ''' Nullable so the getter can tell an unset default from a chosen one.
    ''' </summary>
    Private m_defaultSteelGrade As ESteelGrad? 'No default value.
#End Region

#Region "Units"
    ''' <summary>
    ''' Protected, so derived codes can change the main, slab and reinforcement area units; the
    ''' point load and point moment units below are private and stay kN and kNm.
    ''' </summary>
    Protected m_MainLinearUnit As MeasurementUnit(Of Linear) = Linear.cm
    Protected m_SlabLinearUnit As MeasurementUnit(Of Linear) = Linear.mm
    Protected m_AsSurfaceUnit As MeasurementUnit(Of Surface) = Surface.cm2
    Private m_PointloadUnit As MeasurementUnit(Of Pointload) = Pointload.kN
    Private m_PointmomentUnit As MeasurementUnit(Of PointMoment) = PointMoment.kNm
    Private m_materialDistributedLoadUnit As MeasurementUnit(Of Distributedload) = Distributedload.MN_m2

    Public ReadOnly Property MainLinearUnit As MeasurementUnit(Of Linear) Implements ProFi.Contracts.IHDBDesignCode.MainLinearUnit
        Get
            Return m_MainLinearUnit
        End Get
    End Property

    Public ReadOnly Property SlabLinearUnit As MeasurementUnit(Of Linear) Implements ProFi.Contracts.IHDBDesignCode.SlabLinearUnit
        Get
            Return m_SlabLinearUnit
        End Get
    End Property

    Public ReadOnly Property AsSurfaceUnit As MeasurementUnit(Of Surface) Implements ProFi.Contracts.IHDBDesignCode.AsSurfaceUnit
        Get
            Return m_AsSurfaceUnit
        End Get
    End Property
#End Region

#Region "Default Values"
    ''' <summary>
    ''' Beispiel: Live loads SIA 260 ; Table 2 and SIA 260 ; chap. 5.2.3
    ''' </summary>
    Protected m_SlabLiveLoadDefaultValues As New List(Of Double)

#End Region

#Region "Materialparamters"

    ''' <summary>
    ''' Derived codes replace this unit through the protected setter, while outside callers can only
    ''' read it.
    ''' </summary>
    Public Property MaterialDistributedLoadUnit As MeasurementUnit(Of Distributedload) Implements ProFi.Contracts.IHDBDesignCode.MaterialDistributedLoadUnit
        Get
            Return m_materialDistributedLoadUnit
        End Get
        Protected Set(ByVal value As MeasurementUnit(Of Distributedload))
            m_materialDistributedLoadUnit = value
        End Set
    End Property
#End Region

#Region "Pointparamters"
    Public ReadOnly Property PointloadUnit As MeasurementUnit(Of Pointload) Implements ProFi.Contracts.IHDBDesignCode.PointloadUnit
        Get
            Return m_PointloadUnit
        End Get
    End Property

    Public ReadOnly Property PointmomentUnit As MeasurementUnit(Of PointMoment) Implements ProFi.Contracts.IHDBDesignCode.PointmomentUnit
        Get
            Return m_PointmomentUnit
        End Get
    End Property

    ''' <summary>
    ''' Exposes the protected list by reference, so values a derived code adds to it appear here.
    ''' </summary>
    Public ReadOnly Property SlabLiveLoadDefaultValues As List(Of Double) Implements ProFi.Contracts.IHDBDesignCode.SlabLiveLoadDefaultValues
        Get
            Return m_SlabLiveLoadDefaultValues
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Auto property that defaults to True and has a public setter.
    ''' </summary>
    Public Property Enabled As Boolean = True Implements IHDBDesignCode.Enabled

    Public Property DefaultSteelGrade As ESteelGrad Implements IHDBDesignCode.DefaultSteelGrade
        Get
            ' Takes the first steel grade once the list has entries and keeps it, so a later
            ' reordering of the list no longer changes the default. A value set through the
            ' protected setter takes precedence.
            If m_defaultSteelGrade Is Nothing AndAlso _SteelGradList.Count > 0 Then
                m_defaultSteelGrade = _SteelGradList.First
            End If
            Return m_defaultSteelGrade
        End Get
        Protected Set(value As ESteelGrad)
            m_defaultSteelGrade = value
        End Set
    End Property

End Class
