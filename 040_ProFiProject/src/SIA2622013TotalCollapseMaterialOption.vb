' Holds the input of a total-collapse material option: four length measurements handled in
' millimetres, a ductility class string, an integer inclination and two flags. Each measurement
' setter unsubscribes from the old measurement and subscribes to the new one. A change inside a
' measurement is therefore raised again by OnNestedPropertyChanged as a change of this option.
' OnDeserialized repeats that subscription for deserialized instances. The XML and dictionary
' methods write through properties or through the existing measurement objects, so loaded values
' raise notifications. These methods dereference all four measurements, which the constructor
' creates.
Imports SellaVia.Common
Imports SellaVia.Common.XML
Imports SellaVia.Measurement
Imports System.Xml
Imports System.ComponentModel

Imports ProFi.Contracts

Imports [AS] = FentaVan.DataModel

<Serializable>
Public Class SIA2622013TotalCollapseMaterialOption
    Inherits MaterialOptionBase

#Region ":: Private Member"
    ''' <summary>
    ''' The loaders never replace these measurement objects; they only set millimetre values, so the
    ''' subscription made in the setter stays in place.
    ''' </summary>
    Private m_dintX As IMeasurementProperty(Of Linear)
    Private m_dintY As IMeasurementProperty(Of Linear)
    Private m_sintX As IMeasurementProperty(Of Linear)
    Private m_sintY As IMeasurementProperty(Of Linear)
    ''' <summary>
    ''' Starts empty here, but the constructor sets it to "B".
    ''' </summary>
    Private m_ductilityClass As String = ""
    Private m_reinforcementInclination As Integer = 0
    Private m_IsAsres_necessary As Boolean = False
    Private m_IsReinforcementInsteadSecuring As Boolean = False


#Region ":: Datenverhalten"

    ''' <summary>
    ''' Each cached argument object is reused by its setter on every change instead of being built
    ''' per event.
    ''' </summary>
    Private Shared ReadOnly m_dintXArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.DintX)
    Private Shared ReadOnly m_dintYArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.DintY)
    Private Shared ReadOnly m_sintXArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.SintX)
    Private Shared ReadOnly m_sintYArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.SintY)
    Private Shared ReadOnly m_ductilityClassArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.DuctilityClass)

    Private Shared ReadOnly m_reinforcementInclinationArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.ReinforcementInclination)
    Private Shared ReadOnly m_IsAsres_necessaryArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.IsAsres_necessary)
    Private Shared ReadOnly m_IsReinforcementInsteadSecuringArgs As ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of SIA2622013TotalCollapseMaterialOption)(Function(o As SIA2622013TotalCollapseMaterialOption) o.IsReinforcementInsteadSecuring)

#End Region

#End Region

#Region ":: Properties"

    Public Property IsAsres_necessary As Boolean
        Get
            Return m_IsAsres_necessary
        End Get
        Set(value As Boolean)
            ' Equals means assigning the flag's current value raises nothing.
            If Not m_IsAsres_necessary.Equals(value) Then
                m_IsAsres_necessary = value
                firePropertyChangedEvent(m_IsAsres_necessaryArgs)
            End If
        End Set
    End Property

    Public Property DintX As IMeasurementProperty(Of Linear)
        Set(value As IMeasurementProperty(Of Linear))
            ' Unsubscribing from the old measurement before subscribing to the new one keeps each
            ' measurement wired to this option at most once; reassigning the same instance removes
            ' and re-adds, leaving one subscription.
            If Me.m_dintX IsNot Nothing Then
                RemoveHandler CType(m_dintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            Me.m_dintX = value
            ' Assigning Nothing clears the field and leaves nothing subscribed.
            If Me.m_dintX IsNot Nothing Then
                AddHandler CType(m_dintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            ' Raised on every assignment, including reassigning the same instance or Nothing; the
            ' DintY and SintX setters do the same.
            Call firePropertyChangedEvent(m_dintXArgs)
        End Set
        Get
            Return Me.m_dintX
        End Get
    End Property

    Public Property DintY As IMeasurementProperty(Of Linear)
        <System.Diagnostics.DebuggerStepThrough>
        Set(value As IMeasurementProperty(Of Linear))
            If Me.m_dintY IsNot Nothing Then
                RemoveHandler CType(m_dintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            Me.m_dintY = value
            If Me.m_dintY IsNot Nothing Then
                AddHandler CType(m_dintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            Call firePropertyChangedEvent(m_dintYArgs)
        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.m_dintY
        End Get
    End Property

    Public Property SintX As IMeasurementProperty(Of Linear)
        <System.Diagnostics.DebuggerStepThrough>
        Set(value As IMeasurementProperty(Of Linear))
            If Not Me.m_sintX Is Nothing Then
                RemoveHandler CType(m_sintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            Me.m_sintX = value
            If Not Me.m_sintX Is Nothing Then
                AddHandler CType(m_sintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
            End If
            Call firePropertyChangedEvent(m_sintXArgs)
        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.m_sintX
        End Get
    End Property

    Public Property SintY As IMeasurementProperty(Of Linear)
        <System.Diagnostics.DebuggerStepThrough>
        Set(value As IMeasurementProperty(Of Linear))
            ' Unlike the other three measurement setters, this one does nothing at all when the
            ' same instance is assigned again, including Nothing over Nothing.
            If Not Me.m_sintY Is value Then
                If Not Me.m_sintY Is Nothing Then
                    RemoveHandler CType(m_sintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
                End If
                Me.m_sintY = value
                If Not Me.m_sintY Is Nothing Then
                    AddHandler CType(m_sintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
                End If
                Call firePropertyChangedEvent(m_sintYArgs)
            End If
        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return Me.m_sintY
        End Get
    End Property

    Public Property DuctilityClass As String
        Set(value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing while the
            ' class is empty raises no event.
            If Not value = m_ductilityClass Then
                m_ductilityClass = value
                firePropertyChangedEvent(m_ductilityClassArgs)
            End If

        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return m_ductilityClass
        End Get
    End Property

    Public Property ReinforcementInclination As Integer
        Set(value As Integer)
            ' There is no range check, so any Integer is stored; an unchanged value raises no
            ' event.
            If Not value = m_reinforcementInclination Then
                m_reinforcementInclination = value
                firePropertyChangedEvent(m_reinforcementInclinationArgs)
            End If
        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return m_reinforcementInclination
        End Get
    End Property

    Public Property IsReinforcementInsteadSecuring As Boolean
        Set(value As Boolean)
            If Not value = m_IsReinforcementInsteadSecuring Then
                m_IsReinforcementInsteadSecuring = value
                firePropertyChangedEvent(m_IsReinforcementInsteadSecuringArgs)
            End If
        End Set
        <System.Diagnostics.DebuggerStepThrough>
        Get
            Return m_IsReinforcementInsteadSecuring
        End Get
    End Property


#End Region

#Region ":: Public Methods"
    ''' <summary>
    ''' Measurements are assigned through their properties, so each is subscribed before its default
    ''' value is set; the defaults are 250 mm for DintX and DintY and 300 mm for SintX and SintY.
    ''' </summary>
    Public Sub New()
        DintX = New MeasurementProperty(Of Linear)("DintX")
        DintX.Value(Linear.mm) = 250
        DintY = New MeasurementProperty(Of Linear)("DintY")
        DintY.Value(Linear.mm) = 250
        SintX = New MeasurementProperty(Of Linear)("SintX")
        SintX.Value(Linear.mm) = 300
        SintY = New MeasurementProperty(Of Linear)("SintY")
        SintY.Value(Linear.mm) = 300
        ' "B" is the starting class, which SetXMLValues and setValues keep when their source has
        ' no DuctilityClass entry.
        DuctilityClass = "B"
        ' Equals the field's initial 0, so the setter exits without raising an event.
        ReinforcementInclination = 0
    End Sub

    ''' <summary>
    ''' Runs after the formatter has restored the fields; handlers are attached straight to the
    ''' fields, bypassing the setters, so no PropertyChanged is raised during the restore.
    ''' </summary>
    <Runtime.Serialization.OnDeserialized>
    Private Sub OnDeserialized(context As Runtime.Serialization.StreamingContext)

        If m_dintX IsNot Nothing Then
            AddHandler CType(m_dintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
        End If
        If m_dintY IsNot Nothing Then
            AddHandler CType(m_dintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
        End If
        If m_sintX IsNot Nothing Then
            AddHandler CType(m_sintX, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
        End If
        If m_sintY IsNot Nothing Then
            AddHandler CType(m_sintY, INotifyPropertyChanged).PropertyChanged, AddressOf OnNestedPropertyChanged
        End If
    End Sub
#End Region

#Region ":: IDataXMLValues Members"

    Public Overrides Function GetXMLValues() As String
        Dim result As String = String.Empty
        ' Measurements are written as millimetre numbers via Double.ToString, e.g. a default
        ' instance writes 250 for DintX and 300 for SintY; the flags appear as True or False, and
        ' the element names match those that SetXMLValues reads.
        result &=
            SellaVia.XML.ValueString("DintX", DintX.Value(Linear.mm).ToString) &
            SellaVia.XML.ValueString("DintY", DintY.Value(Linear.mm).ToString) &
            SellaVia.XML.ValueString("SintX", SintX.Value(Linear.mm).ToString) &
            SellaVia.XML.ValueString("SintY", SintY.Value(Linear.mm).ToString) &
            SellaVia.XML.ValueString("DuctilityClass", DuctilityClass.ToString) &
            SellaVia.XML.ValueString("ReinforcementInclination", ReinforcementInclination.ToString) &
            SellaVia.XML.ValueString("IsReinforcementInsteadSecuring", IsReinforcementInsteadSecuring.ToString) &
            SellaVia.XML.ValueString("IsAsres_necessary", m_IsAsres_necessary.ToString)

        Return result
    End Function

    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        ' A Nothing node changes nothing.
        If xmlNode Is Nothing Then Exit Sub

        ' Each current value is passed as the fallback, so an element missing from the XML keeps
        ' what the object already holds; e.g. XML without DintX leaves a fresh instance at 250 mm.
        DintX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DintX"), "value", DintX.Value(Linear.mm))
        DintY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("DintY"), "value", DintY.Value(Linear.mm))
        SintX.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("SintX"), "value", SintX.Value(Linear.mm))
        SintY.Value(Linear.mm) = SellaVia.XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("SintY"), "value", SintY.Value(Linear.mm))
        DuctilityClass = SellaVia.XML.GetAttributes(Of String)(xmlNode.SelectSingleNode("DuctilityClass"), "value", DuctilityClass)
        ReinforcementInclination = SellaVia.XML.GetAttributes(Of Integer)(xmlNode.SelectSingleNode("ReinforcementInclination"), "value", ReinforcementInclination)
        IsReinforcementInsteadSecuring = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsReinforcementInsteadSecuring"), "value", IsReinforcementInsteadSecuring)
        ' Only this flag falls back to False instead of its current value, so XML without
        ' IsAsres_necessary clears it.
        IsAsres_necessary = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsAsres_necessary"), "value", False)
    End Sub


    Public Overrides Sub getValues(ByRef dictionary As IDictionary)
        ' Each entry is removed before Add because IDictionary.Add throws on a duplicate key; a
        ' repeated call overwrites the earlier entries for this type.
        If dictionary.Contains(Me.GetType.ToString & ".DintX") Then dictionary.Remove(Me.GetType.ToString & ".DintX")
        ' Measurements are stored as plain Double millimetre values, not as the measurement
        ' objects, and setValues converts them back with CDbl.
        dictionary.Add(Me.GetType.ToString & ".DintX", Me.DintX.Value(Linear.mm))

        If dictionary.Contains(Me.GetType.ToString & ".DintY") Then dictionary.Remove(Me.GetType.ToString & ".DintY")
        dictionary.Add(Me.GetType.ToString & ".DintY", Me.DintY.Value(Linear.mm))

        If dictionary.Contains(Me.GetType.ToString & ".SintX") Then dictionary.Remove(Me.GetType.ToString & ".SintX")
        dictionary.Add(Me.GetType.ToString & ".SintX", Me.SintX.Value(Linear.mm))

        If dictionary.Contains(Me.GetType.ToString & ".SintY") Then dictionary.Remove(Me.GetType.ToString & ".SintY")
        dictionary.Add(Me.GetType.ToString & ".SintY", Me.SintY.Value(Linear.mm))

        If dictionary.Contains(Me.GetType.ToString & ".DuctilityClass") Then dictionary.Remove(Me.GetType.ToString & ".DuctilityClass")
        dictionary.Add(Me.GetType.ToString & ".DuctilityClass", Me.DuctilityClass)

        If dictionary.Contains(Me.GetType.ToString & ".ReinforcementInclination") Then dictionary.Remove(Me.GetType.ToString & ".ReinforcementInclination")
        dictionary.Add(Me.GetType.ToString & ".ReinforcementInclination", Me.ReinforcementInclination)

        If dictionary.Contains(Me.GetType.ToString & ".IsReinforcementInsteadSecuring") Then dictionary.Remove(Me.GetType.ToString & ".IsReinforcementInsteadSecuring")
        dictionary.Add(Me.GetType.ToString & ".IsReinforcementInsteadSecuring", Me.IsReinforcementInsteadSecuring)

        If dictionary.Contains(Me.GetType.ToString & ".IsAsres_necessary") Then dictionary.Remove(Me.GetType.ToString & ".IsAsres_necessary")
        dictionary.Add(Me.GetType.ToString & ".IsAsres_necessary", Me.IsAsres_necessary)
    End Sub

    Public Overrides Sub setValues(dictionary As IDictionary)
        ' A missing key leaves its value as is; the measurement objects are kept and only their
        ' millimetre value changes, so any notification for these four comes through
        ' OnNestedPropertyChanged, not through the DintX to SintY setters.
        If dictionary.Contains(Me.GetType.ToString & ".DintX") Then Me.DintX.Value(Linear.mm) = CDbl(dictionary.Item(Me.GetType.ToString & ".DintX"))
        If dictionary.Contains(Me.GetType.ToString & ".DintY") Then Me.DintY.Value(Linear.mm) = CDbl(dictionary.Item(Me.GetType.ToString & ".DintY"))

        If dictionary.Contains(Me.GetType.ToString & ".SintX") Then Me.SintX.Value(Linear.mm) = CDbl(dictionary.Item(Me.GetType.ToString & ".SintX"))
        If dictionary.Contains(Me.GetType.ToString & ".SintY") Then Me.SintY.Value(Linear.mm) = CDbl(dictionary.Item(Me.GetType.ToString & ".SintY"))

        If dictionary.Contains(Me.GetType.ToString & ".DuctilityClass") Then Me.DuctilityClass = CStr(dictionary.Item(Me.GetType.ToString & ".DuctilityClass"))
        ' CInt rounds a fractional number to the nearest integer, with halves going to the even
        ' one, and throws for text that is not numeric.
        If dictionary.Contains(Me.GetType.ToString & ".ReinforcementInclination") Then Me.ReinforcementInclination = CInt(dictionary.Item(Me.GetType.ToString & ".ReinforcementInclination"))
        If dictionary.Contains(Me.GetType.ToString & ".IsReinforcementInsteadSecuring") Then Me.IsReinforcementInsteadSecuring = CBool(dictionary.Item(Me.GetType.ToString & ".IsReinforcementInsteadSecuring"))
        If dictionary.Contains(Me.GetType.ToString & ".IsAsres_necessary") Then Me.IsAsres_necessary = CBool(dictionary.Item(Me.GetType.ToString & ".IsAsres_necessary"))

    End Sub

    ''' <summary>
    ''' Handles changes raised by the four measurements. The forwarder receives this option, its
    ''' raise method, and the original sender and arguments, so the change reaches listeners on this
    ''' option. One such listener is a containing HDBMaterialOptions, which then prefixes the type
    ''' name.
    ''' </summary>
    Private Sub OnNestedPropertyChanged(sender As Object, args As System.ComponentModel.PropertyChangedEventArgs)
        [AS].NestedPropertyChangedForwarder.ConcatPropertyChanged(Of SIA2622013TotalCollapseMaterialOption)(Me, AddressOf Me.firePropertyChangedEvent, sender, args)
    End Sub

#End Region

End Class
