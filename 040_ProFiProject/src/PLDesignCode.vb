' Defines the PL design-code variant on DesignCode. Its constructor fills the inherited option
' lists, and its properties answer fixed identifiers and an approval resource text. Of the
' variants in this set, it is the only one that fills SteelGradList, and its element type list
' leaves out VOLLELEMENT. GetLoadIncrease maps geometry cases 1 to 9 to 5.0, 40.0 or 50.0, and
' throws for any other case.
Imports SellaVia.CodeGeneration
Imports ProFi.Contracts
Imports SellaVia.Measurement

<HDBDesignCodeAttribute(True, 3, False)>
Public Class PLDesignCode
    Inherits DesignCode

#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "PL"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - PL"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 48
        End Get
    End Property


    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "PL"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            Return My.Resources.DesignCodeRessource.ATApproval
        End Get
    End Property

#End Region

    Public Sub New()
        MyBase.New

        ' These six grades replace any base entries. The second value goes up from 29000 for B25
        ' to 36000 for B55, and the B37 entry sits between B30 and B45.
        Concrete.Clear()
        Concrete.Add(New Concrete("B25", 29000))
        Concrete.Add(New Concrete("B30", 30500))
        Concrete.Add(New Concrete("B37", 32000))
        Concrete.Add(New Concrete("B45", 33500))
        Concrete.Add(New Concrete("B50", 35000))
        Concrete.Add(New Concrete("B55", 36000))
        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)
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
        ' After clearing, two steel grades, III then IIIV, become the only selectable entries, in
        ' that order.
        SteelGradList.Clear()
        SteelGradList.Add(ESteelGrad.III)
        SteelGradList.Add(ESteelGrad.IIIV)

        ' Two live-load defaults, 5.0 then 3.5, are appended to whatever the list already holds.
        m_SlabLiveLoadDefaultValues.Add(5.0)
        m_SlabLiveLoadDefaultValues.Add(3.5)

        ' Calleto_Plus is not offered here. Every other code except SIA 162 offers it.
        ElementTypes.Clear()
        ElementTypes.Add(EnumDictionary.HDBArt.BALKEN)
        ElementTypes.Add(EnumDictionary.HDBArt.STEGELEMENT)

        m_MainLinearUnit = SellaVia.Measurement.Linear.cm
        m_SlabLinearUnit = SellaVia.Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' Case 9, for example, falls in the second branch and returns 40.0. Numbers outside 1 to 9
    ''' throw NotImplementedException.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5
                Return 5.0
            Case 2, 3, 6, 8, 9
                Return 40.0
            Case 4, 7
                Return 50.0
            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select
    End Function


End Class
