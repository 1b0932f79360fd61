' Models a column (Stütze) with five length measurements and four edge flags, and reports changes
' through a single PropertyChanged event. The property setters hook each measurement's own change
' event to OnMeasurementPropertyChanged, and the names raised from this class carry the runtime
' type name as a prefix. FillComponentList normalizes the edge flags for a numbered geometry case
' and, in cases 6 and 9, a design code. GetXMLValues and SetXMLValues write and read the same
' millimetre values and short edge tags. OnDeserialized restores the measurement event wiring
' after binary deserialization.
Imports System.ComponentModel
Imports System.Xml
Imports SellaVia
Imports SellaVia.Measurement

Imports ProFi.Contracts

''' <summary>
''' Definition einer Stütze
''' </summary>
<Serializable>
Public Class Column
    Inherits AMissingPropertyBase
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

    '#####################################################################################################
    '####  Member Variables
    '#####################################################################################################

    ''' <summary>Definition der Stützenbreite entlang der x-Achse</summary>
    Private _a As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>Definition der Stützenbreite entlang der y-Achse</summary>
    Private _b As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>Definition einer Stützenkontur Verkürzung Deckenloch</summary>
    Private _c As IMeasurementProperty(Of Linear) = Nothing

    Private _e As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>Stütze liegt am Randauf der Oberseite</summary>
    Private _isEdgeUp As Boolean = False

    ''' <summary>Stütze liegt am Rand auf der Unterseite</summary>
    Private _isEdgeDown As Boolean = False

    ''' <summary>Stütze liegt am Rand auf der linken Seite</summary>
    Private _isEdgeLeft As Boolean = False

    ''' <summary>Stütze liegt am Rand auf der rechten Seite</summary>
    Private _isEdgeRight As Boolean = False

    ''' <summary>Eindringtiefe-Ständer</summary>
    Private _PenetrationDepth As IMeasurementProperty(Of Linear) = Nothing

    ''' <summary>
    ''' Starts as True for new objects, but SetXMLValues sets it to False when the IsAutoInfluence
    ''' element is absent.
    ''' </summary>
    Private m_isAutoInfluence As Boolean = True

    '#####################################################################################################
    '####  Construction / Destruction
    '#####################################################################################################

    Public Sub New()

        MyBase.New

        ' Initialisierung der Komponenten
        Me.a = New MeasurementProperty(Of Linear)("a")
        Me.b = New MeasurementProperty(Of Linear)("b")
        Me.c = New MeasurementProperty(Of Linear)("c")
        Me.e = New MeasurementProperty(Of Linear)("e")
        Me.PenetrationDepth = New MeasurementProperty(Of Linear)("PenetrationDepth")

        ' Initialisierung der Werte der Komponenten
        _a.Value(Linear.cm) = 50
        _b.Value(Linear.cm) = 30

    End Sub

    ''' <summary>
    ''' PropertyChanged
    ''' </summary>
    ''' <remarks>
    ''' Das PropertyChanged-Event wird als NonSerialized deklariert!
    ''' </remarks>
    <NonSerialized>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "IModel Interface"

    ''' <summary>
    ''' IModel Interface (Methods)
    ''' </summary>
    ''' <param name="info">Name, die sich geändert hat.</param>
    Protected Sub OnPropertyChanged(info As String)
        ' Once a property has been set, its name is removed from m_missingProperties before
        ' listeners are told.
        If m_missingProperties.Contains(info) Then m_missingProperties.Remove(info)
        ' The name is prefixed with the runtime type name, so a change to b is raised as
        ' "Column.b", or with a derived class's name when called from one.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' OnPropertyChanged
    ''' </summary>
    ''' <param name="sender">Auslösende Objekt</param>
    ''' <param name="e">Informationsobjekt</param>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Passes sender and arguments through unchanged, without the type-name prefix or the
        ' missing-property bookkeeping of the overload above.
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' OnMeasurementPropertyChanged
    ''' </summary>
    Protected Sub OnMeasurementPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Handler for the measurement objects' own events: the sender stays the measurement
        ' instance, so listeners can tell which one changed, while the name gets this type's
        ' prefix.
        RaiseEvent PropertyChanged(sender, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, e.PropertyName)))
    End Sub

#End Region

    ''' <summary>
    ''' Only normalizes the edge flags for the given geometry case; note that the arguments reach
    ''' setMargin in swapped order.
    ''' </summary>
    Public Sub FillComponentList(ByVal designCode As String, ByVal geometryCase As Integer)
        setMargin(geometryCase, designCode)
    End Sub

    ''' <summary>
    ''' Leaves exactly one of the two flags set: neither set selects edge1, both set clears edge2,
    ''' and edge2 alone stays as it is.
    ''' </summary>
    Private Sub setMarginValue(ByRef edge1 As Boolean, ByRef edge2 As Boolean)
        If Not edge1 And Not edge2 Then
            edge1 = True
        Else
            If edge1 = True Then
                edge2 = False
            Else
                edge1 = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, so these adjustments raise no PropertyChanged events.
    ''' designCode matters only in cases 6 and 9.
    ''' </summary>
    Private Sub setMargin(ByVal geometryCase As Integer, ByVal designCode As String)
        ' A geometryCase outside 1 to 10 matches no branch and leaves all four flags untouched.
        Select Case geometryCase
            Case 1
                _isEdgeDown = False
                _isEdgeLeft = False
                _isEdgeRight = False
                _isEdgeUp = False
            Case 2
                ' Case 2 keeps exactly one vertical edge (up or down) and clears both horizontal
                ' ones. Case 3 below does the opposite.
                setMarginValue(_isEdgeUp, _isEdgeDown)
                _isEdgeLeft = False
                _isEdgeRight = False
            Case 3
                setMarginValue(_isEdgeLeft, _isEdgeRight)
                _isEdgeDown = False
                _isEdgeUp = False
            Case 4
                ' Cases 4, 7 and 8 keep exactly one edge from each pair, giving a corner position.
                ' For example, all four flags False becomes up and left True.
                setMarginValue(_isEdgeUp, _isEdgeDown)
                setMarginValue(_isEdgeLeft, _isEdgeRight)
            Case 5
                _isEdgeDown = False
                _isEdgeLeft = False
                _isEdgeRight = False
                _isEdgeUp = False
            Case 6
                Select Case designCode
                    ' For these design codes, only an up or down edge is allowed: left and right
                    ' are cleared, then one vertical edge is chosen.
                    Case "ETA", "ETAD", "ETANOR", "ETAA", "ETASWE", "SIA 262:2013", "SIA 262:2013 03", "SIA 262", "SIA 262 03"
                        If IsEdgeLeft OrElse IsEdgeRight Then
                            _isEdgeLeft = False
                            _isEdgeRight = False
                        End If
                        setMarginValue(_isEdgeUp, _isEdgeDown)
                    Case Else
                        ' Each Boolean counts as 0 or 1. Unless exactly one edge is set, the flags
                        ' reset to up only. For example, up plus left gives a count of 2, so left
                        ' is cleared. No flags gives 0, so up is set.
                        If Convert.ToInt32(_isEdgeDown) + Convert.ToInt32(_isEdgeLeft) + Convert.ToInt32(_isEdgeRight) + Convert.ToInt32(_isEdgeUp) <> 1 Then
                            _isEdgeDown = False
                            _isEdgeLeft = False
                            _isEdgeRight = False
                            _isEdgeUp = True
                        End If
                End Select
            Case 7
                setMarginValue(_isEdgeUp, _isEdgeDown)
                setMarginValue(_isEdgeLeft, _isEdgeRight)
            Case 8
                setMarginValue(_isEdgeUp, _isEdgeDown)
                setMarginValue(_isEdgeLeft, _isEdgeRight)
            Case 9
                Select Case designCode
                    ' Same rules as case 6.
                    Case "ETA", "ETAD", "ETANOR", "ETAA", "ETASWE", "SIA 262:2013", "SIA 262:2013 03", "SIA 262", "SIA 262 03"
                        If IsEdgeLeft OrElse IsEdgeRight Then
                            _isEdgeLeft = False
                            _isEdgeRight = False
                        End If
                        setMarginValue(_isEdgeUp, _isEdgeDown)
                    Case Else
                        If Convert.ToInt32(_isEdgeDown) + Convert.ToInt32(_isEdgeLeft) + Convert.ToInt32(_isEdgeRight) + Convert.ToInt32(_isEdgeUp) <> 1 Then
                            _isEdgeDown = False
                            _isEdgeLeft = False
                            _isEdgeRight = False
                            _isEdgeUp = True
                        End If
                End Select
            Case 10
                _isEdgeDown = False
                _isEdgeLeft = False
                _isEdgeRight = False
                _isEdgeUp = False
        End Select
    End Sub

    Public Property b As IMeasurementProperty(Of Linear)
        Get
            Return _b
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            ' Compares by reference, so assigning the same instance again raises nothing and does
            ' not attach the handler twice.
            If Not _b Is value Then
                ' Unsubscribing from the outgoing measurement stops it from forwarding events
                ' after it has been replaced. The new one is subscribed only after the "b"
                ' notification has been raised.
                If Not _b Is Nothing Then RemoveHandler CType(_b, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _b = value
                OnPropertyChanged("b")
                If Not _b Is Nothing Then AddHandler CType(_b, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same replace-and-rewire pattern as b, and likewise for c, e and PenetrationDepth below.
    ''' </summary>
    Public Property a As IMeasurementProperty(Of Linear)
        Get
            Return _a
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not _a Is value Then
                If Not _a Is Nothing Then RemoveHandler CType(_a, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _a = value
                OnPropertyChanged("a")
                If Not _a Is Nothing Then AddHandler CType(_a, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    Public Property c As IMeasurementProperty(Of Linear)
        Get
            Return _c
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not _c Is value Then
                If Not _c Is Nothing Then RemoveHandler CType(_c, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _c = value
                OnPropertyChanged("c")
                If Not _c Is Nothing Then AddHandler CType(_c, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    Public Property e As IMeasurementProperty(Of Linear)
        Get
            Return _e
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not _e Is value Then
                If Not _e Is Nothing Then RemoveHandler CType(_e, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _e = value
                OnPropertyChanged("e")
                If Not _e Is Nothing Then AddHandler CType(_e, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    Public Property PenetrationDepth As IMeasurementProperty(Of Linear)
        Get
            Return _PenetrationDepth
        End Get
        Set(value As IMeasurementProperty(Of Linear))
            If Not _PenetrationDepth Is value Then
                If Not _PenetrationDepth Is Nothing Then RemoveHandler CType(_PenetrationDepth, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
                _PenetrationDepth = value
                OnPropertyChanged("PenetrationDepth")
                If Not _PenetrationDepth Is Nothing Then AddHandler CType(_PenetrationDepth, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
            End If
        End Set
    End Property

    ''' <summary>
    ''' The edge setters raise only on an actual change, unlike setMargin and SetXMLValues, which
    ''' write the fields silently.
    ''' </summary>
    Public Property IsEdgeUp As Boolean
        Get
            Return _isEdgeUp
        End Get
        Set(value As Boolean)
            ' An event is raised whenever an edge changes, whether it is set or cleared.
            If _isEdgeUp <> value Then
                _isEdgeUp = value
                OnPropertyChanged("IsEdgeUp")
            End If
        End Set
    End Property

    Public Property IsEdgeDown As Boolean
        Get
            Return _isEdgeDown
        End Get
        Set(value As Boolean)
            If _isEdgeDown <> value Then
                _isEdgeDown = value
                OnPropertyChanged("IsEdgeDown")
            End If
        End Set
    End Property

    Public Property IsEdgeLeft As Boolean
        Get
            Return _isEdgeLeft
        End Get
        Set(value As Boolean)
            If _isEdgeLeft <> value Then
                _isEdgeLeft = value
                OnPropertyChanged("IsEdgeLeft")
            End If
        End Set
    End Property

    Public Property IsEdgeRight As Boolean
        Get
            Return _isEdgeRight
        End Get
        Set(value As Boolean)
            If _isEdgeRight <> value Then
                _isEdgeRight = value
                OnPropertyChanged("IsEdgeRight")
            End If
        End Set
    End Property

    Public Property IsAutoInfluence As Boolean
        <DebuggerStepThrough()>
        Get
            Return m_isAutoInfluence
        End Get
        Set(value As Boolean)
            ' Reads through the getter, so an unchanged value returns early without raising an
            ' event.
            If value = Me.IsAutoInfluence Then Return
            m_isAutoInfluence = value
            OnPropertyChanged("IsAutoInfluence")
        End Set
    End Property

    Private Const eps As Double = 0.0001

    ''' <summary>
    ''' Builds a flat string of XML.ValueString fragments, with lengths always in millimetres. All
    ''' five measurement fields must be non-null, because each is dereferenced.
    ''' </summary>
    Public Function GetXMLValues() As String Implements Data.IDataXMLValues.GetXMLValues
        GetXMLValues = String.Empty
        GetXMLValues &= XML.ValueString("a", _a.Value(Linear.mm).ToString)
        GetXMLValues &= XML.ValueString("b", _b.Value(Linear.mm).ToString)
        GetXMLValues &= XML.ValueString("c", _c.Value(Linear.mm).ToString)
        GetXMLValues &= XML.ValueString("e", _e.Value(Linear.mm).ToString)
        ' Only PenetrationDepth is formatted with "0.#", keeping at most one decimal, so 12.34 mm
        ' is written as "12.3". The other lengths use the default ToString.
        GetXMLValues &= XML.ValueString("PenetrationDepth", _PenetrationDepth.Value(Linear.mm).ToString("0.#"))
        ' The edge tags isEdO, isEdU, isEdL and isEdR must match the names that SetXMLValues
        ' selects.
        GetXMLValues &= XML.ValueString("isEdO", _isEdgeUp.ToString)
        GetXMLValues &= XML.ValueString("isEdU", _isEdgeDown.ToString)
        GetXMLValues &= XML.ValueString("isEdL", _isEdgeLeft.ToString)
        GetXMLValues &= XML.ValueString("isEdR", _isEdgeRight.ToString)
        GetXMLValues &= XML.ValueString("IsAutoInfluence", Me.IsAutoInfluence.ToString)
        Return GetXMLValues.ToString()
    End Function

    Public Sub SetXMLValues(xmlNode As XmlNode) Implements Data.IDataXMLValues.SetXMLValues
        ' A missing node leaves every value as it was.
        If xmlNode Is Nothing Then Exit Sub

        Dim configurationMissing As Boolean = False

        ' Each length is read in millimetres, passing the value currently held as the third
        ' argument. PenetrationDepth passes 0 instead.
        _a.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(xmlNode, "a", _a.Value(Linear.mm), configurationMissing)
        _b.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(xmlNode, "b", _b.Value(Linear.mm), configurationMissing)
        _c.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(xmlNode, "c", _c.Value(Linear.mm), configurationMissing)
        _e.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(xmlNode, "e", _e.Value(Linear.mm), configurationMissing)
        _PenetrationDepth.Value(Linear.mm) = Me.GetXMLAttribut(Of Double)(xmlNode, "PenetrationDepth", 0, configurationMissing)

        ' The edge flags go straight into the fields, with False when the element or attribute is
        ' missing. They raise no events and are not normalized here, so FillComponentList may
        ' still change them.
        _isEdgeLeft = XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("isEdL"), "value", False)
        _isEdgeUp = XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("isEdO"), "value", False)
        _isEdgeRight = XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("isEdR"), "value", False)
        _isEdgeDown = XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("isEdU"), "value", False)

        ' IsAutoInfluence is assigned through the property, so a change raises an event. When the
        ' element is absent it becomes False, not the constructor's True.
        Dim autoInfluence As XmlNode = xmlNode.SelectSingleNode("IsAutoInfluence")
        If Not autoInfluence Is Nothing Then
            Me.IsAutoInfluence = XML.GetAttributes(Of Boolean)(autoInfluence, "value", Me.IsAutoInfluence)
        Else
            Me.IsAutoInfluence = False
        End If
    End Sub

    ''' <summary>
    ''' The PropertyChanged event is NonSerialized, so after binary deserialization each non-null
    ''' measurement is hooked to OnMeasurementPropertyChanged again, restoring forwarding as the
    ''' setters would.
    ''' </summary>
    <System.Runtime.Serialization.OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As System.Runtime.Serialization.StreamingContext)
        If Not ReferenceEquals(_a, Nothing) Then AddHandler CType(_a, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not ReferenceEquals(_b, Nothing) Then AddHandler CType(_b, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not ReferenceEquals(_c, Nothing) Then AddHandler CType(_c, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not ReferenceEquals(_e, Nothing) Then AddHandler CType(_e, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
        If Not ReferenceEquals(_PenetrationDepth, Nothing) Then AddHandler CType(_PenetrationDepth, INotifyPropertyChanged).PropertyChanged, AddressOf OnMeasurementPropertyChanged
    End Sub

End Class
