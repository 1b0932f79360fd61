' Describes a slab by seven linear measurements (Beff, Co, Cu, D, Dy, H, Z) plus a slab type, a
' width option and an input option. Each measurement is a MeasurementProperty whose unit handling
' lets the class set defaults in m, cm or mm and exchange them as millimetres. Change events from
' the measurements are relayed unchanged, and the enum properties raise events carrying old and
' new values. State goes out and comes back through ISerializable and through an XML fragment of
' child elements, where the reading order matters because choosing the Combined width option
' overwrites Beff.
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Measurement

Imports System.Runtime.Serialization
Imports System.Text

Imports ProFi.Contracts.EnumDictionary
Imports ProFi.Contracts.HDBS


Namespace HDBS
    <Serializable>
    Public Class Slab

        Inherits NotifyPropertyChanged
        Implements ISlab, ISerializable, IDataXMLValues

#Region "Construction"

        Public Sub New()

            Beff = New MeasurementProperty(Of Linear)(NameOf(Beff))
            Co = New MeasurementProperty(Of Linear)(NameOf(Co))
            Cu = New MeasurementProperty(Of Linear)(NameOf(Cu))
            D = New MeasurementProperty(Of Linear)(NameOf(D))
            Dy = New MeasurementProperty(Of Linear)(NameOf(Dy))
            H = New MeasurementProperty(Of Linear)(NameOf(H))
            Z = New MeasurementProperty(Of Linear)(NameOf(Z))

            ' Defaults are given in mixed units but held by unit-aware properties: Beff 1.0 m is
            ' 1000 mm, matching the Combined width option the field starts with, and Co and Cu 2.5
            ' cm are 25 mm each.
            Beff.Value(Linear.m) = 1.0
            Co.Value(Linear.cm) = 2.5
            Cu.Value(Linear.cm) = 2.5
            D.Value(Linear.mm) = 210
            Dy.Value(Linear.mm) = 210
            H.Value(Linear.mm) = 250
            Z.Value(Linear.mm) = 252

        End Sub

#End Region
        ''' <summary>
        ''' Deserialization constructor reading the keys GetObjectData writes. The width option goes
        ''' straight into its field rather than through SlabWidthOption, whose setter would reset
        ''' Beff to 1000 mm under Combined and discard the Beff just read.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            Beff = GetValue(Of IMeasurementProperty(Of Linear))(info, "Beff")
            m_slabWidthOption = GetValue(Of ESlabWidthOption)(info, "SlabWidthOption")
            SlabType = GetValue(Of SlabTyp)(info, "SlabType")
            Co = GetValue(Of IMeasurementProperty(Of Linear))(info, "Co")
            Cu = GetValue(Of IMeasurementProperty(Of Linear))(info, "Cu")
            D = GetValue(Of IMeasurementProperty(Of Linear))(info, "D")
            Dy = GetValue(Of IMeasurementProperty(Of Linear))(info, "Dy")
            H = GetValue(Of IMeasurementProperty(Of Linear))(info, "H")
            Z = GetValue(Of IMeasurementProperty(Of Linear))(info, "Z")
            InputOptions = GetValue(Of ESlabInputOption)(info, "InputOptions")


        End Sub

#Region "properties"

        Public Property SlabType() As SlabTyp Implements ISlab.SlabType
            Get
                Return m_slabType
            End Get
            Set
                ' Raises a change only when the type actually differs, passing the old and new
                ' type to listeners.
                If m_slabType <> Value Then
                    Dim oldValue As SlabTyp = SlabType
                    m_slabType = Value
                    Dim newValue As SlabTyp = SlabType
                    firePropertyChanged(NameOf(SlabType), oldValue, newValue)
                End If
            End Set
        End Property
        Private m_slabType As SlabTyp
        ''' <summary>
        ''' Private interface implementations like this one hand out the same instances as the
        ''' public properties, whose setters are private, so callers through ISlab can change a
        ''' measurement's value but not swap the object.
        ''' </summary>
        Private ReadOnly Property ISlab_Co As IMeasurementProperty(Of Linear) Implements IBaseSlab.Co
            <DebuggerStepThrough>
            Get
                Return Co
            End Get
        End Property

        Private ReadOnly Property ISlab_Cu As IMeasurementProperty(Of Linear) Implements IBaseSlab.Cu
            <DebuggerStepThrough>
            Get
                Return Cu
            End Get
        End Property

        ''' <summary>
        ''' Update Slab Width
        ''' </summary>
        Private Property SlabWidthOption As ESlabWidthOption Implements ISlab.SlabWidthOption
            <DebuggerStepThrough>
            Get
                Return m_slabWidthOption
            End Get
            Set(value As ESlabWidthOption)
                ' Whenever the field ends up Combined, including when Combined is set again, Beff
                ' is forced to 1000 mm; other options leave Beff as it is. Being private, the
                ' option is reachable only through ISlab.
                ChangeProperty(m_slabWidthOption, value, NameOf(SlabWidthOption))
                If m_slabWidthOption = ESlabWidthOption.Combined Then
                    Beff.Value(Linear.mm) = 1000
                End If
            End Set
        End Property
        ''' <summary>
        ''' Starts as Combined, consistent with the 1000 mm Beff set by the parameterless
        ''' constructor.
        ''' </summary>
        Private m_slabWidthOption As ESlabWidthOption = ESlabWidthOption.Combined

        Private ReadOnly Property ISlab_Beff As IMeasurementProperty(Of Linear) Implements ISlab.Beff
            <DebuggerStepThrough>
            Get
                Return Beff
            End Get
        End Property

        Private ReadOnly Property ISlab_D As IMeasurementProperty(Of Linear) Implements ISlab.D
            <DebuggerStepThrough>
            Get
                Return D
            End Get
        End Property

        Private ReadOnly Property ISlab_Dy As IMeasurementProperty(Of Linear) Implements ISlab.Dy
            <DebuggerStepThrough>
            Get
                Return Dy
            End Get
        End Property

        Private ReadOnly Property ISlab_H As IMeasurementProperty(Of Linear) Implements ISlab.H
            <DebuggerStepThrough>
            Get
                Return H
            End Get
        End Property

        Private ReadOnly Property ISlab_Z As IMeasurementProperty(Of Linear) Implements ISlab.Z
            <DebuggerStepThrough>
            Get
                Return Z
            End Get
        End Property

        ''' <summary>
        ''' Return InputOptions enum
        ''' </summary>
        Public Property InputOptions As ESlabInputOption Implements ISlab.InputOptions
            <DebuggerStepThrough>
            Get
                Return m_inputOptions
            End Get
            Set(value As ESlabInputOption)
                ' Same pattern as SlabType: no event when the option is unchanged, otherwise the
                ' event carries the old and new values.
                If value <> InputOptions Then
                    Dim oldValue As ESlabInputOption = InputOptions
                    Dim newValue As ESlabInputOption = value
                    m_inputOptions = newValue
                    firePropertyChanged(NameOf(InputOptions), oldValue, newValue)
                End If

            End Set
        End Property

        Public Property Beff As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_bEff
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ' Each measurement setter is private and used only by the constructors; passing
                ' OnPropertyChanged lets value changes inside the measurement be relayed from this
                ' slab.
                ChangePropertyChangeAttachment(m_bEff, value, NameOf(Beff), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_bEff As IMeasurementProperty(Of Linear) = Nothing

        Public Property Co As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_cO
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_cO, value, NameOf(Co), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_cO As IMeasurementProperty(Of Linear) = Nothing

        Public Property Cu As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_cU
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_cU, value, NameOf(Cu), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_cU As IMeasurementProperty(Of Linear) = Nothing

        Public Property D As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_d
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_d, value, NameOf(D), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_d As IMeasurementProperty(Of Linear) = Nothing

        Public Property Dy As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_dy
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_dy, value, NameOf(Dy), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_dy As IMeasurementProperty(Of Linear) = Nothing

        Public Property H As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_h
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_h, value, NameOf(H), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_h As IMeasurementProperty(Of Linear) = Nothing

        Public Property Z As IMeasurementProperty(Of Linear)
            <DebuggerStepThrough>
            Get
                Return m_z
            End Get
            Private Set(value As IMeasurementProperty(Of Linear))
                ChangePropertyChangeAttachment(m_z, value, NameOf(Z), AddressOf OnPropertyChanged)
            End Set
        End Property
        Private m_z As IMeasurementProperty(Of Linear) = Nothing

        Private m_inputOptions As ESlabInputOption = ESlabInputOption.Default

#End Region

#Region "SerializationInfo"

        Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData

            ' Records the runtime type so the protected constructor of the actual class is used on
            ' deserialization; the keys written here must stay in line with the names read there.
            info.SetType(Me.GetType)

            info.AddValue(NameOf(SlabWidthOption), SlabWidthOption)
            info.AddValue(NameOf(SlabType), SlabType)
            info.AddValue(NameOf(Beff), Beff)
            info.AddValue(NameOf(Co), Co)
            info.AddValue(NameOf(Cu), Cu)
            info.AddValue(NameOf(D), D)
            info.AddValue(NameOf(Dy), Dy)
            info.AddValue(NameOf(H), H)
            info.AddValue(NameOf(Z), Z)
            info.AddValue(NameOf(InputOptions), InputOptions)
        End Sub

#End Region

#Region "XML"

        Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues

            Dim sb As New StringBuilder
            ' Enums are written by name and every measurement in millimetres, the unit
            ' SetXMLValues reads back, so the default Beff of 1.0 m is written as 1000.
            sb.Append(XML.ValueString(NameOf(SlabWidthOption), SlabWidthOption.ToString))
            sb.Append(XML.ValueString(NameOf(SlabType), SlabType.ToString))
            sb.Append(XML.ValueString(NameOf(Beff), Beff.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(Co), Co.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(Cu), Cu.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(D), D.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(Dy), Dy.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(H), H.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(Z), Z.Value(Linear.mm).ToString))
            sb.Append(XML.ValueString(NameOf(InputOptions), InputOptions.ToString))

            Return sb.ToString

        End Function

        Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues

            ' A Nothing node leaves every value, including the width option and Beff, untouched.
            If xmlNode Is Nothing Then Return

            ' Order matters: a missing SlabWidthOption element falls back to Combined, whose
            ' setter forces Beff to 1000 mm, and Beff is read afterwards so a stored width still
            ' wins.
            SlabWidthOption = XML.ParseEnum(xmlNode.SelectSingleNode(NameOf(SlabWidthOption)), "value", ESlabWidthOption.Combined)
            ' Every other element falls back to the current value, so absent data leaves that
            ' field unchanged.
            SlabType = XML.ParseEnum(xmlNode.SelectSingleNode(NameOf(SlabType)), "value", Me.SlabType)
            Beff.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(Beff)), "value", Beff.Value(Linear.mm))
            Co.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(Co)), "value", Co.Value(Linear.mm))
            Cu.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(Cu)), "value", Cu.Value(Linear.mm))
            D.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(D)), "value", D.Value(Linear.mm))
            Dy.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(Dy)), "value", Dy.Value(Linear.mm))
            H.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(H)), "value", H.Value(Linear.mm))
            Z.Value(Linear.mm) = XML.GetAttributes(xmlNode(NameOf(Z)), "value", Z.Value(Linear.mm))
            InputOptions = XML.ParseEnum(xmlNode(NameOf(InputOptions)), "value", InputOptions)


        End Sub


#End Region

#Region "eventhandling"

        ''' <summary>
        ''' Relays a measurement's change with its own PropertyName and no prefix, unlike the dotted
        ''' names used by Loads.
        ''' </summary>
        Private Sub OnPropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
            firePropertyChanged(e.PropertyName, e)
        End Sub

#End Region

    End Class

End Namespace
