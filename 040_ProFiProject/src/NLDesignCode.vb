' Defines the NL design-code variant. The constructor swaps the base lists for five concrete
' grades, two slab types, two placing situations, ten bar diameters from 6 to 28 mm, an empty
' steel grade list, two live-load defaults and three element types. It then sets centimetre main
' units and millimetre slab units. The read-only properties return fixed identifiers, and
' GetLoadIncrease gives geometry cases 8 and 9 their own values.
Imports SellaVia.CodeGeneration
Imports ProFi.Contracts
Imports SellaVia.Measurement

<HDBDesignCodeAttribute(False, 2, False)>
Public Class NLDesignCode
    Inherits DesignCode

#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "NL"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - NL"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 31
        End Get
    End Property


    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "NL"
        End Get
    End Property
#End Region

    Public Sub New()
        MyBase.New

        ' Clearing first keeps only these five grades. Their second argument climbs in even steps
        ' of 2500, from 28500 for B25 to 38500 for B65.
        Concrete.Clear()
        Concrete.Add(New Concrete("B25", 28500))
        Concrete.Add(New Concrete("B35", 31000))
        Concrete.Add(New Concrete("B45", 33500))
        Concrete.Add(New Concrete("B55", 36000))
        Concrete.Add(New Concrete("B65", 38500))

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

        SteelGradList.Clear()

        ' Two defaults are appended in the order 3.0 then 2.5, without clearing any the base
        ' constructor may have added.
        m_SlabLiveLoadDefaultValues.Add(3.0)
        m_SlabLiveLoadDefaultValues.Add(2.5)

        ElementTypes.Clear()
        ElementTypes.Add(EnumDictionary.HDBArt.VOLLELEMENT)
        ElementTypes.Add(EnumDictionary.HDBArt.BALKEN)
        ElementTypes.Add(EnumDictionary.HDBArt.STEGELEMENT)

        m_MainLinearUnit = SellaVia.Measurement.Linear.cm
        m_SlabLinearUnit = SellaVia.Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' Cases 8 and 9 return 20.0 and 35.0 here, rather than sharing the 40.0 branch. A case such as
    ''' 12 matches no branch and throws NotImplementedException with the number in its message.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5
                Return 5.0
            Case 2, 3, 6
                Return 40.0
            Case 4, 7
                Return 50.0
            Case 8
                Return 20.0
            Case 9
                Return 35.0
            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select
    End Function


End Class
