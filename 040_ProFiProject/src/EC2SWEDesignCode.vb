Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

<HDBDesignCodeAttribute(True, EHDBDesignCodeID.EC2SWE)>
Public Class EC2SWEDesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "EC2SWE"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - EC2 SE/Hegger"
    End Function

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

    Public Sub New()
        'Concrete Default
        Me.Concrete.Clear()
        ' C25/30 and C28/35 share 32000, and C30/37 and C32/40 share 33600, so entries here are
        ' distinguished by name, not by the number.
        Me.Concrete.Add(New Concrete("C25/30", 32000))
        Me.Concrete.Add(New Concrete("C28/35", 32000))
        Me.Concrete.Add(New Concrete("C30/37", 33600))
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

        ' Cleared with nothing added, leaving this code without steel grades.
        Me.SteelGradList.Clear()

        'Placing Situation
        Me.PlacingSituation.Clear()
        Me.PlacingSituation.Add(EElementPlacing.UP) '0
        Me.PlacingSituation.Add(EElementPlacing.DOWN) '1

        ' Main and slab lengths both use millimetres here, and the material distributed-load unit
        ' is set to MPa. Any value read through these units follows that choice.
        Me.m_MainLinearUnit = Measurement.Linear.mm
        Me.m_SlabLinearUnit = Measurement.Linear.mm
        MaterialDistributedLoadUnit = Measurement.Distributedload.MPa

        ' Two live-load defaults are appended in order, 2.0 then 4.0, after whatever the list
        ' already held.
        Me.m_SlabLiveLoadDefaultValues.Add(2.0)
        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

    End Sub

    ''' <summary>
    ''' Example: geometryCase 4 or 7 returns 50, case 8 returns 20, and case 101 returns 0. Case 10
    ''' is not listed and raises NotImplementedException naming the case.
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
