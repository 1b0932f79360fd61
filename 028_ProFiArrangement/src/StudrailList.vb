' Keeps an ordered list of studrails, counts them by rail type and caches a count of intermediate
' areas between neighbouring rail directions. The cache holds -1 until read; IntermediateAreaCount
' then computes it with the position service from the service container, merging the rails with
' breakpoints and sorting them. Every list mutation resets the cache, while only the Item setter,
' Add and Clear raise PropertyChanged. Serialization stores placing, rails and the computed count
' but not the service container, which Clone hands to its deserialized copy.
Imports System.Runtime.Serialization
Imports ProFi.Contracts
Imports System.ComponentModel
Imports SellaVia.Math

<Serializable(), TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public Class StudrailList
    Implements Contracts.IRailList
    Implements ISerializable
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Private _RailList As New List(Of IStudRail)
    Private _Placing As ElementPlacing = ElementPlacing.None
    ''' <summary>
    ''' -1 means not yet computed. Every change to the rail list sets it back, so the count is
    ''' computed again.
    ''' </summary>
    Private _IntermediateElementsCount As Integer = -1
    ''' <summary>
    ''' Not serialized, so it is Nothing after deserialization until Clone sets it; while it is
    ''' Nothing the intermediate count cannot be computed.
    ''' </summary>
    Private m_serviceContainer As IApplicationService

    Public Sub New(serviceContainer As IApplicationService)
        m_serviceContainer = serviceContainer
    End Sub

    ''' <summary>
    ''' Counterpart of GetObjectData: placing is cast back from its stored Integer and the count is
    ''' restored as saved, so a copy without a service still answers IntermediateAreaCount.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        _Placing = CType(info.GetValue("_Placing", GetType(Integer)), ElementPlacing)
        _RailList = CType(info.GetValue("_RailList", GetType(List(Of IStudRail))), List(Of IStudRail))
        _IntermediateElementsCount = CInt(info.GetValue("_IntermediateElementsCount", GetType(Integer)))
    End Sub

#Region "properties"
    Public ReadOnly Property Count As Integer Implements IRailList.Count
        Get
            Return _RailList.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements IRailList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As IStudRail Implements IRailList.Item
        Get
            Return _RailList.Item(index)
        End Get
        Set(value As IStudRail)
            ' The cache is reset before the assignment, so it is reset even if the index turns out
            ' to be out of range.
            _IntermediateElementsCount = -1
            _RailList.Item(index) = value
            firePropertyChanged("Item")
        End Set
    End Property

    Public Property Placing As ElementPlacing Implements IRailList.Placing
        Get
            Return _Placing
        End Get
        Set(value As ElementPlacing)
            _Placing = value
        End Set
    End Property

    ''' <summary>
    ''' When there is no container or no position service, the computation leaves -1 in place and
    ''' callers receive -1.
    ''' </summary>
    Public ReadOnly Property IntermediateAreaCount As Integer Implements IRailList.IntermediateAreaCount
        Get
            If _IntermediateElementsCount < 0 Then
                SetIntermediateElementsCount()
            End If

            Return _IntermediateElementsCount
        End Get
    End Property

    ''' <summary>
    ''' Scans the whole list on every read; unlike IntermediateAreaCount, nothing is cached.
    ''' </summary>
    Public ReadOnly Property ConstructiveRailCount As Integer Implements IRailList.ConstructiveRailCount
        Get
            Dim a As Integer = 0
            For i As Integer = 0 To _RailList.Count - 1
                If _RailList(i).RailType = StudRailType.ConstructiveRail Then
                    a += 1
                End If
            Next

            Return a
        End Get
    End Property

    Public ReadOnly Property DefaultRailCount As Integer Implements IRailList.DefaultRailCount
        Get
            Dim a As Integer = 0
            For i As Integer = 0 To _RailList.Count - 1
                If _RailList(i).RailType = StudRailType.DefaultRail Then
                    a += 1
                End If
            Next

            Return a
        End Get
    End Property

    Public ReadOnly Property IntermediateRailCount As Integer Implements IRailList.IntermediateRailCount
        Get
            Dim a As Integer = 0
            For i As Integer = 0 To _RailList.Count - 1
                If _RailList(i).RailType = StudRailType.IntermediateRail Then
                    a += 1
                End If
            Next

            Return a
        End Get
    End Property

#End Region

#Region "interface ISerializable"
    ''' <summary>
    ''' Reads the property rather than the field, so the count is computed before saving when a
    ''' service exists; -1 is stored only when it cannot be computed.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As SerializationInfo, context As StreamingContext) Implements ISerializable.GetObjectData
        info.SetType(Me.GetType)
        info.AddValue("_Placing", CInt(_Placing))
        info.AddValue("_RailList", _RailList)
        info.AddValue("_IntermediateElementsCount", IntermediateAreaCount)
    End Sub

#End Region

#Region "interface IRailList"
    Public Sub Add(ByVal item As ProFi.Contracts.IStudRail) Implements ProFi.Contracts.IRailList.Add
        _IntermediateElementsCount = -1
        _RailList.Add(item)
        firePropertyChanged("Add")
    End Sub

    Public Sub Clear() Implements ProFi.Contracts.IRailList.Clear
        _IntermediateElementsCount = -1
        _RailList.Clear()
        firePropertyChanged("Clear")
    End Sub

    Public Function Contains(ByVal item As ProFi.Contracts.IStudRail) As Boolean Implements ProFi.Contracts.IRailList.Contains
        Return _RailList.Contains(item)
    End Function

    Public Sub CopyTo(ByVal array() As ProFi.Contracts.IStudRail, ByVal arrayIndex As Integer) Implements ProFi.Contracts.IRailList.CopyTo
        _RailList.CopyTo(array, arrayIndex)
    End Sub

    Public Function Remove(ByVal item As ProFi.Contracts.IStudRail) As Boolean Implements ProFi.Contracts.IRailList.Remove
        ' The cache is reset even when the item is absent and Remove returns False.
        _IntermediateElementsCount = -1
        Return _RailList.Remove(item)
    End Function

    Public Function IndexOf(ByVal item As ProFi.Contracts.IStudRail) As Integer Implements ProFi.Contracts.IRailList.IndexOf
        Return _RailList.IndexOf(item)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal item As ProFi.Contracts.IStudRail) Implements ProFi.Contracts.IRailList.Insert
        _IntermediateElementsCount = -1
        _RailList.Insert(index, item)
    End Sub

    Public Sub RemoveAt(ByVal index As Integer) Implements ProFi.Contracts.IRailList.RemoveAt
        _IntermediateElementsCount = -1
        _RailList.RemoveAt(index)
    End Sub

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of ProFi.Contracts.IStudRail) Implements ProFi.Contracts.IRailList.GetEnumerator
        Return _RailList.GetEnumerator
    End Function

    Public Function GetEnumeratorNonGeneric() As System.Collections.IEnumerator Implements ProFi.Contracts.IRailList.GetEnumeratorNonGeneric
        Return _RailList.GetEnumerator
    End Function

    Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.GetEnumeratorNonGeneric
    End Function

    Public Sub AddFromXML(xmlNode As System.Xml.XmlNode) Implements ProFi.Contracts.IRailList.AddFromXML
        ' The rail joins the list before its XML values are read into it.
        Dim rail As ProFi.Contracts.IStudRail = New ProFi.Arrangement.Studrail()
        _IntermediateElementsCount = -1
        _RailList.Add(rail)
        Call CType(rail, SellaVia.Data.IDataXMLValues).SetXMLValues(xmlNode)
    End Sub

    ''' <summary>
    ''' Deep copy through GetObjectData and the protected constructor, so every rail must be
    ''' serializable; the stream is rewound so Deserialize reads from its start.
    ''' </summary>
    Public Function Clone() As IRailList Implements IRailList.Clone
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
        Dim bf As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

        Call bf.Serialize(ms, Me)
        ms.Seek(0, System.IO.SeekOrigin.Begin)

        Dim ret As StudrailList = CType(bf.Deserialize(ms), StudrailList)
        ms.Close()

        ' Gives the copy this list's service container so it can still compute its intermediate
        ' count.
        ret.m_serviceContainer = m_serviceContainer

        Return ret
    End Function

    ''' <summary>
    ''' Leaves the cache alone because the count is computed on its own sorted merge, whatever the
    ''' order of this list.
    ''' </summary>
    Public Sub Sort() Implements IRailList.Sort
        _RailList.Sort()
    End Sub
#End Region

    ''' <summary>
    ''' Merges the rails with the service's breakpoints, sorts them and walks each neighbouring pair
    ''' cyclically, pairing the last with the first. A pair counts only when neither side is a
    ''' breakpoint and the angle between the directions lies strictly between 0.01 and 179.99.
    ''' </summary>
    Private Sub SetIntermediateElementsCount()
        If m_serviceContainer IsNot Nothing Then
            Dim pos As IStudrailPositionService = m_serviceContainer.GetService(Of IStudrailPositionService)

            If pos IsNot Nothing Then
                Dim railPositions As New List(Of IStudrailPosition)

                ' get all studrailposistions (breakpoints and rails)
                For i As Integer = 0 To _RailList.Count - 1
                    railPositions.Add(_RailList(i))
                Next

                Dim breakPoints As List(Of IBreakpointPosition) = pos.ListOfBreakpointPosition
                For i As Integer = 0 To breakPoints.Count - 1
                    railPositions.Add(breakPoints(i))
                Next

                ' sort them
                railPositions.Sort()

                ' init minimum angle between two studrail positions
                Dim minAngle As Double = 0.01

                ' sort railList
                Me.Sort()

                ' Three rails with directions 0, 90 and 180 and no breakpoints: 0/90 and 90/180
                ' count, while the closing pair 180/0 is parallel, giving 2. A single rail pairs
                ' with itself at angle 0 and gives 0; an empty merge gives 0.
                _IntermediateElementsCount = 0
                For i As Integer = 0 To railPositions.Count - 1

                    Dim nextIndex As Integer = (i + 1) Mod railPositions.Count

                    ' if neither rail i nor the next one is a breakpoint then
                    If Not TypeOf railPositions(i) Is IBreakpointPosition And
                        Not TypeOf railPositions(nextIndex) Is IBreakpointPosition Then


                        ' calculate the angle between studrail[i] and studrail[nextindex]
                        Dim angle As Double = VectorGeo.GetAngleBetweenTwoVectors(railPositions(i).Direction,
                                                                                   railPositions(nextIndex).Direction)

                        ' if angle not 0 and 180 then between them exist an intermediate rail element
                        If (angle > minAngle And angle < 180.0 - minAngle) Then
                            _IntermediateElementsCount += 1
                        End If

                    End If
                Next

                ' Only the local merged list is cleared; the service's breakpoint list stays
                ' unchanged.
                railPositions.Clear()
                railPositions = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The argument is the operation name, such as Add or Clear, not a property name.
    ''' </summary>
    Protected Sub firePropertyChanged(propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
