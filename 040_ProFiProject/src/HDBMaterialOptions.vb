' Holds the material options for one design code and geometry case, and exposes their property
' changes as change events of its own. FillComponentList rebuilds the list from the factory and
' subscribes to each option. SetXMLValues only fills options already in the list, so the list must
' be built before loading. GetXMLValues wraps the XML of every option in one MaterialOptions
' element. SetXMLValues passes that element back to each option.
Imports ProFi.Contracts
Imports SellaVia.Common
Imports SellaVia.Common.XML
Imports System.Xml

<Serializable, System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public Class HDBMaterialOptions
    Inherits AbstractNotifyPropertyChanged
    Implements SellaVia.Data.IDataXMLValues, SellaVia.Common.IModel

    ''' <summary>
    ''' Starts empty, but becomes Nothing when the factory returns Nothing, and each method below
    ''' checks for that case.
    ''' </summary>
    Private _MaterialOptions As CloneList(Of IMaterialOption) = New CloneList(Of IMaterialOption)

    Public ReadOnly Property MaterialOptions As CloneList(Of IMaterialOption)
        Get
            Return _MaterialOptions
        End Get
    End Property


#Region ":: IDataXMLValues Members"
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim result As String = String.Empty

        result = result & "<" & "MaterialOptions" & ">"
        ' With a Nothing list, the output is still the empty opening and closing MaterialOptions
        ' tags.
        If _MaterialOptions IsNot Nothing Then
            For i = 0 To _MaterialOptions.Count - 1
                ' Each item is cast to IDataXMLValues, so every option must implement it or the
                ' cast throws; items are written in list order.
                result = result & CType(_MaterialOptions.Item(i), SellaVia.Data.IDataXMLValues).GetXMLValues
            Next
        End If
        result = result & "</" & "MaterialOptions" & ">"

        Return result
    End Function

    Public Sub SetXMLValues(xmlNode As XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If Not xmlNode Is Nothing Then
            Dim xmlActorOptions As XmlNode

            ' Every option receives this same node and picks out its own child elements; with no
            ' MaterialOptions child this is Nothing, and the NOR and SIA options then return
            ' without changes.
            xmlActorOptions = xmlNode.SelectSingleNode("MaterialOptions")
            If _MaterialOptions Is Nothing Then
                Exit Sub
            End If
            ' Handlers come off the old items before the list is replaced, so those items stop
            ' forwarding here; any item that is IModel must also implement INotifyPropertyChanged
            ' for these casts.
            For i = 0 To _MaterialOptions.Count - 1
                If TypeOf _MaterialOptions.Item(i) Is SellaVia.Common.IModel Then
                    RemoveHandler CType(_MaterialOptions.Item(i), System.ComponentModel.INotifyPropertyChanged).PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
            ' Only the Clone result is kept, so the handlers below are attached to the items of
            ' that list.
            _MaterialOptions = _MaterialOptions.Clone
            For i = 0 To _MaterialOptions.Count - 1
                If TypeOf _MaterialOptions.Item(i) Is SellaVia.Common.IModel Then
                    AddHandler CType(_MaterialOptions.Item(i), System.ComponentModel.INotifyPropertyChanged).PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
            ' Loading runs after rewiring, so values an option sets through its properties raise
            ' events that reach this object.
            For i = 0 To _MaterialOptions.Count - 1
                CType(_MaterialOptions.Item(i), SellaVia.Data.IDataXMLValues).SetXMLValues(xmlActorOptions)
            Next

        End If
    End Sub
#End Region

    Private Sub CalcOptions_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Re-raises the change under the sender's short type name plus the property name; e.g. a
        ' change of IsSoftRockAsCoarseAggregate on a NORMaterialOptions becomes
        ' "NORMaterialOptions.IsSoftRockAsCoarseAggregate".
        Call firePropertyChangedEvent(New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", sender.GetType.Name, e.PropertyName)))
    End Sub

    Public Sub FillComponentList(designCode As String, geometryCase As Integer)
        Call FillComponentList(designCode, geometryCase, False)
    End Sub

    Public Sub FillComponentList(designCode As String, geometryCase As Integer, dynamic As Boolean)

        'HDB-484: Option handlers will remain as events after object refresh.
        If _MaterialOptions IsNot Nothing Then
            For i = 0 To _MaterialOptions.Count - 1
                If TypeOf _MaterialOptions.Item(i) Is SellaVia.Common.IModel Then
                    RemoveHandler CType(_MaterialOptions.Item(i), System.ComponentModel.INotifyPropertyChanged).PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
            _MaterialOptions.Clear()
        End If

        ' If the factory returns Nothing, the list stays Nothing and the wiring block below is
        ' skipped.
        _MaterialOptions = HDBMatreialOptionFactory.FillList(designCode, geometryCase, dynamic)

        If _MaterialOptions IsNot Nothing Then
            _MaterialOptions = _MaterialOptions.Clone
            For i = 0 To _MaterialOptions.Count - 1
                If TypeOf _MaterialOptions.Item(i) Is SellaVia.Common.IModel Then
                    AddHandler CType(_MaterialOptions.Item(i), System.ComponentModel.INotifyPropertyChanged).PropertyChanged, AddressOf CalcOptions_PropertyChanged
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the first option in list order whose runtime type is or derives from T; when nothing
    ''' matches or the list is Nothing, the result is Nothing (the default of T).
    ''' </summary>
    Public Function GetMaterialOption(Of T As IMaterialOption)() As T
        If _MaterialOptions Is Nothing Then
            Return Nothing
        End If
        For j = 0 To _MaterialOptions.Count - 1

            If TypeOf _MaterialOptions.Item(j) Is T Then
                Return CType(CObj(_MaterialOptions.Item(j)), T)
            End If
        Next

        Return Nothing
    End Function

End Class
