' Holds material settings marked by HDBMaterialOption with the SIA 262:2013 design code strings: a
' reinforcement stretching choice plus a nested total-collapse option. Changes to the nested
' object are relayed as this object's own property changes. That subscription is made in the
' TotalCollapseOption setter and again after binary deserialization. XML and dictionary
' persistence handle the stretching value first and then pass the same node or dictionary to the
' nested option, which therefore must not be Nothing.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports FentaVan.DataModel
Imports FentaVan.Extensions
Imports SellaVia.XML
Imports ProFi.Contracts
Imports System.Xml

<Serializable()>
<HDBMaterialOption(0, "All", "SIA 262:2013, SIA 262:2013 03")>
Public Class [SIA2622013MaterialOption]
    Inherits MaterialOptionBase


#Region "Fields"

    Private m_reinforcementStretching As EReinforcementStretching = EReinforcementStretching.None
    Private m_totalCollapseOption As SIA2622013TotalCollapseMaterialOption

#End Region 'Fields

#Region "Properties"
    ''' <summary>
    ''' Built once per type from the property expression and reused for every change of
    ''' ReinforcementStretching.
    ''' </summary>
    Private Shared ReadOnly m_reinforcementStretchingArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of SIA2622013MaterialOption)(Function(o) o.ReinforcementStretching)

    Public Property ReinforcementStretching() As EReinforcementStretching
        Get
            Return m_reinforcementStretching
        End Get
        Set(value As EReinforcementStretching)
            If value = m_reinforcementStretching Then Exit Property
            m_reinforcementStretching = value
            firePropertyChangedEvent(m_reinforcementStretchingArgs)
        End Set
    End Property

    Private Shared ReadOnly m_totalCollapseOptionArgs As PropertyChangedEventArgs = EventExtensions.CreatePropertyChangedArgs(Of SIA2622013MaterialOption)(Function(o) o.TotalCollapseOption)
    Public Property TotalCollapseOption() As SIA2622013TotalCollapseMaterialOption
        Get
            Return m_totalCollapseOption
        End Get
        Set(ByVal value As SIA2622013TotalCollapseMaterialOption)
            ' Only a different instance counts as a change; an equal but separate object still
            ' replaces the current one.
            If ReferenceEquals(m_totalCollapseOption, value) Then Exit Property
            ' The old instance is unhooked first so it stops forwarding events once replaced;
            ' Nothing is accepted and simply leaves no subscription.
            If Not ReferenceEquals(m_totalCollapseOption, Nothing) Then RemoveHandler m_totalCollapseOption.PropertyChanged, AddressOf Me.OnNestedPropertyChanged
            m_totalCollapseOption = value
            If Not ReferenceEquals(m_totalCollapseOption, Nothing) Then AddHandler m_totalCollapseOption.PropertyChanged, AddressOf Me.OnNestedPropertyChanged
            firePropertyChangedEvent(m_totalCollapseOptionArgs)
        End Set
    End Property

#End Region 'Properties

#Region "Constructors"

    Public Sub New()
        ' Assigned through the property rather than the field so the forwarding handler is
        ' attached from the start.
        TotalCollapseOption = New SIA2622013TotalCollapseMaterialOption
    End Sub

#End Region 'Constructors

#Region "Methods"

    ''' <summary>
    ''' Bei Deserialisierung muss der Propertychanged event neu verbunden werden
    ''' </summary>
    <OnDeserialized()>
    Private Sub OnDeserialized(context As StreamingContext)
        ' Event subscriptions are not restored by deserialization, so the handler is attached
        ' again here to keep nested changes relayed.
        If Not ReferenceEquals(m_totalCollapseOption, Nothing) Then AddHandler m_totalCollapseOption.PropertyChanged, AddressOf Me.OnNestedPropertyChanged
    End Sub

    ''' <summary>
    ''' Hole alle Werte für XML daten
    ''' </summary>
    Public Overrides Function GetXMLValues() As String
        ' No enclosing element is written; the caller supplies it, and the nested option's values
        ' follow at the same level.
        Dim sResult As String = String.Empty

        sResult += ValueString("ReinforcementStretching", m_reinforcementStretching.ToString)

        sResult += m_totalCollapseOption.GetXMLValues()

        Return sResult
    End Function

    ''' <summary>
    ''' Setzen der XML Daten
    ''' </summary>
    Public Overrides Sub SetXMLValues(xmlNode As XmlNode)
        If Not IsNothing(xmlNode) Then

            ' The current value is the fallback, so a missing element keeps it; the assignment
            ' goes through the property and notifies when the value differs.
            ReinforcementStretching = SellaVia.XML.ParseEnum(Of EReinforcementStretching)(xmlNode.SelectSingleNode("ReinforcementStretching"), "value", ReinforcementStretching)
            ' The nested option reads from this same node, so its elements sit beside
            ' ReinforcementStretching.
            m_totalCollapseOption.SetXMLValues(xmlNode)
        End If
    End Sub

    ''' <summary>
    ''' Fügt den Werten einer Bemessung einem Dictionary hinzu.
    ''' </summary>
    Public Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
        ' Keys are the runtime type name plus ".ReinforcementStretching"; removing an existing
        ' entry first lets Add overwrite it rather than fail on a duplicate key.
        If dictionary.Contains(String.Concat(Me.GetType().ToString, ".", "ReinforcementStretching")) Then
            dictionary.Remove(String.Concat(Me.GetType().ToString, ".", "ReinforcementStretching"))
        End If
        dictionary.Add(String.Concat(Me.GetType().ToString, ".", "ReinforcementStretching"), m_reinforcementStretching)
        m_totalCollapseOption.getValues(dictionary)
    End Sub

    ''' <summary>
    ''' Ließt die Werte aus einem Dictionary aus.
    ''' </summary>
    Public Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
        If dictionary.Contains(String.Concat(Me.GetType().ToString, ".", "ReinforcementStretching")) Then
            ' An absent key leaves the value untouched; a present one is applied through the
            ' property so listeners see the change.
            ReinforcementStretching = dictionary(String.Concat(Me.GetType().ToString, ".", "ReinforcementStretching"))
        End If
        m_totalCollapseOption.setValues(dictionary)
    End Sub

    ''' <summary>
    ''' Nested Property changed of Property changed handler
    ''' </summary>
    Private Sub OnNestedPropertyChanged(sender As Object, args As PropertyChangedEventArgs)
        ' Relays a change from the nested option through this object's firePropertyChangedEvent
        ' via the forwarder.
        NestedPropertyChangedForwarder.ConcatPropertyChanged(Me, AddressOf firePropertyChangedEvent, sender, args)
    End Sub

#End Region 'Methods

End Class
