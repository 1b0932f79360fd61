' Holds a pair of load value sets, Left and Right, and carries them through binary serialization,
' a nested XML fragment and property-change notification. Each side is an ILoadValues whose own
' change events are relayed upward under a dotted name. GetXMLValues and SetXMLValues form a round
' trip through elements named after the two properties, and Equals reuses that XML text to compare
' two instances.
Imports System.Runtime.Serialization
Imports System.Text
Imports SellaVia

Imports SellaVia.Data

Imports ProFi.Contracts.HDBS


Namespace HDBS
    <Serializable>
    Public Class Loads

        Inherits NotifyPropertyChanged
        Implements ILoads, ISerializable

#Region "Construction"

        Public Sub New()

            Left = New LoadValues
            Right = New LoadValues

        End Sub

        ''' <summary>
        ''' Deserialization constructor; the keys match the NameOf names written by GetObjectData,
        ''' so renaming a property breaks reading data serialized before the rename.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            Left = GetValue(Of ILoadValues)(info, "Left")
            Right = GetValue(Of ILoadValues)(info, "Right")


        End Sub

#End Region

#Region "Properties"

        Private ReadOnly Property ILoads_Left As ILoadValues Implements ILoads.Left
            <DebuggerStepThrough>
            Get
                Return Left
            End Get
        End Property

        Private ReadOnly Property ILoads_Right As ILoadValues Implements ILoads.Right
            <DebuggerStepThrough>
            Get
                Return Right
            End Get
        End Property

        Public Property Left As ILoadValues
            Get
                Return m_left
            End Get
            Set(value As ILoadValues)

                ' Passes the backing field, the new value and the relay handler to
                ' ChangePropertyChangeAttachment, so changes inside the new Left can be relayed
                ' through OnLeftPropertyChanged.
                ChangePropertyChangeAttachment(m_left, value, NameOf(Left), AddressOf OnLeftPropertyChanged)

            End Set
        End Property
        Private m_left As ILoadValues = Nothing

        Public Property Right As ILoadValues
            Get
                Return m_right
            End Get
            Set(value As ILoadValues)

                ChangePropertyChangeAttachment(m_right, value, NameOf(Right), AddressOf OnRightPropertyChanged)

            End Set
        End Property
        Private m_right As ILoadValues = Nothing

#End Region

#Region "SerializationInfo"

        Public Sub GetObjectData(info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData

            ' Records the runtime type, so a subclass is rebuilt through its own protected
            ' constructor.
            info.SetType(Me.GetType)

            info.AddValue(NameOf(Left), Left)
            info.AddValue(NameOf(Right), Right)

        End Sub

#End Region

#Region "XML"

        Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues

            Dim sb As New StringBuilder

            ' Wraps each side's fragment in an element named after the property, which
            ' SetXMLValues looks up as a child element; Left and Right must be set, as both
            ' constructors do.
            sb.Append($"<{NameOf(Left)}>")
            sb.Append(Left.GetXMLValues)
            sb.Append($"</{NameOf(Left)}>")

            sb.Append($"<{NameOf(Right)}>")
            sb.Append(Right.GetXMLValues)
            sb.Append($"</{NameOf(Right)}>")

            Return sb.ToString

        End Function

        Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements IDataXMLValues.SetXMLValues

            If xmlNode Is Nothing Then Return

            Left.SetXMLValues(xmlNode.SelectSingleNode(NameOf(Left)))
            Right.SetXMLValues(xmlNode.SelectSingleNode(NameOf(Right)))

        End Sub

#End Region

        ''' <summary>
        ''' Check if loads have same context properties as this instance
        ''' </summary>
        Public Overloads Function Equals(loads As ILoads) As Boolean Implements ILoads.Equals
            ' Equality is exact string equality of the XML text, so two instances match only if
            ' every value serializes identically; Nothing gives False.
            Return (loads IsNot Nothing AndAlso String.Equals(GetXMLValues(), loads.GetXMLValues))
        End Function

#Region "Eventhandling"

        Private Sub OnLeftPropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
            ' Prefixes the child's property name, e.g. a change to "Value" inside Left is raised
            ' as "Left.Value".
            firePropertyChanged($"{NameOf(Left)}.{e.PropertyName}", e)
        End Sub

        Private Sub OnRightPropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
            firePropertyChanged($"{NameOf(Right)}.{e.PropertyName}", e)
        End Sub

#End Region

    End Class

End Namespace
