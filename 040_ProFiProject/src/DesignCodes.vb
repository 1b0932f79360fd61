' Defines six DesignCode subclasses. Each one fixes an identifier, a display string and two
' country values, and its constructor fills the option lists that the base class exposes. Every
' constructor calls the base constructor first, then clears each base list it touches and refills
' it, so those lists hold only the entries given here. The variants differ in concrete entries,
' allowed slab types, offered diameters, default slab live loads and length units. They also
' differ in the numbers that GetLoadIncrease returns for a geometry case. Callers pick a variant,
' read those lists and call GetLoadIncrease with one of the case numbers that variant handles.
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Measurement

''' <summary>
''' Variant with attribute values True, 14, False. Every list and unit it sets matches
''' EC2DEDesignCode. Apart from the identifier strings and the country values, the only difference
''' is GetLoadIncrease, which returns 15 for cases 1 and 5 where EC2DEDesignCode returns 10.
''' </summary>
<HDBDesignCode(True, 14, False)>
Public Class EC2FRADesignCode
    Inherits DesignCode
    ''' <summary>
    ''' Key string for this variant. All six classes here return different keys, so this value, not
    ''' the country values, tells the variants apart.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "EC2FRA"
        End Get
    End Property

    ''' <summary>
    ''' Display text is kept separate from ID, so the shown name can differ from the key; here "HDB
    ''' - CSTB" versus "EC2FRA".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "HDB - CSTB"
    End Function
    ''' <summary>
    ''' Fixed integer. It is not unique across these classes, since three of them return 49, so it
    ''' cannot serve as a key on its own.
    ''' </summary>
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 33
        End Get
    End Property
    ''' <summary>
    ''' One-letter country value. "D" is shared by three classes in this document, just as 49 is
    ''' shared for ContryCode.
    ''' </summary>
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "F"
        End Get
    End Property

    ''' <summary>
    ''' The base constructor must run first so the base lists exist before they are cleared and
    ''' refilled below. Clearing without refilling leaves a list empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Clearing drops whatever the base constructor put in. Seven grades follow in ascending
        ' order, and their second constructor arguments never decrease (28800 up to 38700).
        MyBase.Concrete.Clear()
        MyBase.Concrete.Add(New Concrete("C20/25", 28800))
        MyBase.Concrete.Add(New Concrete("C25/30", 32000))
        MyBase.Concrete.Add(New Concrete("C30/37", 33600))
        MyBase.Concrete.Add(New Concrete("C35/45", 35000))
        MyBase.Concrete.Add(New Concrete("C40/50", 36300))
        MyBase.Concrete.Add(New Concrete("C45/55", 37500))
        MyBase.Concrete.Add(New Concrete("C50/60", 38700))
        ' Three slab kinds, including SlabConsole, which SWEDesignCode, BELDesignCode and
        ' DIN10451DesignCode do not offer.
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.SlabConsole)
        MyBase.SlabTypes.Add(SlabTyp.Composite)
        ' Both placing values are offered. Every class in this document adds UP then DOWN in that
        ' order.
        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)
        ' Ten diameters from 6 to 28 mm, each created in millimetres regardless of the main length
        ' unit chosen at the end of the constructor.
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))
        ' Cleared and nothing is added, so this variant ends construction with an empty steel
        ' grade list. Every class here does the same.
        MyBase.SteelGradList.Clear()

        ' A single default value of 4.0 is added. SWEDesignCode is the only variant that adds two.
        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)
        ' Three element kinds, the same three in the same order for every class in this document.
        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)
        ' Main lengths use centimetres while slab lengths use millimetres. SWEDesignCode is the
        ' only variant using millimetres for both.
        MyBase.m_MainLinearUnit = Linear.cm
        MyBase.m_SlabLinearUnit = Linear.mm
    End Sub
    ''' <summary>
    ''' Maps a geometry case number to a fixed value through grouped cases. For example, 3 and 6
    ''' both return 40, and 9 returns 35. A number outside the listed ones, such as 10, throws
    ''' NotImplementedException with the text "GetLoadIncrease - GeometryCase 10", so callers must
    ''' pass only listed cases.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5 : Return 15 ' Single position
            Case 2, 3, 6 : Return 40 ' Adjacent positions
            Case 4, 7 : Return 50 ' Apart positions
            Case 8 : Return 20 ' Support
            Case 9 : Return 35 ' Mittelauflager
            ' Case 101 is handled and yields zero. The two DIN variants do not list 101 and throw
            ' for it.
            Case 101 : Return 0
            Case Else
                Throw New NotImplementedException($"GetLoadIncrease - GeometryCase {geometryCase}")
        End Select
    End Function

End Class

''' <summary>
''' Variant with attribute values True, 14 replaced by 15, and False. Its constructor is identical
''' to EC2FRADesignCode, so only the identifier strings, the country values and the cases 1 and 5
''' figure tell them apart.
''' </summary>
<HDBDesignCode(True, 15, False)>
Public Class EC2DEDesignCode
    Inherits DesignCode
    Public Overrides ReadOnly Property ID As String
        Get
            Return "EC2D"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - EC2 D/Hegger"
    End Function
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 49
        End Get
    End Property
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "D"
        End Get
    End Property

    ''' <summary>
    ''' Same construction order as EC2FRADesignCode: base constructor, then clear and refill each
    ''' list, then set the two length units.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.Concrete.Clear()
        MyBase.Concrete.Add(New Concrete("C20/25", 28800))
        MyBase.Concrete.Add(New Concrete("C25/30", 32000))
        MyBase.Concrete.Add(New Concrete("C30/37", 33600))
        MyBase.Concrete.Add(New Concrete("C35/45", 35000))
        MyBase.Concrete.Add(New Concrete("C40/50", 36300))
        MyBase.Concrete.Add(New Concrete("C45/55", 37500))
        MyBase.Concrete.Add(New Concrete("C50/60", 38700))
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.SlabConsole)
        MyBase.SlabTypes.Add(SlabTyp.Composite)
        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))
        MyBase.SteelGradList.Clear()

        ' One default live load value, 4.0, the same as every variant except SWEDesignCode.
        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)
        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)
        MyBase.m_MainLinearUnit = Linear.cm
        MyBase.m_SlabLinearUnit = Linear.mm
    End Sub

    ''' <summary>
    ''' Same grouping as EC2FRADesignCode, including the zero result for 101. Only cases 1 and 5
    ''' differ: 10 here against 15 there, 5 in both DIN variants and 15 in BELDesignCode.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5 : Return 10 ' Single position
            Case 2, 3, 6 : Return 40 ' Adjacent positions
            Case 4, 7 : Return 50 ' Apart positions
            Case 8 : Return 20 ' Support
            Case 9 : Return 35 ' Mittelauflager
            Case 101 : Return 0
            Case Else
                Throw New NotImplementedException($"GetLoadIncrease - GeometryCase {geometryCase}")
        End Select
    End Function

End Class

''' <summary>
''' The variant that departs most from the others. It has eight concrete grades, no SlabConsole,
''' millimetres for both length units, an explicit distributed load unit, two live load defaults and
''' a GetLoadIncrease that ignores its argument.
''' </summary>
<HDBDesignCode(True, 12, False)>
Public Class SWEDesignCode
    Inherits DesignCode
    Public Overrides ReadOnly Property ID As String
        Get
            Return "SWE"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - SE"
    End Function
    ''' <summary>
    ''' Returns 46, which no other class here uses.
    ''' </summary>
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 46
        End Get
    End Property
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "S"
        End Get
    End Property
    ''' <summary>
    ''' Lists are rebuilt in a different order from the EC2 variants (steel grades and placing come
    ''' after diameters). Each statement touches its own base member, and each list is cleared
    ''' before it is filled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.Concrete.Clear()
        ' Eight grades, adding C28/35 and C32/40 between the usual ones. Pairs share a second
        ' argument: C25/30 and C28/35 both get 32000, and C30/37 and C32/40 both get 33600, so
        ' that value does not distinguish them.
        MyBase.Concrete.Add(New Concrete("C25/30", 32000))
        MyBase.Concrete.Add(New Concrete("C28/35", 32000))
        MyBase.Concrete.Add(New Concrete("C30/37", 33600))
        MyBase.Concrete.Add(New Concrete("C32/40", 33600))
        MyBase.Concrete.Add(New Concrete("C35/45", 35000))
        MyBase.Concrete.Add(New Concrete("C40/50", 36300))
        MyBase.Concrete.Add(New Concrete("C45/55", 37500))
        MyBase.Concrete.Add(New Concrete("C50/60", 38700))
        ' Only Slab and Composite are offered; SlabConsole is absent.
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.Composite)
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))
        MyBase.SteelGradList.Clear()

        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)
        ' Both the main and the slab unit are millimetres, unlike every other variant, which uses
        ' centimetres for the main unit.
        MyBase.m_MainLinearUnit = Linear.mm
        MyBase.m_SlabLinearUnit = Linear.mm
        ' The only class here that assigns MaterialDistributedLoadUnit. The others keep whatever
        ' value the base class gives it.
        MyBase.MaterialDistributedLoadUnit = Distributedload.MPa
        ' Two defaults, added in this order, so 2.0 comes before 4.0 in the list.
        MyBase.m_SlabLiveLoadDefaultValues.Add(2.0)
        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)
        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)
    End Sub
    ''' <summary>
    ''' Returns 0.0 for any geometry case and never throws. Here, unlike in every other variant, an
    ''' unlisted case such as 10 gives zero instead of an exception.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Return 0.0
    End Function

End Class

''' <summary>
''' Variant with attribute values True, 13, False. It uses six concrete grades starting at C25/30,
''' offers only Slab and Composite, and uses a GetLoadIncrease with fewer groups than the EC2
''' variants.
''' </summary>
<HDBDesignCode(True, 13, False)>
Public Class BELDesignCode
    Inherits DesignCode
    Public Overrides ReadOnly Property ID As String
        Get
            Return "BEL"
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return "HDB - BEL"
    End Function
    ''' <summary>
    ''' Returns 32, used by no other class here.
    ''' </summary>
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 32
        End Get
    End Property
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "B"
        End Get
    End Property

    ''' <summary>
    ''' Same base-first, clear-then-refill order as the other constructors. Blank lines only
    ''' separate the list groups.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.Concrete.Clear()
        ' Six grades. C20/25 is left out, so the list starts at C25/30 with 32000, matching the
        ' EC2 second arguments grade for grade.
        MyBase.Concrete.Add(New Concrete("C25/30", 32000))
        MyBase.Concrete.Add(New Concrete("C30/37", 33600))
        MyBase.Concrete.Add(New Concrete("C35/45", 35000))
        MyBase.Concrete.Add(New Concrete("C40/50", 36300))
        MyBase.Concrete.Add(New Concrete("C45/55", 37500))
        MyBase.Concrete.Add(New Concrete("C50/60", 38700))

        ' Two slab kinds only; SlabConsole is not offered.
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.Composite)
        MyBase.SteelGradList.Clear()

        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)
        ' The full ten diameters from 6 to 28 mm, including 18 mm, which the DIN variants omit.
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))

        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)

        MyBase.m_MainLinearUnit = Linear.cm
        MyBase.m_SlabLinearUnit = Linear.mm
    End Sub
    ''' <summary>
    ''' Cases 8 and 9 join the 40 group. For example, 9 returns 40 here where the EC2 variants
    ''' return 35. Case 101 is not listed, so it throws, as does any other unlisted number.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5 : Return 15 ' Single position
            Case 2, 3, 6, 8, 9 : Return 40 ' Adjacent positions
            Case 4, 7 : Return 50 ' Apart positions
            Case Else
                Throw New NotImplementedException($"GetLoadIncrease - GeometryCase {geometryCase}")
        End Select
    End Function

End Class

''' <summary>
''' Variant with attribute values True, 2, False. It is the only class here that overrides Approval.
''' Apart from that, SlabConsole and the identifier strings, its lists and its GetLoadIncrease match
''' DIN10451DesignCode.
''' </summary>
<HDBDesignCode(True, 2, False)>
Public Class DIN10451HDBDesignCode
    Inherits DesignCode

    ''' <summary>
    ''' This key contains spaces and a plus sign, unlike the short keys of the EC2, SWE and BEL
    ''' variants.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "HDB + DIN 1045-1"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - Zul.DIN 1045-1"
    End Function
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 49
        End Get
    End Property
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "D"
        End Get
    End Property
    ''' <summary>
    ''' The text comes from the resource file, so it can change without touching this class.
    ''' </summary>
    Public Overrides ReadOnly Property Approval As String
        Get
            Return My.Resources.DesignCodeRessource.DINHDBApproval
        End Get
    End Property

    ''' <summary>
    ''' The constructor follows the shared pattern: base constructor first, then each list cleared
    ''' and refilled, then units set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.Concrete.Clear()
        ' Same grade names as the EC2 variants but lower second arguments from C25/30 upward; for
        ' example, C30/37 gets 31900 here against 33600 there. Only C20/25 keeps 28800.
        ' DIN10451DesignCode uses this same table.
        MyBase.Concrete.Add(New Concrete("C20/25", 28800))
        MyBase.Concrete.Add(New Concrete("C25/30", 30500))
        MyBase.Concrete.Add(New Concrete("C30/37", 31900))
        MyBase.Concrete.Add(New Concrete("C35/45", 33300))
        MyBase.Concrete.Add(New Concrete("C40/50", 34500))
        MyBase.Concrete.Add(New Concrete("C45/55", 35700))
        MyBase.Concrete.Add(New Concrete("C50/60", 36800))

        ' Three slab kinds, including SlabConsole. This is the one point where the list differs
        ' from DIN10451DesignCode.
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.SlabConsole)
        MyBase.SlabTypes.Add(SlabTyp.Composite)

        ' Nine diameters. 18 mm is absent, so the list jumps from 16 to 20 mm.
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))
        MyBase.SteelGradList.Clear()

        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)

        ' One default live load value of 4.0.
        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)


        ' Centimetres for main lengths and millimetres for slabs, as in the EC2 and BEL variants.
        MyBase.m_MainLinearUnit = Linear.cm
        MyBase.m_SlabLinearUnit = Linear.mm
    End Sub

    ''' <summary>
    ''' Gets the load increase in accordance with undependent parameters like design code type, master / slave beam or geometry case.
    ''' </summary>
    ''' <param name="geometryCase">The geometry case.</param>
    ''' <returns>
    ''' The required load increase is returned.
    ''' </returns>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        ' Cases 1 and 5 give 5, the lowest single-position figure of any variant here. Case 101 is
        ' not listed and throws, unlike in the two EC2 variants.
        Select Case geometryCase
            Case 1, 5 : Return 5 ' Single position
            Case 2, 3, 6 : Return 40 ' Adjacent positions
            Case 4, 7 : Return 50 ' Apart positions
            Case 8 : Return 20 ' Support
            Case 9 : Return 35 ' Mittelauflager
            Case Else
                Throw New NotImplementedException($"GetLoadIncrease - GeometryCase {geometryCase}")
        End Select
    End Function
End Class

''' <summary>
''' Variant with attribute values True, 3, False. Its concrete table, diameters, units and
''' GetLoadIncrease match DIN10451HDBDesignCode. It offers no SlabConsole and does not override
''' Approval, so Approval comes from the base class.
''' </summary>
<HDBDesignCode(True, 3, False)>
Public Class DIN10451DesignCode
    Inherits DesignCode


    ''' <summary>
    ''' The key and the display text are the same string here, while the other variants return
    ''' different strings for ID and ToString.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String
        Get
            Return "DIN 1045-1"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "DIN 1045-1"
    End Function
    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 49
        End Get
    End Property
    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "D"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Same lower second arguments as DIN10451HDBDesignCode, for example 36800 for C50/60
        ' against 38700 in the EC2 variants.
        MyBase.Concrete.Clear()
        MyBase.Concrete.Add(New Concrete("C20/25", 28800))
        MyBase.Concrete.Add(New Concrete("C25/30", 30500))
        MyBase.Concrete.Add(New Concrete("C30/37", 31900))
        MyBase.Concrete.Add(New Concrete("C35/45", 33300))
        MyBase.Concrete.Add(New Concrete("C40/50", 34500))
        MyBase.Concrete.Add(New Concrete("C45/55", 35700))
        MyBase.Concrete.Add(New Concrete("C50/60", 36800))

        ' Two slab kinds only; this is the list that sets it apart from DIN10451HDBDesignCode.
        MyBase.SlabTypes.Clear()
        MyBase.SlabTypes.Add(SlabTyp.Slab)
        MyBase.SlabTypes.Add(SlabTyp.Composite)
        MyBase.PlacingSituation.Clear()
        MyBase.PlacingSituation.Add(EElementPlacing.UP)
        MyBase.PlacingSituation.Add(EElementPlacing.DOWN)
        ' Nine diameters without 18 mm, the same as DIN10451HDBDesignCode.
        MyBase.STeelDiameter.Clear()
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25, Linear.mm))
        MyBase.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28, Linear.mm))
        MyBase.SteelGradList.Clear()

        MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

        MyBase.ElementTypes.Clear()
        MyBase.ElementTypes.Add(HDBArt.BALKEN)
        MyBase.ElementTypes.Add(HDBArt.VOLLELEMENT)
        MyBase.ElementTypes.Add(HDBArt.STEGELEMENT)


        ' Centimetres for main lengths and millimetres for slab lengths.
        MyBase.m_MainLinearUnit = Linear.cm
        MyBase.m_SlabLinearUnit = Linear.mm
    End Sub

    ''' <summary>
    ''' The same mapping as DIN10451HDBDesignCode. For example, 7 returns 50 and 8 returns 20, while
    ''' 101 or any other unlisted number throws NotImplementedException naming that number.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5 : Return 5 ' Single position
            Case 2, 3, 6 : Return 40 ' Adjacent positions
            Case 4, 7 : Return 50 ' Apart positions
            Case 8 : Return 20 ' Support
            Case 9 : Return 35 ' Mittelauflager
            Case Else
                Throw New NotImplementedException($"GetLoadIncrease - GeometryCase {geometryCase}")
        End Select
    End Function
End Class
