' Holds a stud rail list and a lattice girder list for an arrangement and converts both to and
' from XML. GetXMLValues wraps them in a CAD element. SetXMLValues expects the node above that
' element. Rails are reloaded into the list object already assigned, while girders are rebuilt
' through LatticeGirderFactory into a new list. PropertyChanged names are prefixed with the
' runtime type name.
Imports ProFi.Contracts
Imports Pririra.Contracts
Imports Pririra.Contracts.Factories
Imports SellaVia.Data

#Region " class CAD"

''' <summary>
''' class CAD
''' </summary>
''' <remarks></remarks>
<Serializable()>
Public Class CAD
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

#Region " fields "

    ''' <summary>
    ''' The constructor does not create this list, so it stays Nothing until the setter assigns it,
    ''' and SetXMLValues fills it only when it is already set.
    ''' </summary>
    Private _StudRailList As IRailList
    ''' <summary>
    ''' This is Nothing until the setter assigns it or SetXMLValues finds a LatticeGirderList
    ''' element, which replaces it with a new list.
    ''' </summary>
    Private _LatticeGirderList As List(Of ILatticeGirder)

#End Region

#Region " Events "
    
    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

#End Region

#Region " constructor / destructor "

    Public Sub New()

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' rail list for the arrangement
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Property StudRailList() As IRailList
        Get
            Return _StudRailList
        End Get
        Set(value As IRailList)
            _StudRailList = value
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Property LatticeGirderList() As List(Of ILatticeGirder)
        Get
            Return _LatticeGirderList
        End Get
        Set(value As List(Of ILatticeGirder))
            _LatticeGirderList = value
        End Set
    End Property

#End Region

#Region " Methods "


    Protected Sub OnPropertyChanged(ByVal info As String)
        ' For example, OnPropertyChanged("StudRailList") on a CAD instance raises
        ' "CAD.StudRailList"; a subclass would report its own type name.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Event to inform auf prpperty changes
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">event handler args</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Passes an event from another object on unchanged, keeping its original sender.
        RaiseEvent PropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' get xml data 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim xmlOut As New System.Text.StringBuilder()
        xmlOut.Append("<CAD>")
        'first stud rails properties
        xmlOut.Append("<StudRailList>")
        ' Without a rail list, an empty StudRailList element is still written, whereas a missing
        ' girder list writes no element at all.
        If _StudRailList IsNot Nothing Then
            For ii As Integer = 0 To _StudRailList.Count - 1
                xmlOut.Append("<StudRail>")
                ' Each rail must also implement IDataXMLValues, or DirectCast throws
                ' InvalidCastException.
                xmlOut.Append(DirectCast(_StudRailList(ii), SellaVia.Data.IDataXMLValues).GetXMLValues())

                xmlOut.Append("</StudRail>")
            Next
        End If

        xmlOut.Append("</StudRailList>")

        'lattice girder
        If _LatticeGirderList IsNot Nothing Then
            xmlOut.Append("<LatticeGirderList>")
            For ii As Integer = 0 To _LatticeGirderList.Count() - 1
                ' Girders get no per-item wrapper, and SetXMLValues treats every child node of
                ' LatticeGirderList as one girder, so the round trip relies on each girder writing
                ' a single child node.
                xmlOut.Append(DirectCast(_LatticeGirderList(ii), SellaVia.Data.IDataXMLValues).GetXMLValues())
            Next
            xmlOut.Append("</LatticeGirderList>")
        End If

        xmlOut.Append("</CAD>")
        Return xmlOut.ToString()
    End Function

    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode IsNot Nothing Then
            ' The CAD element is looked up beneath xmlNode, matching the CAD wrapper that
            ' GetXMLValues emits.
            Dim node As Xml.XmlNode = xmlNode.SelectSingleNode("CAD")
            If node IsNot Nothing Then

                ' The rails are read into the list the position holds; without one they cannot be
                ' made here, as only the arrangement knows the list's type.
                Dim sl As Xml.XmlNode = node.SelectSingleNode("StudRailList")
                If sl IsNot Nothing AndAlso _StudRailList IsNot Nothing Then
                    ' The list is cleared first so that loading replaces the rails instead of
                    ' appending to them.
                    _StudRailList.Clear()
                    For Each rail As Xml.XmlNode In sl.SelectNodes("StudRail")
                        _StudRailList.AddFromXML(rail)
                    Next
                End If

                Dim ll As Xml.XmlNode = node.SelectSingleNode("LatticeGirderList")
                If ll IsNot Nothing Then
                    ' Any previously assigned girder list is dropped here. It is kept only when
                    ' the XML has no LatticeGirderList element.
                    _LatticeGirderList = New System.Collections.Generic.List(Of ILatticeGirder)
                    For ii As Integer = 0 To ll.ChildNodes.Count - 1
                        Dim girder As ILatticeGirder = LatticeGirderFactory.CreateFromXML(ll.ChildNodes(ii))
                        ' Children for which the factory returns Nothing are skipped, so the list
                        ' can be shorter than the child count.
                        If girder IsNot Nothing Then
                            _LatticeGirderList.Add(girder)
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Protected Sub OpeningsList_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Passes the event on with its original sender and arguments.
        OnPropertyChanged(sender, e)
    End Sub

#End Region

End Class
#End Region
