''' <summary>
''' Holds combinations, designation and arrangement options, and records which of them were missing
''' on load.
''' </summary>
<Serializable()>
Public Class Arrangement
    Inherits AMissingPropertyBase
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

#Region "Field"

    Private _Combinations As New Combinations()
    Private _Designation As New Designation()
    Private _Art As ProFi.Contracts.EnumDictionary.HDBArt

    Private _isSafeArrangement As Boolean
    Private _anchorChoice As String = "auto"
    Private _IsBladeColumn As Boolean

    ''' <summary>
    ''' set the current designcode to use it later, to updating the combination list
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentDesignCode As String
    ''' <summary>
    ''' Set only by FillComponentList. SetIsBladeColumn falls back to it when no column is a blade.
    ''' </summary>
    Private _currentGeometryCase As Integer

#End Region

#Region "constructor / dispose"

    Public Sub New()
        ' Combination events are forwarded with their own sender and name.
        AddHandler _Combinations.PropertyChanged, New System.ComponentModel.PropertyChangedEventHandler(AddressOf Arrangement_PropertyChanged)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Until this runs, the stored design code is Nothing and the geometry case is 0, and
    ''' SetIsBladeColumn passes those values on.
    ''' </summary>
    Public Sub FillComponentList(designCode As String, geometryCase As Integer)
        _currentDesignCode = designCode
        _currentGeometryCase = geometryCase
        _Combinations.FillComponentList(designCode, geometryCase)
    End Sub

    Private Sub Arrangement_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)
        OnPropertyChanged(sender, e)
    End Sub

#End Region

#Region "Eventhandler"


    ''' <summary>
    ''' Event to informa auf property changes
    ''' </summary>
    ''' <param name="info">information about the changed property</param>
    ''' <remarks></remarks>
    <NonSerialized()>
    Public Event PropertyChanged(Sender As System.Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' The missing list is checked with the bare name, while the event carries the prefixed
        ' name, for example "Arrangement.Art".
        If m_missingProperties.Contains(info) Then
            m_missingProperties.Remove(info)
        End If
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Event to inform auf prpperty changes
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">event handler args</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Combinations() As Combinations
        Get
            Return _Combinations
        End Get

    End Property


    ''' <summary>
    ''' Private property Designation
    ''' </summary>
    ''' <value>designation type object</value>
    ''' <returns>return the designation object</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Designation() As Designation
        Get
            Return _Designation
        End Get

    End Property


    ''' <summary>
    ''' Private property Art
    ''' </summary>
    ''' <value>Hdb art obkect</value>
    ''' <returns>return the Hdb art</returns>
    ''' <remarks></remarks>
    Public Property Art() As ProFi.Contracts.EnumDictionary.HDBArt
        Get
            Return _Art
        End Get
        Set(value As ProFi.Contracts.EnumDictionary.HDBArt)
            If _Art <> value Then
                _Art = value
                OnPropertyChanged("Art")
            End If
        End Set
    End Property

    Public Property IsSafeArrangement() As Boolean
        Get
            Return _isSafeArrangement
        End Get
        Set(value As Boolean)
            ' No event is raised and the name is not taken off the missing list.
            If _isSafeArrangement <> value Then
                _isSafeArrangement = value
            End If
        End Set
    End Property

    Public Property AnchorChoice() As String
        Get
            Return _anchorChoice
        End Get
        Set(value As String)
            If _anchorChoice <> value Then
                _anchorChoice = value
                OnPropertyChanged("AnchorChoice")
            End If
        End Set
    End Property

    Public Property IsBladeColumn() As Boolean
        Get
            Return _IsBladeColumn
        End Get
        Private Set(value As Boolean)
            If _IsBladeColumn <> value Then
                _IsBladeColumn = value
                OnPropertyChanged("IsBladeColumn")
            End If
        End Set
    End Property

    ''' <summary>
    ''' if the bladecolumn is choose, build a new component combination list
    ''' </summary>
    ''' <param name="isABladeColumn">has column a the blade attribute</param>
    ''' <param name="isBBladeColumn">has column b the blade attribute</param>
    ''' <remarks></remarks>
    Public Sub SetIsBladeColumn(isABladeColumn As Boolean, isBBladeColumn As Boolean)

        ' One blade column gives geometry case 2 and two give 4. With none, the stored case is
        ' used again. The list is rebuilt and the event raised on every call, even when nothing
        ' changed.
        If isABladeColumn Or isBBladeColumn Then
            Dim geometryCase As Integer = 2 ' combination for one blade
            If isABladeColumn And isBBladeColumn Then
                geometryCase = 4   ' combination for two blades
            End If
            _Combinations.FillComponentList(_currentDesignCode, geometryCase)
        Else
            _Combinations.FillComponentList(_currentDesignCode, _currentGeometryCase)
        End If
        Me.IsBladeColumn = isABladeColumn Or isBBladeColumn
        Me.OnPropertyChanged("Combinations.ListOfArrangementOptions")
    End Sub

#End Region

#Region "Interface"
    ''' <summary>
    ''' interface get all values in the XML form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        ' IsBladeColumn and the stored design code and geometry case are not written.
        Dim xmlout As String = String.Empty
        xmlout = xmlout & "<Combinations>" & _Combinations.GetXMLValues() & "</Combinations>"
        xmlout = xmlout & "<Designation>" & Designation.GetXMLValues() & "</Designation>"

        xmlout = xmlout & SellaVia.XML.ValueString("Art", _Art.ToString())
        xmlout = xmlout & SellaVia.XML.ValueString("IsSafeArrangement", _isSafeArrangement.ToString())
        xmlout = xmlout & SellaVia.XML.ValueString("AnchorChoice", _anchorChoice)

        Return xmlout
    End Function

    ''' <summary>
    ''' interface to set all values in the XML form
    ''' </summary>
    ''' <param name="xmlNode">xml node</param>
    ''' <remarks></remarks>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode IsNot Nothing Then

            ' The three reads share one flag, so only the last result remains. Missing names are
            ' recorded by the base class all the same.
            Dim exists As Boolean = False
            'Combination
            _Combinations.SetXMLValues(xmlNode.SelectSingleNode("Combinations"))
            'Designation
            Me.Designation.SetXMLValues(xmlNode.SelectSingleNode("Designation"))

            ' Current field values serve as defaults, so a missing element keeps the value held
            ' before loading. Loading raises no events.
            _Art = Me.ParseEnum(Of ProFi.Contracts.EnumDictionary.HDBArt)(xmlNode, "Art", _Art, exists)
            _isSafeArrangement = Me.GetXMLAttribut(xmlNode, "IsSafeArrangement", _isSafeArrangement, exists)
            _anchorChoice = Me.GetXMLAttribut(xmlNode, "AnchorChoice", _anchorChoice, exists)
        End If
        Return
    End Sub

#End Region
End Class
