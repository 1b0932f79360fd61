' Holds the calculation options tied by its attribute to SIA 262: the inner-perimeter method, four
' lengths LA to LD and a column type, with the same storage and transfer scheme as
' SIA2622013CalcOption. It has no moment-comparison object. Its third inner option is
' LoadIncreaseWithFixEndMoments. Base-class data is always handled first in the dictionary and XML
' methods, and these fields are added after it.
Imports System.ComponentModel
Imports System.Xml
Imports SellaVia.Measurement
Imports SellaVia.XML
Imports ProFi.Contracts.EnumDictionary

<Serializable()> _
<HDBCalcOption(0, "All", "SIA 262, SIA 262 03")>
Public Class SIA262CalcOption
	Inherits InnerOuterPerimeterOptionsBase(Of SIA262CalcOption.InnerPerimeterOptions, SIA262CalcOption.OuterPerimeterOptions)
	Implements ISIA262WithSpreadCalculation
	''' <summary>
	''' These are implicitly 0, 1 and 2. Value 2 is LoadIncreaseWithFixEndMoments here, so a stored
	''' number maps to a different option than in SIA2622013CalcOption.
	''' </summary>
	Public Enum InnerPerimeterOptions
		InputLoadReductionFactor
		LoadIncreaseWithSpread
		LoadIncreaseWithFixEndMoments
	End Enum
	Public Enum OuterPerimeterOptions
		None = 0
	End Enum
	''' <summary>
	''' Every length starts at 0 and is read or written in whatever unit the caller passes to LA to
	''' LD.
	''' </summary>
	Private m_LA As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0)
	Private m_LB As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0)
	Private m_LC As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0)
	Private m_LD As Linear = MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(0)
	Private m_ColumnType As ColumnTypeKeSIA = 0
	''' <summary>
	''' Every enum member is put in the allowed lists, so all three inner methods are selectable,
	''' with InputLoadReductionFactor as the start and default.
	''' </summary>
	Public Sub New()
		m_innerOptions = InnerPerimeterOptions.InputLoadReductionFactor
		m_outerOptions = OuterPerimeterOptions.None

		m_innerOptionsDefaultValue = InnerPerimeterOptions.InputLoadReductionFactor
		m_outerOptionsDefaultValue = OuterPerimeterOptions.None

		m_allowInnerPerimeterOptions = New List(Of InnerPerimeterOptions)
		m_allowOuterPerimeterOptions = New List(Of OuterPerimeterOptions)
		For Each [option] In [Enum].GetValues(GetType(InnerPerimeterOptions))
			m_allowInnerPerimeterOptions.Add([option])
		Next
		For Each [option] In [Enum].GetValues(GetType(OuterPerimeterOptions))
			m_allowOuterPerimeterOptions.Add([option])
		Next
	End Sub

	<Category("Transverse reinforcement")> _
	Public Property LA(unit As MeasurementUnit(Of Linear)) As Double
		Get
			Return m_LA.Value(unit)
		End Get
		Set(ByVal value As Double)
			' Exact Double comparison in the given unit: a value that rounds differently after
			' unit conversion still counts as a change and notifies.
			If m_LA.Value(unit) <> value Then
				m_LA.Value(unit) = value
				OnPropertyChanged("LA")
			End If
		End Set
	End Property
	<Category("Transverse reinforcement")> _
	Public Property LB(unit As MeasurementUnit(Of Linear)) As Double Implements ISIA262WithSpreadCalculation.LB
		Get
			Return m_LB.Value(unit)
		End Get
		Set(ByVal value As Double)
			If m_LB.Value(unit) <> value Then
				m_LB.Value(unit) = value
				OnPropertyChanged("LB")
			End If
		End Set
	End Property

	<Category("Transverse reinforcement")> _
	Public Property LC(unit As MeasurementUnit(Of Linear)) As Double Implements ISIA262WithSpreadCalculation.LC
		Get
			Return m_LC.Value(unit)
		End Get
		Set(ByVal value As Double)
			If m_LC.Value(unit) <> value Then
				m_LC.Value(unit) = value
				OnPropertyChanged("LC")
			End If
		End Set
	End Property

	<Category("Transverse reinforcement")> _
	Public Property LD(unit As MeasurementUnit(Of Linear)) As Double Implements ISIA262WithSpreadCalculation.LD
		Get
			Return m_LD.Value(unit)
		End Get
		Set(ByVal value As Double)
			If m_LD.Value(unit) <> value Then
				m_LD.Value(unit) = value
				OnPropertyChanged("LD")
			End If
		End Set
	End Property
	<Category("Transverse reinforcement")> _
	Public Property ColumnType As ColumnTypeKeSIA
		Get
			Return m_ColumnType
		End Get
		Set(value As ColumnTypeKeSIA)
			If m_ColumnType <> value Then
				m_ColumnType = value
				OnPropertyChanged("ColumnType")
			End If
		End Set
	End Property

	''' <summary>
	''' Removing before adding avoids the exception IDictionary.Add throws on a duplicate key when
	''' the dictionary already holds entries from an earlier call.
	''' </summary>
	Public Overloads Overrides Sub getValues(ByRef dictionary As System.Collections.IDictionary)
		MyBase.getValues(dictionary)
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LA") Then
			dictionary.Remove(GetType(SIA262CalcOption).ToString & ".LA")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LB") Then
			dictionary.Remove(GetType(SIA262CalcOption).ToString & ".LB")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LC") Then
			dictionary.Remove(GetType(SIA262CalcOption).ToString & ".LC")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LD") Then
			dictionary.Remove(GetType(SIA262CalcOption).ToString & ".LD")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".ColumnType") Then
			dictionary.Remove(GetType(SIA262CalcOption).ToString & ".ColumnType")
		End If
		' Keys take the form '<full type name>.LA' and so on, which keeps them from colliding with
		' SIA2622013CalcOption entries.
		dictionary.Add(GetType(SIA262CalcOption).ToString & ".LA", m_LA)
		dictionary.Add(GetType(SIA262CalcOption).ToString & ".LB", m_LB)
		dictionary.Add(GetType(SIA262CalcOption).ToString & ".LC", m_LC)
		dictionary.Add(GetType(SIA262CalcOption).ToString & ".LD", m_LD)
		dictionary.Add(GetType(SIA262CalcOption).ToString & ".ColumnType", m_ColumnType)
	End Sub
	''' <summary>
	''' Only keys that are present overwrite fields; assignment bypasses the property setters, so no
	''' notifications are raised.
	''' </summary>
	Public Overloads Overrides Sub setValues(ByVal dictionary As System.Collections.IDictionary)
		MyBase.setValues(dictionary)
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LA") Then
			m_LA = dictionary.Item(GetType(SIA262CalcOption).ToString & ".LA")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LB") Then
			m_LB = dictionary.Item(GetType(SIA262CalcOption).ToString & ".LB")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LC") Then
			m_LC = dictionary.Item(GetType(SIA262CalcOption).ToString & ".LC")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".LD") Then
			m_LD = dictionary.Item(GetType(SIA262CalcOption).ToString & ".LD")
		End If
		If dictionary.Contains(GetType(SIA262CalcOption).ToString & ".ColumnType") Then
			m_ColumnType = dictionary.Item(GetType(SIA262CalcOption).ToString & ".ColumnType")
		End If
	End Sub

	' XML
	Public Overloads Overrides Function GetXMLValues() As String
		' Lengths are written in millimetres with at most one decimal, e.g. 0.04 mm becomes '0'.
		' ColumnType is written by its enum name.
		Return MyBase.GetXMLValues & _
			   ValueString("LA", m_LA.Value(Linear.mm).ToString("0.#")) & _
			   ValueString("LB", m_LB.Value(Linear.mm).ToString("0.#")) & _
			   ValueString("LC", m_LC.Value(Linear.mm).ToString("0.#")) & _
			   ValueString("LD", m_LD.Value(Linear.mm).ToString("0.#")) & _
			   ValueString("ColumnType", m_ColumnType.ToString)
	End Function
	Public Overloads Overrides Sub SetXMLValues(ByVal xmlNode As XmlNode)
		MyBase.SetXMLValues(xmlNode)
		' Each length is set in millimetres on the existing object, and 0 is the fallback passed
		' for a missing LA to LD node.
		m_LA.Value(Linear.mm) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("LA"), "value", 0)
		m_LB.Value(Linear.mm) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("LB"), "value", 0)
		m_LC.Value(Linear.mm) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("LC"), "value", 0)
		m_LD.Value(Linear.mm) = GetAttributes(Of Double)(xmlNode.SelectSingleNode("LD"), "value", 0)
		' The column type is parsed from the 'value' attribute of the ColumnType node, with 0
		' passed as the fallback.
		m_ColumnType = ParseEnum(Of ColumnTypeKeSIA)(xmlNode, "ColumnType", "value", 0)
	End Sub

End Class
