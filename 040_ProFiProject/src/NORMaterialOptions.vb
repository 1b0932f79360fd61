' Stores three Boolean aggregate flags of a material option and exchanges them with XML and with a
' shared dictionary. A setter raises PropertyChanged only when the value actually changes, using
' argument objects cached once per type. SetXMLValues writes the fields directly and so raises no
' events. setValues goes through the properties and raises one event per flag that changes.
' Dictionary keys are the runtime type's full name, then a dot, then the property name, so a
' subclass would get its own keys.
Imports SellaVia.Common
Imports SellaVia.Common.XML
Imports System.Xml

<Serializable, HDBMaterialOption(0, "All", "ETANOR")>
Public Class NORMaterialOptions
    Inherits MaterialOptionBase

#Region "Privates"
    Private m_IsMaximumAggregateSizeD_maxLittle16mm As Boolean
    Private m_IsCourseAggregateAmountLittle50Procent As Boolean
    Private m_IsSoftRockAsCoarseAggregate As Boolean

#Region ":: Datenverhalten"
    ''' <summary>
    ''' Built once per type from the lambda naming the property and reused on every change, so
    ''' setters allocate no event arguments.
    ''' </summary>
    Private Shared ReadOnly m_IsMaximumAggregateSizeD_maxLittle16mmArgs As System.ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of NORMaterialOptions)(Function(o As NORMaterialOptions) o.IsMaximumAggregateSizeD_maxLittle16mm)
    Private Shared ReadOnly m_IsCourseAggregateAmountLittle50ProcentArgs As System.ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of NORMaterialOptions)(Function(o As NORMaterialOptions) o.IsCourseAggregateAmountLittle50Procent)
    Private Shared ReadOnly m_IsSoftRockAsCoarseAggregateArgs As System.ComponentModel.PropertyChangedEventArgs = FentaVan.Extensions.EventExtensions.CreatePropertyChangedArgs(Of NORMaterialOptions)(Function(o As NORMaterialOptions) o.IsSoftRockAsCoarseAggregate)
#End Region
#End Region

#Region "Property's"

    Public Property IsMaximumAggregateSizeD_maxLittle16mm As Boolean
        Get
            Return m_IsMaximumAggregateSizeD_maxLittle16mm
        End Get
        Set(value As Boolean)
            ' Assigning the current value returns early, so a no-op set fires no event; the other
            ' two setters behave the same way.
            If value = m_IsMaximumAggregateSizeD_maxLittle16mm Then Exit Property
            m_IsMaximumAggregateSizeD_maxLittle16mm = value
            firePropertyChangedEvent(m_IsMaximumAggregateSizeD_maxLittle16mmArgs)
        End Set

    End Property

    Public Property IsCourseAggregateAmountLittle50Procent As Boolean
        Get
            Return m_IsCourseAggregateAmountLittle50Procent
        End Get
        Set(value As Boolean)
            If value = m_IsCourseAggregateAmountLittle50Procent Then Exit Property
            m_IsCourseAggregateAmountLittle50Procent = value
            firePropertyChangedEvent(m_IsCourseAggregateAmountLittle50ProcentArgs)
        End Set
    End Property

    Public Property IsSoftRockAsCoarseAggregate As Boolean
        Get
            Return m_IsSoftRockAsCoarseAggregate
        End Get
        Set(value As Boolean)
            If value = m_IsSoftRockAsCoarseAggregate Then Exit Property
            m_IsSoftRockAsCoarseAggregate = value
            firePropertyChangedEvent(m_IsSoftRockAsCoarseAggregateArgs)
        End Set
    End Property

#End Region

#Region ":: IDataXMLValues Members"
    ''' <summary>
    ''' Gibt die Werte als String zurück
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        Dim sb As New System.Text.StringBuilder
        ' Boolean.ToString writes "True" or "False"; SetXMLValues reads the three elements back by
        ' these same names, so renaming one here breaks loading.
        sb.Append(SellaVia.XML.ValueString("IsMaximumAggregateSizeD_maxLittle16mm", m_IsMaximumAggregateSizeD_maxLittle16mm.ToString))
        sb.Append(SellaVia.XML.ValueString("IsCourseAggregateAmountLittle50Procent", m_IsCourseAggregateAmountLittle50Procent.ToString))
        sb.Append(SellaVia.XML.ValueString("IsSoftRockAsCoarseAggregate", m_IsSoftRockAsCoarseAggregate.ToString))
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Setzt die werte aus einem XML Dokument
    ''' </summary>
    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        ' A Nothing node leaves all three flags untouched.
        If xmlNode Is Nothing Then Exit Sub

        ' False is passed as the fallback, so a flag whose element is absent from the XML is reset
        ' to False rather than keeping its current value; no PropertyChanged is raised for these
        ' direct field writes.
        m_IsMaximumAggregateSizeD_maxLittle16mm = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsMaximumAggregateSizeD_maxLittle16mm"), "value", False)
        m_IsCourseAggregateAmountLittle50Procent = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsCourseAggregateAmountLittle50Procent"), "value", False)
        m_IsSoftRockAsCoarseAggregate = SellaVia.XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsSoftRockAsCoarseAggregate"), "value", False)
    End Sub
    Public Overrides Sub getValues(ByRef dictionary As IDictionary)
        ' IDictionary.Add throws on an existing key, so any earlier entry is removed first;
        ' calling getValues twice therefore overwrites instead of failing.
        If dictionary.Contains(Me.GetType.ToString & ".IsMaximumAggregateSizeD_maxLittle16mm") Then dictionary.Remove(Me.GetType.ToString & ".IsMaximumAggregateSizeD_maxLittle16mm")
        ' The key is the full type name followed by ".IsMaximumAggregateSizeD_maxLittle16mm", and
        ' the value is stored boxed as a Boolean.
        dictionary.Add(Me.GetType.ToString & ".IsMaximumAggregateSizeD_maxLittle16mm", Me.IsMaximumAggregateSizeD_maxLittle16mm)
        If dictionary.Contains(Me.GetType.ToString & ".IsCourseAggregateAmountLittle50Procent") Then dictionary.Remove(Me.GetType.ToString & ".IsCourseAggregateAmountLittle50Procent")
        dictionary.Add(Me.GetType.ToString & ".IsCourseAggregateAmountLittle50Procent", Me.IsCourseAggregateAmountLittle50Procent)
        If dictionary.Contains(Me.GetType.ToString & ".IsSoftRockAsCoarseAggregate") Then dictionary.Remove(Me.GetType.ToString & ".IsSoftRockAsCoarseAggregate")
        dictionary.Add(Me.GetType.ToString & ".IsSoftRockAsCoarseAggregate", Me.IsSoftRockAsCoarseAggregate)
    End Sub

    Public Overrides Sub setValues(dictionary As System.Collections.IDictionary)
        ' A missing key leaves its flag unchanged; CBool also accepts the string "True" or a
        ' number, where non-zero becomes True; setting through the property raises PropertyChanged
        ' only when the value differs.
        If dictionary.Contains(Me.GetType.ToString & ".IsMaximumAggregateSizeD_maxLittle16mm") Then Me.IsMaximumAggregateSizeD_maxLittle16mm = CBool(dictionary.Item(Me.GetType.ToString & ".IsMaximumAggregateSizeD_maxLittle16mm"))
        If dictionary.Contains(Me.GetType.ToString & ".IsCourseAggregateAmountLittle50Procent") Then Me.IsCourseAggregateAmountLittle50Procent = CBool(dictionary.Item(Me.GetType.ToString & ".IsCourseAggregateAmountLittle50Procent"))
        If dictionary.Contains(Me.GetType.ToString & ".IsSoftRockAsCoarseAggregate") Then Me.IsSoftRockAsCoarseAggregate = CBool(dictionary.Item(Me.GetType.ToString & ".IsSoftRockAsCoarseAggregate"))
    End Sub
#End Region

End Class
