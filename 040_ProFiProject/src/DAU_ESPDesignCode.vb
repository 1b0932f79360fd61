' Defines one selectable design code: fixed identifiers, the options it offers, its length units
' and a table of load-increase values keyed by geometry case. The options are concrete entries,
' slab types, placing situations, bar diameters and element types. The constructor empties each
' option list inherited from DesignCode and refills it, so after construction callers see only
' these entries, in this order. GetLoadIncrease is a plain lookup that takes no state from the
' lists, and any geometry case outside its table throws.
Imports SellaVia
Imports ProFi.Contracts
Imports ProFi.Contracts.EnumDictionary

''' <summary>
''' The attribute ties this class to its EHDBDesignCodeID value, the same pattern each design-code
''' class here follows with its own ID.
''' </summary>
<HDBDesignCodeAttribute(True, EHDBDesignCodeID.DAU_ESP)>
Public Class DAU_ESPDesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "ESP"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - DAU"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 34
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "E"
        End Get
    End Property

    Public Sub New()
        'Concrete Default
        Me.Concrete.Clear()
        ' Entries are added in ascending order of their names, so an entry's index in the list
        ' follows that order.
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

        ' Added without clearing first, so any values the list already held stay in front of 4.0.
        Me.m_SlabLiveLoadDefaultValues.Add(4.0)

        ElementTypes.Clear()
        ElementTypes.Add(HDBArt.VOLLELEMENT)
        ElementTypes.Add(HDBArt.BALKEN)
        ElementTypes.Add(HDBArt.STEGELEMENT)

        m_MainLinearUnit = Measurement.Linear.cm
        m_SlabLinearUnit = Measurement.Linear.mm

    End Sub

    ''' <summary>
    ''' Example: geometryCase 8 falls into the second group and returns 40. Case 101 or 10 is not
    ''' listed here, so either one raises NotImplementedException with the case number in its
    ''' message.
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
