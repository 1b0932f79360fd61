Imports System.ComponentModel
Imports ProFi.Contracts
Imports FentaVan.Extensions
Imports SellaVia
Imports SellaVia.XML

''' <summary>
''' Model for the measurement of a lattice girder.
''' </summary>
<Serializable>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class LatticeGirderProperties : Inherits AbstractNotifyPropertyChanged : Implements ILatticeGirderProperties, SellaVia.Data.IDataXMLValues

    ''' <summary>
    ''' Contains the PropertyChangedEventArgs to be used for PropertyChangedEvent of Property <see cref="Type"/>.
    ''' </summary>
    Private Shared ReadOnly m_typeArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of ILatticeGirderProperties)(Function(o) o.Type)

    ''' <summary>
    ''' Contains the PropertyChangedEventArgs to be used for PropertyChangedEvent of Property <see cref="Height"/>.
    ''' </summary>
    Private Shared ReadOnly m_heightArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of ILatticeGirderProperties)(Function(o) o.Height)

    ''' <summary>
    ''' Contains the PropertyChangedEventArgs to be used for PropertyChangedEvent of Property <see cref="BottomChord"/>.
    ''' </summary>
    Private Shared ReadOnly m_bottomChordArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of ILatticeGirderProperties)(Function(o) o.BottomChord)

    ''' <summary>
    ''' Contains the PropertyChangedEventArgs to be used for PropertyChangedEvent of Property <see cref="Diagonal"/>.
    ''' </summary>
    Private Shared ReadOnly m_diagonalArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of ILatticeGirderProperties)(Function(o) o.Diagonal)

    ''' <summary>
    ''' Contains the PropertyChangedEventArgs to be used for PropertyChangedEvent of Property <see cref="TopChord"/>.
    ''' </summary>
    Private Shared ReadOnly m_topChordArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of ILatticeGirderProperties)(Function(o) o.TopChord)


    ''' <summary>
    ''' The contained <see cref="ELatticeGirderType"/>.
    ''' </summary>
    Private m_type As ELatticeGirderType = ELatticeGirderType.E

    ''' <summary>
    ''' The contained height MeasurementProperty.
    ''' </summary>
    Private m_height As MeasurementProperty(Of Measurement.Linear) = Nothing

    ''' <summary>
    ''' The contained bottom chord MeasurementProperty.
    ''' </summary>
    Private m_bottomChord As MeasurementProperty(Of Measurement.Linear) = Nothing

    ''' <summary>
    ''' The contained diagonal MeasurementProperty.
    ''' </summary>
    Private m_diagonal As MeasurementProperty(Of Measurement.Linear) = Nothing

    ''' <summary>
    ''' The contained top chord MeasurementProperty.
    ''' </summary>
    Private m_topChord As MeasurementProperty(Of Measurement.Linear) = Nothing


    ''' <summary>
    ''' Creates a new <see cref="LatticeGirderProperties"/> with empty measurements.
    ''' </summary>
    Public Sub New()
        ' These go through the property setters rather than the fields, so each nested measurement
        ' gets its change handler attached. Each setter also raises its own change event during
        ' construction. Each measurement is given its owner's property name, which
        ' ForwardPropertyChanged compares against.
        Height = New MeasurementProperty(Of Measurement.Linear)(m_heightArgs.PropertyName)
        BottomChord = New MeasurementProperty(Of Measurement.Linear)(m_bottomChordArgs.PropertyName)
        Diagonal = New MeasurementProperty(Of Measurement.Linear)(m_diagonalArgs.PropertyName)
        TopChord = New MeasurementProperty(Of Measurement.Linear)(m_topChordArgs.PropertyName)
    End Sub

    ''' <summary>
    ''' Explicit interface members expose the measurements as read-only through the interface.
    ''' Replacing an instance is only possible through the typed public properties.
    ''' </summary>
    Private ReadOnly Property ILatticeGirderProperties_BottomChord As IMeasurementProperty(Of Measurement.Linear) Implements ILatticeGirderProperties.BottomChord
        Get
            Return m_bottomChord
        End Get
    End Property

    Private ReadOnly Property ILatticeGirderProperties_Diagonal As IMeasurementProperty(Of Measurement.Linear) Implements ILatticeGirderProperties.Diagonal
        Get
            Return m_diagonal
        End Get
    End Property

    Private ReadOnly Property ILatticeGirderProperties_Height As IMeasurementProperty(Of Measurement.Linear) Implements ILatticeGirderProperties.Height
        Get
            Return m_height
        End Get
    End Property

    Private ReadOnly Property ILatticeGirderProperties_TopChord As IMeasurementProperty(Of Measurement.Linear) Implements ILatticeGirderProperties.TopChord
        Get
            Return m_topChord
        End Get
    End Property

    ' Gets the display name of the Girder.
    Public ReadOnly Property Name As String Implements ILatticeGirderProperties.Name
        Get
            ' The type text has "FDBII" shortened to "FDB". Height is shown in cm, and the chords
            ' and diagonal in mm. Chords use "00", so they are padded to two digits and rounded to
            ' whole numbers, while the diagonal has no format. For example, height 20 cm with
            ' chords 5 and 8 mm and diagonal 7 mm gives "<type> 20 - 05 7 08".
            Return String.Format("{0} {1} - {2:00} {3} {4:00}", String.Format("{0}", Type).Replace("FDBII", "FDB"), Height(Measurement.Linear.cm), BottomChord(Measurement.Linear.mm), Diagonal(Measurement.Linear.mm), TopChord(Measurement.Linear.mm))
        End Get
    End Property

    ' Gets or sets the Type of the Girder.
    Public Property Type As ELatticeGirderType Implements ILatticeGirderProperties.Type
        Get
            Return m_type
        End Get
        Set(ByVal value As ELatticeGirderType)
            ' No event is raised when the same type is assigned again.
            If Not Object.Equals(m_type, value) Then
                m_type = value
                firePropertyChangedEvent(m_typeArgs)
            End If
        End Set
    End Property

    ' Gets or sets the Height of the Girder.
    Public Property Height As MeasurementProperty(Of Measurement.Linear)
        Get
            Return m_height
        End Get
        Set(ByVal value As MeasurementProperty(Of Measurement.Linear))
            ' Nothing is rejected, so after construction the four measurement fields are never
            ' Nothing. The Nothing checks below only matter for the initial field state.
            value.ThrowIfNull("value")

            If Not ReferenceEquals(m_height, value) Then
                If Not ReferenceEquals(m_height, Nothing) Then
                    ' The old instance is unhooked first. Otherwise a replaced measurement would
                    ' keep forwarding its changes into this girder.
                    CType(m_height, INotifyPropertyChanged).RemoveHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnHeightChanged))
                End If

                m_height = value

                If Not ReferenceEquals(m_height, Nothing) Then
                    CType(m_height, INotifyPropertyChanged).AddHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnHeightChanged))
                End If

                ' Raised only when a different instance is assigned. Assigning the same instance
                ' again is silent.
                firePropertyChangedEvent(m_heightArgs)
            End If
        End Set
    End Property

    ' Gets or sets the bottom Chord.
    Public Property BottomChord As MeasurementProperty(Of Measurement.Linear)
        Get
            Return m_bottomChord
        End Get
        Set(ByVal value As MeasurementProperty(Of Measurement.Linear))
            value.ThrowIfNull("value")

            If Not ReferenceEquals(m_bottomChord, value) Then
                If Not ReferenceEquals(m_bottomChord, Nothing) Then
                    CType(m_bottomChord, INotifyPropertyChanged).RemoveHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnBottomChordChanged))
                End If

                m_bottomChord = value

                If Not ReferenceEquals(m_bottomChord, Nothing) Then
                    CType(m_bottomChord, INotifyPropertyChanged).AddHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnBottomChordChanged))
                End If

                firePropertyChangedEvent(m_bottomChordArgs)
            End If
        End Set
    End Property

    ' Gets or sets the Diagonal.
    Public Property Diagonal As MeasurementProperty(Of Measurement.Linear)
        Get
            Return m_diagonal
        End Get
        Set(ByVal value As MeasurementProperty(Of Measurement.Linear))
            value.ThrowIfNull("value")

            If Not ReferenceEquals(m_diagonal, value) Then
                If Not ReferenceEquals(m_diagonal, Nothing) Then
                    CType(m_diagonal, INotifyPropertyChanged).RemoveHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnDiagonalChanged))
                End If

                m_diagonal = value

                If Not ReferenceEquals(m_diagonal, Nothing) Then
                    CType(m_diagonal, INotifyPropertyChanged).AddHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnDiagonalChanged))
                End If

                firePropertyChangedEvent(m_diagonalArgs)
            End If
        End Set
    End Property

    ' Gets or sets the top Chord.
    Public Property TopChord As MeasurementProperty(Of Measurement.Linear)
        Get
            Return m_topChord
        End Get
        Set(ByVal value As MeasurementProperty(Of Measurement.Linear))
            value.ThrowIfNull("value")

            If Not ReferenceEquals(m_topChord, value) Then
                If Not ReferenceEquals(m_topChord, Nothing) Then
                    CType(m_topChord, INotifyPropertyChanged).RemoveHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnTopChordChanged))
                End If

                m_topChord = value

                If Not ReferenceEquals(m_topChord, Nothing) Then
                    CType(m_topChord, INotifyPropertyChanged).AddHandler(New EventHandler(Of PropertyChangedEventArgs)(AddressOf OnTopChordChanged))
                End If

                firePropertyChangedEvent(m_topChordArgs)
            End If
        End Set
    End Property


#Region "Standard/Abstract Methods Overwrites..."

    ''' <summary>
    ''' Creates a string with the XML contained values.
    ''' </summary>
    ''' <returns>A string containing the XML representation.</returns>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim builder As New Text.StringBuilder
        ' The element is named after the runtime type. SetXMLValues looks up the same name, so
        ' output from one type is only read back by that type.
        builder.Append($"<{Me.GetType().Name}>")
        builder.Append(ValueString(m_typeArgs.PropertyName, Type.ToString()))
        ' All lengths are written in mm, rounded to whole numbers, so fractions of a millimetre
        ' are lost on a round trip. For example, 12.6 mm is saved as "13".
        builder.Append(ValueString(m_heightArgs.PropertyName, Height(Measurement.Linear.mm).ToString("0")))
        builder.Append(ValueString(m_bottomChordArgs.PropertyName, BottomChord(Measurement.Linear.mm).ToString("0")))
        builder.Append(ValueString(m_diagonalArgs.PropertyName, Diagonal(Measurement.Linear.mm).ToString("0")))
        builder.Append(ValueString(m_topChordArgs.PropertyName, TopChord(Measurement.Linear.mm).ToString("0")))

        builder.Append($"</{Me.GetType().Name}>")
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Reads the XML values and applies the contained values to this <see cref="LatticeGirderProperties"/>.
    ''' </summary>
    ''' <param name="xmlNode">The node which contains the values.</param>
    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues

        ' Used when the whole element is absent, to record every property as missing in one step.
        Dim CreateMissingStack = Sub()
                                     m_missingProperties.Add(m_typeArgs.PropertyName)
                                     m_missingProperties.Add(m_heightArgs.PropertyName)
                                     m_missingProperties.Add(m_bottomChordArgs.PropertyName)
                                     m_missingProperties.Add(m_diagonalArgs.PropertyName)
                                     m_missingProperties.Add(m_topChordArgs.PropertyName)
                                 End Sub

        ' With no node, every property is recorded as missing and the current values are kept.
        If xmlNode Is Nothing Then
            CreateMissingStack.Invoke()
            Return
        End If

        ' The passed node is the parent, and this looks for a child element named after this type.
        Dim node As System.Xml.XmlNode = xmlNode.SelectSingleNode(Me.GetType().Name)
        If node Is Nothing Then
            CreateMissingStack.Invoke()
            Return
        End If

        Dim found As Boolean = False

        ' The current value is passed as the default for each entry, so reading starts from the
        ' existing state.
        Type = Me.ParseEnum(Of ELatticeGirderType)(node, m_typeArgs.PropertyName, Type, found)
        ' Read in mm, matching the unit used by GetXMLValues. Writing through the indexer changes
        ' the existing measurement instance and does not replace it, so the handlers stay
        ' attached.
        Height(Measurement.Linear.mm) = Me.GetXMLAttribut(Of Double)(node, m_heightArgs.PropertyName, Height(Measurement.Linear.mm), found)
        BottomChord(Measurement.Linear.mm) = Me.GetXMLAttribut(Of Double)(node, m_bottomChordArgs.PropertyName, BottomChord(Measurement.Linear.mm), found)
        Diagonal(Measurement.Linear.mm) = Me.GetXMLAttribut(Of Double)(node, m_diagonalArgs.PropertyName, Diagonal(Measurement.Linear.mm), found)
        TopChord(Measurement.Linear.mm) = Me.GetXMLAttribut(Of Double)(node, m_topChordArgs.PropertyName, TopChord(Measurement.Linear.mm), found)

    End Sub

#End Region

#Region "Events..."

    ''' <summary>
    ''' Forwards the PropertyChanged-Event of a sub property. 
    ''' </summary>
    ''' <param name="origin">The origin sender of the underlying property that changed.</param>
    ''' <param name="args">The <see cref="PropertyChangedEventArgs"/>, containing the property name.</param>
    Private Sub ForwardPropertyChanged(origin As PropertyChangedEventArgs, args As PropertyChangedEventArgs)

        ' If the nested object reports its own owner name, the event is passed on unchanged. Any
        ' other name is prefixed with the owner name; for example, a change named X inside the
        ' height becomes "Height.X".
        If String.Equals(origin.PropertyName, args.PropertyName) Then
            firePropertyChangedEvent(args)
        Else
            Dim forwardArgs As PropertyChangedEventArgs = New PropertyChangedEventArgs($"{origin.PropertyName}.{args.PropertyName}")
            firePropertyChangedEvent(forwardArgs)
        End If

    End Sub

    ''' <summary>
    ''' Handles the PropertyChanged-Event of the <see cref="Height"/> to fire the internally fired PropertyName.
    ''' </summary>
    ''' <param name="sender">The sender which fired the event.</param>
    ''' <param name="args">The <see cref="PropertyChangedEventArgs"/>, containing the property name.</param>
    Private Sub OnHeightChanged(sender As Object, args As PropertyChangedEventArgs)
        ' The owner's cached args supply the name "Height" for the nested event.
        ForwardPropertyChanged(m_heightArgs, args)
    End Sub

    ''' <summary>
    ''' Handles the PropertyChanged-Event of the <see cref="BottomChord"/> to fire the internally fired PropertyName.
    ''' </summary>
    ''' <param name="sender">The sender which fired the event.</param>
    ''' <param name="args">The <see cref="PropertyChangedEventArgs"/>, containing the property name.</param>
    Private Sub OnBottomChordChanged(sender As Object, args As PropertyChangedEventArgs)
        ForwardPropertyChanged(m_bottomChordArgs, args)
    End Sub

    ''' <summary>
    ''' Handles the PropertyChanged-Event of the <see cref="Diagonal"/> to fire the internally fired PropertyName.
    ''' </summary>
    ''' <param name="sender">The sender which fired the event.</param>
    ''' <param name="args">The <see cref="PropertyChangedEventArgs"/>, containing the property name.</param>
    Private Sub OnDiagonalChanged(sender As Object, args As PropertyChangedEventArgs)
        ForwardPropertyChanged(m_diagonalArgs, args)
    End Sub

    ''' <summary>
    ''' Handles the PropertyChanged-Event of the <see cref="TopChord"/> to fire the internally fired PropertyName.
    ''' </summary>
    ''' <param name="sender">The sender which fired the event.</param>
    ''' <param name="args">The <see cref="PropertyChangedEventArgs"/>, containing the property name.</param>
    Private Sub OnTopChordChanged(sender As Object, args As PropertyChangedEventArgs)
        ForwardPropertyChanged(m_topChordArgs, args)
    End Sub

    ''' <summary>
    ''' Reattaches the change forwarding after deserialization. The constructor and the setters do
    ''' not run during deserialization, so the handlers would otherwise be missing.
    ''' </summary>
    <Runtime.Serialization.OnDeserialized>
    Private Sub OnDeserialized(ByVal context As Runtime.Serialization.StreamingContext)

        ' Reinstanciate events on deserialized object.
        If Not ReferenceEquals(m_height, Nothing) Then
            ' The event is subscribed directly here, while the setters use the extension methods.
            ' Both must attach the same handler method.
            AddHandler m_height.PropertyChanged, AddressOf OnHeightChanged
        End If

        If Not ReferenceEquals(m_bottomChord, Nothing) Then
            AddHandler m_bottomChord.PropertyChanged, AddressOf OnBottomChordChanged
        End If

        If Not ReferenceEquals(m_diagonal, Nothing) Then
            AddHandler m_diagonal.PropertyChanged, AddressOf OnDiagonalChanged
        End If

        If Not ReferenceEquals(m_topChord, Nothing) Then
            AddHandler m_topChord.PropertyChanged, AddressOf OnTopChordChanged
        End If
    End Sub

#End Region

End Class
