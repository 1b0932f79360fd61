' Defines the CZ design-code variant as a DesignCode subclass. Its constructor replaces the
' inherited option lists with this code's concrete grades, slab types, bar diameters, placing
' situations and element types, then sets its units. The read-only properties return fixed
' identifiers and a resource text. GetLoadIncrease maps a geometry case number to a fixed value.
' Nothing is changed after construction, so every instance exposes the same lists.
Imports SellaVia.CodeGeneration
Imports ProFi.Contracts
Imports SellaVia.Measurement
<HDBDesignCodeAttribute(True, 12, False)>
Public Class CZDesignCode
    Inherits DesignCode

#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "CZ"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - CZ"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 42
        End Get
    End Property


    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CZ"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            Return My.Resources.DesignCodeRessource.CZApproval
        End Get
    End Property

#End Region

    Public Sub New()
        MyBase.New

        ' Each list is cleared before filling, so only the entries below remain, whatever
        ' MyBase.New put there. The second Concrete argument rises with the grade, from 28000 for
        ' B20 to 40000 for B60.
        Concrete.Clear()
        Concrete.Add(New Concrete("B20", 28000))
        Concrete.Add(New Concrete("B25", 30000))
        Concrete.Add(New Concrete("B30", 32000))
        Concrete.Add(New Concrete("B35", 34000))
        Concrete.Add(New Concrete("B40", 36000))
        Concrete.Add(New Concrete("B45", 37000))
        Concrete.Add(New Concrete("B50", 38000))
        Concrete.Add(New Concrete("B55", 39000))
        Concrete.Add(New Concrete("B60", 40000))


        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)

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

        ' The steel grade list is cleared and left empty, so this code offers no steel grade
        ' choice.
        SteelGradList.Clear()

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)

        ' This single default is appended without clearing the list, so it follows any values the
        ' base constructor added.
        m_SlabLiveLoadDefaultValues.Add(4.0)


        ElementTypes.Clear()
        ElementTypes.Add(EnumDictionary.HDBArt.VOLLELEMENT)
        ElementTypes.Add(EnumDictionary.HDBArt.BALKEN)
        ElementTypes.Add(EnumDictionary.HDBArt.STEGELEMENT)

        ' Main lengths are in centimetres and slab lengths in millimetres.
        m_MainLinearUnit = SellaVia.Measurement.Linear.cm
        m_SlabLinearUnit = SellaVia.Measurement.Linear.mm
    End Sub


    ''' <summary>
    ''' Returns the value for geometry cases 1 to 9. For example, case 8 falls in the 2, 3, 6, 8, 9
    ''' branch and yields 40.0. Any other number, such as 0 or 10, throws NotImplementedException
    ''' rather than returning a default.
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
