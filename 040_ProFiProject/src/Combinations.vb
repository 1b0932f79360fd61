' Keeps the chosen element arrangement, the special-arrangement flag, the element count and the
' placing site, and offers the list of arrangement names valid for a given geometry case.
' FillComponentList rebuilds that list only when the geometry case changes, and each rebuild
' resets the selection to "auto". Property setters raise PropertyChanged only on a real change and
' also clear the property's name from the inherited missing-properties set. SetXMLValues restores
' the fields from XML directly, without raising any event.
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports System.Xml

<Serializable()> _
Public Class Combinations
    Inherits AMissingPropertyBase
    Implements IModel
    Implements IDataXMLValues

#Region "Fields"
    Private _elementsArrangement As String
    Private _IsSpecialArrangement As Boolean
    Private _elementCount As Integer
    Private _Site As EElementPlacing
    Private _ListOfArrangementOptions As New List(Of String)  'Ablage der unterschidlichen belegungsmöglichkeite für den Trägheitvektor
    ''' <summary>
    ''' Starts at 0, so a first FillComponentList call with geometry case 0 skips the build and the
    ''' list stays empty. Any other case triggers a build.
    ''' </summary>
    Private _lastGeomentryCase As Integer = 0
#End Region

#Region "Constructors"
    Public Sub New()
        ' This goes through the setter, but the field already defaults to False, so the setter
        ' sees no change and raises no event. The count and site are set on the fields directly.
        Me.IsSpecialArrangement = False
        Me._elementCount = 7
        Me._Site = EElementPlacing.UP
    End Sub
#End Region

#Region "Events"
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements IModel.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' Setting a property clears its name from the inherited m_missingProperties set, so a
        ' field reported as missing stops being reported once it is assigned through its setter.
        If m_missingProperties.Contains(info) Then
            m_missingProperties.Remove(info)
        End If
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Only a change of geometryCase rebuilds the list. Calling again with the same case keeps both
    ''' the list and the current ElementsArrangement, so a user's selection survives repeated calls.
    ''' </summary>
    Public Sub FillComponentList(ByVal designCode As String, geometryCase As Integer)

        If Me._lastGeomentryCase = geometryCase = False Then
            Call Me.fill_ListOfArrangementOptions(geometryCase)
            Me._lastGeomentryCase = geometryCase
        End If

    End Sub

    ''' <summary>
    ''' The list is cleared first, so a geometry case outside 1 to 10 leaves it empty and leaves
    ''' _elementsArrangement as it was. Each handled case puts "auto" first and sets the selection
    ''' to "auto" on the field, without raising PropertyChanged.
    ''' </summary>
    Private Sub fill_ListOfArrangementOptions(geometryCase As Integer)
        Me._ListOfArrangementOptions.Clear()
        Select Case geometryCase
            Case 1

                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("A 8")
                Me._ListOfArrangementOptions.Add("A 12")
                Me._ListOfArrangementOptions.Add("A 16")
                Me._ListOfArrangementOptions.Add("A 20")
                Me._ListOfArrangementOptions.Add("A 24")
                Me._ListOfArrangementOptions.Add("A 28")
                Me._ListOfArrangementOptions.Add("B 10")
                Me._ListOfArrangementOptions.Add("B 12")
                Me._ListOfArrangementOptions.Add("B 14")
                Me._ListOfArrangementOptions.Add("B 16")
                Me._ListOfArrangementOptions.Add("B 18")
                Me._ListOfArrangementOptions.Add("B 20")
                Me._ListOfArrangementOptions.Add("B 24")
                Me._ListOfArrangementOptions.Add("B 28")
                Me._elementsArrangement = "auto"
            Case 2, 3, 9
                '   Retrieve Actual Geometry Object for Accessing the unit Case
                Dim profiModel As HDBPosition = CType(CType(CType(ApplicationServices.GetInstance.GetService(GetType(SellaVia.Common.IViewController)), SellaVia.Common.IViewController), SellaVia.Common.IController).Model, HDBPosition)
                ' The unit case is read at build time from the HDBPosition model of the
                ' application's current view controller: with UnitCase 10 the U options are
                ' offered, otherwise the D options. Because the list is cached per geometry case,
                ' a later change of UnitCase alone does not swap the options until the geometry
                ' case changes.
                If Not profiModel Is Nothing AndAlso profiModel.Common.UnitCase = 10 Then
                    Me._ListOfArrangementOptions.Add("auto")
                    Me._ListOfArrangementOptions.Add("U 5")
                    Me._ListOfArrangementOptions.Add("U 6")
                    Me._ListOfArrangementOptions.Add("U 7")
                    Me._ListOfArrangementOptions.Add("U 8")
                    Me._ListOfArrangementOptions.Add("U 9")
                Else
                    Me._ListOfArrangementOptions.Add("auto")
                    Me._ListOfArrangementOptions.Add("D 5")
                    Me._ListOfArrangementOptions.Add("D 6")
                    Me._ListOfArrangementOptions.Add("D 7")
                    Me._ListOfArrangementOptions.Add("D 8")
                End If
                Me._elementsArrangement = "auto"
            Case 4, 8
                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("F 3")
                Me._ListOfArrangementOptions.Add("F 4")
                Me._ListOfArrangementOptions.Add("F 5")
                Me._elementsArrangement = "auto"
            Case 5
                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("C 8")
                Me._ListOfArrangementOptions.Add("C 10")
                Me._ListOfArrangementOptions.Add("C 12")
                Me._ListOfArrangementOptions.Add("C 14")
                Me._ListOfArrangementOptions.Add("C 16")
                Me._elementsArrangement = "auto"
            Case 6
                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("E 5")
                Me._ListOfArrangementOptions.Add("E 6")
                Me._ListOfArrangementOptions.Add("E 7")
                Me._ListOfArrangementOptions.Add("E 8")
                Me._elementsArrangement = "auto"
            Case 7
                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("G 3")
                Me._ListOfArrangementOptions.Add("G 4")
                Me._ListOfArrangementOptions.Add("G 5")
                Me._elementsArrangement = "auto"

            Case 10  '   Geometrie Caste H
                Me._ListOfArrangementOptions.Add("auto")
                Me._ListOfArrangementOptions.Add("O 8")
                Me._ListOfArrangementOptions.Add("O 10")
                Me._ListOfArrangementOptions.Add("O 12")
                Me._ListOfArrangementOptions.Add("O 14")
                Me._ListOfArrangementOptions.Add("O 16")
                Me._ListOfArrangementOptions.Add("Q 10")
                Me._ListOfArrangementOptions.Add("Q 12")
                Me._ListOfArrangementOptions.Add("Q 14")
                Me._ListOfArrangementOptions.Add("Q 16")
                Me._ListOfArrangementOptions.Add("Q 18")
                Me._elementsArrangement = "auto"
        End Select

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Any string is accepted here, not only entries of ListOfArrangementOptions.
    ''' </summary>
    Public Property ElementsArrangement() As String
        Get
            Return Me._elementsArrangement
        End Get
        Set(ByVal value As String)
            If Me._elementsArrangement = value = False Then
                Me._elementsArrangement = value
                OnPropertyChanged("ElementsArrangement")
            End If
        End Set
    End Property

    Public Property IsSpecialArrangement As Boolean
        Get
            Return Me._IsSpecialArrangement
        End Get
        Set(value As Boolean)
            If Me._IsSpecialArrangement = value = False Then
                Me._IsSpecialArrangement = value
                OnPropertyChanged("IsSpecialArrangement")
            End If

        End Set
    End Property

    Public Property ElementCount As Integer
        Get
            Return Me._elementCount
        End Get
        Set(value As Integer)
            If Me._elementCount = value = False Then
                Me._elementCount = value
                OnPropertyChanged("ElementCount")
            End If
        End Set
    End Property

    Public Property Site As EElementPlacing
        Get
            Return Me._Site
        End Get
        Set(value As EElementPlacing)
            ' Compared with Equals rather than =, with the same effect for the enum: only a
            ' different placing raises "Combinations.Site".
            If Me._Site.Equals(value) = False Then
                Me._Site = value
                OnPropertyChanged("Site")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so a held reference sees its contents replaced
    ''' whenever FillComponentList rebuilds it for a new geometry case.
    ''' </summary>
    Public ReadOnly Property ListOfArrangementOptions() As List(Of String)
        Get
            Return Me._ListOfArrangementOptions
        End Get
    End Property

#End Region

#Region "IDataXMLValues implementation"

    ''' <summary>
    ''' Writes the four stored values as name/value entries through XML.ValueString. The options
    ''' list is not written and is rebuilt by FillComponentList instead. The site is written as its
    ''' enum name, which SetXMLValues parses back.
    ''' </summary>
    Public Overloads Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        Dim strbd As String = String.Empty

        strbd += XML.ValueString("ElementsArrangement", Me._elementsArrangement)
        strbd += XML.ValueString("IsSpecialArrangement", Me._IsSpecialArrangement.ToString)
        strbd += XML.ValueString("ElementCount", Me._elementCount.ToString)
        strbd += XML.ValueString("Site", Me._Site.ToString)

        Return strbd
    End Function

    Public Overloads Sub SetXMLValues(xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then Exit Sub

        Dim success As Boolean = False
        ' Each read passes the current field value as the fallback, so an absent entry keeps what
        ' the constructor or an earlier load set.
        Me._elementsArrangement = Me.GetXMLAttribut(Of String)(xmlNode, "ElementsArrangement", Me._elementsArrangement, success)
        ' Stored arrangements whose text contains "Sonder" are mapped back to "auto", so such a
        ' value never survives a load. The null test guards the Contains call.
        If Not Me._elementsArrangement Is Nothing AndAlso Me._elementsArrangement.Contains("Sonder") Then
            Me._elementsArrangement = "auto"
        End If

        Me._IsSpecialArrangement = Me.GetXMLAttribut(Of Boolean)(xmlNode, "IsSpecialArrangement", Me._IsSpecialArrangement, success)
        Me._elementCount = Me.GetXMLAttribut(Of Integer)(xmlNode, "ElementCount", Me._elementCount, success)
        ' Unlike the other fields, Site falls back to EElementPlacing.DOWN rather than to its
        ' current value, even though the constructor starts it at UP.
        Me._Site = Me.ParseEnum(Of EElementPlacing)(xmlNode, "Site", EElementPlacing.DOWN, success)

    End Sub

#End Region

End Class
