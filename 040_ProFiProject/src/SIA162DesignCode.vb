' Defines the SIA 162 design-code variant, whose ID "SIA 162" differs from its ContryID "CH". The
' constructor configures six concrete grades, thirteen bar diameters from 6 to 40 mm and a single
' element type. It uses millimetre units for main lengths, slab lengths and reinforcement area,
' where the other variants here use centimetres for main lengths. GetLoadIncrease returns 0.0 for
' geometry cases 1 and 5 instead of a positive value.
Imports SellaVia.CodeGeneration
Imports ProFi.Contracts
Imports SellaVia.Measurement

<HDBDesignCodeAttribute(True, 7, False)>
Public Class SIA162DesignCode
    Inherits DesignCode

#Region "Properties"

    Public Overrides ReadOnly Property ID As String
        Get
            Return "SIA 162"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "HDB - SIA 162"
    End Function

    Public Overrides ReadOnly Property ContryCode As Integer
        Get
            Return 41
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID As String
        Get
            Return "CH"
        End Get
    End Property

    Public Overrides ReadOnly Property Approval As String
        Get
            Return My.Resources.DesignCodeRessource.CH162Approval
        End Get
    End Property

#End Region

    Public Sub New()
        MyBase.New

        ' Grade names use a slash form. The second constructor value rises from 32000 for B25/15
        ' to 38700 for B50/40.
        Concrete.Clear()
        Concrete.Add(New Concrete("B25/15", 32000))
        Concrete.Add(New Concrete("B30/20", 33600))
        Concrete.Add(New Concrete("B35/25", 35000))
        Concrete.Add(New Concrete("B40/30", 36300))
        Concrete.Add(New Concrete("B45/35", 37500))
        Concrete.Add(New Concrete("B50/40", 38700))

        SlabTypes.Clear()
        SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)

        PlacingSituation.Clear()
        PlacingSituation.Add(EElementPlacing.UP)
        PlacingSituation.Add(EElementPlacing.DOWN)
        ' This diameter series follows the others up to 20 mm, then continues with 22, 26, 30, 34
        ' and 40 mm, for thirteen entries in all.
        STeelDiameter.Clear()
        STeelDiameter.Add(Linear.Create(6, Linear.mm))
        STeelDiameter.Add(Linear.Create(8, Linear.mm))
        STeelDiameter.Add(Linear.Create(10, Linear.mm))
        STeelDiameter.Add(Linear.Create(12, Linear.mm))
        STeelDiameter.Add(Linear.Create(14, Linear.mm))
        STeelDiameter.Add(Linear.Create(16, Linear.mm))
        STeelDiameter.Add(Linear.Create(18, Linear.mm))
        STeelDiameter.Add(Linear.Create(20, Linear.mm))
        STeelDiameter.Add(Linear.Create(22, Linear.mm))
        STeelDiameter.Add(Linear.Create(26, Linear.mm))
        STeelDiameter.Add(Linear.Create(30, Linear.mm))
        STeelDiameter.Add(Linear.Create(34, Linear.mm))
        STeelDiameter.Add(Linear.Create(40, Linear.mm))

        SteelGradList.Clear()

        m_SlabLiveLoadDefaultValues.Add(3.0)

        ' Tunnelschale is the only element type this code offers.
        ElementTypes.Clear()
        ElementTypes.Add(EnumDictionary.HDBArt.Tunnelschale)

        ' Main lengths, slab lengths and the reinforcement area all use millimetre units. This is
        ' the only variant shown that sets m_AsSurfaceUnit.
        m_MainLinearUnit = SellaVia.Measurement.Linear.mm
        m_SlabLinearUnit = SellaVia.Measurement.Linear.mm
        m_AsSurfaceUnit = SellaVia.Measurement.Surface.mm2

    End Sub

    ''' <summary>
    ''' Cases 2, 3, 6, 8 and 9 give 40.0, cases 4 and 7 give 50.0, and any number outside 1 to 9
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(geometryCase As Integer) As Double
        Select Case geometryCase
            Case 1, 5
                Return 0.0
            Case 2, 3, 6, 8, 9
                Return 40.0
            Case 4, 7
                Return 50.0
            Case Else
                Throw New NotImplementedException(String.Format("GetLoadIncrease - GeometryCase {0}", geometryCase))
        End Select
    End Function


End Class
