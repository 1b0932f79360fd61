' Computes a load-increase factor for the perimeter around a column from the current model
' position and publishes it through the inherited Beta property. The intermediate k factors, W
' values and centroid offsets stay readable through the interface properties. ModelPropertyChanged
' is the entry point: it binds the position, fetches the perimeter strategy from the calculation
' service, and reruns Calculation when a listed input changes. Calculation first takes dimensions
' from that strategy and synchronises moments and eccentricities in the model's static load. It
' then works out, by form of support, the perimeter length, centroid, k factors and W values, and
' combines them into a factor floored at 1.1. The values live in private fields that Calculation
' rewrites, so readers see the results of the last run.
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Contracts.Extensibility
Imports SellaVia.TestWriter.Contracts
Imports System.ComponentModel
Imports System.Math

''' <summary>
''' The provider attribute takes three strings; the second is a comma-separated list of code
''' identifiers, and LoadIncreaseETA below reuses this whole calculation under a different list.
''' </summary>
<LoadIncreaseProvider("ALL", "EC2D, EC2FRA, EC2ITA, EC2A, EC2SWE", "PlasticLoadIncrease")>
Public Class LoadIncreaseEC2
    Inherits LoadIncreaseBase
    Implements ILoadIncreaseEC2

    ''' <summary>
    ''' Design moment about x in kNm. It is either read from the model or derived from VEd and the
    ''' eccentricity, and it is later reduced by VEd times the centroid offset ys.
    ''' </summary>
    Private _MEdx As Double = 0.0
    Private _MEdy As Double = 0.0
    ''' <summary>
    ''' Design shear in kN, taken from the static load; it divides both moment terms in the beta
    ''' formula.
    ''' </summary>
    Private _VEd As Double = 0.0
    Private _kx As Double = 0.0
    Private _ky As Double = 0.0
    ''' <summary>
    ''' Length of the perimeter in mm, set per form of support; it multiplies the root term of beta.
    ''' </summary>
    Private _u1 As Double = 0.0
    ''' <summary>
    ''' Stored in mm2; the parameterised W1x getter converts from mm2 into the caller's unit.
    ''' </summary>
    Private _W1x As Double = 0.0
    Private _W1y As Double = 0.0
    Private _beta As Double = 0.0
    ''' <summary>
    ''' Centroid offsets in mm; they stay 0 for supports whose case assigns no centroid, so no
    ''' moment reduction follows for them.
    ''' </summary>
    Private _xs As Double = 0.0
    Private _ys As Double = 0.0
    ''' <summary>
    ''' Strategy from the calculation service that supplies a, b, a1, b1, c and e; when it is
    ''' Nothing, Calculation does nothing.
    ''' </summary>
    Private _designCodeCalculation As IValuesForCalculationOfPerimeter
    Private _Reporting As IReportingService = ReportingServiceFactory.GetReportingService()
    ''' <summary>
    ''' Guard flag that is set while Calculation runs and cleared just after Beta is assigned.
    ''' </summary>
    Private _IsCalculating As Boolean = False

    'kann z.B. für die Gleichgewichtsstörung verwendet werden
    Public ReadOnly Property kx As Double Implements ILoadIncreaseEC2.kx
        Get
            Return _kx
        End Get
    End Property

    Public ReadOnly Property ky As Double Implements ILoadIncreaseEC2.ky
        Get
            Return _ky
        End Get
    End Property

    Public ReadOnly Property W1x(unit As MeasurementUnit(Of Surface)) As Double Implements ILoadIncreaseEC2.W1x
        Get
            ' Converts the stored mm2 value into the requested unit on every read; the field
            ' itself is never stored in any other unit.
            Return MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Convert(_W1x, Surface.mm2, unit)
        End Get
    End Property

    Public ReadOnly Property W1y(unit As MeasurementUnit(Of Surface)) As Double Implements ILoadIncreaseEC2.W1y
        Get
            Return MeasurementBase(Of Surface, MeasurementUnit(Of Surface)).Convert(_W1y, Surface.mm2, unit)
        End Get
    End Property

    Public ReadOnly Property xs(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseEC2.xs
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(_xs, Linear.mm, unit)
        End Get
    End Property

    Public ReadOnly Property ys(unit As MeasurementUnit(Of Linear)) As Double Implements ILoadIncreaseEC2.ys
        Get
            Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(_ys, Linear.mm, unit)
        End Get
    End Property

    'wird automatisch aufgerufen wenn Wert geändert --------------
    Protected WriteOnly Property k_x As Double
        Set(value As Double)
            ' The value is written, and a change notification raised, only when it differs from
            ' the field by more than the inherited tolerance eps. Calculation zeroes the field
            ' first, so any nonzero result beyond eps notifies even if it equals the previous
            ' run's value.
            If System.Math.Abs(_kx - value) > eps Then
                _kx = value
                OnPropertyChanged("kx")
            End If
        End Set
    End Property

    Protected WriteOnly Property k_y As Double
        Set(value As Double)
            If System.Math.Abs(_ky - value) > eps Then
                _ky = value
                OnPropertyChanged("ky")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This parameterless write-only W1x overloads the read-only W1x(unit) getter; Calculation
    ''' assigns through this setter and reads back through the field _W1x.
    ''' </summary>
    Protected WriteOnly Property W1x As Double
        Set(value As Double)
            If System.Math.Abs(_W1x - value) > eps Then
                _W1x = value
                OnPropertyChanged("W1x")
            End If
        End Set
    End Property

    Protected WriteOnly Property W1y As Double
        Set(value As Double)
            If System.Math.Abs(_W1y - value) > eps Then
                _W1y = value
                OnPropertyChanged("W1y")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Looks the calculation service up in the application service registry and returns its
    ''' perimeter strategy, or Nothing when no such service is registered.
    ''' </summary>
    Private Function GetDesignCodeCalculation() As IValuesForCalculationOfPerimeter


        Dim calculationService As ICalculationService = CType(
                    ApplicationServices.GetInstance().GetService(GetType(ICalculationService)), ICalculationService)

        If calculationService Is Nothing Then
            Return Nothing
        End If

        Return calculationService.PririraCalculationStrategy

    End Function

    ''' <summary>
    ''' Builds beta in fixed stages: dimensions, load and eccentricity sync, perimeter and centroid,
    ''' k and W values, then the combination. Each stage reads fields written by the one before, so
    ''' the stages cannot be reordered.
    ''' </summary>
    Private Sub Calculation()

        ' A call that arrives while a run is in progress returns at once. This matters if the
        ' writes into the static load below cause change notifications that reach
        ' ModelPropertyChanged, because a nested pass would otherwise run on half-updated fields.
        If _IsCalculating Then
            Return
        End If

        If _designCodeCalculation Is Nothing Then
            Return
        End If

        _IsCalculating = True

        _Reporting.WriteLine("")
        _Reporting.WriteLine("--- Loadincrease EC2 ---")

        _designCodeCalculation.IsBladeColumn()

        'Abstand der Bruchfugenecke vom Rand ec1 in x und y-Richtung
        Dim cix As Double = 0.0
        Dim ciy As Double = 0.0
        ' Effective distance in mm: twice the slab value dm minus the column's penetration depth.
        ' For example, dm 250 and depth 30 give dST = 440.
        Dim dST As Double = 2.0 * (position.Geometry.Slab.dm.Value(Linear.mm) - position.Geometry.Column.PenetrationDepth.Value(Linear.mm))
        Dim a As Double
        Dim a1 As Double
        Dim b As Double
        Dim b1 As Double

        ' These fields are zeroed so that supports whose case sets no centroid, k or W value start
        ' from 0. _u1 is not zeroed here.
        _xs = 0.0
        _ys = 0.0
        _W1x = 0.0
        _W1y = 0.0
        _kx = 0.0
        _ky = 0.0

        ' The rectangular cases take all four dimensions. The slot, free-edge and porch cases copy
        ' a into b and leave a1 and b1 at 0, so their formulas below rely only on a or b and dST.
        Select Case position.Common.UnitCase
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular, ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular_free
                a = _designCodeCalculation.a
                b = _designCodeCalculation.b
                a1 = _designCodeCalculation.a1
                b1 = _designCodeCalculation.b1
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular, ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free,
                 ProFi.Contracts.Enums.FormOfSupport.Intermediate_slot, ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free_loads
                a = _designCodeCalculation.a
                b = _designCodeCalculation.b
                a1 = _designCodeCalculation.a1
                b1 = _designCodeCalculation.b1
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_slot, ProFi.Contracts.Enums.FormOfSupport.Corner_slot,
                 ProFi.Contracts.Enums.FormOfSupport.Free_edge_intermediate_support
                a = _designCodeCalculation.a
                b = _designCodeCalculation.a
            Case ProFi.Contracts.Enums.FormOfSupport.Free_corner_porch
                a = _designCodeCalculation.a
                b = _designCodeCalculation.a
        End Select

        cix = _designCodeCalculation.c
        ciy = _designCodeCalculation.e

        ' VEd is read in kN, so eccentricities below come out in m (kNm / kN) and moments in kNm.
        _VEd = position.Loads.StaticLoad.VEd.Value(Pointload.kN)

        'check to support eOutOfCenter
        If position.Loads.StaticLoad.IsMoment Then
            ' With moments given, the eccentricities are derived back from them: Mx = 50 kNm and
            ' VEd = 500 kN give eOutOfCenter = 0.1 m. A zero VEd writes 0 to avoid dividing by
            ' zero.
            _MEdx = position.Loads.StaticLoad.Mx(PointMoment.kNm)
            _MEdy = position.Loads.StaticLoad.M_Y(PointMoment.kNm)

            'annehmen, dass die Verkehrsexzentrizität gleich bleibt
            If _VEd <> 0.0 Then
                position.Loads.StaticLoad.eOutOfCenter(Linear.m) = _MEdx / _VEd
                position.Loads.StaticLoad.eOutOfCenterY.Value(Linear.m) = _MEdy / _VEd
            Else
                position.Loads.StaticLoad.eOutOfCenter(Linear.m) = 0.0
                position.Loads.StaticLoad.eOutOfCenterY.Value(Linear.m) = 0.0
            End If

        Else
            'neu: 12.06.2023 wegen Ausklinkung (eOutOfCenter für Bemessung nach Biegung verwenden)
            _MEdx = _VEd * position.Loads.StaticLoad.eOutOfCenter(Linear.m)
            ' Without moments, they are rebuilt from the stored eccentricities and written back,
            ' so moments and eccentricities in the model agree after every run.
            _MEdy = _VEd * position.Loads.StaticLoad.eOutOfCenterY.Value(Linear.m)

            position.Loads.StaticLoad.Mx(PointMoment.kNm) = _MEdx
            position.Loads.StaticLoad.M_Y(PointMoment.kNm) = _MEdy

        End If

        'Strecke der kritische Rundschnitt (IV.3 bzw. IV.22 bei Pririraformel)
        'zu prüfender Rundschnitt - Perimeter I
        Select Case position.Common.UnitCase
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular
                ' Rectangle perimeter plus a full circle of radius dST. For a1 = b1 = 400 and dST
                ' = 440 this gives 1600 + 2764.6 ≈ 4364.6 mm; xs and ys stay 0 here.
                _u1 = 2.0 * (a1 + b1) + 2.0 * dST * PI

                'Koordinaten des Schwerpunkts des Rundschnittes (Linienmodell) - (IV.4 bzw. IV.23)
                'im Bezugspunkt liegt x und y = 0,0

            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular
                _u1 = 2.0 * b + a1 + PI * dST + 2.0 * ciy
                ' Centroid ordinate: a sum of segment length times lever arm terms divided by u1,
                ' then shifted by −b/2 so it is measured from the middle of b.
                _ys = (Pow(b, 2.0) + a1 * (b + dST) + PI * dST * (b + 2.0 * dST / PI) - Pow(ciy, 2.0)) / _u1 - b / 2.0

            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free
                _u1 = 2.0 * a + b1 + PI * dST + 2.0 * cix
                _xs = (Pow(a, 2.0) + b1 * (a + dST) + PI * dST * (a + 2.0 * dST / PI) - Pow(cix, 2.0)) / _u1 - a / 2.0

            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_slot
                ' The quarter-circle term π/2·dST and both edge distances c and e enter the
                ' length, and both centroid coordinates are formed the same way as above.
                _u1 = a + b + PI / 2 * dST + cix + ciy
                _xs = (Pow(a, 2.0) / 2 + b * (a + dST) + PI / 2 * dST * (a + 2 * dST / PI) - Pow(cix, 2.0) / 2 + ciy * (a + dST)) / _u1 - a / 2.0
                _ys = ((a + cix) * (b + dST) + Pow(b, 2.0) / 2 + PI / 2 * dST * (b + 2 * dST / PI) - Pow(ciy, 2.0) / 2.0) / _u1 - b / 2.0

            Case ProFi.Contracts.Enums.FormOfSupport.Edge_slot
                ' This case has full circular symmetry around the support, so no centroid offset
                ' is computed and both stay 0.
                _u1 = (a + 2 * dST) * PI
                'Koordinaten des Schwerpunkts des Rundschnittes (Linienmodell) - (IV.4 bzw. IV.23)
                'im Bezugspunkt liegt x und y = 0,0

            Case ProFi.Contracts.Enums.FormOfSupport.Corner_slot
                _u1 = PI * (dST + b / 2.0) + b + 2.0 * ciy
                _ys = (PI * (dST + b / 2.0) * (4.0 / 2.0 / PI * (dST + b / 2.0) + b / 2.0) + Pow(b, 2.0) / 4.0 - Pow(ciy, 2.0)) / _u1 - b / 2.0
            'Koordinaten des Schwerpunkts des Rundschnittes (Linienmodell) - (IV.4 bzw. IV.23)

            Case ProFi.Contracts.Enums.FormOfSupport.Free_edge_intermediate_support
                _u1 = PI / 2.0 * (dST + b / 2.0) + b + cix + ciy
                _xs = (PI / 2.0 * (b / 2.0 + dST) * (b / 2.0 + (2.0 / PI * (dST + b / 2.0))) + Pow(b, 2.0) / 8.0 + (ciy + b / 2.0) * (b + dST) - Pow(cix, 2.0) / 2.0) / _u1 - b / 2.0
                _ys = (PI / 2.0 * (b / 2.0 + dST) * (b / 2.0 + (2.0 / PI * (dST + b / 2.0))) + Pow(b, 2.0) / 8.0 + (cix + b / 2.0) * (b + dST) - Pow(ciy, 2.0) / 2.0) / _u1 - b / 2.0
                'Koordinaten des Schwerpunkts des Rundschnittes (Linienmodell) - (IV.4 bzw. IV.23)
                'im Bezugspunkt liegt x und y = 0,0

            Case ProFi.Contracts.Enums.FormOfSupport.Free_corner_porch
                _u1 = 2 * b + PI / 2 * dST
                _xs = (Pow(b, 2.0) / 2.0 + b * (b + dST) + PI / 2 * dST * (b + 2.0 * dST / PI)) / _u1 - b / 2.0
                _ys = _xs
                'Koordinaten des Schwerpunkts des Rundschnittes (Linienmodell) - (IV.4 bzw. IV.23)
                'im Bezugspunkt liegt x und y = 0,0

            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free_loads
                _u1 = 2 * b + a + PI * dST
                _ys = (Pow(b, 2.0) + a * (b + dST) + PI * dST * (b + 2.0 * dST / PI)) / _u1 - b / 2.0
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular_free
                ' The straight parts 2·|a1 − b1| are added to a circle whose diameter is the
                ' smaller of a1 or b1 plus 2·dST. The branch test uses a and b, but the formula
                ' uses a1 and b1.
                If a >= b Then
                    _u1 = (b1 + 2 * dST) * PI + 2 * (a1 - b1)
                Else
                    _u1 = (a1 + 2 * dST) * PI + 2 * (b1 - a1)
                End If
        End Select

        'Parameter zur Berücksichtigung der Exzentrizität (IV.11 und IV.18)
        Select Case position.Common.UnitCase
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular
                ' Getk is called with swapped arguments for the two axes, so kx and ky differ
                ' whenever a ≠ b.
                k_y = Getk(a, b)
                k_x = Getk(b, a)
                W1y = a1 * (a - a1 / 2) + 2 * b1 * dST + a * b1 + PI * dST * a + 4 * Pow(dST, 2.0)
                W1x = b1 * (b - b1 / 2.0) + 2 * a1 * dST + a1 * b + PI * dST * b + 4 * Pow(dST, 2.0)

            'fehlende Bezeichnungen!!
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular
                k_y = Getk(a, b)
                k_x = Getk(b, a)
                W1x = 2 * Pow(ciy + b / 2 + _ys, 2.0)
                ' When the centroid lies beyond b/2, an arc correction is added. For example, ys −
                ' b/2 = 0.5·dST gives alfa = asin(0.5) ≈ 0.5236 rad, which the report prints as
                ' 30°.
                If (_ys > b / 2) Then
                    Dim alfa As Double = Asin((_ys - b / 2) / dST)
                    Dim ysb = _ys - b / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    ' This reads _W1x, the value the setter stored just above, and assigns the sum
                    ' back through the setter.
                    W1x = _W1x + 2 * (2 * dST * alfa * ysb - Pow(_ys - b / 2, 2.0))
                End If
                W1y = a1 / 2 * (a - a1 / 2) + PI * dST * (a / 2 + 2 * dST / PI) + 2 * (b + ciy) * (a / 2 + dST)
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free
                k_y = Getk(a, b)
                k_x = Getk(b, a)
                W1y = 2 * Pow(cix + a / 2 + _xs, 2.0)
                If (_xs > a / 2) Then
                    Dim alfa As Double = Asin((_xs - a / 2) / dST)
                    Dim xsb = _xs - a / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, xsb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("xsb = {0}", xsb))
                    W1y = _W1y + 2 * (2 * dST * alfa * xsb - Pow(_xs - a / 2, 2.0))
                End If
                W1x = b1 / 2 * (b - b1 / 2) + PI * dST * (b / 2 + 2 * dST / PI) + 2 * (a + cix) * (b / 2 + dST)
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_slot
                k_y = Getk(a, b)
                k_x = Getk(b, a)
                W1x = Pow(ciy + b / 2 + _ys, 2.0)
                If (_ys > b / 2) Then
                    Dim alfa As Double = Asin((_ys - b / 2) / dST)
                    Dim ysb = _ys - b / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    W1x = _W1x + (2 * dST * alfa * ysb - Pow(_ys - b / 2, 2.0))
                End If
                W1y = Pow(cix + a / 2 + _xs, 2.0)
                If (_xs > a / 2) Then
                    Dim alfa As Double = Asin((_xs - a / 2) / dST)
                    Dim xsb = _xs - a / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, xsb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("xsb = {0}", xsb))
                    W1y = _W1y + (2 * dST * alfa * xsb - Pow(_xs - a / 2, 2.0))
                End If
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_slot
                k_y = Getk(b, b)
                ' kx copies the field that the k_y setter just wrote, so k_y must be assigned
                ' before this line. The same ordering applies to W1y = _W1x below.
                k_x = _ky
                W1x = 4 * Pow(dST + b / 2, 2.0)
                W1y = _W1x
            Case ProFi.Contracts.Enums.FormOfSupport.Corner_slot
                k_y = Getk(b, b)
                k_x = _ky
                W1x = 2 * Pow(ciy + b / 2 + _ys, 2.0)
                ' With b = a here, the arc is measured with radius dST + b/2 and the correction
                ' starts once ys is positive, rather than beyond b/2.
                If (_ys > 0) Then
                    Dim alfa As Double = Asin(_ys / (dST + b / 2))
                    Dim ysb = _ys - (dST + b / 2) * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    W1x = _W1x + 2 * (2 * (dST + b / 2) * alfa * ysb - Pow(_ys, 2.0))
                End If
                W1y = (b + 2 * dST) * (b + ciy + dST)
            Case ProFi.Contracts.Enums.FormOfSupport.Free_edge_intermediate_support
                k_y = Getk(b, b)
                k_x = _ky
                W1x = Pow(ciy + b / 2 + _ys, 2.0)
                If (_ys > 0) Then
                    Dim alfa As Double = Asin(_ys / (dST + b / 2))
                    Dim ysb = _ys - (dST + b / 2) * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    W1x = _W1x + (2 * (dST + b / 2) * alfa * ysb - Pow(_ys, 2.0))
                End If

                W1y = Pow(cix + b / 2 + _xs, 2.0)
                If (_xs > 0) Then
                    Dim alfa As Double = Asin(_xs / (dST + b / 2))
                    Dim xsb = _xs - (dST + b / 2) * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, xsb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("xsb = {0}", xsb))
                    W1y = _W1y + (2 * (dST + b / 2) * alfa * xsb - Pow(_xs, 2.0))
                End If

            Case ProFi.Contracts.Enums.FormOfSupport.Free_corner_porch
                k_y = Getk(b, b)
                k_x = _ky
                ' The porch case has no edge distance, hence the literal 0. W1y copies W1x because
                ' xs equals ys for this support.
                W1x = Pow(0 + b / 2 + _ys, 2.0)
                If (_ys > b / 2) Then
                    Dim alfa As Double = Asin((_ys - b / 2) / dST)
                    Dim ysb = _ys - b / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    W1x = _W1x + (2 * dST * alfa * ysb - Pow(_ys - b / 2, 2.0))
                End If
                W1y = _W1x
            Case ProFi.Contracts.Enums.FormOfSupport.Edge_rectangular_free_loads
                k_y = Getk(a, b)
                k_x = Getk(b, a)

                W1x = 2 * Pow(0 + b / 2 + _ys, 2.0)
                If (_ys > b / 2) Then
                    Dim alfa As Double = Asin((_ys - b / 2) / dST)
                    Dim ysb = _ys - b / 2 - dST * Pow(Sin(alfa / 2), 2.0) / (alfa / 2)
                    _Reporting.WriteLine(String.Format("Alfa, ysb = {0} = {1}°", alfa, alfa * 180 / PI))
                    _Reporting.WriteLine(String.Format("ysb = {0}", ysb))
                    W1x = _W1x + 2 * (2 * dST * alfa * ysb - Pow(_ys - b / 2, 2.0))
                End If
                W1y = Pow(a, 2.0) / 4.0 + PI * dST * (a / 2.0 + 2.0 * dST / PI) + 2 * b * (a / 2 + dST)
            Case ProFi.Contracts.Enums.FormOfSupport.Intermediate_rectangular_free
                k_y = Getk(a, b)
                k_x = Getk(b, a)
                ' The longer side decides the branch. l is the straight length and ypts/xpts the
                ' offset a1 − b or b1 − a, which feed the half-circle terms at radius b/2 + dST or
                ' a/2 + dST.
                If a >= b Then
                    Dim l As Double = a - b
                    Dim ypts As Double = a1 - b
                    W1y = ypts * l - Pow(ypts, 2.0) / 2.0 + 2.0 * PI * (b / 2.0 + dST) * (b / PI + 2.0 * dST / PI + l / 2.0)
                    W1x = 2.0 * ypts * (b / 2.0 + dST) + 4.0 * Pow(b / 2.0 + dST, 2.0)
                Else
                    Dim l As Double = b - a
                    Dim xpts As Double = b1 - a
                    W1x = xpts * l - Pow(xpts, 2.0) / 2.0 + 2.0 * PI * (a / 2.0 + dST) * (a / PI + 2.0 * dST / PI + l / 2.0)
                    W1y = 2.0 * xpts * (a / 2.0 + dST) + 4.0 * Pow(a / 2.0 + dST, 2.0)
                End If
        End Select

        'Einfache Lastüberhöhung (IV.5 bzw. IV.24)
        _MEdx -= _VEd * (_ys / 1000.0)
        ' The centroid offsets are in mm, so /1000 converts them to m to keep kNm. For example,
        ' VEd = 500 kN and ys = 100 mm reduce MEdx by 50 kNm.
        _MEdy -= _VEd * (_xs / 1000.0)

        ' Units cancel: kNm·1000 / kN gives mm, divided by W (mm2) gives 1/mm, times u1 (mm) gives
        ' a pure number. For example, u1 = 2000, kx = 0.6, MEdx = 50, VEd = 500, W1x = 2,000,000
        ' and MEdy = 0 give 1 + 0.06 = 1.06.
        _beta = 1.0 + _u1 * System.Math.Sqrt(Pow(_kx * _MEdx * 1000 / _VEd / _W1x, 2.0) + Pow(_ky * _MEdy * 1000 / _VEd / _W1y, 2.0))
        ' Beta is floored at 1.1, so the example above reports 1.1.
        _beta = System.Math.Max(_beta, 1.1)
        'Beta intern und für die Schnittstelle speichern
        Beta = _beta 'OnPropertyChanged("Beta") wird aufgerufen! 

        ' The guard is cleared only after Beta is assigned, so any notification raised by that
        ' assignment still finds it set.
        _IsCalculating = False

        ' The report is written after the guard is released; the MEdx and MEdy shown are the
        ' values reduced by the centroid offsets.
        _Reporting.WriteLine(String.Format("VEd = {0}", _VEd))
        _Reporting.WriteLine(String.Format("MEdx = {0}", _MEdx))
        _Reporting.WriteLine(String.Format("MEdy = {0}", _MEdy))
        _Reporting.WriteLine(String.Format("u = {0}", _u1))
        _Reporting.WriteLine(String.Format("xs = {0}", _xs))
        _Reporting.WriteLine(String.Format("ys = {0}", _ys))
        _Reporting.WriteLine(String.Format("kx = {0}", _kx))
        _Reporting.WriteLine(String.Format("ky = {0}", _ky))
        _Reporting.WriteLine(String.Format("W1x = {0}", _W1x))
        _Reporting.WriteLine(String.Format("W1y = {0}", _W1y))
        _Reporting.WriteLine(String.Format("Beta = {0}", _beta))
        _Reporting.WriteLine("------------------------")
        _Reporting.WriteLine("")
        ' Refresh is called once after all lines of this run have been written.
        _Reporting.Refresh()

    End Sub
    'c2: große Stützenseite (EC2, Abb. 6.21), c1: kleine Stützenseite (EC2, Abb. 6.21)
    Private Function Getk(c1 As Double, c2 As Double) As Double

        ' The ratio c1/c2 drives the result. Getk(400, 200) = 0.6 + 1·0.1 = 0.7, capped at 0.8
        ' (Getk(800, 200) gives 0.8). Getk(200, 400) = 0.6 − 0.5·0.3 = 0.45, floored at 0.45, and
        ' equal sides give 0.6.
        If c1 > c2 Then
            Return System.Math.Min(0.6 + (c1 / c2 - 1.0) * 0.1, 0.8)
        Else
            Return System.Math.Max(0.6 + (c1 / c2 - 1.0) * 0.3, 0.45)
        End If

    End Function

    ''' <summary>
    ''' Property names are matched as exact strings. "IModel" rebinds the position from
    ''' viewController and refetches the strategy before calculating, a design code change only
    ''' refetches the strategy, and the listed inputs just recalculate. Other names are ignored.
    ''' </summary>
    Protected Overrides Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        Select Case e.PropertyName
            Case "IModel"
                Me.position = viewController.Model
                _designCodeCalculation = GetDesignCodeCalculation()
                Calculation()
            Case "Common.DesignCode"
                _designCodeCalculation = GetDesignCodeCalculation()
                Calculation()
            Case "StaticLoad.Mx", "StaticLoad.My",
                 "StaticLoad.VEd",
                 "Column.a", "Column.b", "Column.c", "Column.e",
                 "Common.UnitCase",
                 "Slab.dm",
                 "StaticLoad.eOutOfCenter",
                 "StaticLoad.eOutOfCenterY",
                 "StaticLoad.IsMoment",
                 "Column.PenetrationDepth"
                Calculation()
        End Select

    End Sub
End Class

''' <summary>
''' Inherits the complete calculation and interface properties without changes and is registered
''' under its own list of code identifiers.
''' </summary>
<LoadIncreaseProvider("ALL", "ETA, ETAD, ETANOR, ETAA, ETASWE", "PlasticLoadIncrease")>
Public Class LoadIncreaseETA
    Inherits LoadIncreaseEC2
    Implements ILoadIncreaseETA

End Class
