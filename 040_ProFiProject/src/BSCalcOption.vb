' Holds the BS design-code settings for load increase: which input and calculation method to use,
' the direct-load share in percent, and a direct load and a second load as Pointload values.
' Settings move three ways. getValues and setValues copy them to and from an IDictionary keyed by
' type names. GetXMLValues and SetXMLValues write and read an XML fragment. The properties raise
' PropertyChanged only when a value actually changes. The percentage is stored once, as GPercent,
' and QPercent is always derived from it as the remainder to 100.
Imports System.Xml
Imports SellaVia.XML
Imports SellaVia.Measurement

''' <summary>
''' The three-argument attribute form marks this option with range 0, geometry cases "All" and
''' design codes "BS", and leaves its dynamic flag False.
''' </summary>
<Serializable(), HDBCalcOption(0, "All", "BS")>
Public Class BSCalcOption
    Inherits CalcOptionBase

#Region "Enumerations - Structures"
    ''' <summary>
    ''' GetXMLValues writes members of these enums through CStr, which gives their integer values,
    ''' so renumbering a member changes the meaning of saved data.
    ''' </summary>
    Public Enum LoadIncreaseCalculationOptions As Integer
        InputLoadIncreaseFactor = 0
        Approximate15 = 1
        Approximate40 = 2
        Equotation = 3
    End Enum
    Public Enum LoadIncreaseInputOptions As Integer
        VT = 0
        VEff = 1
    End Enum
    Public Enum LoadInputOptions As Integer
        AsPercent = 0
        AsValue = 1
    End Enum
#End Region

#Region "Fields"
    ''' <summary>
    ''' Represents the Action if the Load should be calculated in percent or as Value.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_loadIncreaseInputOption As LoadIncreaseInputOptions = LoadIncreaseInputOptions.VEff

    ''' <summary>
    ''' Represents the Action if the Action should be calculated in percent or as Value.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_loadInputOption As LoadInputOptions = LoadInputOptions.AsPercent

    ''' <summary>
    ''' Approximate15 is also the fallback SetXMLValues hands to ParseEnum for this setting.
    ''' </summary>
    Private m_loadIncreaseCalculationOption As LoadIncreaseCalculationOptions = LoadIncreaseCalculationOptions.Approximate15

    ''' <summary>
    ''' Represents the percentage of the DirectLoad (should be max. 60%)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_gPercent As Double = 60

    ''' <summary>
    ''' Represents the Value of the DirectLoad
    ''' </summary>
    ''' <remarks></remarks>
    Private m_gValue As Pointload = Pointload.Create(0)

    ''' <summary>
    ''' Represents the Value of the CoordLoad
    ''' </summary>
    ''' <remarks></remarks>
    Private m_qValue As Pointload = Pointload.Create(0)

#End Region

#Region "Overridings"
    ''' <summary>
    ''' Existing entries under the six keys are removed first because IDictionary.Add throws on a
    ''' key that is already present, so repeated calls on the same dictionary succeed. The enum keys
    ''' are the nested enums' full type names, and the other keys append ".GPercent", ".GValue" or
    ''' ".QValue" to this class's full name. They must stay identical to the keys setValues reads.
    ''' </summary>
    Public Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
        If dictionary.Contains(GetType(LoadIncreaseInputOptions).ToString()) Then
            dictionary.Remove(GetType(LoadIncreaseInputOptions).ToString())
        End If
        If dictionary.Contains(GetType(LoadInputOptions).ToString()) Then
            dictionary.Remove(GetType(LoadInputOptions).ToString())
        End If
        If dictionary.Contains(GetType(LoadIncreaseCalculationOptions).ToString()) Then
            dictionary.Remove(GetType(LoadIncreaseCalculationOptions).ToString())
        End If

        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".GPercent") Then
            dictionary.Remove(GetType(BSCalcOption).ToString() & ".GPercent")
        End If
        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".GValue") Then
            dictionary.Remove(GetType(BSCalcOption).ToString() & ".GValue")
        End If
        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".QValue") Then
            dictionary.Remove(GetType(BSCalcOption).ToString() & ".QValue")
        End If

        dictionary.Add(GetType(LoadIncreaseInputOptions).ToString(), m_loadIncreaseInputOption)
        dictionary.Add(GetType(LoadInputOptions).ToString(), m_loadInputOption)
        dictionary.Add(GetType(LoadIncreaseCalculationOptions).ToString(), m_loadIncreaseCalculationOption)

        dictionary.Add(GetType(BSCalcOption).ToString() & ".GPercent", m_gPercent)
        dictionary.Add(GetType(BSCalcOption).ToString() & ".GValue", m_gValue)
        dictionary.Add(GetType(BSCalcOption).ToString() & ".QValue", m_qValue)
    End Sub
    ''' <summary>
    ''' Element names here must match the ones SetXMLValues selects. Both loads are written in
    ''' Pointload.N, the unit SetXMLValues reads them back in.
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        Return String.Empty & _
               ValueString("LoadIncreaseOption", CStr(m_loadIncreaseInputOption)) & _
               ValueString("LoadOption", CStr(m_loadInputOption)) & _
               ValueString("DetailLoadIncreaseOption", CStr(m_loadIncreaseCalculationOption)) & _
               ValueString("GPercent", CStr(m_gPercent)) & _
               ValueString("GValue", CStr(m_gValue.Value(Pointload.N))) & _
               ValueString("QValue", CStr(m_qValue.Value(Pointload.N)))
    End Function

    ''' <summary>
    ''' Only keys that are present overwrite a field; absent keys leave the current value. Values
    ''' are cast with CType, so an entry of the wrong type throws InvalidCastException. Fields are
    ''' assigned directly, so no PropertyChanged is raised.
    ''' </summary>
    Public Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
        If dictionary.Contains(GetType(LoadIncreaseInputOptions).ToString()) Then
            m_loadIncreaseInputOption = CType(dictionary(GetType(LoadIncreaseInputOptions).ToString()), LoadIncreaseInputOptions)
        End If
        If dictionary.Contains(GetType(LoadInputOptions).ToString()) Then
            m_loadInputOption = CType(dictionary(GetType(LoadInputOptions).ToString()), LoadInputOptions)
        End If
        If dictionary.Contains(GetType(LoadIncreaseCalculationOptions).ToString()) Then
            m_loadIncreaseCalculationOption = CType(dictionary(GetType(LoadIncreaseCalculationOptions).ToString()), LoadIncreaseCalculationOptions)
        End If
        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".GPercent") Then
            m_gPercent = CType(dictionary(GetType(BSCalcOption).ToString() & ".GPercent"), Double)
        End If
        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".GValue") Then
            m_gValue = CType(dictionary(GetType(BSCalcOption).ToString() & ".GValue"), Pointload)
        End If
        If dictionary.Contains(GetType(BSCalcOption).ToString() & ".QValue") Then
            m_qValue = CType(dictionary(GetType(BSCalcOption).ToString() & ".QValue"), Pointload)
        End If
    End Sub

    Public Overrides Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode)
        ' A Nothing node leaves every setting untouched. Otherwise every field is overwritten, and
        ' the given fallback is used where an element is absent.
        If (Not xmlNode Is Nothing) Then
            m_loadIncreaseInputOption = ParseEnum(Of LoadIncreaseInputOptions)(xmlNode.SelectSingleNode("LoadIncreaseOption"), "value", LoadIncreaseInputOptions.VEff)
            m_loadInputOption = ParseEnum(Of LoadInputOptions)(xmlNode.SelectSingleNode("LoadOption"), "value", LoadInputOptions.AsPercent)
            m_loadIncreaseCalculationOption = ParseEnum(Of LoadIncreaseCalculationOptions)(xmlNode.SelectSingleNode("DetailLoadIncreaseOption"), "value", LoadIncreaseCalculationOptions.Approximate15)

            ' An absent GPercent element yields 0, not the initial 60, so QPercent then reports
            ' 100.
            m_gPercent = GetAttributes(Of Double)(xmlNode.SelectSingleNode("GPercent"), "value", 0)
            ' The loads are written into the existing Pointload objects in N units rather than
            ' replacing the objects.
            m_gValue.Value(Pointload.N) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("GValue"), "value", 0)
            m_qValue.Value(Pointload.N) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("QValue"), "value", 0)
        End If
    End Sub
#End Region

#Region "Public Properties"
    Public Property LoadIncreaseInputOption() As LoadIncreaseInputOptions
        Get
            Return m_loadIncreaseInputOption
        End Get
        Set(ByVal value As LoadIncreaseInputOptions)
            ' This setter and the ones below compare before assigning, so assigning the current
            ' value raises no notification.
            If (Not value = m_loadIncreaseInputOption) Then
                m_loadIncreaseInputOption = value
                OnPropertyChanged("LoadIncreaseInputOption")
            End If
        End Set
    End Property

    Public Property LoadInputOption() As LoadInputOptions
        Get
            Return m_loadInputOption
        End Get
        Set(ByVal value As LoadInputOptions)
            If (Not value = m_loadInputOption) Then
                m_loadInputOption = value
                OnPropertyChanged("LoadInputOption")
            End If
        End Set
    End Property

    Public Property LoadIncreaseCalculationOption() As LoadIncreaseCalculationOptions
        Get
            Return m_loadIncreaseCalculationOption
        End Get
        Set(ByVal value As LoadIncreaseCalculationOptions)
            If (Not value = m_loadIncreaseCalculationOption) Then
                m_loadIncreaseCalculationOption = value
                OnPropertyChanged("LoadIncreaseCalculationOption")
            End If
        End Set
    End Property

    Public Property GPercent() As Double
        Get
            Return m_gPercent
        End Get
        Set(ByVal value As Double)
            If (Not value = m_gPercent) Then
                m_gPercent = value
                OnPropertyChanged("GPercent")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Derived, not stored. With GPercent 60 it returns 40, and setting QPercent to 25 stores
    ''' GPercent 75. The change is reported as "GPercent", the only field it touches.
    ''' </summary>
    Public Property QPercent() As Double
        Get
            Return 100 - m_gPercent
        End Get
        Set(ByVal value As Double)
            If (Not (100 - value) = m_gPercent) Then
                m_gPercent = 100 - value
                OnPropertyChanged("GPercent")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the default indexed property, so option(unit) reads and writes the direct load.
    ''' Pointload converts the value to and from the given unit, and the change test compares in
    ''' that same unit.
    ''' </summary>
    Default Public Property GValue(ByVal unit As MeasurementUnit(Of Pointload)) As Double
        Get
            Return m_gValue.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (Not m_gValue.Value(unit) = value) Then
                m_gValue.Value(unit) = value
                OnPropertyChanged("GValue")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Works like GValue for the second load, but it is not the default, so it must be named
    ''' explicitly.
    ''' </summary>
    Public Property QValue(ByVal unit As MeasurementUnit(Of Pointload)) As Double
        Get
            Return m_qValue.Value(unit)
        End Get
        Set(ByVal value As Double)
            If (Not m_qValue.Value(unit) = value) Then
                m_qValue.Value(unit) = value
                OnPropertyChanged("QValue")
            End If
        End Set
    End Property

#End Region


End Class
