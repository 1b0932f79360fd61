' Holds the settings of a bond proof: two flags, two enum choices, a distributed deductible load
' and two lattice girder objects, one for serviceability and one against shear. Each public setter
' raises PropertyChanged only on a real change, and changes inside either girder are re-raised by
' this object under a dotted name, so one listener here sees all of them. GetXMLValues writes the
' whole state as an XML fragment, SetXMLValues reads it back, and Equals compares two proofs
' through that text. The XML methods cast both girders to LatticeGrider, so the girders are
' expected to be that class.
Imports System.ComponentModel
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Data

''' <summary>
''' The converter lets a property grid expand this object into its own properties.
''' </summary>
<Serializable()>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class BondProof : Implements IModel
    Implements IBondProof
    Implements IDataXMLValues


    ''' <summary>
    ''' Field initializers run before this body, so both girders already exist here. The
    ''' forwarding handlers below go on these initial instances; the setters move them on replace.
    ''' </summary>
    Public Sub New()
        ' These defaults go only on the shear girder; the serviceability girder keeps the state a
        ' new LatticeGrider starts with.
        _LatticeGriderAgainstShear.r(Linear.m) = 1
        _LatticeGriderAgainstShear.LatticeGriderType = ELatticeGriderType.LatticeGrider
        ' This type has no angle table, so the angle taken from the KT table is set back to 45
        ' degrees.
        _LatticeGriderAgainstShear.Alfa(Degree.DEG) = 45
        ' Copies the current b value once; Height does not stay linked to later changes of b.
        _LatticeGriderAgainstShear.Height(Linear.mm) = _LatticeGriderAgainstShear.b(Linear.mm)
        _LatticeGriderAgainstShear.ds(Linear.mm) = 7
        ' The load is set here in kN_m2, but the XML methods read and write it in N_mm2, so the
        ' stored text is in that unit.
        _DeductibleLoad.Value(Distributedload.kN_m2) = 10.8
        ' Without these two lines, edits inside the initial girders would not reach listeners of
        ' this object until a girder is replaced through its setter.
        AddHandler DirectCast(_LatticeGriderServiceability, LatticeGrider).PropertyChanged, AddressOf LatticeGriderServiceability_PropertyChanged
        AddHandler DirectCast(_LatticeGriderAgainstShear, LatticeGrider).PropertyChanged, AddressOf LatticeGriderAgainstShear_PropertyChanged
    End Sub

#Region "Properties"
    Public Property LatticeGriderOrientation As EnumDictionary.LatticeGriderOrientation
        Get
            Return _LatticeGriderOrientation
        End Get
        Set(value As EnumDictionary.LatticeGriderOrientation)
            ' The same guard is in every setter: assigning the current value raises no event.
            If _LatticeGriderOrientation <> value Then
                _LatticeGriderOrientation = value
                OnPropertyChanged("LatticeGriderOrientation")
            End If
        End Set
    End Property

    Public Property ProofAccordanceDIN1045_1_2008 As Boolean
        Get
            Return _ProofAccordanceDIN1045_1_2008
        End Get
        Set(value As Boolean)
            If _ProofAccordanceDIN1045_1_2008 <> value Then
                _ProofAccordanceDIN1045_1_2008 = value
                OnPropertyChanged("ProofAccordanceDIN1045_1_2008")
            End If
        End Set
    End Property

    Public Property BoundProofType As EBondProofTypes
        Get
            Return _BoundProofType
        End Get
        Set(value As EBondProofTypes)
            If _BoundProofType <> value Then
                _BoundProofType = value
                OnPropertyChanged("BoundProofType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so proof(unit) reads or writes the load in the given unit; the
    ''' change test is done in the caller's unit.
    ''' </summary>
    Default Public Property DeductibleLoad(unit As MeasurementUnit(Of Distributedload)) As Double
        Get
            Return _DeductibleLoad.Value(unit)
        End Get
        Set(value As Double)
            If _DeductibleLoad.Value(unit) <> value Then
                _DeductibleLoad.Value(unit) = value
                OnPropertyChanged("DeductibleLoad")
            End If
        End Set
    End Property

    Public Property IntermediaRailsAllow As Boolean
        Get
            Return _IntermediaRailsAllow
        End Get
        Set(value As Boolean)
            If _IntermediaRailsAllow <> value Then
                _IntermediaRailsAllow = value
                OnPropertyChanged("IntermediaRailsAllow")
            End If
        End Set
    End Property

    Public Property LatticeGriderServiceability As ILatticeGrider
        Get
            Return _LatticeGriderServiceability
        End Get
        Set(value As ILatticeGrider)
            ' Reference comparison: assigning the same girder instance again does nothing.
            If _LatticeGriderServiceability IsNot value Then
                ' The handler is removed from the old girder first so a replaced girder can no
                ' longer raise events through this object. A value that is Nothing or is not a
                ' LatticeGrider is stored without a handler, and its changes are not forwarded.
                Dim oldGrider As LatticeGrider = TryCast(_LatticeGriderServiceability, LatticeGrider)
                If oldGrider IsNot Nothing Then RemoveHandler oldGrider.PropertyChanged, AddressOf LatticeGriderServiceability_PropertyChanged
                _LatticeGriderServiceability = value
                Dim newGrider As LatticeGrider = TryCast(value, LatticeGrider)
                If newGrider IsNot Nothing Then AddHandler newGrider.PropertyChanged, AddressOf LatticeGriderServiceability_PropertyChanged
                OnPropertyChanged("LatticeGriderServiceability")
            End If
        End Set
    End Property

    Public Property LatticeGriderAgainstShear As ILatticeGrider
        Get
            Return _LatticeGriderAgainstShear
        End Get
        Set(value As ILatticeGrider)
            If _LatticeGriderAgainstShear IsNot value Then
                Dim oldGrider As LatticeGrider = TryCast(_LatticeGriderAgainstShear, LatticeGrider)
                If oldGrider IsNot Nothing Then RemoveHandler oldGrider.PropertyChanged, AddressOf LatticeGriderAgainstShear_PropertyChanged
                _LatticeGriderAgainstShear = value
                Dim newGrider As LatticeGrider = TryCast(value, LatticeGrider)
                If newGrider IsNot Nothing Then AddHandler newGrider.PropertyChanged, AddressOf LatticeGriderAgainstShear_PropertyChanged
                OnPropertyChanged("LatticeGriderAgainstShear")
            End If
        End Set
    End Property


    ''' <summary>
    ''' The girder stays the sender, and the prefix is the property name without the type name: a
    ''' girder event named Height arrives as LatticeGriderAgainstShear.Height.
    ''' </summary>
    Private Sub LatticeGriderAgainstShear_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        OnPropertyChanged(sender, New PropertyChangedEventArgs(String.Format("{0}.{1}", "LatticeGriderAgainstShear", e.PropertyName)))
    End Sub


    Private Sub LatticeGriderServiceability_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        OnPropertyChanged(sender, New PropertyChangedEventArgs(String.Format("{0}.{1}", "LatticeGriderServiceability", e.PropertyName)))
    End Sub
#End Region


#Region "INotifyPropertyChanged"
    ''' <summary>
    ''' Keeps subscribers out of the serialized data.
    ''' </summary>
    <NonSerialized>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Own properties are prefixed with the runtime type name, e.g.
    ''' BondProof.LatticeGriderOrientation, so listeners must match these dotted names, not the bare
    ''' property names.
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    Protected Overloads Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub
#End Region

#Region "IDataXMLValues"
    ''' <summary>
    ''' The element order here fixes the text that Equals compares; both DirectCast calls throw
    ''' InvalidCastException if a girder was replaced by an object that is not a LatticeGrider.
    ''' </summary>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        Return String.Empty _
            & SellaVia.XML.ValueString("ProofAccordanceDIN1045_1_2008", _ProofAccordanceDIN1045_1_2008.ToString) _
            & SellaVia.XML.ValueString("BoundProofType", _BoundProofType.ToString) _
            & SellaVia.XML.ValueString("DeductibleLoad", _DeductibleLoad.Value(Distributedload.N_mm2).ToString) _
            & SellaVia.XML.ValueString("IntermediaRailsAllow", _IntermediaRailsAllow.ToString) _
            & SellaVia.XML.ValueString("LatticeGriderOrientation", _LatticeGriderOrientation.ToString) _
            & "<LatticeGriderServiceability>" _
              & DirectCast(_LatticeGriderServiceability, LatticeGrider).GetXMLValues _
            & "</LatticeGriderServiceability>" _
            & "<LatticeGriderAgainstShear>" _
              & DirectCast(_LatticeGriderAgainstShear, LatticeGrider).GetXMLValues _
            & "</LatticeGriderAgainstShear>" _
            .ToString()
    End Function
    ''' <summary>
    ''' Reads what GetXMLValues writes; a missing element keeps the current value. A LatticeBeam
    ''' converted from an old file holds one girder's values directly, read into the
    ''' serviceability girder.
    ''' </summary>
    Public Sub SetXMLValues(xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues
        ' A missing node leaves every value unchanged.
        If xmlNode Is Nothing Then Return
        ' Fields are written directly, so loading raises no PropertyChanged and the girders'
        ' handlers stay in place.
        _ProofAccordanceDIN1045_1_2008 = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("ProofAccordanceDIN1045_1_2008"), "value", _ProofAccordanceDIN1045_1_2008)
        _BoundProofType = SellaVia.XML.ParseEnum(xmlNode, "BoundProofType", "value", _BoundProofType)
        _DeductibleLoad.Value(Distributedload.N_mm2) = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("DeductibleLoad"), "value", _DeductibleLoad.Value(Distributedload.N_mm2))
        _IntermediaRailsAllow = SellaVia.XML.GetAttributes(xmlNode.SelectSingleNode("IntermediaRailsAllow"), "value", _IntermediaRailsAllow)
        _LatticeGriderOrientation = SellaVia.XML.ParseEnum(xmlNode, "LatticeGriderOrientation", "value", _LatticeGriderOrientation)
        DirectCast(_LatticeGriderServiceability, LatticeGrider).SetXMLValues(If(xmlNode.SelectSingleNode("LatticeGriderServiceability"), xmlNode))
        ' Unlike the line above, there is no fallback here: without that element the shear girder
        ' is given Nothing.
        DirectCast(_LatticeGriderAgainstShear, LatticeGrider).SetXMLValues(xmlNode.SelectSingleNode("LatticeGriderAgainstShear"))
    End Sub
    ''' <summary>
    ''' Two proofs are equal when their XML text matches exactly, so every written value, the load
    ''' in N_mm2 and both girders, takes part. The argument must also implement IDataXMLValues, or
    ''' the DirectCast throws.
    ''' </summary>
    Public Overloads Function Equals(proof As IBondProof) As Boolean Implements IBondProof.Equals
        Return Not proof Is Nothing _
            AndAlso String.Equals(Me.GetXMLValues, DirectCast(proof, SellaVia.Data.IDataXMLValues).GetXMLValues)
    End Function
#End Region

#Region "Methods"
    Public Sub FillComponentList(designCode As String, geometryCase As Integer) Implements IBondProof.FillComponentList
        ' Exact, case-sensitive match; any other design code leaves the type as it is. The field
        ' is set directly, so no PropertyChanged is raised.
        If designCode = "DIN 1045-1" Then
            _BoundProofType = EBondProofTypes.LatticeGridersOnly
        End If
    End Sub
#End Region


#Region "Fields"
    Private _LatticeGriderOrientation As EnumDictionary.LatticeGriderOrientation
    ''' <summary>
    ''' Default values apply to a new object and to any element that SetXMLValues does not find.
    ''' </summary>
    Private _ProofAccordanceDIN1045_1_2008 As Boolean = True
    Private _BoundProofType As EBondProofTypes = EBondProofTypes.HdbOptionalLatticeGriders
    Private _DeductibleLoad As Distributedload = Distributedload.Create()
    Private _IntermediaRailsAllow As Boolean = False
    ''' <summary>
    ''' Each instance creates its own two girders, which the constructor then configures and hooks
    ''' up.
    ''' </summary>
    Private _LatticeGriderServiceability As ILatticeGrider = New LatticeGrider()
    Private _LatticeGriderAgainstShear As ILatticeGrider = New LatticeGrider()
#End Region

End Class
