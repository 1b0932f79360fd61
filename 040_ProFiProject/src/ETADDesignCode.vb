Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

''' <summary>
''' A third True argument is passed to the attribute here, which the other design-code attributes in
''' this set leave out.
''' </summary>
<HDBDesignCodeAttribute(True, EHDBDesignCodeID.ETA, True)>
Public Class ETADDesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "ETAD"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "FDB - ETA (Deutschland)"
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

    Public Overrides ReadOnly Property Approval As String
        Get
            Return "ETA-12/0454"
        End Get
    End Property


    ''' <summary>
    ''' Returns the second concrete entry, which after the constructor is C25/30. With one entry or
    ''' none it returns Nothing, so callers may receive a null value.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultConcrete As Concrete
        Get
            If Me.Concrete.Count > 1 Then
                Return Me.Concrete.Item(1)
            Else
                Return Nothing
            End If
        End Get

    End Property

    Public Overrides ReadOnly Property NationalAnnex As String
        Get
            Return "D"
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
        Me.SlabTypes.Add(SlabTyp.Composite)
        ' SlabDampProof appears in this code's slab-type list only, among the design codes shown.
        Me.SlabTypes.Add(SlabTyp.SlabDampProof)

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
        ' There is no 18 mm entry: the list goes from 16 straight to 20 mm, nine diameters in all.
        Me.STeelDiameter.Add(Measurement.Linear.Create(20, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(25, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(28, Measurement.Linear.mm))

        Me.SteelGradList.Clear()

        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        'verfügbare HDBArten
        Me.ElementTypes.Clear()
        ' VOLLELEMENT is not re-added, so only BALKEN and STEGELEMENT remain after the clear.
        Me.ElementTypes.Add(HDBArt.BALKEN)
        Me.ElementTypes.Add(HDBArt.STEGELEMENT)

        m_MainLinearUnit = Measurement.Linear.cm
        m_SlabLinearUnit = Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' Case 10 shares the value 10 with cases 1 and 5, and case 101 also returns 10, not 0. For
    ''' example, geometryCase 101 returns 10 here.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double

        Select Case geometryCase
            Case 1, 5, 10

                Return 10

            Case 2, 3, 6

                Return 40

            Case 4, 7

                Return 50

            Case 8

                Return 20

            Case 9

                Return 35

            Case 101

                Return 10

            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

    End Function

End Class
