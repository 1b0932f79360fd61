' Holds one set of Pririra inputs: orientations, joint layout, yield strengths, girder lengths and
' counts, reinforcement diameters, a column edge transform, and the nested BondProof and
' FatigueDesign objects. Every change is reported as a PropertyChanged event whose name carries
' the type name as a prefix. Length and stress inputs are IMeasurementProperty objects owned by
' this instance, and each setter moves the change handler from the old object to the new one.
' OnDeserialized rebuilds those subscriptions, because formatter deserialization never runs the
' setters. GetXMLValues and SetXMLValues turn the state into a flat XML fragment and back, in
' fixed units. Equals compares two instances by that text.
Imports FentaVan.Extensions
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml

''' <summary>
''' Serializable lets a formatter store the fields. ExpandableObjectConverter lets a PropertyGrid
''' expand an instance into its own properties.
''' </summary>
<Serializable()> _
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Pririra
    Inherits AMissingPropertyBase
    Implements INotifyPropertyChanged
    Implements IPririra
    Implements IModel, IDataXMLValues

#Region "Fields"
    ''' <summary>
    ''' NonSerialized keeps subscribers out of the stored data, so a deserialized instance starts
    ''' with no listeners until someone subscribes again.
    ''' </summary>
    <NonSerialized()> Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Nothing on an enum field gives the enum's zero member. SetXMLValues does not fall back to
    ''' that value; it falls back to ELatticeGirderDirection.Horizontal when it reads this value.
    ''' </summary>
    Private m_DirectionOfFDB As ELatticeGirderDirection = Nothing

    ''' <summary>
    ''' Nothing on a Boolean is False, so both joint flags start cleared. SetXMLValues also uses
    ''' False as their fallback.
    ''' </summary>
    Private m_JointParallelToFDB As Boolean = Nothing

    Private m_JointPerpendicularToFDB As Boolean = Nothing


    ''' <summary>
    ''' Starts at the enum's zero member. SetXMLValues reads it with EDirectionOfLoad.Compression as
    ''' the fallback.
    ''' </summary>
    Private m_DirectionOfLoad As EDirectionOfLoad = Nothing

    ''' <summary>
    ''' Owned measurement object. The constructor creates it, and this instance forwards its changes
    ''' through OnMeasurementPropertyChanged as long as the field holds it.
    ''' </summary>
    Private m_UpperLoopOfDiagonals As IMeasurementProperty(Of Linear)

    Private m_JointWidth As IMeasurementProperty(Of Linear)

    ''' <summary>
    ''' The constructor sets both yield strengths to 500 N/mm². GetXMLValues writes them with up to
    ''' three decimals.
    ''' </summary>
    Private m_YieldStrengthFykFDBII As IMeasurementProperty(Of Distributedload)
    Private m_YieldStrengthFyk As IMeasurementProperty(Of Distributedload)

    ''' <summary>
    ''' Starts True, and SetXMLValues passes True as the fallback too, so shear verification stays
    ''' on unless a value says otherwise.
    ''' </summary>
    Private m_VerificationOfShear As Boolean = True

    ''' <summary>
    ''' Starts at rough, which is the same member SetXMLValues passes as its fallback.
    ''' </summary>
    Private m_SurfaceRoughness As Global.Pririra.Contracts.ESurfaceRoughness = Global.Pririra.Contracts.ESurfaceRoughness.rough

    ''' <summary>
    ''' Both start at the zero member of their enums. SetXMLValues reads them with the fixed
    ''' fallbacks Center and Bottom.
    ''' </summary>
    Private m_JointHorizontalAlignment As EJointHorizontalAlignment = Nothing
    Private m_JointVerticalAlignment As EJointVerticalAlignment = Nothing

    ''' <summary>
    ''' Starts at the zero member. SetXMLValues reads it with EArrangementStrategy.Standard as the
    ''' fallback.
    ''' </summary>
    Private m_ArrangementStrategy As EArrangementStrategy = Nothing

    ''' <summary>
    ''' Both start False. Unlike the enum fields, SetXMLValues passes their current values as the
    ''' fallback.
    ''' </summary>
    Private m_elementStaggering As Boolean
    Private m_parallelAligned As Boolean

    ''' <summary>
    ''' Nested object whose property changes are forwarded with the prefix "BondProof". The setter
    ''' manages the subscription, and so does OnDeserialized after a load.
    ''' </summary>
    Private m_bondProof As IBondProofPririra = Nothing
    ''' <summary>
    ''' Built once per type from the property lambda. Only its PropertyName is used: as the name
    ''' raised when BondProof is replaced, and as the prefix for forwarded nested changes.
    ''' </summary>
    Private Shared ReadOnly m_bondProofArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of Pririra)(Function(o) o.BondProof)

    ''' <summary>
    ''' Starts at Default. The setter raises only when Object.Equals reports a different member.
    ''' </summary>
    Private m_upperLoopOfDiagonalsInputOption As Global.Pririra.Contracts.UpperLoopOfDiagonalsInputOption = Global.Pririra.Contracts.UpperLoopOfDiagonalsInputOption.Default

    Private m_arrangeFdbIIConstructively As Boolean
    ''' <summary>
    ''' Shared args built once from the property lambda. The setter reads only the name from them.
    ''' </summary>
    Private Shared ReadOnly m_arrangeFdbIIConstructivelyArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of Pririra)(Function(o) o.ArrangeFdbIIConstructively)

    ''' <summary>
    ''' Flag beside the FatigueDesign object. It round-trips through XML as True or False.
    ''' </summary>
    Private m_isFatigueDesign As Boolean
    Private Shared ReadOnly m_isFatigueDesignArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of Pririra)(Function(o) o.IsFatigueDesign)

    ''' <summary>
    ''' Nested object. Its changes are forwarded with the prefix taken from m_fatigueDesignArgs. Its
    ''' XML values sit directly inside the Pririra element.
    ''' </summary>
    Private m_fatigueDesign As IFatigueDesign
    Private Shared ReadOnly m_fatigueDesignArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of Pririra)(Function(o) o.FatigueDesign)


    ''' <summary>
    ''' System.Drawing.Drawing2D.Matrix is not marked Serializable, so the field is skipped by the
    ''' formatter. Its six elements travel in m_Matrix instead.
    ''' </summary>
    <NonSerialized()>
    Private m_columnEdgeTransformation As New Matrix
    ''' <summary>
    ''' Serialization copy of the matrix in Elements order: m11, m12, m21, m22, dx, dy.
    ''' OnSerializingMethod fills it, and OnDeserialized reads it back.
    ''' </summary>
    Private m_Matrix() As Single

    ''' <summary>
    ''' The constructor fills these two distances and the maximum length from the options service
    ''' when that service is present. The minimum length always starts at 400 mm.
    ''' </summary>
    Private m_distanceBesideColumn As IMeasurementProperty(Of Linear)
    Private m_distanceToFaceOfColumn As IMeasurementProperty(Of Linear)
    Private m_maxLatticeGirderLength As IMeasurementProperty(Of Linear)
    Private m_minLatticeGirderLength As IMeasurementProperty(Of Linear)
    ''' <summary>
    ''' Two flags and two counts that round-trip through XML. The counts start at 2.
    ''' </summary>
    Private m_IsManualInputMaxGirdBesidesCount As Boolean
    Private m_IsManualInputMaxGirdFrontCount As Boolean
    Private m_MaxGirdBesidesCount As Integer = 2
    Private m_MaxGirdFrontCount As Integer = 2
    ''' <summary>
    ''' The constructor sets the diameters to 12 mm and 8 mm.
    ''' </summary>
    Private m_diameterLongitudinalReinforcement As IMeasurementProperty(Of Linear)
    Private m_diameterTransverseReinforcement As IMeasurementProperty(Of Linear)
#End Region

    ''' <summary>
    ''' Fields are set through the property setters, not directly, so that
    ''' OnMeasurementPropertyChanged is attached to each new object. Each setter call also raises
    ''' PropertyChanged and clears that name from the base class's missing list. Values are set only
    ''' after the object is stored, each in the unit named in the call. For example,
    ''' UpperLoopOfDiagonals is set as 5 cm, and GetXMLValues later writes it as 50 in mm.
    ''' </summary>
    Public Sub New()
        Me.UpperLoopOfDiagonals = New MeasurementProperty(Of Linear)(NameOf(UpperLoopOfDiagonals))
        m_UpperLoopOfDiagonals.Value(Linear.cm) = 5.0
        Me.YieldStrengthFykFDBII = New MeasurementProperty(Of Distributedload)(NameOf(YieldStrengthFykFDBII))
        m_YieldStrengthFykFDBII.Value(Distributedload.N_mm2) = 500.0
        Me.YieldStrengthFyk = New MeasurementProperty(Of Distributedload)(NameOf(YieldStrengthFyk))
        m_YieldStrengthFyk.Value(Distributedload.N_mm2) = 500.0
        Me.DistanceBesideColumn = New MeasurementProperty(Of Linear)(NameOf(DistanceBesideColumn))
        Me.DistanceToFaceOfColumn = New MeasurementProperty(Of Linear)(NameOf(DistanceToFaceOfColumn))
        Me.MaxLatticeGirderLength = New MeasurementProperty(Of Linear)(NameOf(MaxLatticeGirderLength))
        Me.MinLatticeGirderLength = New MeasurementProperty(Of Linear)(NameOf(MinLatticeGirderLength))
        ' The field already holds the object the setter stored on the line above, so this sets the
        ' minimum length on that same instance.
        m_minLatticeGirderLength.Value(Linear.mm) = 400.0

        Me.JointWidth = New MeasurementProperty(Of Linear)(NameOf(JointWidth))
        m_JointWidth.Value(Linear.mm) = 40.0

        Me.DiameterLongitudinalReinforcement = New MeasurementProperty(Of Linear)(NameOf(DiameterLongitudinalReinforcement))
        ' Reads through the property getter, which returns the object just stored, so setting the
        ' value here is the same as setting it through the field.
        Me.DiameterLongitudinalReinforcement.Value(Linear.mm) = 12.0
        Me.DiameterTransverseReinforcement = New MeasurementProperty(Of Linear)(NameOf(DiameterTransverseReinforcement))
        Me.DiameterTransverseReinforcement.Value(Linear.mm) = 8.0
        ' The nested objects also go through their setters, so their change forwarding is active
        ' from construction on.
        BondProof = New BondProofPririra()
        FatigueDesign = New FatigueDesign()
        ' When the options service or its Pririra options are unavailable, the three distances
        ' below keep whatever value a fresh MeasurementProperty has. The option values are taken
        ' as mm.
        Dim optService = CType(ApplicationServices.GetInstance().GetService(GetType(IOptionsService)), IOptionsService)
        If optService IsNot Nothing AndAlso optService.OptionsPririra IsNot Nothing Then
            m_distanceBesideColumn.Value(Linear.mm) = optService.OptionsPririra.DistanceBesideColumn.Value
            m_distanceToFaceOfColumn.Value(Linear.mm) = optService.OptionsPririra.DistanceToFaceOfColumn.Value
            m_maxLatticeGirderLength.Value(Linear.mm) = optService.OptionsPririra.MaxLatticeGirderLength.Value
        End If
    End Sub
    ''' <summary>
    ''' Runs before the formatter writes the fields. It copies the six matrix elements into
    ''' m_Matrix, because the Matrix field itself is skipped. Each Elements call returns a new
    ''' array, so every element is read from its own copy.
    ''' </summary>
    <OnSerializing()>
    Private Sub OnSerializingMethod(context As StreamingContext)
        m_Matrix = {ColumnEdgeTransformation.Elements(0), ColumnEdgeTransformation.Elements(1), ColumnEdgeTransformation.Elements(2), ColumnEdgeTransformation.Elements(3), ColumnEdgeTransformation.Elements(4), ColumnEdgeTransformation.Elements(5)}
    End Sub
    ''' <summary>
    ''' Runs once all fields are restored. Deserialization sets fields directly and calls neither
    ''' the constructor nor the setters, so each subscription a setter would make is added here by
    ''' hand, guarded against a null field. Any new measurement or nested property needs a matching
    ''' line here, or its changes stop being forwarded after a load.
    ''' </summary>
    <OnDeserialized()>
    Private Sub OnDeserialized(context As StreamingContext)
        If Not Object.ReferenceEquals(m_UpperLoopOfDiagonals, Nothing) Then
            AddHandler m_UpperLoopOfDiagonals.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_YieldStrengthFykFDBII, Nothing) Then
            AddHandler m_YieldStrengthFykFDBII.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_YieldStrengthFyk, Nothing) Then
            AddHandler m_YieldStrengthFyk.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_distanceBesideColumn, Nothing) Then
            AddHandler m_distanceBesideColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_distanceToFaceOfColumn, Nothing) Then
            AddHandler m_distanceToFaceOfColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_maxLatticeGirderLength, Nothing) Then
            AddHandler m_maxLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_minLatticeGirderLength, Nothing) Then
            AddHandler m_minLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_bondProof, Nothing) Then
            AddHandler DirectCast(m_bondProof, INotifyPropertyChanged).PropertyChanged, AddressOf OnBondProofPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_fatigueDesign, Nothing) Then
            AddHandler DirectCast(m_fatigueDesign, INotifyPropertyChanged).PropertyChanged, AddressOf OnFatigueDesignPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_JointWidth, Nothing) Then
            AddHandler m_JointWidth.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_diameterLongitudinalReinforcement, Nothing) Then
            AddHandler m_diameterLongitudinalReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        If Not Object.ReferenceEquals(m_diameterTransverseReinforcement, Nothing) Then
            AddHandler m_diameterTransverseReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
        End If
        ' Rebuilds the matrix from the six values that OnSerializingMethod stored when the object
        ' was written, translation included.
        m_columnEdgeTransformation = New Matrix(m_Matrix(0), m_Matrix(1), m_Matrix(2), m_Matrix(3), m_Matrix(4), m_Matrix(5))
    End Sub

#Region "Properties"
    ''' <summary>
    ''' The scalar setters share one rule: they store and raise only when the value differs.
    ''' Assigning the current value again is silent, and the name stays in the missing list.
    ''' </summary>
    Public Property DirectionOfFDB As ELatticeGirderDirection Implements IPririra.DirectionOfFDB
        Get
            Return m_DirectionOfFDB
        End Get
        Set(value As ELatticeGirderDirection)
            If m_DirectionOfFDB <> value Then
                m_DirectionOfFDB = value
                Me.OnPropertyChanged(NameOf(DirectionOfFDB))
            End If
        End Set
    End Property

    Public Property JointParallelToFDB As Boolean Implements IPririra.JointParallelToFDB
        Get
            Return m_JointParallelToFDB
        End Get
        Set(value As Boolean)
            If m_JointParallelToFDB <> value Then
                m_JointParallelToFDB = value
                Me.OnPropertyChanged(NameOf(JointParallelToFDB))
            End If
        End Set
    End Property

    Public Property JointPerpendicularToFDB As Boolean Implements IPririra.JointPerpendicularToFDB
        Get
            Return m_JointPerpendicularToFDB
        End Get
        Set(value As Boolean)
            If m_JointPerpendicularToFDB <> value Then
                m_JointPerpendicularToFDB = value
                Me.OnPropertyChanged(NameOf(JointPerpendicularToFDB))
            End If
        End Set
    End Property

    Public Property DirectionOfLoad As EDirectionOfLoad Implements IPririra.DirectionOfLoad
        Get
            Return m_DirectionOfLoad
        End Get
        Set(value As EDirectionOfLoad)
            If m_DirectionOfLoad <> value Then
                m_DirectionOfLoad = value
                Me.OnPropertyChanged(NameOf(DirectionOfLoad))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Object.Equals boxes both enum values and compares them. For two values of the same enum type
    ''' this acts like &lt;&gt;.
    ''' </summary>
    Public Property UpperLoopOfDiagonalsInputOption As Global.Pririra.Contracts.UpperLoopOfDiagonalsInputOption
        Get
            Return Me.m_upperLoopOfDiagonalsInputOption
        End Get
        Set(value As Global.Pririra.Contracts.UpperLoopOfDiagonalsInputOption)
            If Not Object.Equals(Me.m_upperLoopOfDiagonalsInputOption, value) Then
                Me.m_upperLoopOfDiagonalsInputOption = value
                Me.OnPropertyChanged(NameOf(UpperLoopOfDiagonalsInputOption))
            End If
        End Set
    End Property
    ''' <summary>
    ''' The measurement setters share one pattern: compare by reference, detach from the old object,
    ''' attach to the new one, then raise. Detaching stops a replaced object from raising events
    ''' into this instance. Nothing is stored without a subscription. GetXMLValues, SetXMLValues and
    ''' Equals, however, read .Value on every measurement object and expect it to be set.
    ''' </summary>
    Public Property UpperLoopOfDiagonals As IMeasurementProperty(Of Linear) Implements IPririra.UpperLoopOfDiagonals
        Get
            Return m_UpperLoopOfDiagonals
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            ' Reference comparison: assigning the same instance again does nothing, while a
            ' different object holding an equal value still swaps handlers and raises.
            If Not Object.ReferenceEquals(m_UpperLoopOfDiagonals, value) Then
                If Not Object.ReferenceEquals(m_UpperLoopOfDiagonals, Nothing) Then
                    RemoveHandler m_UpperLoopOfDiagonals.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_UpperLoopOfDiagonals = value
                If Not Object.ReferenceEquals(m_UpperLoopOfDiagonals, Nothing) Then
                    AddHandler m_UpperLoopOfDiagonals.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(UpperLoopOfDiagonals))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Not listed in the Implements clauses, so code that holds only an IPririra cannot reach this
    ''' property.
    ''' </summary>
    Public Property YieldStrengthFykFDBII As IMeasurementProperty(Of Distributedload)
        Get
            Return m_YieldStrengthFykFDBII
        End Get
        Set(value As IMeasurementProperty(Of Distributedload))
            If Not Object.ReferenceEquals(m_YieldStrengthFykFDBII, value) Then
                If Not Object.ReferenceEquals(m_YieldStrengthFykFDBII, Nothing) Then
                    RemoveHandler m_YieldStrengthFykFDBII.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_YieldStrengthFykFDBII = value
                If Not Object.ReferenceEquals(m_YieldStrengthFykFDBII, Nothing) Then
                    AddHandler m_YieldStrengthFykFDBII.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(YieldStrengthFykFDBII))
            End If
        End Set
    End Property
    Public Property YieldStrengthFyk As IMeasurementProperty(Of Distributedload) Implements IPririra.YieldStrengthFyk
        Get
            Return m_YieldStrengthFyk
        End Get
        Set(value As IMeasurementProperty(Of Distributedload))
            If Not Object.ReferenceEquals(m_YieldStrengthFyk, value) Then
                If Not Object.ReferenceEquals(m_YieldStrengthFyk, Nothing) Then
                    RemoveHandler m_YieldStrengthFyk.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_YieldStrengthFyk = value
                If Not Object.ReferenceEquals(m_YieldStrengthFyk, Nothing) Then
                    AddHandler m_YieldStrengthFyk.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(YieldStrengthFyk))
            End If
        End Set
    End Property
    Public Property DistanceBesideColumn As IMeasurementProperty(Of Linear) Implements IPririra.DistanceBesideColumn
        Get
            Return m_distanceBesideColumn
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_distanceBesideColumn, value) Then
                If Not Object.ReferenceEquals(m_distanceBesideColumn, Nothing) Then
                    RemoveHandler m_distanceBesideColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_distanceBesideColumn = value
                If Not Object.ReferenceEquals(m_distanceBesideColumn, Nothing) Then
                    AddHandler m_distanceBesideColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(DistanceBesideColumn))
            End If
        End Set
    End Property
    Public Property DistanceToFaceOfColumn As IMeasurementProperty(Of Linear) Implements IPririra.DistanceToFaceOfColumn
        Get
            Return m_distanceToFaceOfColumn
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_distanceToFaceOfColumn, value) Then
                If Not Object.ReferenceEquals(m_distanceToFaceOfColumn, Nothing) Then
                    RemoveHandler m_distanceToFaceOfColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_distanceToFaceOfColumn = value
                If Not Object.ReferenceEquals(m_distanceToFaceOfColumn, Nothing) Then
                    AddHandler m_distanceToFaceOfColumn.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(DistanceToFaceOfColumn))
            End If
        End Set
    End Property
    Public Property MaxLatticeGirderLength As IMeasurementProperty(Of Linear) Implements IPririra.MaxLatticeGirderLength
        Get
            Return m_maxLatticeGirderLength
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_maxLatticeGirderLength, value) Then
                If Not Object.ReferenceEquals(m_maxLatticeGirderLength, Nothing) Then
                    RemoveHandler m_maxLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_maxLatticeGirderLength = value
                If Not Object.ReferenceEquals(m_maxLatticeGirderLength, Nothing) Then
                    AddHandler m_maxLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(MaxLatticeGirderLength))
            End If
        End Set
    End Property
    Public Property MinLatticeGirderLength As IMeasurementProperty(Of Linear) Implements IPririra.MinLatticeGirderLength
        Get
            Return m_minLatticeGirderLength
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_minLatticeGirderLength, value) Then
                If Not Object.ReferenceEquals(m_minLatticeGirderLength, Nothing) Then
                    RemoveHandler m_minLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_minLatticeGirderLength = value
                If Not Object.ReferenceEquals(m_minLatticeGirderLength, Nothing) Then
                    AddHandler m_minLatticeGirderLength.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(MinLatticeGirderLength))
            End If
        End Set
    End Property
    Public Property VerificationOfShear As Boolean Implements IPririra.VerificationOfShear
        Get
            Return m_VerificationOfShear
        End Get
        Set(value As Boolean)
            If m_VerificationOfShear <> value Then
                m_VerificationOfShear = value
                Me.OnPropertyChanged(NameOf(VerificationOfShear))
            End If
        End Set
    End Property
    Public Property SurfaceRoughness As Global.Pririra.Contracts.ESurfaceRoughness
        Get
            Return Me.m_SurfaceRoughness
        End Get
        Set(value As Global.Pririra.Contracts.ESurfaceRoughness)
            If Me.m_SurfaceRoughness <> value Then
                Me.m_SurfaceRoughness = value
                Me.OnPropertyChanged(NameOf(SurfaceRoughness))
            End If
        End Set
    End Property
    Public Property IsManualInputMaxGirdBesidesCount As Boolean Implements IPririra.IsManualInputMaxGirdBesidesCount
        Get
            Return m_IsManualInputMaxGirdBesidesCount
        End Get
        Set(value As Boolean)
            If m_IsManualInputMaxGirdBesidesCount <> value Then
                m_IsManualInputMaxGirdBesidesCount = value
                OnPropertyChanged(NameOf(IsManualInputMaxGirdBesidesCount))
            End If
        End Set
    End Property
    Public Property IsManualInputMaxGirdFrontCount As Boolean Implements IPririra.IsManualInputMaxGirdFrontCount
        Get
            Return m_IsManualInputMaxGirdFrontCount
        End Get
        Set(value As Boolean)
            If m_IsManualInputMaxGirdFrontCount <> value Then
                m_IsManualInputMaxGirdFrontCount = value
                OnPropertyChanged(NameOf(IsManualInputMaxGirdFrontCount))
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter does no range check. Zero or negative counts are stored, raised and written to
    ''' XML like any other Integer.
    ''' </summary>
    Public Property MaxGirdBesidesCount As Integer Implements IPririra.MaxGirdBesidesCount
        Get
            Return m_MaxGirdBesidesCount
        End Get
        Set(value As Integer)
            If m_MaxGirdBesidesCount <> value Then
                m_MaxGirdBesidesCount = value
                OnPropertyChanged(NameOf(MaxGirdBesidesCount))
            End If
        End Set
    End Property
    Public Property MaxGirdFrontCount As Integer Implements IPririra.MaxGirdFrontCount
        Get
            Return m_MaxGirdFrontCount
        End Get
        Set(value As Integer)
            If m_MaxGirdFrontCount <> value Then
                m_MaxGirdFrontCount = value
                OnPropertyChanged(NameOf(MaxGirdFrontCount))
            End If
        End Set
    End Property
    Public Property JointHorizontalAlignment As EJointHorizontalAlignment Implements IPririra.JointHorizontalAlignment
        Get
            Return Me.m_JointHorizontalAlignment
        End Get
        Set(value As EJointHorizontalAlignment)
            If Me.m_JointHorizontalAlignment <> value Then
                Me.m_JointHorizontalAlignment = value
                Me.OnPropertyChanged(NameOf(JointHorizontalAlignment))
            End If
        End Set
    End Property

    Public Property JointVerticalAlignment As EJointVerticalAlignment Implements IPririra.JointVerticalAlignment
        Get
            Return Me.m_JointVerticalAlignment
        End Get
        Set(value As EJointVerticalAlignment)
            If Me.m_JointVerticalAlignment <> value Then
                Me.m_JointVerticalAlignment = value
                Me.OnPropertyChanged(NameOf(JointVerticalAlignment))
            End If
        End Set
    End Property
    Public Property JointWidth As IMeasurementProperty(Of Linear) Implements IPririra.JointWidth
        Get
            Return m_JointWidth
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_JointWidth, value) Then
                If Not Object.ReferenceEquals(m_JointWidth, Nothing) Then
                    RemoveHandler m_JointWidth.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_JointWidth = value
                If Not Object.ReferenceEquals(m_JointWidth, Nothing) Then
                    AddHandler m_JointWidth.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(JointWidth))
            End If
        End Set
    End Property
    Public Property ArrangementStrategy As EArrangementStrategy Implements IPririra.ArrangementStrategy
        Get
            Return Me.m_ArrangementStrategy
        End Get
        Set(value As EArrangementStrategy)
            If Me.m_ArrangementStrategy <> value Then
                Me.m_ArrangementStrategy = value
                Me.OnPropertyChanged(NameOf(ArrangementStrategy))
            End If
        End Set
    End Property

    Public Property ElementStaggering As Boolean Implements IPririra.ElementStaggering
        Get
            Return m_elementStaggering
        End Get
        Set(value As Boolean)
            If m_elementStaggering <> value Then
                m_elementStaggering = value
                Me.OnPropertyChanged(NameOf(ElementStaggering))
            End If
        End Set
    End Property
    Public Property ParallelAligned As Boolean Implements IPririra.ParallelAligned
        Get
            Return m_parallelAligned
        End Get
        Set(value As Boolean)
            If m_parallelAligned <> value Then
                m_parallelAligned = value
                Me.OnPropertyChanged(NameOf(ParallelAligned))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter subscribes through EventExtensions with an EventHandler(Of
    ''' PropertyChangedEventArgs). OnDeserialized instead attaches through INotifyPropertyChanged on
    ''' the same object.
    ''' </summary>
    Public Property BondProof As IBondProofPririra Implements IPririra.BondProof
        Get
            Return Me.m_bondProof
        End Get
        Set(value As IBondProofPririra)
            If Not Object.ReferenceEquals(m_bondProof, value) Then
                If Not Object.ReferenceEquals(m_bondProof, Nothing) Then
                    EventExtensions.RemoveHandler(m_bondProof, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnBondProofPropertyChanged))
                End If
                m_bondProof = value
                If Not Object.ReferenceEquals(m_bondProof, Nothing) Then
                    EventExtensions.AddHandler(m_bondProof, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnBondProofPropertyChanged))
                End If
                ' Only the property name is taken from the cached args, so the raised name is
                ' "Pririra.BondProof", like every other property.
                OnPropertyChanged(m_bondProofArgs.PropertyName)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises under the name held by the shared args, so the prefixed name matches the one produced
    ''' by NameOf-based setters.
    ''' </summary>
    Public Property ArrangeFdbIIConstructively As Boolean Implements IPririra.ArrangeFdbIIConstructively
        Get
            Return Me.m_arrangeFdbIIConstructively
        End Get
        Set(value As Boolean)
            If Not Me.m_arrangeFdbIIConstructively = value Then
                Me.m_arrangeFdbIIConstructively = value
                OnPropertyChanged(m_arrangeFdbIIConstructivelyArgs.PropertyName)
            End If
        End Set
    End Property
    Public Property IsFatigueDesign As Boolean Implements IPririra.IsFatigueDesign
        Get
            Return Me.m_isFatigueDesign
        End Get
        Set(value As Boolean)
            If Not Me.m_isFatigueDesign = value Then
                Me.m_isFatigueDesign = value
                OnPropertyChanged(m_isFatigueDesignArgs.PropertyName)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as BondProof: detach from the old object, attach to the new one, then raise the
    ''' cached name. Inner changes arrive through OnFatigueDesignPropertyChanged.
    ''' </summary>
    Public Property FatigueDesign As IFatigueDesign Implements IPririra.FatigueDesign
        Get
            Return Me.m_fatigueDesign
        End Get
        Set(ByVal Value As IFatigueDesign)
            If Not Object.ReferenceEquals(Me.m_fatigueDesign, Value) Then
                If Not Object.ReferenceEquals(Me.m_fatigueDesign, Nothing) Then EventExtensions.RemoveHandler(Me.m_fatigueDesign, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnFatigueDesignPropertyChanged))
                Me.m_fatigueDesign = Value
                If Not Object.ReferenceEquals(Me.m_fatigueDesign, Nothing) Then EventExtensions.AddHandler(Me.m_fatigueDesign, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnFatigueDesignPropertyChanged))
                OnPropertyChanged(m_fatigueDesignArgs.PropertyName)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Measurement setter with the usual detach, attach and raise steps. GetXMLValues writes the
    ''' value in mm with one decimal.
    ''' </summary>
    Public Property DiameterLongitudinalReinforcement As IMeasurementProperty(Of Linear) Implements IPririra.DiameterLongitudinalReinforcement
        Get
            Return m_diameterLongitudinalReinforcement
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_diameterLongitudinalReinforcement, value) Then
                If Not Object.ReferenceEquals(m_diameterLongitudinalReinforcement, Nothing) Then
                    RemoveHandler m_diameterLongitudinalReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_diameterLongitudinalReinforcement = value
                If Not Object.ReferenceEquals(m_diameterLongitudinalReinforcement, Nothing) Then
                    AddHandler m_diameterLongitudinalReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(DiameterLongitudinalReinforcement))
            End If
        End Set
    End Property

    Public Property DiameterTransverseReinforcement As IMeasurementProperty(Of Linear) Implements IPririra.DiameterTransverseReinforcement
        Get
            Return m_diameterTransverseReinforcement
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not Object.ReferenceEquals(m_diameterTransverseReinforcement, value) Then
                If Not Object.ReferenceEquals(m_diameterTransverseReinforcement, Nothing) Then
                    RemoveHandler m_diameterTransverseReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                m_diameterTransverseReinforcement = value
                If Not Object.ReferenceEquals(m_diameterTransverseReinforcement, Nothing) Then
                    AddHandler m_diameterTransverseReinforcement.PropertyChanged, AddressOf OnMeasurementPropertyChanged
                End If
                Me.OnPropertyChanged(NameOf(DiameterTransverseReinforcement))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the given reference as it is. It raises no PropertyChanged and leaves the
    ''' missing list alone. The getter hands out the stored Matrix itself, so changing the returned
    ''' object changes this instance's state without any event.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Property ColumnEdgeTransformation As Matrix
        Get
            Return Me.m_columnEdgeTransformation
        End Get
        Set(value As Matrix)
            Me.m_columnEdgeTransformation = value
        End Set
    End Property
#End Region

#Region "XML values"

    ''' <summary>
    ''' Builds one &lt;Pririra&gt; element from XML.ValueString entries, each under its property
    ''' name, in a fixed order. Lengths are always converted to mm and stresses to N/mm² first, so
    ''' the text does not depend on the unit a value was entered in. Numbers are formatted without a
    ''' provider, so the decimal separator follows the current culture.
    ''' </summary>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim builder As StringBuilder = New StringBuilder()
        builder.Append("<Pririra>")

        builder.Append(XML.ValueString(NameOf(DirectionOfFDB), Me.DirectionOfFDB.ToString()))
        builder.Append(XML.ValueString(NameOf(JointParallelToFDB), Me.JointParallelToFDB.ToString()))
        builder.Append(XML.ValueString(NameOf(JointPerpendicularToFDB), Me.JointPerpendicularToFDB.ToString()))
        builder.Append(XML.ValueString(NameOf(DirectionOfLoad), Me.DirectionOfLoad.ToString()))
        ' Format "0" rounds to whole millimetres. For example, 52.6 mm is written as "53", and
        ' anything finer is lost from the text and from Equals.
        builder.Append(XML.ValueString(NameOf(UpperLoopOfDiagonals), Me.UpperLoopOfDiagonals.Value(Linear.mm).ToString("0")))
        ' Up to three decimals, with trailing zeros dropped. For example, 500 becomes "500" and
        ' 435.1234 becomes "435.123".
        builder.Append(XML.ValueString(NameOf(YieldStrengthFykFDBII), Me.YieldStrengthFykFDBII.Value(Distributedload.N_mm2).ToString("0.###")))
        builder.Append(XML.ValueString(NameOf(YieldStrengthFyk), Me.YieldStrengthFyk.Value(Distributedload.N_mm2).ToString("0.###")))
        builder.Append(XML.ValueString(NameOf(VerificationOfShear), Me.VerificationOfShear.ToString()))
        builder.Append(XML.ValueString(NameOf(SurfaceRoughness), Me.SurfaceRoughness.ToString()))
        ' Lengths from here on keep one decimal. For example, 12.34 mm becomes "12.3" and 400 mm
        ' becomes "400".
        builder.Append(XML.ValueString(NameOf(DistanceBesideColumn), Me.DistanceBesideColumn.Value(Linear.mm).ToString("0.#")))
        builder.Append(XML.ValueString(NameOf(DistanceToFaceOfColumn), Me.DistanceToFaceOfColumn.Value(Linear.mm).ToString("0.#")))
        builder.Append(XML.ValueString(NameOf(MaxLatticeGirderLength), Me.MaxLatticeGirderLength.Value(Linear.mm).ToString("0.#")))
        builder.Append(XML.ValueString(NameOf(MinLatticeGirderLength), Me.MinLatticeGirderLength.Value(Linear.mm).ToString("0.#")))
        ' Booleans are written by Boolean.ToString as "True" or "False", and counts as plain
        ' digits.
        builder.Append(XML.ValueString(NameOf(IsManualInputMaxGirdBesidesCount), IsManualInputMaxGirdBesidesCount.ToString()))
        builder.Append(XML.ValueString(NameOf(IsManualInputMaxGirdFrontCount), IsManualInputMaxGirdFrontCount.ToString()))
        builder.Append(XML.ValueString(NameOf(MaxGirdBesidesCount), MaxGirdBesidesCount.ToString()))
        builder.Append(XML.ValueString(NameOf(MaxGirdFrontCount), MaxGirdFrontCount.ToString()))
        builder.Append(XML.ValueString(NameOf(JointHorizontalAlignment), Me.JointHorizontalAlignment.ToString()))
        builder.Append(XML.ValueString(NameOf(JointVerticalAlignment), Me.JointVerticalAlignment.ToString()))
        builder.Append(XML.ValueString(NameOf(JointWidth), Me.JointWidth.Value(Linear.mm).ToString("0.#")))
        builder.Append(XML.ValueString(NameOf(ArrangementStrategy), Me.ArrangementStrategy.ToString()))
        builder.Append(XML.ValueString(NameOf(ElementStaggering), ElementStaggering.ToString()))
        builder.Append(XML.ValueString(NameOf(ParallelAligned), ParallelAligned.ToString()))
        builder.Append(XML.ValueString(NameOf(ArrangeFdbIIConstructively), Me.ArrangeFdbIIConstructively.ToString()))
        builder.Append(XML.ValueString(NameOf(IsFatigueDesign), Me.IsFatigueDesign.ToString()))
        ' The fatigue values are appended flat inside the Pririra element with no wrapper of their
        ' own. That is why SetXMLValues hands the whole Pririra node to FatigueDesign.
        If Not Object.ReferenceEquals(Me.FatigueDesign, Nothing) Then builder.Append(CType(Me.FatigueDesign, IDataXMLValues).GetXMLValues())
        builder.Append(XML.ValueString(NameOf(DiameterLongitudinalReinforcement), Me.DiameterLongitudinalReinforcement.Value(Linear.mm).ToString("0.#")))
        builder.Append(XML.ValueString(NameOf(DiameterTransverseReinforcement), Me.DiameterTransverseReinforcement.Value(Linear.mm).ToString("0.#")))
        ' Only the four linear elements come from the matrix; the two translation slots are
        ' literal zeros. An identity matrix is written as "1; 0; 0; 1; 0; 0", and any offset is
        ' dropped.
        builder.Append(XML.ValueString(NameOf(ColumnEdgeTransformation),
                       String.Format("{0}; {1}; {2}; {3}; {4}; {5}",
                                     Me.ColumnEdgeTransformation.Elements(0),
                                     Me.ColumnEdgeTransformation.Elements(1),
                                     Me.ColumnEdgeTransformation.Elements(2),
                                     Me.ColumnEdgeTransformation.Elements(3),
                                     "0",
                                     "0")))

        ' BondProof gets its own <BondProof> wrapper, unlike FatigueDesign. SetXMLValues selects
        ' that wrapper by name.
        If Not Object.ReferenceEquals(Me.BondProof, Nothing) Then
            builder.Append("<BondProof>")
            Dim dataXmlValues As IDataXMLValues = CType(BondProof, IDataXMLValues)
            builder.Append(dataXmlValues.GetXMLValues())
            builder.Append("</BondProof>")
        End If

        builder.Append("</Pririra>")

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Reads values back through the property setters, so each value that differs raises
    ''' PropertyChanged and leaves the missing list. The enums, both joint flags and
    ''' VerificationOfShear pass fixed fallback arguments. The measurement values, counts and other
    ''' flags pass their current values as the fallback.
    ''' </summary>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then
            Exit Sub
        End If

        ' The given node must contain an Pririra child element. Without it, nothing is changed and
        ' no error is raised.
        Dim abNode As XmlNode = xmlNode.SelectSingleNode(NameOf(Pririra))
        If abNode Is Nothing Then
            Exit Sub
        End If

        Dim missing As Boolean = Nothing
        ' Enum values are read with a fixed fallback member, here Horizontal, rather than the
        ' current value.
        Me.DirectionOfFDB = Me.ParseEnum(Of ELatticeGirderDirection)(abNode, NameOf(DirectionOfFDB), ELatticeGirderDirection.Horizontal, missing)
        Me.JointParallelToFDB = Me.GetXMLAttribut(abNode, NameOf(JointParallelToFDB), False, missing)
        Me.JointPerpendicularToFDB = Me.GetXMLAttribut(abNode, NameOf(JointPerpendicularToFDB), False, missing)
        Me.DirectionOfLoad = Me.ParseEnum(Of EDirectionOfLoad)(abNode, NameOf(DirectionOfLoad), EDirectionOfLoad.Compression, missing)
        ' Measurement values are written into the existing objects in mm or N/mm², the units
        ' GetXMLValues uses. The objects are not replaced, so their subscriptions stay in place.
        Me.UpperLoopOfDiagonals.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(UpperLoopOfDiagonals), Me.UpperLoopOfDiagonals.Value(Linear.mm), missing)
        Me.YieldStrengthFykFDBII.Value(Distributedload.N_mm2) = Me.GetXMLAttribut(abNode, NameOf(YieldStrengthFykFDBII), Me.YieldStrengthFykFDBII.Value(Distributedload.N_mm2), missing)
        Me.YieldStrengthFyk.Value(Distributedload.N_mm2) = Me.GetXMLAttribut(abNode, NameOf(YieldStrengthFyk), Me.YieldStrengthFyk.Value(Distributedload.N_mm2), missing)
        Me.VerificationOfShear = Me.GetXMLAttribut(abNode, NameOf(VerificationOfShear), True, missing)
        Me.SurfaceRoughness = Me.ParseEnum(Of Global.Pririra.Contracts.ESurfaceRoughness)(abNode, NameOf(SurfaceRoughness), Global.Pririra.Contracts.ESurfaceRoughness.rough, missing)
        Me.DistanceBesideColumn.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(DistanceBesideColumn), Me.DistanceBesideColumn.Value(Linear.mm), missing)
        Me.DistanceToFaceOfColumn.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(DistanceToFaceOfColumn), Me.DistanceToFaceOfColumn.Value(Linear.mm), missing)
        Me.JointWidth.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(JointWidth), Me.JointWidth.Value(Linear.mm), missing)
        Me.MaxLatticeGirderLength.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(MaxLatticeGirderLength), Me.MaxLatticeGirderLength.Value(Linear.mm), missing)
        Me.MinLatticeGirderLength.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(MinLatticeGirderLength), Me.MinLatticeGirderLength.Value(Linear.mm), missing)
        Me.IsManualInputMaxGirdBesidesCount = Me.GetXMLAttribut(abNode, NameOf(IsManualInputMaxGirdBesidesCount), Me.IsManualInputMaxGirdBesidesCount, missing)
        Me.IsManualInputMaxGirdFrontCount = Me.GetXMLAttribut(abNode, NameOf(IsManualInputMaxGirdFrontCount), Me.IsManualInputMaxGirdFrontCount, missing)
        Me.MaxGirdBesidesCount = Me.GetXMLAttribut(abNode, NameOf(MaxGirdBesidesCount), Me.MaxGirdBesidesCount, missing)
        Me.MaxGirdFrontCount = Me.GetXMLAttribut(abNode, NameOf(MaxGirdFrontCount), Me.MaxGirdFrontCount, missing)
        Me.JointHorizontalAlignment = Me.ParseEnum(Of EJointHorizontalAlignment)(abNode, NameOf(JointHorizontalAlignment), EJointHorizontalAlignment.Center, missing)
        Me.JointVerticalAlignment = Me.ParseEnum(Of EJointVerticalAlignment)(abNode, NameOf(JointVerticalAlignment), EJointVerticalAlignment.Bottom, missing)
        Me.ArrangementStrategy = Me.ParseEnum(Of EArrangementStrategy)(abNode, NameOf(ArrangementStrategy), EArrangementStrategy.Standard, missing)
        Me.ElementStaggering = Me.GetXMLAttribut(abNode, NameOf(ElementStaggering), ElementStaggering, missing)
        Me.ParallelAligned = Me.GetXMLAttribut(abNode, NameOf(ParallelAligned), ParallelAligned, missing)
        ' BondProof reads from the <BondProof> wrapper that GetXMLValues writes. When that child
        ' is absent, SelectSingleNode returns Nothing, and that is what BondProof receives.
        Dim dataXMLValues As IDataXMLValues = CType(BondProof, IDataXMLValues)
        dataXMLValues.SetXMLValues(abNode.SelectSingleNode(NameOf(BondProof)))
        Me.ArrangeFdbIIConstructively = Me.GetXMLAttribut(abNode, NameOf(ArrangeFdbIIConstructively), ArrangeFdbIIConstructively, missing)
        Me.IsFatigueDesign = Me.GetXMLAttribut(abNode, NameOf(IsFatigueDesign), IsFatigueDesign, missing)
        ' This receives the Pririra node itself rather than a child node, to match the flat layout
        ' that GetXMLValues writes.
        If Not Object.ReferenceEquals(Me.FatigueDesign, Nothing) Then CType(Me.FatigueDesign, SellaVia.Data.IDataXMLValues).SetXMLValues(abNode)
        Me.DiameterLongitudinalReinforcement.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(DiameterLongitudinalReinforcement), Me.DiameterLongitudinalReinforcement.Value(Linear.mm), missing)
        Me.DiameterTransverseReinforcement.Value(Linear.mm) = Me.GetXMLAttribut(abNode, NameOf(DiameterTransverseReinforcement), Me.DiameterTransverseReinforcement.Value(Linear.mm), missing)

        ' Expects the six-part text written by GetXMLValues. An empty result, or any count other
        ' than six parts, leaves the current matrix in place. With six parts, only the first four
        ' are used and the translation is zero; "1; 0; 0; 1; 0; 0" gives the identity matrix. The
        ' field is set directly, so no event is raised.
        Dim att As String = Me.GetXMLAttribut(abNode, NameOf(ColumnEdgeTransformation), String.Empty, missing)
        If att.Length > 0 Then
            Dim values = att.Split(";"c)
            If values.Count = 6 Then
                Me.m_columnEdgeTransformation = New Matrix(CSng(values(0)), CSng(values(1)), CSng(values(2)), CSng(values(3)), 0, 0)
            End If
        End If

    End Sub

#End Region 'XML values


#Region "IModel"
    ''' <summary>
    ''' Every setter and both nested forwarders end here. info is either a bare name such as
    ''' "JointWidth" or an already prefixed path such as "BondProof.X". It is looked up in
    ''' m_missingProperties exactly as given.
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(info As String)
        ' A value that has been set is no longer missing, so its name leaves the base class's
        ' missing list before the event is raised. The raised name carries the type as a prefix,
        ' for example "Pririra.JointWidth".
        If Me.m_missingProperties.Contains(info) Then
            Me.m_missingProperties.Remove(info)
        End If
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Forwards a change from an owned measurement object. The event's sender is that object, not
    ''' this instance. The prefix is the runtime type name, so a derived class would raise its own
    ''' name. Unlike OnPropertyChanged, this leaves the missing list unchanged.
    ''' </summary>
    Protected Overloads Sub OnMeasurementPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, e.PropertyName)))
    End Sub
    Private Sub OnBondProofPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Nested changes go through OnPropertyChanged and therefore get a double prefix. A change
        ' to "X" inside BondProof is raised as "Pririra.BondProof.X".
        OnPropertyChanged(String.Format("{0}.{1}", m_bondProofArgs.PropertyName, e.PropertyName))
    End Sub
    Private Sub OnFatigueDesignPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Same scheme as BondProof: a change to "X" inside FatigueDesign is raised as
        ' "Pririra.FatigueDesign.X".
        OnPropertyChanged(String.Format("{0}.{1}", m_fatigueDesignArgs.PropertyName, e.PropertyName))
    End Sub

    ''' <summary>
    ''' Two instances are equal when their GetXMLValues text matches exactly. Values that format
    ''' alike therefore count as equal: 50.2 mm and 50.4 mm for UpperLoopOfDiagonals both give "50",
    ''' and matrix offsets are never compared. other must implement IDataXMLValues, or the CType
    ''' cast throws InvalidCastException. This is an overload and does not replace Object.Equals or
    ''' GetHashCode.
    ''' </summary>
    Public Overloads Function Equals(other As IPririra) As Boolean Implements IPririra.Equals
        Return Not (other Is Nothing) AndAlso
        String.Equals(Me.GetXMLValues(), CType(other, IDataXMLValues).GetXMLValues())
    End Function

#End Region 'IModel

End Class
