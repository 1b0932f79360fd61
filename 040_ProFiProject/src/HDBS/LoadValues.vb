' Holds the load inputs for a shear-reinforcement check: one load option plus a set of unit-aware
' measurement properties. Each of them can announce its own changes. The parameterless constructor
' creates every measurement under its property name and seeds default values. Binary serialization
' writes the option and each measurement object through GetObjectData and reads them back through
' the protected constructor, which never applies those defaults. A separate XML path writes plain
' numbers in fixed units with GetXMLValues. SetXMLValues reads them back by updating values on the
' measurement objects that already exist, so it relies on a constructor having created them first.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters
Imports System.Xml.Serialization
Imports ProFi.Contracts
Imports FentaVan.DataModel
Imports ProFi.Contracts.HDBS
Imports SellaVia
Imports SellaVia.Measurement

Namespace HDBS
''' <summary>
''' Because the class is Serializable and implements ISerializable, the formatter calls
''' GetObjectData when writing and the protected (info, context) constructor when reading. Both must
''' use exactly the same key strings.
''' </summary>
<Serializable()> _
Public Class LoadValues
    Inherits NotifyPropertyChanged
    Implements ILoadValues
    Implements ISerializable

#Region "Ctors"

    ''' <summary>
    ''' Standard constructor used on dialog initialization.
    ''' </summary>
    Public Sub New()
        ' All nine measurement objects are created before any value is written, because the Value
        ' assignments below dereference them. The name given to each matches the public property
        ' that holds it.
        VEd = New MeasurementProperty(Of Lineload)("VEd")
        LineA = New MeasurementProperty(Of Linear)("LineA")
        LineGdQd = New MeasurementProperty(Of Lineload)("LineGdQd")
        DistributedGdQd = New MeasurementProperty(Of Distributedload)("DistributedGdQd")
        PointGdQd = New MeasurementProperty(Of Pointload)("PointGdQd")
        PointA = New MeasurementProperty(Of Linear)("PointA")
        PointB = New MeasurementProperty(Of Linear)("PointB")
        RequiredShearReinforcement = New MeasurementProperty(Of Surface)("RequiredShearReinforcement")
        AreaLength = New MeasurementProperty(Of Linear)("AreaLength")

        ' Defaults are written in the unit named in the indexer: a 125 kN/m line value and a 5
        ' kN/m² area load. Two linear positions sit at 0 mm and the other at 300 mm, a 300 mm span
        ' between PointA and PointB. AreaLength is 1000 mm. LineGdQd, PointGdQd and
        ' RequiredShearReinforcement get no value here, and LoadOption is not touched.
        VEd.Value(Lineload.kN_m) = 125
        DistributedGdQd.Value(Distributedload.kN_m2) = 5
        LineA.Value(Linear.mm) = 0
        PointA.Value(Linear.mm) = 0
        PointB.Value(Linear.mm) = 300
        AreaLength.Value(Linear.mm) = 1000
    End Sub

    ''' <summary>
    ''' Deserialization constructor.
    ''' </summary>
    ''' <param name="info">Serialized data.</param>
    ''' <param name="context">Serialization context.</param>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        ' Each key read here is written under the same name in GetObjectData; renaming one side
        ' alone breaks reading of stored data. This path replaces every measurement object
        ' wholesale, and the defaults of the other constructor are not applied.
        Me.LoadOption = Me.GetValue(Of ELoadOption)(info, "LoadOption")
        Me.VEd = Me.GetValue(Of IMeasurementProperty(Of Lineload))(info, "VEd")
        Me.LineA = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "LineA")
        Me.LineGdQd = Me.GetValue(Of IMeasurementProperty(Of Lineload))(info, "LineGdQd")
        Me.DistributedGdQd = Me.GetValue(Of IMeasurementProperty(Of Distributedload))(info, "DistributedGdQd")
        Me.PointGdQd = Me.GetValue(Of IMeasurementProperty(Of Pointload))(info, "PointGdQd")
        Me.PointA = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "PointA")
        Me.PointB = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "PointB")
        Me.RequiredShearReinforcement = Me.GetValue(Of IMeasurementProperty(Of Surface))(info, "RequiredShearReinforcement")
        Me.AreaLength = Me.GetValue(Of IMeasurementProperty(Of Linear))(info, "AreaLength")
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets or sets the LoadOption
    ''' </summary>
    Public Property LoadOption As ELoadOption Implements ILoadValues.LoadOption
        <DebuggerStepThrough()> _
        Get
            Return Me.m_loadOption
        End Get
        Set(value As ELoadOption)
            ' The backing field and the name "LoadOption" are handed to the base class's
            ' ChangeProperty instead of being assigned directly. This is the only measurement-free
            ' value and is not attached to a child object.
            Me.ChangeProperty(Of ELoadOption)(m_loadOption, value, "LoadOption")
        End Set
    End Property
    ''' <summary>
    ''' Nothing for an enum is its zero value, and the parameterless constructor leaves it there. A
    ''' new instance therefore starts with whichever ELoadOption member has value 0.
    ''' </summary>
    Private m_loadOption As ELoadOption = Nothing


    ''' <summary>
    ''' Gets the Gd/Qd as Distributedload (for LoadOption "Distributed")
    ''' </summary>
    Private ReadOnly Property ILoadValues_DistributedGdQd As IMeasurementProperty(Of Distributedload) Implements ILoadValues.DistributedGdQd
        <DebuggerStepThrough()> _
        Get
            ' Callers holding only ILoadValues reach the measurement through this read-only
            ' forwarder. They can change its value through the object but cannot replace the
            ' object itself.
            Return DistributedGdQd
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Gd/Qd as Distributedload (for LoadOption "Distributed")
    ''' </summary>
    Public Property DistributedGdQd As IMeasurementProperty(Of Distributedload)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_distributedGdQd
        End Get
        Private Set(value As IMeasurementProperty(Of Distributedload))
            ' The setter is private, and its only callers are the two constructors. The field, the
            ' new object, the property name and OnPropertyChanged all go to
            ' ChangePropertyChangeAttachment, so changes raised by the held measurement are passed
            ' on through this class's own handler.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Distributedload))(m_distributedGdQd, value, "DistributedGdQd", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_distributedGdQd As IMeasurementProperty(Of Distributedload) = Nothing


    ''' <summary>
    ''' Gets or sets the linear load center of action for load option "Line"
    ''' </summary>
    Private ReadOnly Property ILoadValues_LineA As IMeasurementProperty(Of Linear) Implements ILoadValues.LineA
        <DebuggerStepThrough()> _
        Get
            Return LineA
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the linear load center of action for load option "Line"
    ''' </summary>
    Public Property LineA As IMeasurementProperty(Of Linear)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_lineA
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Linear))(m_lineA, value, "LineA", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_lineA As IMeasurementProperty(Of Linear) = Nothing


    ''' <summary>
    ''' Gets or sets the Lineload as Gd/Qd
    ''' <remarks>Used for Load option Line</remarks>
    ''' </summary>
    Private ReadOnly Property ILoadValues_LineGdQd As IMeasurementProperty(Of Lineload) Implements ILoadValues.LineGdQd
        <DebuggerStepThrough()> _
        Get
            Return LineGdQd
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Lineload as Gd/Qd
    ''' <remarks>Used for Load option Line</remarks>
    ''' </summary>
    Public Property LineGdQd As IMeasurementProperty(Of Lineload)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_lineGdQd
        End Get
        Private Set(value As IMeasurementProperty(Of Lineload))
            ' LineGdQd gets no default in the constructor. The XML methods exchange it in N/mm,
            ' where 1 kN/m equals 1 N/mm numerically.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Lineload))(m_lineGdQd, value, "LineGdQd", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_lineGdQd As IMeasurementProperty(Of Lineload) = Nothing


    ''' <summary>
    ''' Gets or sets the Design value of the lineload t.d. in option point and line load
    ''' </summary>
    Private ReadOnly Property ILoadValues_VEd As IMeasurementProperty(Of Lineload) Implements ILoadValues.VEd
        <DebuggerStepThrough()> _
        Get
            Return VEd
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Design value of the lineload t.d. in option point and line load
    ''' </summary>
    Public Property VEd As IMeasurementProperty(Of Lineload)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_vEd
        End Get
        Private Set(value As IMeasurementProperty(Of Lineload))
            ' VEd is the only load exchanged in XML in kN/m, while LineGdQd, of the same Lineload
            ' type, uses N/mm. The writer and reader each use the same unit for a given element.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Lineload))(m_vEd, value, "VEd", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_vEd As IMeasurementProperty(Of Lineload) = Nothing

    ''' <summary>
    ''' Gets or sets the Pointload as Gd/Qd
    ''' <remarks>Used for Load option Point</remarks>
    ''' </summary>
    Private ReadOnly Property ILoadValues_PointGdQd As IMeasurementProperty(Of Pointload) Implements ILoadValues.PointGdQd
        <DebuggerStepThrough()> _
        Get
            Return PointGdQd
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Pointload as Gd/Qd
    ''' <remarks>Used for Load option Point</remarks>
    ''' </summary>
    Public Property PointGdQd As IMeasurementProperty(Of Pointload)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_pointGdQd
        End Get
        Private Set(value As IMeasurementProperty(Of Pointload))
            ' PointGdQd is written to and read from XML in newtons. A 10 kN point load therefore
            ' appears there as 10000.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Pointload))(m_pointGdQd, value, "PointGdQd", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_pointGdQd As IMeasurementProperty(Of Pointload) = Nothing

    ''' <summary>
    ''' Gets or sets the Left point of point load
    ''' </summary>
    Private ReadOnly Property ILoadValues_PointA As IMeasurementProperty(Of Linear) Implements ILoadValues.PointA
        <DebuggerStepThrough()> _
        Get
            Return PointA
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Left point of point load
    ''' </summary>
    Public Property PointA As IMeasurementProperty(Of Linear)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_pointA
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Linear))(m_pointA, value, "PointA", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_pointA As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>
    ''' Gets or sets the Right Point of point load
    ''' </summary>
    Private ReadOnly Property ILoadValues_PointB As IMeasurementProperty(Of Linear) Implements ILoadValues.PointB
        <DebuggerStepThrough()> _
        Get
            Return PointB
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Right Point of point load
    ''' </summary>
    Public Property PointB As IMeasurementProperty(Of Linear)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_pointB
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            ' With the constructor defaults, PointB lies 300 mm beyond PointA. Nothing in this
            ' class checks that PointB stays greater than PointA.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Linear))(m_pointB, value, "PointB", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_pointB As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>
    ''' Gets or sets the Required Shear Reinforcement
    ''' </summary>
    Private ReadOnly Property ILoadValues_RequiredShearReinforcement As IMeasurementProperty(Of Surface) Implements ILoadValues.RequiredShearReinforcement
        <DebuggerStepThrough()> _
        Get
            Return RequiredShearReinforcement
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Required Shear Reinforcement
    ''' </summary>
    Public Property RequiredShearReinforcement As IMeasurementProperty(Of Surface)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_requiredShearReinforcement
        End Get
        Private Set(value As IMeasurementProperty(Of Surface))
            ' RequiredShearReinforcement gets no default in the constructor. It is exchanged in
            ' XML in mm².
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Surface))(m_requiredShearReinforcement, value, "RequiredShearReinforcement", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_requiredShearReinforcement As IMeasurementProperty(Of Surface) = Nothing

    ''' <summary>
    ''' Gets or sets the width of area (width of effective area to check the shear reinforcement)
    ''' </summary>
    Private ReadOnly Property ILoadValues_AreaLength As IMeasurementProperty(Of Linear) Implements ILoadValues.AreaLength
        <DebuggerStepThrough()> _
        Get
            Return AreaLength
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the width of area (width of effective area to check the shear reinforcement)
    ''' </summary>
    Public Property AreaLength As IMeasurementProperty(Of Linear)
        <DebuggerStepThrough()> _
        Get
            Return Me.m_areaLength
        End Get
        Private Set(value As IMeasurementProperty(Of Linear))
            ' AreaLength defaults to 1000 mm and is exchanged in XML in millimetres.
            Me.ChangePropertyChangeAttachment(Of IMeasurementProperty(Of Linear))(m_areaLength, value, "AreaLength", AddressOf OnPropertyChanged)
        End Set
    End Property
    Private m_areaLength As IMeasurementProperty(Of Linear) = Nothing

#End Region

#Region "Implementations"

    Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
        ' The runtime type is recorded rather than a fixed one. The formatter then rebuilds the
        ' object by calling that type's (info, context) constructor.
        info.SetType([GetType]())
        ' The enum is stored as its integer value, not its name, so the stream's meaning depends
        ' on the numeric values of ELoadOption staying the same.
        info.AddValue("LoadOption", CType(LoadOption, Integer))
        ' The measurement objects are added whole rather than as numbers, so they travel with
        ' their units and names. Each must itself be serializable by the formatter in use.
        info.AddValue("DistributedGdQd", DistributedGdQd)
        info.AddValue("LineA", LineA)
        info.AddValue("LineGdQd", LineGdQd)
        info.AddValue("VEd", VEd)
        info.AddValue("PointGdQd", PointGdQd)
        info.AddValue("PointA", PointA)
        info.AddValue("PointB", PointB)
        info.AddValue("RequiredShearReinforcement", RequiredShearReinforcement)
        info.AddValue("AreaLength", AreaLength)
    End Sub


    ''' <summary>
    ''' Each element holds one number in a fixed unit chosen per property, not the unit it was
    ''' entered in. For example, the default DistributedGdQd of 5 kN/m² is 5000 N over 1,000,000
    ''' mm², which is written as 0.005 N/mm². VEd stays 125 because it is written in kN/m.
    ''' </summary>
    Public Function GetXMLValues() As String Implements ILoadValues.GetXMLValues
        Dim strBuild As New Text.StringBuilder
        ' Unlike the binary form, the option is written by member name. SetXMLValues parses it
        ' back by name.
        strBuild.Append(XML.ValueString("LoadOption", LoadOption.ToString))
        strBuild.Append(XML.ValueString("VEd", VEd.Value(Lineload.kN_m).ToString))
        strBuild.Append(XML.ValueString("DistributedGdQd", DistributedGdQd.Value(Distributedload.N_mm2).ToString))
        strBuild.Append(XML.ValueString("LineGdQd", LineGdQd.Value(Lineload.N_mm).ToString))
        strBuild.Append(XML.ValueString("LineA", LineA.Value(Linear.mm).ToString))
        strBuild.Append(XML.ValueString("PointGdQd", PointGdQd.Value(Pointload.N).ToString))
        strBuild.Append(XML.ValueString("PointA", PointA.Value(Linear.mm).ToString))
        strBuild.Append(XML.ValueString("PointB", PointB.Value(Linear.mm).ToString))
        strBuild.Append(XML.ValueString("RequiredShearReinforcement", RequiredShearReinforcement.Value(Surface.mm2).ToString))
        strBuild.Append(XML.ValueString("AreaLength", AreaLength.Value(Linear.mm).ToString))
        Return strBuild.ToString
    End Function

    ''' <summary>
    ''' Fills values in place on the existing measurement objects rather than creating new ones.
    ''' This keeps the change attachments made by the constructors. A Nothing node changes nothing.
    ''' </summary>
    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements ILoadValues.SetXMLValues
        If xmlNode IsNot Nothing Then
            ' Each read passes the property's current value, in the same unit, as the final
            ' argument of XML.ParseEnum or XML.GetAttributes. Every element is looked up by the
            ' same name that GetXMLValues writes.
            LoadOption = XML.ParseEnum(Of ELoadOption)(xmlNode("LoadOption"), "value", LoadOption)
            VEd.Value(Lineload.kN_m) = XML.GetAttributes(Of Double)(xmlNode("VEd"), "value", VEd.Value(Lineload.kN_m))
            ' The unit here must match the one in GetXMLValues. Reading the stored 0.005 as kN/m²
            ' instead of N/mm² would shrink the load by a factor of 1000.
            DistributedGdQd.Value(Distributedload.N_mm2) = XML.GetAttributes(Of Double)(xmlNode("DistributedGdQd"), "value", DistributedGdQd.Value(Distributedload.N_mm2))
            LineGdQd.Value(Lineload.N_mm) = XML.GetAttributes(Of Double)(xmlNode("LineGdQd"), "value", LineGdQd.Value(Lineload.N_mm))
            LineA.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode("LineA"), "value", LineA.Value(Linear.mm))
            PointGdQd.Value(Pointload.N) = XML.GetAttributes(Of Double)(xmlNode("PointGdQd"), "value", PointGdQd.Value(Pointload.N))
            PointA.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode("PointA"), "value", PointA.Value(Linear.mm))
            PointB.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode("PointB"), "value", PointB.Value(Linear.mm))
            RequiredShearReinforcement.Value(Surface.mm2) = XML.GetAttributes(Of Double)(xmlNode("RequiredShearReinforcement"), "value", RequiredShearReinforcement.Value(Surface.mm2))
            AreaLength.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode("AreaLength"), "value", AreaLength.Value(Linear.mm))
        End If
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Called for changes raised by any attached measurement. It re-raises the event through
    ''' firePropertyChanged with the name and event arguments received from the child, unchanged.
    ''' </summary>
    Private Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        firePropertyChanged(e.PropertyName, e)
    End Sub

#End Region
End Class
End Namespace
