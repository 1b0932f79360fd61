' Defines four DesignCode variants, ETANOR, ETA, ETAA and ETASWE. They differ in ID, display
' label, country properties, national annex and the concrete and bar diameter lists they offer.
' They share the approval string, slab types, placings, element types, units and load-increase
' table. Each constructor calls the base constructor first and then clears and refills the
' inherited lists, so anything placed before a Clear is lost, and the order of Concrete.Add calls
' decides DefaultConcrete. GetLoadIncrease is the only computation, a fixed lookup from geometry
' case to a number. The ID strings of these classes appear among the names in the Option attribute
' of ETAOption.
Imports SellaVia
''' <summary>
''' ETANORDesignCode and ETADesignCode both carry EHDBDesignCodeID.ETAD in this attribute, while
''' ETAADesignCode and ETASWEDesignCode carry their own IDs.
''' </summary>
<HDBDesignCode(True, EHDBDesignCodeID.ETAD, True)>
Public Class ETANORDesignCode
  Inherits DesignCode

  ''' <summary>
  ''' ID is the short key of this variant; ToString supplies the longer display label.
  ''' </summary>
  Public Overrides ReadOnly Property ID As String
    Get
      Return "ETANOR"
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "FDB - ETA (NOR)"
  End Function

  Public Overrides ReadOnly Property ContryCode As Integer
    Get
      Return 47
    End Get
  End Property
  ''' <summary>
  ''' ContryID and NationalAnnex both return NOR in this variant.
  ''' </summary>
  Public Overrides ReadOnly Property ContryID As String
    Get
      Return "NOR"

    End Get
  End Property
  Public Overrides ReadOnly Property Approval As String
    Get
      Return "ETA-12/0454"
    End Get
  End Property

  ''' <summary>
  ''' Picks the second concrete in the list, not the first, and returns Nothing unless at least two
  ''' entries exist, so a list of one grade yields no default. With the list built in the
  ''' constructor below, index 1 is B25. Reordering the Concrete.Add calls changes the default.
  ''' </summary>
  Public Overrides ReadOnly Property DefaultConcrete As Concrete
    Get
      If Concrete.Count > 1 Then
        Return Concrete(1)
      End If
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property NationalAnnex As String
    Get
      Return "NOR"
    End Get
  End Property

  Sub New()
    MyBase.New()

    ' Clear drops whatever the list held after MyBase.New, so the list holds exactly these five
    ' grades, B20 to B45, in this order.
    Concrete.Clear()
    Concrete.Add(New Concrete("B20", 28800))
    Concrete.Add(New Concrete("B25", 32000))

    Concrete.Add(New Concrete("B30", 33600))
    Concrete.Add(New Concrete("B35", 35000))
    Concrete.Add(New Concrete("B45", 37500))


    ' Every variant in this file offers the same four slab types, the same two placings, the same
    ' two element types and the same units.
    SlabTypes.Clear()
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Slab)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabConsole)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Composite)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabDampProof)

    PlacingSituation.Clear()
    PlacingSituation.Add(EElementPlacing.UP)
    PlacingSituation.Add(EElementPlacing.DOWN)

    ' Ten diameters from 6 to 40 mm, each built as a Linear measurement in millimetres;
    ' ETASWEDesignCode offers the same set.
    STeelDiameter.Clear()
    STeelDiameter.Add(Measurement.Linear.Create(6, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(8, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(10, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(12, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(14, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(16, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(20, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(25, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(32, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(40, SellaVia.Measurement.Linear.mm))

    ' Cleared and then left empty, so this variant supplies no steel grades of its own.
    SteelGradList.Clear()


    ' Appended without a preceding Clear, so any values the base constructor put in this list stay
    ' ahead of 4.0.
    MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

    ElementTypes.Clear()

    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert)
    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Folie)

    ' Main dimensions use centimetres and slab dimensions use millimetres.
    Me.m_MainLinearUnit = Measurement.Linear.cm
    Me.m_SlabLinearUnit = Measurement.Linear.mm


  End Sub

  ''' <summary>
  ''' Returns a fixed value per geometry case: 1, 5, 10 and 101 give 15; 2, 3 and 6 give 40; 4 and 7
  ''' give 50; 8 gives 20; 9 gives 35. For example, geometryCase 6 returns 40. Any other number,
  ''' such as 0 or 11, throws NotImplementedException with the case in its message. A new case
  ''' therefore fails in each of the four classes until that class has a branch for it.
  ''' </summary>
  Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double
    Select Case geometryCase
      Case 1, 5, 10, 101
        Return 15
      Case 2, 3, 6
        Return 40
      Case 4, 7
        Return 50
      Case 8
        Return 20
      Case 9
        Return 35
      Case Else
        Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
    End Select

  End Function

End Class
<HDBDesignCode(True, EHDBDesignCodeID.ETAD, True)>
Public Class ETADesignCode
  Inherits DesignCode

  Public Overrides ReadOnly Property ID As String
    Get
      Return "ETA"
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "FDB - ETA"
  End Function

  ''' <summary>
  ''' Returns 0 here, while the other three variants return nonzero codes.
  ''' </summary>
  Public Overrides ReadOnly Property ContryCode As Integer
    Get
      Return 0
    End Get
  End Property
  Public Overrides ReadOnly Property ContryID As String
    Get
      Return "D"

    End Get
  End Property
  Public Overrides ReadOnly Property Approval As String
    Get
      Return "ETA-12/0454"
    End Get
  End Property

  ''' <summary>
  ''' With the list below, index 1 is C25/30; a list of only one entry yields Nothing rather than
  ''' that entry.
  ''' </summary>
  Public Overrides ReadOnly Property DefaultConcrete As Concrete
    Get
      If Concrete.Count > 1 Then
        Return Concrete(1)
      End If
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property NationalAnnex As String
    Get
      Return "EU"
    End Get
  End Property

  Sub New()
    MyBase.New()

    ' Nine grades from C20/25 to C50/60. ETAADesignCode and ETASWEDesignCode build an identical
    ' list, but nothing shares it between them, so each copy has to be edited separately.
    Concrete.Clear()
    Concrete.Add(New Concrete("C20/25", 28800))
    Concrete.Add(New Concrete("C25/30", 32000))

    Concrete.Add(New Concrete("C28/35", 32000))
    Concrete.Add(New Concrete("C30/37", 33600))
    Concrete.Add(New Concrete("C32/40", 33600))
    Concrete.Add(New Concrete("C35/45", 35000))
    Concrete.Add(New Concrete("C40/50", 36300))
    Concrete.Add(New Concrete("C45/55", 37500))
    Concrete.Add(New Concrete("C50/60", 38700))

    SlabTypes.Clear()
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Slab)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabConsole)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Composite)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabDampProof)

    PlacingSituation.Clear()
    PlacingSituation.Add(EElementPlacing.UP)
    PlacingSituation.Add(EElementPlacing.DOWN)

    ' Fourteen diameters, the widest set in this file: the ten of ETANORDesignCode plus 26, 28, 30
    ' and 36 mm.
    STeelDiameter.Clear()
    STeelDiameter.Add(Measurement.Linear.Create(6, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(8, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(10, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(12, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(14, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(16, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(20, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(25, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(26, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(28, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(30, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(32, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(36, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(40, SellaVia.Measurement.Linear.mm))

    ' Left empty, as in every variant here.
    SteelGradList.Clear()


    MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

    ElementTypes.Clear()

    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert)
    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Folie)

    Me.m_MainLinearUnit = Measurement.Linear.cm
    Me.m_SlabLinearUnit = Measurement.Linear.mm


  End Sub

  ''' <summary>
  ''' Same table as ETANORDesignCode.GetLoadIncrease; case 101 shares the result 15 with case 1.
  ''' </summary>
  Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double
    Select Case geometryCase
      Case 1, 5, 10, 101
        Return 15
      Case 2, 3, 6
        Return 40
      Case 4, 7
        Return 50
      Case 8
        Return 20
      Case 9
        Return 35
      Case Else
        Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
    End Select

  End Function

End Class
<HDBDesignCode(True, EHDBDesignCodeID.ETAA, True)>
Public Class ETAADesignCode
  Inherits DesignCode

  Public Overrides ReadOnly Property ID As String
    Get
      Return "ETAA"
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "FDB - ETA (A)"
  End Function

  Public Overrides ReadOnly Property ContryCode As Integer
    Get
      Return 43
    End Get
  End Property
  Public Overrides ReadOnly Property ContryID As String
    Get
      Return "A"
    End Get
  End Property


  Public Overrides ReadOnly Property Approval As String
    Get
      Return "ETA-12/0454"
    End Get
  End Property

  ''' <summary>
  ''' Returns C25/30 with the list built below.
  ''' </summary>
  Public Overrides ReadOnly Property DefaultConcrete As Concrete
    Get
      If Concrete.Count > 1 Then
        Return Concrete(1)
      End If
      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' NationalAnnex and ContryID both return A in this variant.
  ''' </summary>
  Public Overrides ReadOnly Property NationalAnnex As String
    Get
      Return "A"
    End Get
  End Property

  Sub New()
    MyBase.New()

    Concrete.Clear()
    Concrete.Add(New Concrete("C20/25", 28800))
    Concrete.Add(New Concrete("C25/30", 32000))

    Concrete.Add(New Concrete("C28/35", 32000))
    Concrete.Add(New Concrete("C30/37", 33600))
    Concrete.Add(New Concrete("C32/40", 33600))
    Concrete.Add(New Concrete("C35/45", 35000))
    Concrete.Add(New Concrete("C40/50", 36300))
    Concrete.Add(New Concrete("C45/55", 37500))
    Concrete.Add(New Concrete("C50/60", 38700))

    SlabTypes.Clear()
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Slab)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabConsole)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Composite)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabDampProof)

    PlacingSituation.Clear()
    PlacingSituation.Add(EElementPlacing.UP)
    PlacingSituation.Add(EElementPlacing.DOWN)

    ' Ten diameters from 8 to 40 mm. Compared with ETANORDesignCode, this list drops 6, 25 and 32
    ' mm and adds 26, 30 and 36 mm.
    STeelDiameter.Clear()

    STeelDiameter.Add(Measurement.Linear.Create(8, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(10, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(12, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(14, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(16, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(20, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(26, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(30, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(36, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(40, SellaVia.Measurement.Linear.mm))


    SteelGradList.Clear()


    MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

    ElementTypes.Clear()

    ' Only Undefiniert and Folie are offered as element types.
    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert)
    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Folie)


    Me.m_MainLinearUnit = Measurement.Linear.cm
    Me.m_SlabLinearUnit = Measurement.Linear.mm


  End Sub

  Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double
    Select Case geometryCase
      Case 1, 5, 10, 101
        Return 15
      Case 2, 3, 6
        Return 40
      Case 4, 7
        Return 50
      Case 8
        Return 20
      Case 9
        Return 35
      Case Else
        Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
    End Select

  End Function

End Class
<HDBDesignCode(True, EHDBDesignCodeID.ETASWE, True)>
Public Class ETASWEDesignCode
  Inherits DesignCode

  Public Overrides ReadOnly Property ID As String
    Get
      Return "ETASWE"
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return "FDB - ETA (SWE)"
  End Function

  Public Overrides ReadOnly Property ContryCode As Integer
    Get
      Return 46
    End Get
  End Property
  Public Overrides ReadOnly Property ContryID As String
    Get
      Return "SWE"
    End Get
  End Property


  Public Overrides ReadOnly Property Approval As String
    Get
      Return "ETA-12/0454"
    End Get
  End Property


  ''' <summary>
  ''' Returns C25/30 with the list built below.
  ''' </summary>
  Public Overrides ReadOnly Property DefaultConcrete As Concrete
    Get
      If Concrete.Count > 1 Then
        Return Concrete(1)
      End If
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property NationalAnnex As String
    Get
      Return "SWE"
    End Get
  End Property

  Sub New()
    MyBase.New()

    Concrete.Clear()
    Concrete.Add(New Concrete("C20/25", 28800))
    Concrete.Add(New Concrete("C25/30", 32000))

    Concrete.Add(New Concrete("C28/35", 32000))
    Concrete.Add(New Concrete("C30/37", 33600))
    Concrete.Add(New Concrete("C32/40", 33600))
    Concrete.Add(New Concrete("C35/45", 35000))
    Concrete.Add(New Concrete("C40/50", 36300))
    Concrete.Add(New Concrete("C45/55", 37500))
    Concrete.Add(New Concrete("C50/60", 38700))

    SlabTypes.Clear()
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Slab)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabConsole)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.Composite)
    SlabTypes.Add(Contracts.EnumDictionary.SlabTyp.SlabDampProof)

    PlacingSituation.Clear()
    PlacingSituation.Add(EElementPlacing.UP)
    PlacingSituation.Add(EElementPlacing.DOWN)

    ' The same ten diameters as ETANORDesignCode, from 6 to 40 mm.
    STeelDiameter.Clear()
    STeelDiameter.Add(Measurement.Linear.Create(6, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(8, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(10, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(12, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(14, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(16, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(20, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(25, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(32, SellaVia.Measurement.Linear.mm))
    STeelDiameter.Add(Measurement.Linear.Create(40, SellaVia.Measurement.Linear.mm))

    SteelGradList.Clear()


    ' Appended after whatever the base constructor left in the list, as in the other variants.
    MyBase.m_SlabLiveLoadDefaultValues.Add(4.0)

    ElementTypes.Clear()

    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Undefiniert)
    ElementTypes.Add(ProFi.Contracts.EnumDictionary.HDBArt.Folie)

    Me.m_MainLinearUnit = Measurement.Linear.cm
    Me.m_SlabLinearUnit = Measurement.Linear.mm


  End Sub

  ''' <summary>
  ''' Identical table to the other three variants; for example, geometryCase 4 returns 50 here as
  ''' well.
  ''' </summary>
  Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double
    Select Case geometryCase
      Case 1, 5, 10, 101
        Return 15
      Case 2, 3, 6
        Return 40
      Case 4, 7
        Return 50
      Case 8
        Return 20
      Case 9
        Return 35
      Case Else
        Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
    End Select

  End Function
End Class
