Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

<HDBDesignCodeAttribute(True, EHDBDesignCodeID.EC2ITA)>
Public Class EC2ITADesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "EC2ITA"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - EC2 ITA/Hegger"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 39
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "I"
        End Get
    End Property


    Public Sub New()
        'Concrete Default
        Me.Concrete.Clear()
        Me.Concrete.Add(New Concrete("C20/25", 28800))
        Me.Concrete.Add(New Concrete("C25/30", 32000))
        ' C28/35 and C32/40 both carry 33600, so the number alone does not tell these two entries
        ' apart; only their name strings differ.
        Me.Concrete.Add(New Concrete("C28/35", 33600))
        Me.Concrete.Add(New Concrete("C32/40", 33600))
        Me.Concrete.Add(New Concrete("C35/45", 35000))
        Me.Concrete.Add(New Concrete("C40/50", 36300))
        Me.Concrete.Add(New Concrete("C45/55", 37500))
        Me.Concrete.Add(New Concrete("C50/60", 38700))

        'SlabTypes
        Me.SlabTypes.Clear()
        Me.SlabTypes.Add(SlabTyp.Slab)
        Me.SlabTypes.Add(SlabTyp.SlabConsole)
        Me.SlabTypes.Add(SlabTyp.Composite)

        'Placing Situation
        Me.PlacingSituation.Clear()
        ' UP is added first and DOWN second, giving the indices 0 and 1 noted beside them.
        ' Swapping the two lines would swap those indices.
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
        Me.STeelDiameter.Add(Measurement.Linear.Create(25, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(28, Measurement.Linear.mm))

        ' Emptied and not refilled, so no steel grades are offered by this code.
        Me.SteelGradList.Clear()

        ' Appended to the existing list without a Clear, so earlier values stay ahead of 4.0.
        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        m_MainLinearUnit = Measurement.Linear.cm
        m_SlabLinearUnit = Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' geometryCase 101 returns 0, so that case adds nothing. Case 0, or any other value not
    ''' listed, throws NotImplementedException with the case number in its message.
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
