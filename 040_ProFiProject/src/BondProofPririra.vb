' Holds the inputs for a bond proof and for a fatigue check, and keeps them in step with bound
' views and an XML store. Each class caches one PropertyChangedEventArgs per property, and the
' PropertyName of each cached instance does three jobs: it is the name of the change notification,
' the name of the XML element and the name given to the measurement objects it creates. Assigning
' a child object through its setter subscribes this owner to the child's PropertyChanged. Changes
' inside the child then reach this owner's own listeners as dotted paths. GetXMLValues and
' SetXMLValues use matching element names and fixed units, so data written by one can be read back
' by the other.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports FentaVan.Extensions
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts

''' <summary>
''' Its two measurement properties and two lattice girder objects are owned children whose changes
''' bubble up, while the boolean flag is a plain value with its own notification.
''' </summary>
<Serializable>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class BondProofPririra
	Inherits AbstractNotifyPropertyChanged
	Implements IBondProofPririra, SellaVia.Data.IDataXMLValues

	''' <summary>
	''' These are built once per class from lambda expressions, so renaming an interface property
	''' also renames its notification and its XML element, and files already written under the old
	''' name no longer match on read.
	''' </summary>
	Private ReadOnly Shared m_assemblingGirderDistanceArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of IBondProofPririra)(Function(o) o.AssemblingGirderDistance)
	Private ReadOnly Shared m_deductibleLoadArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of IBondProofPririra)(Function(o) o.DeductibleLoad)
	Private ReadOnly Shared m_assemblingLatticeGirderPropertiesArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of IBondProofPririra)(Function(o) o.AssemblingLatticeGirderProperties)
	Private ReadOnly Shared m_additionalLatticeGirderPropertiesArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of IBondProofPririra)(Function(o) o.AdditionalLatticeGirderProperties)
	Private ReadOnly Shared m_latticeGirderHeightsFreelySelectableArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of IBondProofPririra)(Function(o) o.LatticeGirderHeightsFreelySelectable)
	''' <summary>
	''' These stay Nothing only until the constructor assigns fresh instances through the public
	''' setters, which is also where the change forwarding is first wired.
	''' </summary>
	Private m_assemblingLatticeGirderProperties As LatticeGirderProperties = Nothing
	Private m_additionalLatticeGirderProperties As LatticeGirderProperties = Nothing
	Private m_latticeGirderHeightsFreelySelectable As Boolean = False

	''' <summary>
	''' Every child is assigned through its setter rather than its field, so each one is subscribed
	''' for change forwarding the moment it exists; assigning the fields directly would leave later
	''' child changes silent.
	''' </summary>
	Public Sub New()
		' Assembling girder distance
		Me.AssemblingGirderDistance = New MeasurementProperty(Of Linear)(m_assemblingGirderDistanceArgs.PropertyName)
		' The default spacing is written in millimetres; the measurement object stores it and can
		' return it in any other linear unit.
		Me.AssemblingGirderDistance.Value(Linear.mm) = 625

		' Deductible load
		Me.DeductibleLoad = New MeasurementProperty(Of Distributedload)(m_deductibleLoadArgs.PropertyName)

		' Lattice girder for subsequent approval and main calculation
		Me.AssemblingLatticeGirderProperties = New LatticeGirderProperties
		' Height is given in centimetres and the bar sizes in millimetres; the Value setter is
		' keyed by unit, so mixing units here is deliberate and needs no conversion.
		Me.AssemblingLatticeGirderProperties.Height.Value(Linear.cm) = 9
		Me.AssemblingLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
		Me.AssemblingLatticeGirderProperties.TopChord.Value(Linear.mm) = 8
		Me.AssemblingLatticeGirderProperties.Diagonal.Value(Linear.mm) = 5

		' Lattice girder additionally necessary for a second test
		Me.AdditionalLatticeGirderProperties = New LatticeGirderProperties
		' This object gets the same default dimensions as the assembling girder but is a separate
		' instance, so editing one girder never changes the other.
		Me.AdditionalLatticeGirderProperties.Height.Value(Linear.cm) = 9
		Me.AdditionalLatticeGirderProperties.BottomChord.Value(Linear.mm) = 5
		Me.AdditionalLatticeGirderProperties.TopChord.Value(Linear.mm) = 8
		Me.AdditionalLatticeGirderProperties.Diagonal.Value(Linear.mm) = 5
	End Sub

#Region " IBondProofPririra "

	''' <summary>
	''' The explicit interface members hand out the same objects as the public properties, typed as
	''' interfaces. Callers working through IBondProofPririra see the identical instances and their
	''' changes.
	''' </summary>
	Private ReadOnly Property IBondProofPririra_AdditionalLatticeGirderProperties As ILatticeGirderProperties Implements IBondProofPririra.AdditionalLatticeGirderProperties
		Get
			Return m_additionalLatticeGirderProperties
		End Get
	End Property

	''' <summary>
	''' Assembling girder distance
	''' </summary>
	Private ReadOnly Property IBondProofPririra_AssemblingGirderDistance As IMeasurementProperty(Of Linear) Implements IBondProofPririra.AssemblingGirderDistance
		Get
			Return m_assemblingGirderDistance
		End Get
	End Property

	''' <summary>
	''' Deductible load
	''' </summary>
	Private ReadOnly Property IBondProofPririra_DeductibleLoad As IMeasurementProperty(Of Distributedload) Implements IBondProofPririra.DeductibleLoad
		Get
			Return m_deductibleLoad
		End Get
	End Property

	''' <summary>
	''' Lattice girder for subsequent approval and main calculation
	''' </summary>
	Private ReadOnly Property IBondProofPririra_AssemblingLatticeGirderProperties As ILatticeGirderProperties Implements IBondProofPririra.AssemblingLatticeGirderProperties
		Get
			Return m_assemblingLatticeGirderProperties
		End Get
	End Property

	''' <summary>
	''' Specifies whether lattice girder heights are freely selectable
	''' </summary>
	Public Property LatticeGirderHeightsFreelySelectable As Boolean Implements IBondProofPririra.LatticeGirderHeightsFreelySelectable
		Get
			Return m_latticeGirderHeightsFreelySelectable
		End Get
		Set(ByVal value As Boolean)
			' The event is raised only on a real change, so setting the same value again is
			' silent; there is no child here, so nothing needs to be subscribed.
			If m_latticeGirderHeightsFreelySelectable <> value Then
				m_latticeGirderHeightsFreelySelectable = value
				firePropertyChangedEvent(m_latticeGirderHeightsFreelySelectableArgs)
			End If
		End Set
	End Property

#End Region

	''' <summary>
	''' Assembling girder distance
	''' </summary>
	Private m_assemblingGirderDistance As MeasurementProperty(Of Linear) = Nothing
	Public Property AssemblingGirderDistance As MeasurementProperty(Of Linear)
		Get
			Return m_assemblingGirderDistance
		End Get
		Set(ByVal value As MeasurementProperty(Of Linear))
			' The value is passed to ThrowIfNull before any state changes, and re-assigning the
			' instance already held returns early without raising an event.
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_assemblingGirderDistance, value) Then
				' The old child is unsubscribed before the field is overwritten. Otherwise the
				' replaced object would keep forwarding its changes into this owner after it had
				' been swapped out.
				If Not Object.ReferenceEquals(m_assemblingGirderDistance, Nothing) Then EventExtensions.RemoveHandler(m_assemblingGirderDistance, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAssemblingGirderDistanceChanged))
				m_assemblingGirderDistance = value
				If Not Object.ReferenceEquals(m_assemblingGirderDistance, Nothing) Then EventExtensions.AddHandler(m_assemblingGirderDistance, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAssemblingGirderDistanceChanged))
				' The owner's own notification is raised last, after the new child is wired, so a
				' listener that reacts by reading this property already sees a connected object.
				firePropertyChangedEvent(m_assemblingGirderDistanceArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Deductible load
	''' </summary>
	Private m_deductibleLoad As MeasurementProperty(Of Distributedload) = Nothing
	Public Property DeductibleLoad As MeasurementProperty(Of Distributedload)
		Get
			Return m_deductibleLoad
		End Get
		Set(ByVal value As MeasurementProperty(Of Distributedload))
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_deductibleLoad, value) Then
				If Not Object.ReferenceEquals(m_deductibleLoad, Nothing) Then EventExtensions.RemoveHandler(m_deductibleLoad, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnDeductibleLoadChanged))
				m_deductibleLoad = value
				If Not Object.ReferenceEquals(m_deductibleLoad, Nothing) Then EventExtensions.AddHandler(m_deductibleLoad, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnDeductibleLoadChanged))
				firePropertyChangedEvent(m_deductibleLoadArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Lattice girder for subsequent approval and main calculation
	''' </summary>
	Public Property AssemblingLatticeGirderProperties As LatticeGirderProperties
		Get
			Return m_assemblingLatticeGirderProperties
		End Get
		Set(ByVal value As LatticeGirderProperties)
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_assemblingLatticeGirderProperties, value) Then
				If Not Object.ReferenceEquals(m_assemblingLatticeGirderProperties, Nothing) Then EventExtensions.RemoveHandler(m_assemblingLatticeGirderProperties, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAssemblingLatticeGirderPropertiesChanged))
				m_assemblingLatticeGirderProperties = value
				If Not Object.ReferenceEquals(m_assemblingLatticeGirderProperties, Nothing) Then EventExtensions.AddHandler(m_assemblingLatticeGirderProperties, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAssemblingLatticeGirderPropertiesChanged))
				firePropertyChangedEvent(m_assemblingLatticeGirderPropertiesArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Lattice girder additionally necessary for a second test
	''' </summary>
	Public Property AdditionalLatticeGirderProperties As LatticeGirderProperties
		Get
			Return m_additionalLatticeGirderProperties
		End Get
		Set(ByVal value As LatticeGirderProperties)
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_additionalLatticeGirderProperties, value) Then
				If Not Object.ReferenceEquals(m_additionalLatticeGirderProperties, Nothing) Then EventExtensions.RemoveHandler(m_additionalLatticeGirderProperties, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAdditionalLatticeGirderPropertiesChanged))
				m_additionalLatticeGirderProperties = value
				If Not Object.ReferenceEquals(m_additionalLatticeGirderProperties, Nothing) Then EventExtensions.AddHandler(m_additionalLatticeGirderProperties, New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnAdditionalLatticeGirderPropertiesChanged))
				firePropertyChangedEvent(m_additionalLatticeGirderPropertiesArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Builds a fragment whose root element is the runtime type name, with child values in fixed
	''' units. Each lattice girder's own XML is nested inside an element named after the property
	''' that holds it.
	''' </summary>
	Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
		Dim sb As New StringBuilder()
		sb.Append(String.Format("<{0}>", Me.GetType().Name))
		' Distances are always written in millimetres, and SetXMLValues reads them back in
		' millimetres, so the stored number does not depend on the unit the user last entered.
		sb.Append(XML.ValueString(m_assemblingGirderDistanceArgs.PropertyName, Me.AssemblingGirderDistance.Value(Linear.mm).ToString))
		sb.Append(XML.ValueString(m_latticeGirderHeightsFreelySelectableArgs.PropertyName, Me.LatticeGirderHeightsFreelySelectable.ToString))
		' The load is written in N/mm2, the same unit SetXMLValues uses when it reads it back.
		sb.Append(XML.ValueString(m_deductibleLoadArgs.PropertyName, Me.DeductibleLoad.Value(Distributedload.N_mm2).ToString))

		' Lattice girder for subsequent approval and main calculation
		If Not Object.ReferenceEquals(Me.AssemblingLatticeGirderProperties, Nothing) Then
			sb.Append(String.Format("<{0}>", m_assemblingLatticeGirderPropertiesArgs.PropertyName))
			sb.Append(Me.AssemblingLatticeGirderProperties.GetXMLValues())
			sb.Append(String.Format("</{0}>", m_assemblingLatticeGirderPropertiesArgs.PropertyName))
		End If

		' Lattice girder additionally necessary for a second test
		If Not Object.ReferenceEquals(Me.AdditionalLatticeGirderProperties, Nothing) Then
			sb.Append(String.Format("<{0}>", m_additionalLatticeGirderPropertiesArgs.PropertyName))
			sb.Append(Me.AdditionalLatticeGirderProperties.GetXMLValues())
			sb.Append(String.Format("</{0}>", m_additionalLatticeGirderPropertiesArgs.PropertyName))
		End If

		sb.Append(String.Format("</{0}>", Me.GetType().Name))
		Return sb.ToString
	End Function

	''' <summary>
	''' Expects the parent of this object's element, not the element itself, and looks up the child
	''' named after the runtime type, the same name GetXMLValues writes.
	''' </summary>
	Public Sub SetXMLValues(ByVal xmlNode As XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
		' Used when the expected element is absent. It records the property names in
		' m_missingProperties and leaves every current value untouched.
		Dim failFunc = Sub()
						   m_missingProperties.Add(m_assemblingGirderDistanceArgs.PropertyName)
						   m_missingProperties.Add(m_deductibleLoadArgs.PropertyName)
						   m_missingProperties.Add(m_assemblingLatticeGirderPropertiesArgs.PropertyName)
						   m_missingProperties.Add(m_additionalLatticeGirderPropertiesArgs.PropertyName)
					   End Sub

		If Not Object.ReferenceEquals(xmlNode, Nothing) Then
			Dim node As XmlNode = xmlNode.SelectSingleNode(Me.GetType().Name)
			If Not Object.ReferenceEquals(node, Nothing) Then
				Dim hasMissingProperty As Boolean = False

				' The current value is passed in as the fallback, so an entry absent from the XML
				' keeps its present setting. Writing through Value raises the measurement's change
				' event, which this owner forwards.
				Me.AssemblingGirderDistance.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(node, m_assemblingGirderDistanceArgs.PropertyName, Me.AssemblingGirderDistance.Value(Linear.mm), hasMissingProperty)
				Me.DeductibleLoad.Value(Distributedload.N_mm2) = Me.GetXMLAttribut(Of Double)(node, m_deductibleLoadArgs.PropertyName, Me.DeductibleLoad.Value(Distributedload.N_mm2), hasMissingProperty)
				' SelectSingleNode returns Nothing when the nested element is absent, and that
				' Nothing is handed straight to the girder's own SetXMLValues.
				Me.AssemblingLatticeGirderProperties.SetXMLValues(node.SelectSingleNode(m_assemblingLatticeGirderPropertiesArgs.PropertyName))
				Me.AdditionalLatticeGirderProperties.SetXMLValues(node.SelectSingleNode(m_additionalLatticeGirderPropertiesArgs.PropertyName))
				Me.LatticeGirderHeightsFreelySelectable = Me.GetXMLAttribut(Of Boolean)(node, m_latticeGirderHeightsFreelySelectableArgs.PropertyName, Me.LatticeGirderHeightsFreelySelectable, hasMissingProperty)
			Else
				failFunc.Invoke
			End If
		Else
			failFunc.Invoke
		End If
	End Sub

	''' <summary>
	''' Turns a child's notification into one about this owner. If the lattice girder held in
	''' AssemblingLatticeGirderProperties reports "Height", listeners here receive
	''' "AssemblingLatticeGirderProperties.Height". A child that reports exactly the owner's
	''' property name is passed through unchanged instead of becoming a doubled path.
	''' </summary>
	Private Sub ForwardPropertyChanged(ByVal origin As PropertyChangedEventArgs, ByVal args As PropertyChangedEventArgs)
		If String.Equals(origin.PropertyName, args.PropertyName) Then
			firePropertyChangedEvent(args)
		Else
			firePropertyChangedEvent(New PropertyChangedEventArgs(String.Format("{0}.{1}", origin.PropertyName, args.PropertyName)))
		End If
	End Sub

	''' <summary>
	''' Each handler binds its child to the matching cached args, which supplies the prefix used by
	''' ForwardPropertyChanged.
	''' </summary>
	Private Sub OnAssemblingGirderDistanceChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_assemblingGirderDistanceArgs, args)
	End Sub

	Private Sub OnDeductibleLoadChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_deductibleLoadArgs, args)
	End Sub

	Private Sub OnAssemblingLatticeGirderPropertiesChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_assemblingLatticeGirderPropertiesArgs, args)
	End Sub

	Private Sub OnAdditionalLatticeGirderPropertiesChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_additionalLatticeGirderPropertiesArgs, args)
	End Sub

	''' <summary>
	''' Deserialization fills the fields directly without running the constructor or the setters.
	''' The forwarding subscriptions are therefore attached again here, so child changes reach this
	''' owner's listeners after a load.
	''' </summary>
	<OnDeserialized>
	Private Sub OnDeserialized(ByVal context As StreamingContext)
		If Not Object.ReferenceEquals(m_assemblingGirderDistance, Nothing) Then AddHandler m_assemblingGirderDistance.PropertyChanged, AddressOf OnAssemblingGirderDistanceChanged
		If Not Object.ReferenceEquals(m_deductibleLoad, Nothing) Then AddHandler m_deductibleLoad.PropertyChanged, AddressOf OnDeductibleLoadChanged
		If Not Object.ReferenceEquals(m_assemblingLatticeGirderProperties, Nothing) Then AddHandler m_assemblingLatticeGirderProperties.PropertyChanged, AddressOf OnAssemblingLatticeGirderPropertiesChanged
		If Not Object.ReferenceEquals(m_additionalLatticeGirderProperties, Nothing) Then AddHandler m_additionalLatticeGirderProperties.PropertyChanged, AddressOf OnAdditionalLatticeGirderPropertiesChanged
	End Sub
End Class

''' <summary>
''' Fatigue-check inputs: load case, lower and upper point load, and number of load cycles.
''' Change notification and XML handling work the same way as in BondProofPririra.
''' </summary>
<Serializable>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class FatigueDesign
	Inherits AbstractNotifyPropertyChanged
	Implements IFatigueDesign, SellaVia.Data.IDataXMLValues

	''' <summary>
	''' The names come from FatigueDesign's own members, so they match the property names used below
	''' in notifications and in XML.
	''' </summary>
	Private ReadOnly Shared m_designCaseArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of FatigueDesign)(Function(o) o.DesignCase)
	Private ReadOnly Shared m_minArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of FatigueDesign)(Function(o) o.Min)
	Private ReadOnly Shared m_maxArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of FatigueDesign)(Function(o) o.Max)
	Private ReadOnly Shared m_numberOfLoadCyclesArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of FatigueDesign)(Function(o) o.NumberOfLoadCycles)
	Private m_designCase As EFatigueLoadingCase
	Private m_min As IMeasurementProperty(Of Pointload)
	Private m_max As IMeasurementProperty(Of Pointload)
	Private m_numberOfLoadCycles As Integer

	''' <summary>
	''' Defaults are set through the setters, so Min and Max are subscribed for forwarding from the
	''' start; the cycle count defaults to 1000000.
	''' </summary>
	Public Sub New()
		Me.DesignCase = EFatigueLoadingCase.Case2_2Directions
		Me.Min = New MeasurementProperty(Of Pointload)(m_minArgs.PropertyName)
		Me.Max = New MeasurementProperty(Of Pointload)(m_maxArgs.PropertyName)
		Me.NumberOfLoadCycles = 1000000
	End Sub

	Public Property DesignCase As EFatigueLoadingCase Implements IFatigueDesign.DesignCase
		Get
			Return m_designCase
		End Get
		Set(ByVal value As EFatigueLoadingCase)
			If m_designCase <> value Then
				m_designCase = value
				firePropertyChangedEvent(m_designCaseArgs)
			End If
		End Set
	End Property

#Region " IFatigueDesign "

	''' <summary>
	''' The explicit members go through the public properties, so both views always return the same
	''' objects.
	''' </summary>
	Private ReadOnly Property IFatigueDesign_Min As IMeasurementProperty(Of Pointload) Implements IFatigueDesign.Min
		Get
			Return Me.Min
		End Get
	End Property

	Private ReadOnly Property IFatigueDesign_Max As IMeasurementProperty(Of Pointload) Implements IFatigueDesign.Max
		Get
			Return Me.Max
		End Get
	End Property

	''' <summary>
	''' Any Integer is stored as given, and the event fires only when the value actually differs.
	''' </summary>
	Public Property NumberOfLoadCycles As Integer Implements IFatigueDesign.NumberOfLoadCycles
		Get
			Return m_numberOfLoadCycles
		End Get
		Set(ByVal value As Integer)
			If m_numberOfLoadCycles <> value Then
				m_numberOfLoadCycles = value
				firePropertyChangedEvent(m_numberOfLoadCyclesArgs)
			End If
		End Set
	End Property

#End Region

	''' <summary>
	''' Lower load
	''' </summary>
	Public Property Min As IMeasurementProperty(Of Pointload)
		Get
			Return m_min
		End Get
		Set(ByVal value As IMeasurementProperty(Of Pointload))
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_min, value) Then
				' IMeasurementProperty is cast to INotifyPropertyChanged to subscribe, so an
				' assigned object that does not implement that interface makes DirectCast throw
				' InvalidCastException.
				If Not Object.ReferenceEquals(m_min, Nothing) Then EventExtensions.RemoveHandler(DirectCast(m_min, INotifyPropertyChanged), New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnMinChanged))
				m_min = value
				If Not Object.ReferenceEquals(m_min, Nothing) Then EventExtensions.AddHandler(DirectCast(m_min, INotifyPropertyChanged), New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnMinChanged))
				firePropertyChangedEvent(m_minArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Upper load
	''' </summary>
	Public Property Max As IMeasurementProperty(Of Pointload)
		Get
			Return m_max
		End Get
		Set(ByVal value As IMeasurementProperty(Of Pointload))
			value.ThrowIfNull(NameOf(value))
			If Not Object.ReferenceEquals(m_max, value) Then
				If Not Object.ReferenceEquals(m_max, Nothing) Then EventExtensions.RemoveHandler(DirectCast(m_max, INotifyPropertyChanged), New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnMaxChanged))
				m_max = value
				If Not Object.ReferenceEquals(m_max, Nothing) Then EventExtensions.AddHandler(DirectCast(m_max, INotifyPropertyChanged), New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnMaxChanged))
				firePropertyChangedEvent(m_maxArgs)
			End If
		End Set
	End Property

	''' <summary>
	''' Loads are written in newtons and the loading case as its enum member name. Renaming an enum
	''' member therefore stops older XML from mapping back to it.
	''' </summary>
	Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
		Dim sb As New StringBuilder()
		sb.Append(String.Format("<{0}>", Me.GetType().Name))
		sb.Append(XML.ValueString(m_designCaseArgs.PropertyName, Me.DesignCase.ToString))
		sb.Append(XML.ValueString(m_minArgs.PropertyName, Me.Min.Value(Pointload.N).ToString))
		sb.Append(XML.ValueString(m_maxArgs.PropertyName, Me.Max.Value(Pointload.N).ToString))
		sb.Append(XML.ValueString(m_numberOfLoadCyclesArgs.PropertyName, Me.NumberOfLoadCycles.ToString))

		sb.Append(String.Format("</{0}>", Me.GetType().Name))
		Return sb.ToString
	End Function

	''' <summary>
	''' As in BondProofPririra, a missing element only records the four names in
	''' m_missingProperties. Missing single entries fall back to the current values.
	''' </summary>
	Public Sub SetXMLValues(ByVal xmlNode As XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
		Dim failFunc = Sub()
						   m_missingProperties.Add(m_designCaseArgs.PropertyName)
						   m_missingProperties.Add(m_minArgs.PropertyName)
						   m_missingProperties.Add(m_maxArgs.PropertyName)
						   m_missingProperties.Add(m_numberOfLoadCyclesArgs.PropertyName)
					   End Sub

		If Not Object.ReferenceEquals(xmlNode, Nothing) Then
			Dim node As XmlNode = xmlNode.SelectSingleNode(Me.GetType().Name)
			If Not Object.ReferenceEquals(node, Nothing) Then
				Dim hasMissingProperty As Boolean = False

				' ParseEnum receives the current case as its fallback, matching how the numeric
				' entries below fall back to their present values.
				Me.DesignCase = Me.ParseEnum(Of EFatigueLoadingCase)(node, m_designCaseArgs.PropertyName, Me.DesignCase, hasMissingProperty)
				Me.Min.Value(Pointload.N) = Me.GetXMLAttribut(Of Double)(node, m_minArgs.PropertyName, Me.Min.Value(Pointload.N), hasMissingProperty)
				Me.Max.Value(Pointload.N) = Me.GetXMLAttribut(Of Double)(node, m_maxArgs.PropertyName, Me.Max.Value(Pointload.N), hasMissingProperty)
				Me.NumberOfLoadCycles = Me.GetXMLAttribut(Of Integer)(node, m_numberOfLoadCyclesArgs.PropertyName, Me.NumberOfLoadCycles, hasMissingProperty)
			Else
				failFunc.Invoke
			End If
		Else
			failFunc.Invoke
		End If
	End Sub

	''' <summary>
	''' Works like the bond proof version: a child reporting "Value" while held in Min is
	''' republished as "Min.Value".
	''' </summary>
	Private Sub ForwardPropertyChanged(ByVal origin As PropertyChangedEventArgs, ByVal args As PropertyChangedEventArgs)
		If String.Equals(origin.PropertyName, args.PropertyName) Then
			firePropertyChangedEvent(args)
		Else
			firePropertyChangedEvent(New PropertyChangedEventArgs(String.Format("{0}.{1}", origin.PropertyName, args.PropertyName)))
		End If
	End Sub

	Private Sub OnMinChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_minArgs, args)
	End Sub

	Private Sub OnMaxChanged(ByVal sender As Object, ByVal args As PropertyChangedEventArgs)
		Me.ForwardPropertyChanged(m_maxArgs, args)
	End Sub

	''' <summary>
	''' Only Min and Max are children with events, so they are the only subscriptions that need
	''' restoring after deserialization.
	''' </summary>
	<OnDeserialized>
	Private Sub OnDeserialized(ByVal context As StreamingContext)
		If Not Object.ReferenceEquals(m_min, Nothing) Then AddHandler DirectCast(m_min, INotifyPropertyChanged).PropertyChanged, AddressOf OnMinChanged
		If Not Object.ReferenceEquals(m_max, Nothing) Then AddHandler DirectCast(m_max, INotifyPropertyChanged).PropertyChanged, AddressOf OnMaxChanged
	End Sub
End Class
