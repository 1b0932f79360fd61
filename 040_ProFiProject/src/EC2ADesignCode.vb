Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

<HDBDesignCodeAttribute(True, EHDBDesignCodeID.EC2A)>
Public Class EC2ADesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "EC2A"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - EC2 A/Hegger"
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

    Public Sub New()
        'Concrete Default
        Me.Concrete.Clear()
        Me.Concrete.Add(New Concrete("C20/25", 28800))
        Me.Concrete.Add(New Concrete("C25/30", 32000))
        Me.Concrete.Add(New Concrete("C30/37", 33600))
        Me.Concrete.Add(New Concrete("C35/45", 35000))
        Me.Concrete.Add(New Concrete("C40/50", 36300))
        Me.Concrete.Add(New Concrete("C45/55", 37500))
        Me.Concrete.Add(New Concrete("C50/60", 38700))

        'SlabTypes
        Me.SlabTypes.Clear()
        Me.SlabTypes.Add(SlabTyp.Slab)
        Me.SlabTypes.Add(SlabTyp.SlabConsole)
        ' SlabConsole sits between Slab and Composite, so Composite ends up at index 2 in this
        ' code's list.
        Me.SlabTypes.Add(SlabTyp.Composite)

        'Placing Situation
        Me.PlacingSituation.Clear()
        Me.PlacingSituation.Add(EElementPlacing.UP) '0
        Me.PlacingSituation.Add(EElementPlacing.DOWN) '1

        'Stahl Durchmesser
        Me.STeelDiameter.Clear()
        Me.STeelDiameter.Add(Measurement.Linear.Create(6, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(8, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(10, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(12, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(14, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(16, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(18, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(20, Measurement.Linear.mm))
        ' The last two diameters here are 26 mm and 30 mm, making ten entries from 6 mm upward.
        Me.STeelDiameter.Add(Measurement.Linear.Create(26, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(30, Measurement.Linear.mm))

        ' Cleared with nothing added afterwards, so this code offers an empty steel-grade list.
        Me.SteelGradList.Clear()

        ' Appended rather than replacing, so 4.0 follows whatever values the list already held.
        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        m_MainLinearUnit = Measurement.Linear.cm
        m_SlabLinearUnit = Measurement.Linear.mm
    End Sub

    ''' <summary>
    ''' Cases 8 and 9 get their own values, 20 and 35, and case 101 returns 0. For example,
    ''' geometryCase 9 returns 35, while geometryCase 10 throws NotImplementedException naming the
    ''' case.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double

        Select Case geometryCase

            Case 1, 5

                Return 15

            Case 2, 3, 6

                Return 40

            Case 4, 7

                Return 50

            Case 8

                Return 20

            Case 9

                Return 35

            Case 101

                Return 0

            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

    End Function

End Class
