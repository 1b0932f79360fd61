' Stores a cable's route, direction and path as strings for documentation, with change events and
' an XML round trip. Direction is kept as a string, and DirectionEnum maps it to and from
' EnumDirection, reading any unknown string as A. Events go out through CablePropertyChanged,
' which implements ICable.PropertyChanged, under names prefixed with "Cable.". SetXMLValues writes
' the fields directly, so loading raises no events and does not normalize Direction.
Namespace SHD
#Region "cable to equipment class"

''' <summary>
''' cable to equipment
''' production note
''' </summary>
<Serializable()> Public Class Cable
    Implements SellaVia.Common.IModel
    Implements ProFi.Contracts.ICable
    Implements SellaVia.Data.IDataXMLValues

    Private _Route As String = ""
    ''' <summary>
    ''' The default "A" matches both the fallback in SetXMLValues and the Case Else branches of
    ''' DirectionEnum.
    ''' </summary>
    Private _Direction As String = "A"
    Private _cablepath As String = ""

    ''' <summary>
    ''' DirectionEnum maps each member one-to-one to the strings "A", "A_and_B" and "B".
    ''' </summary>
    <Serializable()> Public Enum EnumDirection
        A
        A_and_B
        B
    End Enum

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Although declared under a different name, this event implements ICable.PropertyChanged, so
    ''' interface subscribers receive it.
    ''' </summary>
    Public Event CablePropertyChanged(Sender As System.Object, obj As System.ComponentModel.PropertyChangedEventArgs) Implements ProFi.Contracts.ICable.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String) Implements ProFi.Contracts.ICable.OnPropertyChanged
        ' The prefix is a literal, so a derived class would still report names like "Cable.Route".
        RaiseEvent CablePropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Cable." & info))
    End Sub

    ''' <summary>
    ''' route to cable on the rack for documentation
    ''' </summary>
    ''' <value>route</value>
    ''' <returns>route</returns>
    ''' <remarks></remarks>
    Public Property Route As String Implements ProFi.Contracts.ICable.Route
        Set(value As String)
            If _Route <> value Then
                _Route = value

                OnPropertyChanged("Route")
            End If
        End Set
        Get
            Return _Route
        End Get
    End Property

    ''' <summary>
    ''' direction to cable on the rack for documentation
    ''' </summary>
    ''' <value>direction</value>
    ''' <returns>direction</returns>
    ''' <remarks></remarks>
    Public Property Direction As String Implements ProFi.Contracts.ICable.Direction
        Set(value As String)
            ' Any string is accepted here; values other than "A_and_B" and "B" read back through
            ' DirectionEnum as A.
            If _Direction <> value Then
                _Direction = value

                OnPropertyChanged("Direction")
            End If
        End Set
        Get
            Return _Direction
        End Get
    End Property

    ''' <summary>
    ''' direction to cable on the rack for documentation as Enum
    ''' </summary>
    ''' <value>direction</value>
    ''' <returns>direction</returns>
    ''' <remarks></remarks>
    Public Property DirectionEnum As EnumDirection
        Set(value As EnumDirection)
            ' Case Else covers A and also any integer cast to EnumDirection that is not a defined
            ' member, storing "A".
            Select Case value
                Case EnumDirection.A_and_B
                    _Direction = "A_and_B"
                Case EnumDirection.B
                    _Direction = "B"
                Case Else
                    _Direction = "A"
            End Select

            ' Unlike the string setters, this raises the event even when the direction has not
            ' changed.
            OnPropertyChanged("Direction")
        End Set
        Get
            Select Case _Direction
                Case "A_and_B"
                    Return EnumDirection.A_and_B
                Case "B"
                    Return EnumDirection.B
                Case Else
                    Return EnumDirection.A
            End Select
        End Get
    End Property

    ''' <summary>
    ''' cable path for documentation
    ''' </summary>
    ''' <value>direction</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CablePath As String Implements ProFi.Contracts.ICable.CablePath
        Set(value As String)
            If _cablepath <> value Then
                _cablepath = value

                OnPropertyChanged("CablePath")
            End If
        End Set
        Get
            Return _cablepath
        End Get
    End Property


    ''' <summary>
    ''' coppy routine for cable choice
    ''' </summary>
    ''' <param name="cable"></param>
    ''' <remarks></remarks>
    Public Sub CopyCableChoice(ByVal cable As Cable)
    End Sub

    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Dim xmlOut As String = ""
        xmlOut = ""

        ' Direction is already a String, so ToString returns the same text.
        xmlOut = xmlOut & SellaVia.XML.ValueString("Direction", _Direction.ToString)
        xmlOut = xmlOut & SellaVia.XML.ValueString("Route", _Route)
        xmlOut = xmlOut & SellaVia.XML.ValueString("CablePath", _cablepath)


        Return xmlOut
    End Function

    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        If xmlNode Is Nothing Then
            Return
        End If

        ' Loaded values bypass the setters, so Direction is stored exactly as read, and
        ' DirectionEnum later maps unknown values to A.
        _Direction = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("Direction"), "value", "A")
        _Route = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("Route"), "value", "")
        _cablepath = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("CablePath"), "value", "")
    End Sub

    Private Sub _Cable_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Passes the event on with its original sender.
        OnPropertyChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Event to inform auf prpperty changes
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">event handler args</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Raises with the original arguments, so no "Cable." prefix is added to names coming from
        ' elsewhere.
        RaiseEvent CablePropertyChanged(sender, e)
    End Sub

   
End Class
#End Region

End Namespace
