' Describes the DIN 1045 ('88) design code for Germany, with country code 49 and ID "D". The
' constructor replaces the base DesignCode's option lists with the values this code allows:
' concrete grades, slab types, bar diameters, element placings and element types. It also sets the
' default slab live load and the display units. GetLoadIncrease adds a geometry-dependent load
' surcharge.
Imports SellaVia
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports FentaVan.DataModel

<HDBDesignCode(False, 1, False)>
Public Class DINDesignCode
    Inherits DesignCode

    Public Overrides ReadOnly Property ID As String
        Get
            Return "DIN"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "DIN 1045 ('88)"
    End Function

    Public Overrides ReadOnly Property ContryCode() As Integer
        Get
            Return 49 'Germany
        End Get
    End Property

    Public Overrides ReadOnly Property ContryID() As String
        Get
            Return "D"
        End Get
    End Property

    ''' <summary>
    ''' Each list is cleared before it is filled, so none of the base constructor's defaults
    ''' survive. The order of the Add calls is the order in which the options are offered.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.Concrete.Clear()
        ' Each grade is paired with a fixed numeric value, in ascending grade order.
        Me.Concrete.Add(New Concrete("B25", 30000.0R))
        Me.Concrete.Add(New Concrete("B35", 34000.0R))
        Me.Concrete.Add(New Concrete("B45", 37000.0R))
        Me.Concrete.Add(New Concrete("B55", 39000.0R))

        Me.SlabTypes.Clear()
        Me.SlabTypes.Add(EnumDictionary.SlabTyp.Slab)
        Me.SlabTypes.Add(EnumDictionary.SlabTyp.SlabConsole)
        Me.SlabTypes.Add(EnumDictionary.SlabTyp.Composite)

        ' The ten bar diameters, from 6 to 28 mm, are stored as Linear measurements, so callers
        ' can read them in any linear unit.
        Me.STeelDiameter.Clear()
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(6.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(8.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(10.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(12.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(14.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(16.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(18.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(20.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(25.0R, Linear.mm))
        Me.STeelDiameter.Add(MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(28.0R, Linear.mm))

        Me.PlacingSituation.Clear()
        Me.PlacingSituation.Add(EElementPlacing.UP)
        Me.PlacingSituation.Add(EElementPlacing.DOWN)

        ' The steel grade list is cleared and left empty for this code.
        Me.SteelGradList.Clear()

        ' This list is not cleared first, so 4.0 is appended after any defaults the base class has
        ' already added.
        m_SlabLiveLoadDefaultValues.Add(4.0R)

        Me.ElementTypes.Clear()
        Me.ElementTypes.Add(EnumDictionary.HDBArt.VOLLELEMENT)
        Me.ElementTypes.Add(EnumDictionary.HDBArt.STEGELEMENT)
        Me.ElementTypes.Add(EnumDictionary.HDBArt.BALKEN)

        ' General lengths are handled in centimetres, but slab dimensions are handled in
        ' millimetres.
        m_MainLinearUnit = Linear.cm
        m_SlabLinearUnit = Linear.mm
    End Sub

    ''' <summary>
    ''' Only geometry cases 1 and 5 get no surcharge. Every other case number, including unknown
    ''' ones, gets 40. For example, case 3 returns 40.0 and case 5 returns 0.0.
    ''' </summary>
    Public Overrides Function GetLoadIncrease(ByVal geometryCase As Integer) As Double
        If geometryCase = 1 OrElse geometryCase = 5 Then
            Return 0.0#
        Else
            Return 40.0#
        End If
    End Function

End Class
