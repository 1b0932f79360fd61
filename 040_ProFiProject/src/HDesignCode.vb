Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

<HDBDesignCodeAttribute(True, EHDBDesignCodeID.H)>
Public Class HDesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "HUN"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - H"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 36
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "H"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            ' The approval text comes from the HApproval resource entry, not from a literal, so
            ' changing it means editing the resource file.
            Return My.Resources.DesignCodeRessource.HApproval
        End Get
    End Property


    Public Sub New()
        'Concrete Default
        Me.Concrete.Clear()
        ' There is no C20/25 entry, so index 0 holds C25/30 in this code's concrete list.
        Me.Concrete.Add(New Concrete("C25/30", 32000))
        Me.Concrete.Add(New Concrete("C30/37", 33600))
        Me.Concrete.Add(New Concrete("C35/45", 35000))
        Me.Concrete.Add(New Concrete("C40/50", 36300))
        Me.Concrete.Add(New Concrete("C45/55", 37500))
        Me.Concrete.Add(New Concrete("C50/60", 38700))

        'SlabTypes
        Me.SlabTypes.Clear()
        Me.SlabTypes.Add(SlabTyp.Slab)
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
        Me.STeelDiameter.Add(Measurement.Linear.Create(25, Measurement.Linear.mm))
        Me.STeelDiameter.Add(Measurement.Linear.Create(28, Measurement.Linear.mm))

        Me.SteelGradList.Clear()

        ' Appended without clearing, so any values already in the list remain ahead of 4.0.
        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        m_MainLinearUnit = Measurement.Linear.cm
        m_SlabLinearUnit = Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' Same table as the DAU_ESP code: cases 1 and 5 give 5, and cases 8 and 9 are grouped with 2,
    ''' 3 and 6 at 40. Case 101 is not handled and throws NotImplementedException.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double

        Select Case geometryCase

            Case 1, 5

                Return 5

            Case 2, 3, 6, 8, 9

                Return 40

            Case 4, 7

                Return 50

            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select

    End Function

End Class
