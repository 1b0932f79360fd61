' Defines the ÖNorm97 design-code variant, with ID "ÖNorm97", ContryID "A" and an Approval text
' taken from the AApproval resource. Its constructor replaces the inherited lists with seven
' concrete grades, two slab types, two placing situations, ten bar diameters from 6 to 28 mm, an
' empty steel grade list and three element types. It then selects centimetre main units and
' millimetre slab units. GetLoadIncrease maps geometry cases 1 to 9 to 15.0, 40.0 or 50.0.
Imports SellaVia.CodeGeneration
Imports ProFi.Contracts
Imports SellaVia.Measurement
<HDBDesignCodeAttribute(True, 10, False)>
Public Class ÖNorm97DesignCode
    Inherits DesignCode

#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "ÖNorm97"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - ÖNORM/Hegger"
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
            Return My.Resources.DesignCodeRessource.AApproval
        End Get
    End Property

#End Region

    Public Sub New()
        MyBase.New

        ' Clearing first leaves exactly these seven grades, ordered by their second value from
        ' 30500 to 36800.
        Concrete.Clear()
        Concrete.Add(New Concrete("C25/30", 30500))
        Concrete.Add(New Concrete("C30/37", 31900))
        Concrete.Add(New Concrete("B40", 32500))
        Concrete.Add(New Concrete("C35/45", 33300))
        Concrete.Add(New Concrete("C40/50", 34500))
        Concrete.Add(New Concrete("C45/55", 35700))
        Concrete.Add(New Concrete("C50/60", 36800))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        ' Ten diameters are set after clearing, each created through Linear.Create in millimetres.
        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(25, Linear.mm))
        STeelDiameter.Add(Linear.Create(28, Linear.mm))

        SteelGradList.Clear()

        m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(EnumDictionary.HDBArt.VOLLELEMENT)
        ElementTypes.Add(EnumDictionary.HDBArt.BALKEN)
        ElementTypes.Add(EnumDictionary.HDBArt.STEGELEMENT)

        m_MainLinearUnit = Linear.cm
        m_SlabLinearUnit = Linear.mm

    End Sub

    ''' <summary>
    ''' Case 8 returns 50.0 and case 9 returns 40.0. An input of 0, or any value above 9, throws
    ''' NotImplementedException naming the case.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5
                Return 15.0
            Case 2, 3, 6, 9
                Return 40.0
            Case 4, 7, 8
                Return 50.0
            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select
    End Function


End Class
