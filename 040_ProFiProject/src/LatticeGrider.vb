' Holds the inputs of a LatticeGrider as unit-aware values, keeps its diagonal-bar angle Alfa and
' its Height consistent, and saves and loads them as XML fragments. Two shared tables, one per
' girder type, map heights in mm (steps of 10) to angles in degrees. The input mode decides the
' direction: in height mode RefreshAlfa looks the angle up from the rounded height, in inclination
' mode RefreshHeight snaps the height to the key whose angle is nearest Alfa. Setters raise
' PropertyChanged only when the value differs, and the type, B, Height and mode setters re-run the
' derivation, while SetXMLValues writes fields directly and derives only once at the end.
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports System.Xml
Imports System.ComponentModel

''' <summary> Klasse für die Definition eines Gitterträgers in der Stahlbetonbemessung.</summary>
<Serializable, TypeConverter(GetType(ExpandableObjectConverter))>
Public Class LatticeGrider
    Implements IModel
    Implements IDataXMLValues
    Implements Contracts.ILatticeGrider


#Region "Konstruktor"

    ''' <summary>
    ''' Alfa starts at 45° and is then derived from the 90 mm default height, so the stored
    ''' angle is the table value for that height.
    ''' </summary>
    Sub New()
        ' The 5 mm here differs from the 6 mm that SetXMLValues falls back to when Ds is missing.
        _ds.Value(Linear.mm) = 5
        _alfa.Value(Degree.DEG) = 45
        _B.Value(Linear.mm) = 200
        _r.Value(Linear.mm) = 625
        ' Field initializers have already run, so the mode is height mode and Height is 90 mm;
        ' RefreshAlfa therefore replaces the 45° with the KT table value 46°.
        RefreshAlfa()
    End Sub
#End Region

#Region "Members"

    Private _ds As Linear = Linear.Create
    ''' <summary>
    ''' Input in inclination mode, derived from the tables in height mode; stored in XML only in
    ''' degrees.
    ''' </summary>
    Private _alfa As Degree = Degree.Create
    Private _B As Linear = Linear.Create
    Private _r As Linear = Linear.Create
    ''' <summary>
    ''' Starts at 420, the same number SetXMLValues falls back to in N_mm2.
    ''' </summary>
    Private _fyk As Distributedload = Distributedload.Create(420)
    Private _vRdsy As Distributedload = Distributedload.Create
    ''' <summary>
    ''' Only stored, saved and loaded in this class; defaults to True both here and on load.
    ''' </summary>
    Private _IsCalculated As Boolean = True
    Private _LatticeGriderType As Contracts.ELatticeGriderType = Contracts.ELatticeGriderType.KT
    ''' <summary>
    ''' The 90 mm default is a key in both tables, so the first RefreshAlfa finds an angle for
    ''' either type.
    ''' </summary>
    Private _Height As Linear = Linear.Create(90, Linear.mm)
    ''' <summary>
    ''' Height mode by default, whereas SetXMLValues falls back to InputInclination when the element
    ''' is missing.
    ''' </summary>
    Private _InputInclinationDiagonalBar As Contracts.EInputInclinationDiagonalBar = Contracts.EInputInclinationDiagonalBar.InputHeightBar

#Region "Tabellen von Bügelhöhe"
    ''' <summary> Tabelle der Bügelhöhe Kastenträger. </summary>
    Private Shared InclinationDiagonalBar_KT As New Dictionary(Of Integer, Double) From {
                                                                {60, 35},
                                                                {70, 37},
                                                                {80, 42},
                                                                {90, 46},
                                                                {100, 47},
                                                                {110, 50},
                                                                {120, 53},
                                                                {130, 56},
                                                                {140, 58},
                                                                {150, 60},
                                                                {160, 62},
                                                                {170, 64},
                                                                {180, 65},
                                                                {190, 66},
                                                                {200, 68},
                                                                {210, 69},
                                                                {220, 70},
                                                                {230, 71},
                                                                {240, 71},
                                                                {250, 72},
                                                                {260, 73},
                                                                {270, 74},
                                                                {280, 74},
                                                                {290, 75},
                                                                {300, 75},
                                                                {310, 76},
                                                                {320, 76},
                                                                {330, 77},
                                                                {340, 77},
                                                                {350, 78},
                                                                {360, 78},
                                                                {370, 78},
                                                                {380, 79},
                                                                {390, 79},
                                                                {400, 79}}

    ''' <summary> Tabelle der Bügelhöhe Trägerstahl. </summary>
    Private Shared InclinationDiagonalBar_KTS As New Dictionary(Of Integer, Double) From {
                                                                {80, 45},
                                                                {90, 45},
                                                                {100, 45},
                                                                {110, 45},
                                                                {120, 45},
                                                                {130, 45},
                                                                {140, 45},
                                                                {150, 45},
                                                                {160, 46},
                                                                {170, 47},
                                                                {180, 49},
                                                                {190, 51},
                                                                {200, 53},
                                                                {210, 54},
                                                                {220, 55},
                                                                {230, 57},
                                                                {240, 58},
                                                                {250, 59},
                                                                {260, 60},
                                                                {270, 61},
                                                                {280, 62},
                                                                {290, 63},
                                                                {300, 64}}
#End Region

#End Region

#Region "NotifyPropertyChanged"

    ''' <summary> Erzeugt ein PropertyChanged Event. </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Prefixes the runtime type name, so listeners receive names such as "LatticeGrider.Height"
    ''' rather than the bare property name; a derived class would put its own type name there.
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(ByVal info As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType.Name, info)))
    End Sub
    ''' <summary>
    ''' Relays an event from another object unchanged, keeping its sender and property name.
    ''' </summary>
    Protected Overloads Sub OnPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

#Region "Properties"

    ''' <summary> Getter und Setter Eigenschaft LatticeGriderType. </summary>
    ''' <value>Vom Typ LatticeGriderType.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft LatticeGriderType.</returns>
    Public Property LatticeGriderType As Contracts.ELatticeGriderType Implements Contracts.ILatticeGrider.LatticeGriderType
        Get
            Return _LatticeGriderType
        End Get
        Set(value As Contracts.ELatticeGriderType)
            ' In height mode a type change re-reads the angle from the other table, e.g. 90 mm
            ' gives 46° for KT and 45° for KTS. In inclination mode RefreshAlfa does nothing and
            ' Height is not re-snapped to the new table.
            If _LatticeGriderType <> value Then
                _LatticeGriderType = value
                OnPropertyChanged("LatticeGriderType")
                RefreshAlfa()
            End If
        End Set
    End Property

    ''' <summary> Getter und Setter Eigenschaft Alfa. </summary>
    ''' <value>Vom Typ Degree.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft Alfa.</returns>
    Public Property Alfa(ByVal unit As MeasurementUnit(Of Degree)) As Double Implements Contracts.ILatticeGrider.Alfa
        Get
            Return _alfa.Value(unit)
        End Get
        Set(value As Double)
            ' Compares in the caller's unit. Setting Alfa never updates Height; in height mode a
            ' value set here is overwritten by the next RefreshAlfa triggered by a type, B, Height
            ' or mode change.
            If _alfa.Value(unit) <> value Then
                _alfa.Value(unit) = value
                OnPropertyChanged("Alfa")
            End If
        End Set
    End Property

    ''' <summary> Geometriewert ds. </summary>
    ''' <value>Vom Typ Linear</value>
    ''' <returns>ds als Linear</returns>
    Public Property ds(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements Contracts.ILatticeGrider.ds
        Get
            Return _ds.Value(unit)
        End Get
        Set(value As Double)
            If _ds.Value(unit) <> value Then
                _ds.Value(unit) = value
                ' The event name is "Ds", matching the XML element, not the property's casing.
                OnPropertyChanged("Ds")
            End If
        End Set
    End Property

    ''' <summary> Getter und Setter Eigenschaft B. </summary>
    ''' <value>Vom Typ Linear.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft B.</returns>
    Public Property B(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements Contracts.ILatticeGrider.B
        Get
            Return _B.Value(unit)
        End Get
        Set(value As Double)
            If _B.Value(unit) <> value Then
                _B.Value(unit) = value
                OnPropertyChanged("B")
                ' RefreshAlfa reads only height and type, so this changes Alfa only when it no
                ' longer matches the table, such as after a direct Alfa set in height mode.
                RefreshAlfa()
            End If
        End Set
    End Property

    Public Property r(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements Contracts.ILatticeGrider.r
        Get
            Return _r.Value(unit)
        End Get
        Set(value As Double)
            If _r.Value(unit) <> value Then
                _r.Value(unit) = value
                OnPropertyChanged("r")
            End If
        End Set
    End Property

    Public Property fyk(ByVal unit As MeasurementUnit(Of Distributedload)) As Double Implements Contracts.ILatticeGrider.fyk
        Get
            Return _fyk.Value(unit)
        End Get
        Set(value As Double)
            If _fyk.Value(unit) <> value Then
                _fyk.Value(unit) = value
                OnPropertyChanged("fyk")
            End If
        End Set
    End Property

    Public Property vRdsy(ByVal unit As MeasurementUnit(Of Distributedload)) As Double Implements Contracts.ILatticeGrider.vRdsy
        Get
            Return _vRdsy.Value(unit)
        End Get
        Set(value As Double)
            If _vRdsy.Value(unit) <> value Then
                _vRdsy.Value(unit) = value
                ' vRdsy is only stored and serialised in this class; SetXMLValues falls back to 0.
                OnPropertyChanged("vRdsy")
            End If
        End Set
    End Property

    ''' <summary> Getter und Setter Eigenschaft IsCalculated. </summary>
    ''' <value>Vom Typ Boolean.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft IsCalculated.</returns>
    Public Property IsCalculated As Boolean Implements Contracts.ILatticeGrider.IsCalculated
        Get
            Return _IsCalculated
        End Get
        Set(ByVal value As Boolean)
            If _IsCalculated <> value Then
                _IsCalculated = value
                OnPropertyChanged("IsCalculated")
            End If
        End Set
    End Property

    ''' <summary> Getter und Setter Eigenschaft Height. </summary>
    ''' <value>Vom Typ Linear.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft Height.</returns>
    Public Property Height(ByVal unit As MeasurementUnit(Of Linear)) As Double Implements Contracts.ILatticeGrider.Height
        Get
            Return _Height.Value(unit)
        End Get
        Set(value As Double)
            ' In inclination mode the Height event fires before RefreshHeight replaces the value
            ' with a table key. Listeners reading Height inside that event see the value as
            ' entered, not the snapped one. In height mode the entered height is kept; for
            ' example, a KT height of 95 mm sets Alfa to 0 and the stored height stays 95 mm.
            If _Height.Value(unit) <> value Then
                _Height.Value(unit) = value
                OnPropertyChanged("Height")
                ' In inclination mode RefreshAlfa returns at once, and RefreshHeight ignores the
                ' entered height and picks the key nearest the current Alfa: with KT and Alfa 46°,
                ' entering 150 mm puts Height back to 90 mm. The snap writes the field directly,
                ' so no second Height event follows.
                RefreshAlfa()
                If _InputInclinationDiagonalBar = Contracts.EInputInclinationDiagonalBar.InputInclination Then
                    RefreshHeight()
                End If
            End If
        End Set
    End Property

    ''' <summary> Getter und Setter Eigenschaft InputInclinationDiagonalBar.</summary>
    ''' <value>Vom Typ EInputInclinationDiagonalBar.</value>
    ''' <returns>Der aktuelle Wert der Eigenschaft InputInclinationDiagonalBar.</returns>
    Public Property InputInclinationDiagonalBar As Contracts.EInputInclinationDiagonalBar Implements Contracts.ILatticeGrider.InputInclinationDiagonalBar
        Get
            Return _InputInclinationDiagonalBar
        End Get
        Set(ByVal value As Contracts.EInputInclinationDiagonalBar)
            If _InputInclinationDiagonalBar <> value Then
                _InputInclinationDiagonalBar = value
                OnPropertyChanged("InputInclinationDiagonalBar")
                ' Switching to height mode re-derives Alfa from the current Height; switching to
                ' inclination mode leaves both values as they are until Height is next set or the
                ' object is loaded.
                RefreshAlfa()
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary> Gibt als String formatiert alle Eigenschaften zurück. </summary>
    ''' <returns>String im Anzeigeformat.</returns>
    Public Function GetXMLValues() As String Implements IDataXMLValues.GetXMLValues
        ' Values are written in fixed units (mm, N_mm2, degrees), matching the units SetXMLValues
        ' reads them in. Both Alfa and Height are saved, although loading reads only the one the
        ' mode makes the input.
        Return String.Empty _
        & XML.ValueString("LatticeGriderType", _LatticeGriderType.ToString) _
        & XML.ValueString("Ds", _ds.Value(Linear.mm).ToString) _
        & XML.ValueString("B", _B.Value(Linear.mm).ToString) _
        & XML.ValueString("r", _r.Value(Linear.mm).ToString) _
        & XML.ValueString("fyk", _fyk.Value(Distributedload.N_mm2).ToString) _
        & XML.ValueString("vRdsy", _vRdsy.Value(Distributedload.N_mm2).ToString) _
        & XML.ValueString("Alfa", _alfa.Value(Degree.DEG).ToString) _
        & XML.ValueString("IsCalculated", _IsCalculated.ToString) _
        & XML.ValueString("InputInclinationDiagonalBar", _InputInclinationDiagonalBar.ToString) _
        & XML.ValueString("Height", _Height.Value(Linear.mm).ToString)

    End Function

    ''' <summary> Anhand eines XmlNodes werden alle sichbaren Eigenschaften gesetzt. </summary>
    ''' <param name="xmlNode">Ein XmlNode aus einer XmlInfo.xml.</param>
    Public Sub SetXMLValues(ByVal xmlNode As XmlNode) Implements IDataXMLValues.SetXMLValues
        ' A Nothing node leaves every value as it is. Fields are written directly, so loading
        ' raises no PropertyChanged except for Alfa via RefreshAlfa in height mode.
        If xmlNode IsNot Nothing Then
            _LatticeGriderType = XML.ParseEnum(Of Contracts.ELatticeGriderType)(xmlNode, "LatticeGriderType", "value", Contracts.ELatticeGriderType.KT)
            _ds.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Ds"), "value", 6)
            _B.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("B"), "value", 200)
            _r.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("r"), "value", 625)
            _fyk.Value(Distributedload.N_mm2) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("fyk"), "value", 420)
            _vRdsy.Value(Distributedload.N_mm2) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("vRdsy"), "value", 0)
            _IsCalculated = XML.GetAttributes(Of Boolean)(xmlNode.SelectSingleNode("IsCalculated"), "value", True)
            ' The mode is read before Height or Alfa because it decides which of the two is the
            ' input and which is derived.
            _InputInclinationDiagonalBar = XML.ParseEnum(Of Contracts.EInputInclinationDiagonalBar)(xmlNode, "InputInclinationDiagonalBar", "value", Contracts.EInputInclinationDiagonalBar.InputInclination)
            If _InputInclinationDiagonalBar = Contracts.EInputInclinationDiagonalBar.InputHeightBar Then
                ' A missing Height falls back to 200 mm, which RefreshAlfa turns into 68° for KT
                ' or 53° for KTS.
                _Height.Value(Linear.mm) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Height"), "value", 200)
                RefreshAlfa()
            Else
                ' A missing Alfa falls back to 45°, which RefreshHeight snaps to 90 mm for KT (46°
                ' is 1° away, 42° at 80 mm is 3°) and to 80 mm for KTS, the first of its 45°
                ' entries.
                _alfa.Value(Degree.DEG) = XML.GetAttributes(Of Double)(xmlNode.SelectSingleNode("Alfa"), "value", 45)
                RefreshHeight()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Does nothing in inclination mode, where Alfa is the input. The height is rounded to whole mm
    ''' with Math.Round's default round-to-even rule, so 89.5 and 90.5 both become 90, and must then
    ''' be a key: KT covers 60–400 and KTS 80–300 in steps of 10. Any other height, such as 95 mm or
    ''' KTS at 70 mm, sets Alfa to 0, and a type other than KT or KTS leaves Alfa unchanged. Alfa is
    ''' set through its property, so a change raises an event.
    ''' </summary>
    Private Sub RefreshAlfa()
        If _InputInclinationDiagonalBar <> Contracts.EInputInclinationDiagonalBar.InputInclination Then
            Dim _rHeight As Integer = CInt(System.Math.Round(Me.Height(Linear.mm), 0))
            Select Case _LatticeGriderType
                Case Contracts.ELatticeGriderType.KT
                    If InclinationDiagonalBar_KT.ContainsKey(_rHeight) = True Then
                        Me.Alfa(Degree.DEG) = InclinationDiagonalBar_KT(_rHeight)
                    Else
                        Me.Alfa(Degree.DEG) = 0
                    End If
                Case Contracts.ELatticeGriderType.KTS
                    If InclinationDiagonalBar_KTS.ContainsKey(_rHeight) = True Then
                        Me.Alfa(Degree.DEG) = InclinationDiagonalBar_KTS(_rHeight)
                    Else
                        Me.Alfa(Degree.DEG) = 0
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Orders the type's table by each angle's distance from Alfa and takes the first key, so for
    ''' KT and KTS Height always becomes a listed height. Order By is stable, so ties go to the
    ''' entry enumerated first: KT at 71° gives 230 mm rather than 240 mm when the table enumerates
    ''' as listed. Alfa 0 gives the smallest-angle key, 60 mm for KT. Other types leave Height
    ''' unchanged, and the write bypasses the Height setter, so no event is raised.
    ''' </summary>
    Private Sub RefreshHeight()
        Select Case _LatticeGriderType
            Case Contracts.ELatticeGriderType.KT
                _Height.Value(Linear.mm) = (From n In InclinationDiagonalBar_KT
                                            Order By System.Math.Abs(n.Value - Me.Alfa(Degree.DEG))
                                            Select n).First().Key
            Case Contracts.ELatticeGriderType.KTS
                _Height.Value(Linear.mm) = (From n In InclinationDiagonalBar_KTS
                                            Order By System.Math.Abs(n.Value - Me.Alfa(Degree.DEG))
                                            Select n).First().Key
        End Select

    End Sub

#End Region

End Class
