''' <summary>
''' Keeps the calculation option objects that apply to one design code and geometry case and relays
''' their change notifications as its own. FillComponentList gets the list from
''' HDBCalcOptionFactory, deep-copies it and subscribes to each option that is an IModel.
''' SetXMLValues then loads saved values into those copies, so the list must be filled first.
''' Handlers are removed before every copy and added back on the new copies. GetXMLValues writes
''' every option inside one CalcOptions element, the element SetXMLValues reads.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public Class HDBCalcOptions
    Implements SellaVia.Data.IDataXMLValues
    Implements SellaVia.Common.IModel

    Private _CalcOptions As CloneList(Of ICalcOption) = New CloneList(Of ICalcOption)()

    ''' <summary>
    ''' Event for Property changed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements SellaVia.Common.IModel.PropertyChanged

    ''' <summary>
    ''' Property changed event from the calcOptions.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalcOptions_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        OnPropertyChanged(sender, e)
    End Sub
    ''' <summary>
    ''' Raises the PropertyChanged event to all subscribers.
    ''' </summary>
    ''' <param name="info">Infos about the changed property.</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Raises the PropertyChanged event to all subscribers.
    ''' </summary>
    ''' <param name="sender">Where the event is trigger.</param>
    ''' <param name="e">The event infos.</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    Public Sub FillComponentList(designCode As String, geometryCase As Integer)

        FillComponentList(designCode, geometryCase, False)

    End Sub
    Public Sub FillComponentList(designCode As String, geometryCase As Integer, ByVal [dynamic] As Boolean)

        ' The old options are unsubscribed so that replaced instances no longer report through
        ' this object.
        If (Not _CalcOptions Is Nothing) Then
            'deregister all
            For i As Integer = 0 To _CalcOptions.Count - 1
                If (TypeOf _CalcOptions(i) Is SellaVia.Common.IModel) Then
                    Dim model As SellaVia.Common.IModel = _CalcOptions(i)
                    RemoveHandler model.PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
            _CalcOptions.Clear()
        End If

        ' If the factory returns Nothing, the list stays Nothing. GetCalcOption then returns
        ' Nothing, GetXMLValues writes an empty element and SetXMLValues does nothing.
        _CalcOptions = HDBCalcOptionFactory.FillList(designCode, geometryCase, [dynamic])
        If (Not _CalcOptions Is Nothing) Then

            ' CloneList.Clone serializes and deserializes the list, so edits to these options
            ' never reach the instances the factory returned.
            _CalcOptions = _CalcOptions.Clone()

            For i As Integer = 0 To _CalcOptions.Count - 1
                'register all
                If (TypeOf _CalcOptions(i) Is SellaVia.Common.IModel) Then
                    Dim model As SellaVia.Common.IModel = _CalcOptions(i)
                    AddHandler model.PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the first option whose type is T or derives from it. It returns Nothing when nothing
    ''' matches or the list is Nothing.
    ''' </summary>
    Public Function GetCalcOption(Of T As {ICalcOption})() As T
        If (_CalcOptions Is Nothing) Then
            Return Nothing
        End If
        For i As Integer = 0 To _CalcOptions.Count - 1
            If (TypeOf _CalcOptions(i) Is T) Then
                Return _CalcOptions(i)
            End If
        Next

        Return Nothing
    End Function

#Region "IDataXMLValues Member"

    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim xmlString As String = String.Empty

        xmlString &= "<CalcOptions>"
        If (Not _CalcOptions Is Nothing) Then
            For i As Integer = 0 To _CalcOptions.Count - 1
                ' Every option must implement IDataXMLValues; any other type throws
                ' InvalidCastException here.
                xmlString &= CType(_CalcOptions(i), SellaVia.Data.IDataXMLValues).GetXMLValues()
            Next
        End If
        xmlString &= "</CalcOptions>"

        Return xmlString
    End Function
    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If (Not xmlNode Is Nothing) AndAlso (Not _CalcOptions Is Nothing) Then
            ' If the CalcOptions element is absent, node is Nothing and every option receives
            ' Nothing.
            Dim node As System.Xml.XmlNode = xmlNode.SelectSingleNode("CalcOptions")

            Dim model As SellaVia.Common.IModel
            For i As Integer = 0 To _CalcOptions.Count - 1
                If (TypeOf _CalcOptions(i) Is SellaVia.Common.IModel) Then
                    model = _CalcOptions(i)
                    RemoveHandler model.PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next

            ' The load goes into fresh copies, so option objects obtained earlier through
            ' CalcOptions or GetCalcOption keep their old values and stop reporting changes.
            _CalcOptions = _CalcOptions.Clone()

            For i As Integer = 0 To _CalcOptions.Count - 1
                'register all
                If (TypeOf _CalcOptions(i) Is SellaVia.Common.IModel) Then
                    model = _CalcOptions(i)
                    AddHandler model.PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next

            For i As Integer = 0 To _CalcOptions.Count - 1
                ' Every option reads from the same node and selects its own child element names
                ' within it.
                CType(_CalcOptions(i), SellaVia.Data.IDataXMLValues).SetXMLValues(node)
            Next

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns the live list. FillComponentList and SetXMLValues replace it, so a reference held
    ''' across those calls goes stale.
    ''' </summary>
    Public ReadOnly Property CalcOptions() As CloneList(Of ICalcOption)
        Get
            Return _CalcOptions
        End Get
    End Property
End Class
