Imports System.ComponentModel
Imports System.Xml
Imports System.Text
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement

''' <summary>
''' Ordered list of openings. It forwards every change of a contained opening to its own
''' listeners.
''' </summary>
<Serializable()> Public Class OpeningList
    Implements IDataXMLValues
    Implements IModel
    Implements ICloneable

    Private _List As New List(Of Opening)

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub
    ''' <summary>An opening value has changed.</summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The change event argument.</param>
    Protected Sub LineLoads_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' Keeps the opening's sender and arguments, so listeners can tell which opening
        ' changed.
        OnPropertyChanged(sender, e)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Opening      ' = Item von Collection
        Get
            ' An index at or above Count returns Nothing. A negative index throws from the
            ' list itself.
            If _List.Count > index Then
                Return _List.Item(index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer    ' = Count von Collection
        Get
            Return _List.Count
        End Get
    End Property

    ''' <summary>
    ''' Detaches the handlers first so that removed openings no longer report to this list. The
    ''' event is raised even when the list was already empty.
    ''' </summary>
    Public Sub Clear()          ' Konstruktor durch als new anlegen und existierende per Clear
        For i As Integer = 0 To _List.Count - 1
            RemoveHandler _List.Item(i).PropertyChanged, AddressOf LineLoads_PropertyChanged
        Next
        _List.Clear()
        OnPropertyChanged("Clear")
    End Sub

    ''' <summary>
    ''' Adding the same instance twice subscribes it twice, so each of its changes is forwarded
    ''' twice.
    ''' </summary>
    Public Sub Add(ByVal newOpening As ProFi.Project.Opening)      ' = Add von Collection
        _List.Add(newOpening)
        AddHandler newOpening.PropertyChanged, AddressOf LineLoads_PropertyChanged
        OnPropertyChanged("Add")
    End Sub

    ''' <summary>
    ''' An invalid index throws before anything is detached or removed.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer)
        RemoveHandler _List.Item(index).PropertyChanged, AddressOf LineLoads_PropertyChanged
        _List.RemoveAt(index)
        OnPropertyChanged("RemoveAt")
    End Sub

    Public Sub Remove(ByVal item As ProFi.Project.Opening)
        ' Removes only the first occurrence. If the item is not found, nothing is detached and
        ' no event is raised.
        If _List.Remove(item) Then
            RemoveHandler item.PropertyChanged, AddressOf LineLoads_PropertyChanged
            OnPropertyChanged("Remove")
        End If
    End Sub

    Public Function IndexOf(ByVal item As ProFi.Project.Opening) As Integer
        ' Returns the index of the first occurrence in a one-dimensional Array, or in a portion of it. 
        ' Possible return values include: 0 For the first element In the array, n for the element in the n+1 position, etc. -1 For elements not in the array.
        Return _List.IndexOf(item)
    End Function

    ''' <summary>
    ''' The index may range from 0 to Count. After the insert, the item at index is newOpening.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal newOpening As ProFi.Project.Opening)
        _List.Insert(index, newOpening)
        AddHandler _List.Item(index).PropertyChanged, AddressOf LineLoads_PropertyChanged
        OnPropertyChanged("Insert")
    End Sub

    ''' <summary>
    ''' Orders the openings by the angle of (xs, ys) around the origin, from 0 up to 2*PI, as the
    ''' rail positions are ordered. No change notification is raised for a reordering.
    ''' </summary>
    Public Sub Sort()
        Dim angle As Func(Of Opening, Double) = Function(o) (Math.Atan2(o.ys(Linear.mm), o.xs(Linear.mm)) + 2.0 * Math.PI) Mod (2.0 * Math.PI)
        _List.Sort(Function(a, b) angle(a).CompareTo(angle(b)))
    End Sub

    ''' <summary>
    ''' Builds new Opening instances, so the copy shares no openings with this list and has no
    ''' subscribers. Values are copied in mm, the unit the XML also uses.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim retval As New OpeningList

        ' Copy each opening value by value.
        For i As Integer = 0 To _List.Count - 1
            Dim source As Opening = _List(i)
            Dim copy As New Opening
            copy.xs(Linear.mm) = source.xs(Linear.mm)
            copy.ys(Linear.mm) = source.ys(Linear.mm)
            copy.dx(Linear.mm) = source.dx(Linear.mm)
            copy.dy(Linear.mm) = source.dy(Linear.mm)
            retval.Add(copy)
        Next

        Return retval
    End Function

#Region "Data Handling"

    ''' <summary>
    ''' Get the Opening values as xml string.
    ''' </summary>
    ''' <returns>Opening values</returns>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim sb As New StringBuilder
        sb.Append("<OpeningList>")
        ' Openings are written in list order, each as its own Opening element.
        For i As Integer = 0 To _List.Count - 1
            sb.Append(_List(i).GetXMLValues)
        Next
        sb.Append("</OpeningList>")
        Return sb.ToString

    End Function

    ''' <summary>
    ''' Set the Opening values from the xmlNode.
    ''' </summary>
    ''' <param name="xmlNode">Opening values</param>
    Public Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        ' Expects the parent of OpeningList, and xmlNode must not be Nothing. Every child node
        ' is read as an opening, whatever its name.
        Dim Node As XmlNode = xmlNode.SelectSingleNode("OpeningList")
        If Not Node Is Nothing Then
            For i As Integer = 0 To Node.ChildNodes.Count - 1
                Dim newOpening As New Opening
                newOpening.SetXMLValues(Node.ChildNodes(i))
                ' Subscribes like Add does, but no "Add" event is raised while loading.
                AddHandler newOpening.PropertyChanged, New PropertyChangedEventHandler(AddressOf Me.LineLoads_PropertyChanged)
                _List.Add(newOpening)
            Next
        End If
    End Sub

#End Region

End Class
