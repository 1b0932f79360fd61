' Extends the EC2 perimeter options with an integer safety class and a partial factor
' GammaSafetyClass derived from it. The safety class travels through the dictionary under its own
' key, next to the inherited inner and outer options. XML reading and writing are passed straight
' to the base.
Imports System.Xml

<Serializable(), HDBCalcOption(0, "All", "EC2SWE")> _
Public Class EC2SWECalcOption
    Inherits EC2CalcOption

    ''' <summary>
    ''' Starts at 3, which maps to a factor of 1.0.
    ''' </summary>
    Private _safetyClass As Integer = 3

#Region "Properties"

    Public Property SafetyClass As Integer
        Get
            Return _safetyClass
        End Get
        Set(ByVal value As Integer)
            _safetyClass = value
            OnPropertyChanged("SafetyClass")
            ' GammaSafetyClass has no setter, so its change is raised here too. Both notifications
            ' fire on every set, even when the value is unchanged.
            OnPropertyChanged("GammaSafetyClass")
        End Set
    End Property

    Public ReadOnly Property GammaSafetyClass As Double
        Get
            ' Only 1 and 2 reduce the factor, to 0.83 and 0.91. Any other integer, such as 3, 0 or
            ' 7, yields 1.0.
            Select Case _safetyClass
                Case 1
                    Return 0.83
                Case 2
                    Return 0.91
                Case Else
                    Return 1.0
            End Select
        End Get
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
        MyBase.getValues(dictionary)
        ' Removing an existing key first lets Add succeed when the same dictionary is filled more
        ' than once.
        If (dictionary.Contains(GetType(EC2SWECalcOption).ToString & ".SafetyClass")) Then
            dictionary.Remove(GetType(EC2SWECalcOption).ToString & ".SafetyClass")
        End If
        dictionary.Add(GetType(EC2SWECalcOption).ToString & ".SafetyClass", _safetyClass)

    End Sub

    Public Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
        MyBase.setValues(dictionary)

        If (dictionary.Contains(GetType(EC2SWECalcOption).ToString & ".SafetyClass")) Then
            ' A missing key leaves the current safety class as it is.
            _safetyClass = CInt(dictionary.Item(GetType(EC2SWECalcOption).ToString & ".SafetyClass"))
        End If


    End Sub


    Public Overrides Function GetXMLValues() As String
        Return MyBase.GetXMLValues()
    End Function

    Public Overrides Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode)
        MyBase.SetXMLValues(xmlNode)
    End Sub

#End Region

End Class
