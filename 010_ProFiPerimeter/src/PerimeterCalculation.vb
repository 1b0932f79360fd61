' Builds control perimeters as straight lines and arcs around an outline centred at the origin,
' then derives a second copy that is cut back where openings lie. SetUiPerimeter, or
' SetUiPerimeter1 with an explicit case number, copies the geometry values from the calculation
' strategy into protected fields. It then finds or creates the perimeter with the given ID in the
' perimeter service and hands it to one SetUcritPerimeter_CaseN method, which sizes and fills
' Gross through SetPerimeterElementsCount, SetQuarterCircle and SetLine, then turns or mirrors it
' about the origin according to the Rand_ checks. Afterwards Gross is cloned into Net,
' AccountOpenings is called and the perimeter is refreshed. OpenningCutLines and OpenningCutArcs
' clip Net against a wedge-shaped region from the origin given by two points.
Imports System.Drawing
Imports SellaVia.Common
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Project

''' <summary>
''' classs for calulation of Perimeter
''' </summary>
''' <remarks></remarks>
Partial Public Class PerimeterCalculation
    Implements IPerimeterCalculationWithInit

    ''' <summary>
    ''' The calculation service must be fetched before SetValuesForCalculationOfPerimeter runs,
    ''' because that method reads its strategy; the perimeter service is first needed by
    ''' SetUiPerimeter.
    ''' </summary>
    Public Sub New(ByVal serviceContainer As IApplicationService)
        MyBase.New()
        m_serviceContainer = serviceContainer
        m_CalculationService = CType(m_serviceContainer, IApplicationServices).GetService(GetType(ICalculationService))
        SetValuesForCalculationOfPerimeter()
        m_PerimeterService = m_serviceContainer.GetService(Of IPerimeterService)()
    End Sub


    ''' <summary>
    ''' Strategy object the geometry values are read from; Init replaces it. When it is Nothing,
    ''' SetUiPerimeter does nothing at all.
    ''' </summary>
    Protected m_ValuesForCalculationOfPerimeter As IValuesForCalculationOfPerimeter
    Private m_CalculationService As ICalculationService
    Protected m_PerimeterService As IPerimeterService = Nothing
    ''' <summary>
    ''' Cached copies of the strategy values, refreshed at the start of each SetUiPerimeter or
    ''' SetUiPerimeter1 call. The geometry built by the case methods comes from these copies, so
    ''' they hold the values of the last call.
    ''' </summary>
    Protected m_IsBladeColumn As Boolean
    Protected m_A As Double
    Protected m_B As Double
    Protected m_c As Double
    Protected m_e As Double
    Protected m_aIsBladeColumn As Boolean
    Protected m_bIsBladeColumn As Boolean
    ''' <summary>
    ''' Geometry case number taken from GeoCase. SetUiPerimeter chooses the case method from it,
    ''' while SetUiPerimeter1 loads it but dispatches on its own argument.
    ''' </summary>
    Protected m_Fall As Integer
    ''' <summary>
    ''' Used instead of m_A and m_B when the matching blade flag is set: a side is then split into
    ''' two segments of half this length each.
    ''' </summary>
    Protected m_a1 As Double
    Protected m_b1 As Double

    Protected m_serviceContainer As IApplicationService

    ''' <summary>
    ''' Flags, so a corner is given as one horizontal and one vertical side combined with Or, e.g.
    ''' Right Or Bottom = 10. SetLine, by contrast, expects exactly one flag.
    ''' </summary>
    <Flags()> _
    Protected Enum ColumnSide As Short
        Left = 1
        Right = 2
        Top = 4
        Bottom = 8
    End Enum

    ''' <summary>
    ''' Returns the flag cached by the last SetUiPerimeter call, and False before the first one.
    ''' </summary>
    Public ReadOnly Property aIsBladeColumn As Boolean Implements IPerimeterCalculation.aIsBladeColumn
        Get
            Return m_aIsBladeColumn
        End Get
    End Property

    Public ReadOnly Property bIsBladeColumn As Boolean Implements IPerimeterCalculation.bIsBladeColumn
        Get
            Return m_bIsBladeColumn
        End Get
    End Property

#Region "Initiate"
    ''' <summary>
    ''' Re-reads the strategy from the calculation service. Call it when the strategy may have
    ''' changed since construction, before the next SetUiPerimeter.
    ''' </summary>
    Public Sub Init() Implements IPerimeterCalculationWithInit.Init
        SetValuesForCalculationOfPerimeter()
    End Sub
#End Region


#Region "SetValuesForCalculationOfPerimeter"
    Protected Sub SetValuesForCalculationOfPerimeter()
        ' Only the reference is stored here; its values are copied into the fields at the next
        ' SetUiPerimeter.
        m_ValuesForCalculationOfPerimeter = m_CalculationService.PririraCalculationStrategy
    End Sub
#End Region

#Region "SetQuarterCircle"

    ''' <summary>
    ''' Set element count of perimeter arcs and lines
    ''' </summary>
    ''' <param name="la"></param>
    ''' <param name="lineCount"></param>
    ''' <param name="arcCount"></param>
    ''' <remarks></remarks>
    Protected Sub SetPerimeterElementsCount(ByVal la As IPerimeterLineArcs, ByVal lineCount As Integer, ByVal arcCount As Integer)
        ' Grows or shrinks both lists to the exact counts while keeping the surviving elements,
        ' which the case methods then overwrite in place. Extra elements are removed from the
        ' front: with 6 lines and lineCount 4, lineDifference is -2 and RemoveRange(0, 2) drops
        ' the first two, so old items 2 to 5 become 0 to 3. Equal counts leave a list untouched.
        Dim lineDifference As Integer = lineCount - la.LineList.Count
        Select Case lineDifference
            Case Is > 0
                For i As Integer = 1 To lineDifference
                    la.LineList.Add(New PerimeterLine)
                Next
            Case Is < 0
                la.LineList.RemoveRange(0, -1 * lineDifference)
        End Select
        Dim arcDifference As Integer = arcCount - la.ArcList.Count
        Select Case arcDifference
            Case Is > 0
                For i As Integer = 1 To arcDifference
                    la.ArcList.Add(New PerimeterArc)
                Next
            Case Is < 0
                la.ArcList.RemoveRange(0, -1 * arcDifference)
        End Select
    End Sub

    ''' <summary>
    ''' get start and end point of a PerimeterArec (u1), which lays on a certain side,
    ''' using membervariables A and B,
    ''' so that edge is on one line
    ''' </summary>
    ''' <param name="side">The column side on that the perimeter arc lays</param>
    ''' <param name="ls">distance to u</param>
    ''' <param name="periArc"></param>
    ''' <remarks>Preconditions: RowsPerParcel is set, so that m_A and m_B are set also</remarks>
    Protected Sub SetQuarterCircle(ByVal side As ColumnSide, ByVal ls As Double, ByVal periArc As IPerimeterArc)
        ' The arc is built at the origin with radius ls and a 90-degree span, then moved onto the
        ' matching corner of the rectangle with half-sizes m_A/2 and m_B/2. Example: m_A = 400,
        ' m_B = 300, ls = 200 with Right Or Bottom gives centre (200, -150) and angles -90 to 0.
        ' The arc then runs from (200, -350) to (400, -150), meeting the bottom and right lines
        ' that SetLine places at the same ls.
        Dim pa As PerimeterArc = CType(periArc, PerimeterArc)
        ' Right is tested before Left, and a side with neither flag leaves the arc unchanged.
        ' Within each branch, anything without Bottom is treated as the top corner.
        If (side And ColumnSide.Right) <> 0 Then 'rechte Seite der Stuetze
            If (side And ColumnSide.Bottom) Then 'rechte untere Seite der Stuetze
                '                      90--0
                ' start: S--0  end: (0)-180--S-135
                '                      270-180 
                pa.SetValues(0, 0, ls, -90, 0)
                pa.Translate(m_A / 2, -m_B / 2)
            Else
                '   S--180          0--90
                ' (90) -0 end: S--45    0
                '    180-S          90--S   
                pa.SetValues(0, 0, ls, 0, 90)
                pa.Translate(m_A / 2, m_B / 2)
            End If
        ElseIf (side And ColumnSide.Left) <> 0 Then 'linke Seite der Stuetze
            If (side And ColumnSide.Bottom) Then 'linke untere Seite der Stuetze
                '   0-          180-S
                '  0--S   start: 270-(180)
                '180-S            0-S-S
                pa.SetValues(0, 0, ls, 180, 270)
                pa.Translate(-m_A / 2, -m_B / 2)
            Else
                '90--0            S-S--180
                '  0-S           0--S    
                '90--S  start:   90-(0)
                pa.SetValues(0, 0, ls, 90, 180)
                pa.Translate(-m_A / 2, m_B / 2)
            End If
        End If

    End Sub
#End Region

#Region "SetLine"
    ''' <summary>
    ''' get start and end point of a Line (u1), which lays on a certain side,
    ''' using membervariables A,Bc and e,
    ''' so that edge is on one line
    ''' </summary>
    ''' <param name="side">The column side on that the perimeter line lays</param>
    ''' <param name="periLine"></param>
    ''' <remarks>Preconditions: RowsPerParcel is set, so that m_A and m_B are set also</remarks>
    Protected Sub SetLine(ByVal side As ColumnSide, ByVal ls As Double, ByVal periLine As IPerimeterLine)
        SetLine(side, ls, periLine, False)
    End Sub

    ''' <summary>
    ''' get start and end point of a Line (u1), which lays on a certain side,
    ''' using membervariables A,Bc and e,
    ''' so that edge is on one line
    ''' </summary>
    ''' <param name="side">The column side on that the perimeter line lays</param>
    ''' <param name="periLine"></param>
    ''' <remarks>Preconditions: RowsPerParcel is set, so that m_A and m_B are set also</remarks>
    Protected Overridable Sub SetLine(ByVal side As ColumnSide, ByVal ls As Double, ByVal periLine As IPerimeterLine, ByVal inclusiveDistanceFromEdge As Boolean)
        ' Each line is first built along the x axis from the origin, then shifted so it lies
        ' parallel to its side at distance ls. Left and Right lines are turned 90 degrees about
        ' their start point to stand upright. With inclusiveDistanceFromEdge the line is
        ' lengthened: Bottom and Top start m_c further left, and Left and Right grow by m_e beyond
        ' their far end. Any value other than exactly one side flag sets nothing.
        Dim pl As PerimeterLine = CType(periLine, PerimeterLine)
        Select Case side
            Case ColumnSide.Bottom
                'Taversierung an underm Rand immer außen herum
                'Damit man bei der Prüfung für Ls=1mm die Bewehrung innerhalb der Pläne eine Ls von 5 gemessen wird und nicht 6
                'bedeutet es : immer (- c) von u oder ui

                If inclusiveDistanceFromEdge Then
                    ' Example: m_A = 400, m_B = 300, ls = 200, m_c = 50. After the shift the line
                    ' runs from (-250, -350) to (200, -350).
                    pl.SetValues(-m_c, 0, m_A, 0)
                Else
                    pl.SetValues(0, 0, m_A, 0)
                End If
                pl.Translate(-m_A / 2, -m_B / 2 - ls)
            Case ColumnSide.Top
                If inclusiveDistanceFromEdge Then
                    pl.SetValues(-m_c, 0, m_A, 0)
                Else
                    pl.SetValues(0, 0, m_A, 0)
                End If
                pl.Translate(-m_A / 2, m_B / 2 + ls)
            Case ColumnSide.Left
                If inclusiveDistanceFromEdge Then
                    pl.SetValues(0, 0, m_B + m_e, 0)
                Else
                    pl.SetValues(0, 0, m_B, 0)
                End If
                ' Example: m_A = 400, m_B = 300, ls = 200. The start is at (-400, -150) before the
                ' rotation; the rotation keeps that start and turns the 300-long line onto x =
                ' -400.
                pl.Translate(-m_A / 2 - ls, -m_B / 2)
                pl.RotateAt(90, pl.StartPoint)
            Case ColumnSide.Right
                If inclusiveDistanceFromEdge Then
                    pl.SetValues(0, 0, m_B + m_e, 0)
                Else
                    pl.SetValues(0, 0, m_B, 0)
                End If
                pl.Translate(m_A / 2 + ls, -m_B / 2)
                pl.RotateAt(90, pl.StartPoint)
        End Select


    End Sub
#End Region

#Region "SetUiPerimeter"

    ''' <summary>
    ''' Short form used through the interface. Passing affin True means the case from GeoCase is
    ''' built in its full form rather than the closed fallback.
    ''' </summary>
    Public Sub SetUiPerimeter(ByVal id As String, ByVal ls As Double) Implements IPerimeterCalculation.SetUiPerimeter
        SetUiPerimeter(id, ls, True)
    End Sub

    ''' <summary>
    ''' sets UiPerimeter for Ls="ls" and Rand-Fall equal to "fall"
    ''' </summary>
    ''' <param name="ls">space between Perimeter and Edge</param>
    ''' <remarks></remarks>
    Public Overridable Sub SetUcritPerimeter(ByVal ls As Double) Implements IPerimeterCalculation.SetUcritPerimeter
        ' Fills or replaces the perimeter with ID "ucrit" in the perimeter service.
        SetUiPerimeter("ucrit", ls)
    End Sub

    ''' <summary>
    ''' sets Perimeter for Ls="ls" and Rand-Fall equal to "fall"
    ''' </summary>
    ''' <param name="ls">space between Perimeter and Edge</param>
    ''' <remarks></remarks>
    Public Overridable Sub SetUiPerimeter(ByVal id As String, ByVal ls As Double, affin As Boolean) Implements IPerimeterCalculation.SetUiPerimeter

        ' Without a strategy nothing is read, and no perimeter is created or changed.
        If m_ValuesForCalculationOfPerimeter IsNot Nothing Then
            ' All values are copied into fields before any case method runs, because those methods
            ' and SetLine and SetQuarterCircle take their dimensions from the fields.
            m_IsBladeColumn = m_ValuesForCalculationOfPerimeter.IsBladeColumn()
            m_A = m_ValuesForCalculationOfPerimeter.a
            m_B = m_ValuesForCalculationOfPerimeter.b
            m_c = m_ValuesForCalculationOfPerimeter.c
            m_e = m_ValuesForCalculationOfPerimeter.e
            m_aIsBladeColumn = m_ValuesForCalculationOfPerimeter.aIsBladeColumn
            m_bIsBladeColumn = m_ValuesForCalculationOfPerimeter.bIsBladeColumn
            m_Fall = m_ValuesForCalculationOfPerimeter.GeoCase
            m_a1 = m_ValuesForCalculationOfPerimeter.a1
            m_b1 = m_ValuesForCalculationOfPerimeter.b1

            ' The perimeter is looked up by ID so that repeated calls overwrite the same entry. A
            ' new Perimeter with that ID is added only when no entry matches.
            Dim periGross As IPerimeter = Nothing
            Dim ims As IRefresh = m_PerimeterService
            For i As Integer = 0 To m_PerimeterService.PerimeterList.Count - 1
                If m_PerimeterService.PerimeterList(i).ID = id Then
                    periGross = m_PerimeterService.PerimeterList(i)
                    Exit For
                End If
            Next
            If periGross Is Nothing Then
                periGross = New Perimeter
                CType(periGross, Perimeter).ID = id
                m_PerimeterService.PerimeterList.Add(periGross)
            End If
            ' With affin False, cases 2, 3 and 4 fall back to the closed outline of case 1, and
            ' cases 6 and 7 to the full circle of case 5. With affin True the two-argument
            ' overloads are called; these pass affin False inward, so those methods still check
            ' the perimeter type and may fall back themselves. A GeoCase outside 1 to 10 leaves
            ' Gross as it was, which is empty for a new perimeter.
            Select Case m_Fall
                Case 1
                    ' equal to ua
                    SetUcritPerimeter_Case1(ls, periGross)
                Case 2
                    ' RecAufr
                    If affin Then
                        SetUcritPerimeter_Case2(ls, periGross)
                    Else
                        SetUcritPerimeter_Case1(ls, periGross)
                    End If

                Case 3
                    ' RecAufl
                    If affin Then
                        SetUcritPerimeter_Case3(ls, periGross)
                    Else
                        SetUcritPerimeter_Case1(ls, periGross)
                    End If

                Case 4
                    ' RecAufre
                    If affin Then
                        SetUcritPerimeter_Case4(ls, periGross)
                    Else
                        SetUcritPerimeter_Case1(ls, periGross)
                    End If
                Case 5
                    ' Kreis
                    SetUcritPerimeter_Case5(ls, periGross)
                Case 6
                    ' Kreis1Aufr
                    If affin Then
                        SetUcritPerimeter_Case6(ls, periGross)
                    Else
                        SetUcritPerimeter_Case5(ls, periGross)
                    End If
                Case 7
                    ' Kreis2Aufr
                    If affin Then
                        SetUcritPerimeter_Case7(ls, periGross)
                    Else
                        SetUcritPerimeter_Case5(ls, periGross)
                    End If
                Case 8
                    ' Kreis4Aufre
                    SetUcritPerimeter_Case8(ls, periGross)
                Case 9
                    ' Kreis4Aufr
                    SetUcritPerimeter_Case9(ls, periGross)
                Case 10
                    ' 2Kreise2Rechtecke
                    SetUcritPerimeter_Case10(ls, periGross)
            End Select

            ' Net starts as a clone of the freshly built Gross, so the opening step works on a
            ' copy and Gross keeps the uncut outline. The order Gross, clone, openings, Refresh
            ' has to be kept.
            CType(periGross, Perimeter).Net = CType(CType(periGross.Gross, PerimeterLineArcs).Clone, IPerimeterLineArcs)

            ' Receives Net after the clone; calling it earlier would cut a Net that the clone then
            ' overwrites.
            AccountOpenings(ls, periGross)

            CType(periGross, IRefresh).Refresh()

        End If

    End Sub
#End Region


#Region "Opening"
    ''' <summary>
    ''' Replaces every line of u.Net by its parts lying outside a five-cornered shape: the origin,
    ''' a1, a1 + nr, a2 + nr and a2. Because a1 and a2 point from the origin towards nP1 and nP2,
    ''' the shape is a wedge from the origin, capped beyond the opening. Lines wholly inside
    ''' disappear, and a line crossing the shape can turn into two pieces.
    ''' </summary>
    Private Shared Sub OpenningCutLines(ByVal ls As Double, _
                                        ByVal u As IPerimeter, _
                                        ByVal opening As Project.Opening, _
                                        ByVal nP1 As PointD, ByVal nP2 As PointD)
        Dim a1 As New Vector2D(nP1)
        Dim a2 As New Vector2D(nP2)
        a1.Normalize()
        a2.Normalize()
        ' Wedge length is twice the sum of the distance to the opening's xs/ys position and the
        ' length of its dx/dy diagonal, with a minimum of 2 * ls. Example: xs = 1000, ys = 0, dx =
        ' dy = 200, ls = 300 gives 2 * (1000 + 282.8) = 2565.7. That exceeds 600, so the wedge
        ' edges reach 2565.7 from the origin.
        Dim dOpening As Double = 2 * (Math.Sqrt(opening.xs(SellaVia.Measurement.Linear.mm) ^ 2 + opening.ys(SellaVia.Measurement.Linear.mm) ^ 2) _
                                   + Math.Sqrt(opening.dx(SellaVia.Measurement.Linear.mm) ^ 2 + opening.dy(SellaVia.Measurement.Linear.mm) ^ 2))
        dOpening = Math.Max(dOpening, 2 * ls)
        a1 *= dOpening
        a2 *= dOpening
        ' nr is normalised and scaled to 2 * ls, then added to both far corners, so the cap of the
        ' shape lies that far beyond a1 and a2.
        Dim nr As Vector2D = VectorGeo.BisectorsOfAnAngle(a1, a2)
        nr.Normalize()
        nr *= 2 * ls
        Dim vc As Vector2D = a1 + nr
        Dim vd As Vector2D = a2 + nr


        ' PointF holds Single values, so the shape and the clipped points are rounded to single
        ' precision.
        Dim shape As New List(Of PointF)
        shape.Add(New PointF(0, 0))
        shape.Add(New PointF(a1.X, a1.Y))
        shape.Add(New PointF(vc.X, vc.Y))
        shape.Add(New PointF(vd.X, vd.Y))
        shape.Add(New PointF(a2.X, a2.Y))


        Dim newLines As New List(Of IPerimeterLine)

        For i As Integer = 0 To u.Net.LineList.Count - 1
            Dim start As New PointF(u.Net.LineList(i).StartPoint.X, u.Net.LineList(i).StartPoint.Y)
            Dim [end] As New PointF(u.Net.LineList(i).EndPoint.X, u.Net.LineList(i).EndPoint.Y)
            ' A line for which the clipper returns Nothing contributes no piece and is therefore
            ' dropped from Net.
            Dim listOfLines As List(Of List(Of PointF)) = SellaVia.Clipping.PolygonIntersectsLines.GetLinesOutSidePolygon(start, [end], shape)
            If Not listOfLines Is Nothing Then
                For iLine As Integer = 0 To listOfLines.Count - 1
                    Dim line As New PerimeterLine
                    line.SetValues(listOfLines(iLine)(0).X, listOfLines(iLine)(0).Y, listOfLines(iLine)(1).X, listOfLines(iLine)(1).Y)
                    newLines.Add(line)
                Next
            End If
        Next
        ' Net.LineList is rebuilt only after all lines have been clipped, so the loop above reads
        ' the original list.
        u.Net.LineList.Clear()
        For i As Integer = 0 To newLines.Count - 1
            u.Net.LineList.Add(newLines(i))
        Next

    End Sub

    ''' <summary>
    ''' Cuts the arcs of u.Net with the same wedge shape as OpenningCutLines and rebuilds
    ''' Net.ArcList from the pieces lying outside it. Each arc is kept whole, dropped, or replaced
    ''' by one or two shorter arcs with the same centre and radius. These pieces are found by
    ''' sampling the arc into chords and clipping the chords.
    ''' </summary>
    Private Shared Sub OpenningCutArcs(ByVal ls As Double, _
                                ByVal u As IPerimeter, _
                                ByVal opening As Project.Opening, _
                                ByVal nP1 As PointD, ByVal nP2 As PointD)

        ' Angle tolerance, in degrees, below which a clipped end is taken to coincide with the
        ' arc's own end.
        Const minimum As Double = 0.001


        Dim center As New PointD(0, 0)
        Dim arcList As New List(Of IPerimeterArc)


        Dim a1 As New Vector2D(nP1)
        Dim a2 As New Vector2D(nP2)
        a1.Normalize()
        a2.Normalize()
        ' Same wedge as in OpenningCutLines. Both methods must build it identically so that lines
        ' and arcs are cut at the same place.
        Dim dOpening As Double = 2 * (Math.Sqrt(opening.xs(SellaVia.Measurement.Linear.mm) ^ 2 + opening.ys(SellaVia.Measurement.Linear.mm) ^ 2) _
                                   + Math.Sqrt(opening.dx(SellaVia.Measurement.Linear.mm) ^ 2 + opening.dy(SellaVia.Measurement.Linear.mm) ^ 2))
        dOpening = Math.Max(dOpening, 2 * ls)
        a1 *= dOpening
        a2 *= dOpening
        Dim nr As Vector2D = VectorGeo.BisectorsOfAnAngle(a1, a2)
        nr.Normalize()
        nr *= 2 * ls
        Dim vc As Vector2D = a1 + nr
        Dim vd As Vector2D = a2 + nr


        Dim shape As New List(Of PointF)
        shape.Add(New PointF(0, 0))
        shape.Add(New PointF(a1.X, a1.Y))
        shape.Add(New PointF(vc.X, vc.Y))
        shape.Add(New PointF(vd.X, vd.Y))
        shape.Add(New PointF(a2.X, a2.Y))

        For i As Integer = 0 To u.Net.ArcList.Count - 1
            Dim arc As IPerimeterArc = u.Net.ArcList(i)

            Dim r As Double = arc.Radius(SellaVia.Measurement.Linear.mm)
            Dim intersectedAtP1, intersectedAtP2, intersectedAtP3, intersectedAtP4 As Vector2D
            intersectedAtP1 = Nothing
            intersectedAtP2 = Nothing
            intersectedAtP3 = Nothing
            intersectedAtP4 = Nothing
            'Test if Arc is outside the shape

            If Not VectorGeo.PointOnPlane2D(arc.MPoint, center, nP1, nP2) Then
                'test if arc is completly outside the shape
                Dim pP1 As New PointD(a1.X, a1.Y)
                Dim pP2 As New PointD(a2.X, a2.Y)
                ' Reached when PointOnPlane2D reports the arc centre outside the region spanned
                ' from the origin by nP1 and nP2. The arc is kept uncut only if both foot points
                ' from the centre onto the rays are missing or farther away than r, and the origin
                ' lies at least r - 0.001 from the centre. Otherwise the ray intersections are
                ' computed and the arc goes on to sampling.
                Dim distanceToP1 As PointD = Geo.GetPlumbPointOnSection(center, pP1, arc.MPoint)
                Dim distanceToP2 As PointD = Geo.GetPlumbPointOnSection(center, pP2, arc.MPoint)
                If (distanceToP1 Is Nothing OrElse Geo.Distance(distanceToP1, arc.MPoint) > r) _
                    And (distanceToP2 Is Nothing OrElse Geo.Distance(distanceToP2, arc.MPoint) > r) _
                    And Geo.Distance(center, arc.MPoint) >= r - 0.001 Then
                    'Circle without cutting of Openning 
                    arcList.Add(arc)
                    Continue For
                Else
                    VectorGeo.IntersectionLineCircle(New Vector2D(arc.MPoint), r, New Vector2D(0, 0), New Vector2D(nP1), intersectedAtP1, intersectedAtP2)
                    VectorGeo.IntersectionLineCircle(New Vector2D(arc.MPoint), r, New Vector2D(0, 0), New Vector2D(nP2), intersectedAtP3, intersectedAtP4)


                End If

            Else
                ' Centre inside that region: if neither ray meets the circle, the arc is dropped
                ' from Net without sampling.
                VectorGeo.IntersectionLineCircle(New Vector2D(arc.MPoint), r, New Vector2D(0, 0), New Vector2D(nP1), intersectedAtP1, intersectedAtP2)
                VectorGeo.IntersectionLineCircle(New Vector2D(arc.MPoint), r, New Vector2D(0, 0), New Vector2D(nP2), intersectedAtP3, intersectedAtP4)

                If intersectedAtP1 Is Nothing And intersectedAtP2 Is Nothing And intersectedAtP3 Is Nothing And intersectedAtP4 Is Nothing Then
                    Continue For

                End If
            End If
            ' The arc is approximated by chords every 2.8125 degrees. Example: a 90-degree arc
            ' gives pCount = 32, so pArray holds the start, 32 driven points and the end, 34
            ' points in all. When the span is not a multiple of the step, the last chord is
            ' shorter.
            Dim pStep As Double = 2.8125
            Dim pMax As Double = arc.Angle(SellaVia.Measurement.Degree.DEG)
            Dim pArray As New List(Of PointD)
            pArray.Add(New PointD(arc.StartPoint.X, arc.StartPoint.Y))
            Dim pCount As Integer = MathPlus.RoundDown(Of Integer)(pMax / pStep)
            Dim p0 As New PointD(arc.StartPoint.X, arc.StartPoint.Y)
            For ix As Integer = 1 To pCount
                ' DrivePoint_DEG advances p0 in place around MPoint, so the same point object is
                ' walked around the arc and a copy is stored at each step.
                Geo.DrivePoint_DEG(p0, arc.MPoint, pStep)
                pArray.Add(New PointD(p0.X, p0.Y))
            Next
            pArray.Add(New PointD(arc.EndPoint.X, arc.EndPoint.Y))
            Dim newPerimeter As New List(Of PointF)

            For im As Integer = 0 To pArray.Count - 2

                Dim p1 As New PointF(pArray(im).X, pArray(im).Y)
                Dim p2 As New PointF(pArray(im + 1).X, pArray(im + 1).Y)
                ' Only the chord parts inside the shape are gathered. Their first and last points
                ' mark where the cut region enters and leaves the arc.
                Dim lines As List(Of List(Of PointF)) = SellaVia.Clipping.PolygonIntersectsLines.GetLinesInSidePolygon(p1, p2, shape)
                If Not lines Is Nothing Then
                    For ik As Integer = 0 To lines.Count - 1
                        newPerimeter.Add(lines(ik)(0))
                        newPerimeter.Add(lines(ik)(1))
                    Next
                End If
            Next
            ' No chord touches the shape, so the arc is kept whole.
            If newPerimeter.Count = 0 Then
                arcList.Add(arc)
                Continue For
            End If

            Dim sp1 As PointF = newPerimeter(0)
            Dim sp2 As PointF = newPerimeter(newPerimeter.Count - 1)

            ' These are the angles at the centre from the arc's start to the first inside point,
            ' and from its end to the last inside point. If both are below minimum, the whole arc
            ' lies inside and is dropped. If only angle1 is small, the arc begins inside and the
            ' part from sp2 to the end is kept. If only angle2 is small, the part from the start
            ' to sp1 is kept. Otherwise two arcs remain, start to sp1 and sp2 to end, so the cut
            ' is treated as one connected stretch between sp1 and sp2.
            Dim angle1 As Double = Geo.AngleBetweenThreePoints_DEG(arc.MPoint, arc.StartPoint, New PointD(sp1.X, sp1.Y))
            Dim angle2 As Double = Geo.AngleBetweenThreePoints_DEG(arc.MPoint, arc.EndPoint, New PointD(sp2.X, sp2.Y))
            If angle1 < minimum And angle2 < minimum Then
                Continue For
            ElseIf angle1 < minimum And angle2 >= minimum Then
                Dim sArc As New PerimeterArc
                Dim a11 As New Vector2D(arc.MPoint)
                Dim a12 As Vector2D = New Vector2D(sp2) - a11
                Dim a13 As Vector2D = New Vector2D(arc.EndPoint) - a11
                sArc.SetValues(arc.MPoint.X, arc.MPoint.Y, arc.Radius(SellaVia.Measurement.Linear.mm), a12.Angle, a13.Angle)
                arcList.Add(sArc)
            ElseIf angle1 >= minimum And angle2 < minimum Then
                Dim sArc As New PerimeterArc
                Dim a11 As New Vector2D(arc.MPoint)
                Dim a12 As Vector2D = New Vector2D(sp1) - a11
                Dim a13 As Vector2D = New Vector2D(arc.StartPoint) - a11
                sArc.SetValues(arc.MPoint.X, arc.MPoint.Y, arc.Radius(SellaVia.Measurement.Linear.mm), a13.Angle, a12.Angle)
                arcList.Add(sArc)

            Else

                Dim sArc As New PerimeterArc
                Dim a11 As New Vector2D(arc.MPoint)
                Dim b1 As Vector2D = New Vector2D(sp1) - a11
                Dim b2 As Vector2D = New Vector2D(arc.StartPoint) - a11
                sArc.SetValues(arc.MPoint.X, arc.MPoint.Y, arc.Radius(SellaVia.Measurement.Linear.mm), b2.Angle, b1.Angle)
                arcList.Add(sArc)

                sArc = New PerimeterArc

                b2 = New Vector2D(sp2) - a11
                b1 = New Vector2D(arc.EndPoint) - a11
                sArc.SetValues(arc.MPoint.X, arc.MPoint.Y, arc.Radius(SellaVia.Measurement.Linear.mm), b2.Angle, b1.Angle)
                arcList.Add(sArc)

            End If

        Next

        ' Net.ArcList is replaced only after all arcs are processed, since the loop reads the
        ' original list.
        u.Net.ArcList.Clear()
        For i As Integer = 0 To arcList.Count - 1
            u.Net.ArcList.Add(arcList(i))
        Next
    End Sub
#End Region


    ''' <summary>
    ''' sets UiPerimeter for Ls="ls" and Rand-Fall equal to a certain unit "case"
    ''' </summary>
    ''' <param name="ls">space between Perimeter and Edge</param>
    ''' <param name="unitCase">unit case number</param>
    ''' <remarks></remarks>
    Public Sub SetUiPerimeter1(ByVal id As String, ByVal ls As Double, ByVal unitCase As Integer) Implements IPerimeterCalculation.SetUiPerimeter


        ' Same sequence as SetUiPerimeter, but the case comes from unitCase instead of GeoCase.
        ' m_ValuesForCalculationOfPerimeter must already be set, because it is read here without a
        ' Nothing check.
        m_IsBladeColumn = m_ValuesForCalculationOfPerimeter.IsBladeColumn()
        m_A = m_ValuesForCalculationOfPerimeter.a
        m_B = m_ValuesForCalculationOfPerimeter.b
        m_c = m_ValuesForCalculationOfPerimeter.c
        m_e = m_ValuesForCalculationOfPerimeter.e
        m_aIsBladeColumn = m_ValuesForCalculationOfPerimeter.aIsBladeColumn
        m_bIsBladeColumn = m_ValuesForCalculationOfPerimeter.bIsBladeColumn
        m_Fall = m_ValuesForCalculationOfPerimeter.GeoCase
        m_a1 = m_ValuesForCalculationOfPerimeter.a1
        m_b1 = m_ValuesForCalculationOfPerimeter.b1

        Dim periGross As IPerimeter = Nothing
        Dim ims As IRefresh = m_PerimeterService
        For i As Int32 = 0 To m_PerimeterService.PerimeterList.Count - 1
            If m_PerimeterService.PerimeterList(i).ID = id Then
                periGross = m_PerimeterService.PerimeterList(i)
                Exit For
            End If
        Next
        If periGross Is Nothing Then
            periGross = New Perimeter
            CType(periGross, Perimeter).ID = id
            m_PerimeterService.PerimeterList.Add(periGross)
        End If

        ' Each case that has an open variant is called with affin True, so the perimeter-type
        ' fallback inside is skipped and the named geometry is built. Cases 62 and 63 have no
        ' counterpart in SetUiPerimeter. An unknown unitCase leaves Gross unchanged before it is
        ' cloned to Net.
        Select Case unitCase
            Case 1
                ' equal to ua
                SetUcritPerimeter_Case1(ls, periGross)
            Case 2
                ' RecAufr
                SetUcritPerimeter_Case2(ls, periGross, True)
            Case 3
                ' RecAufl
                SetUcritPerimeter_Case3(ls, periGross, True)
            Case 4
                ' RecAufre
                SetUcritPerimeter_Case4(ls, periGross, True)
            Case 5
                ' Kreis
                SetUcritPerimeter_Case5(ls, periGross)
            Case 6
                ' Kreis1Aufr
                SetUcritPerimeter_Case6(ls, periGross, True)
            Case 62
                ' Kreis1Aufr Sonderfall x liegt auf Rand1
                SetUcritPerimeter_Case6Edge_X(ls, periGross)
            Case 63
                ' Kreis1Aufr Sonderfall y liegt auf Rand1
                SetUcritPerimeter_Case6Edge_Y(ls, periGross)
            Case 7
                ' Kreis2Aufr
                SetUcritPerimeter_Case7(ls, periGross, True)

            Case 8
                ' Kreis4Aufre
                SetUcritPerimeter_Case8(ls, periGross)

            Case 9
                ' Kreis4Aufr
                SetUcritPerimeter_Case9(ls, periGross)

            Case 10
                ' 2Kreise2Rechtecke
                SetUcritPerimeter_Case10(ls, periGross)
        End Select

        ' Net is recloned from Gross on every call, so cuts from earlier calls are discarded
        ' before AccountOpenings runs again.
        CType(periGross, Perimeter).Net = CType(CType(periGross.Gross, PerimeterLineArcs).Clone, IPerimeterLineArcs)

        AccountOpenings(ls, periGross)

        CType(periGross, IRefresh).Refresh()


    End Sub

    ''' <summary>
    ''' Takes the two tangent points from the origin to the opening rectangle and, when the opening
    ''' looks narrow from the origin, pushes them apart. nP1 and nP2 are passed ByRef and changed in
    ''' place, so callers see the widened points. If TangentToRectangle leaves either point as
    ''' Nothing, the method returns at once.
    ''' </summary>
    Protected Overridable Sub Calculation_TangentToRectangleOpening(ByVal opening As Project.Opening, ByRef nP1 As PointD, ByRef nP2 As PointD)

        ' The rectangle is passed by its lower-left corner, which is the centre position xs/ys
        ' minus half of dx/dy.
        Geo.TangentToRectangle(New PointD(0, 0), _
                opening.xs(SellaVia.Measurement.Linear.mm) - opening.dx(SellaVia.Measurement.Linear.mm) / 2, _
                opening.ys(SellaVia.Measurement.Linear.mm) - opening.dy(SellaVia.Measurement.Linear.mm) / 2, _
                opening.dx(SellaVia.Measurement.Linear.mm), _
                opening.dy(SellaVia.Measurement.Linear.mm), _
                nP1, nP2)

        If nP1 Is Nothing Or nP2 Is Nothing Then Exit Sub

        Dim na As Vector2D = New Vector2D(nP1)
        Dim nb As Vector2D = New Vector2D(nP2)

        Dim nr As Vector2D = VectorGeo.BisectorsOfAnAngle(na, nb)

        Dim li1End As New List(Of Vector2D)
        li1End.Add(New Vector2D(opening.xs(SellaVia.Measurement.Linear.mm) - opening.dx(SellaVia.Measurement.Linear.mm) / 2, _
                                opening.ys(SellaVia.Measurement.Linear.mm) - opening.dy(SellaVia.Measurement.Linear.mm) / 2))

        li1End.Add(New Vector2D(opening.xs(SellaVia.Measurement.Linear.mm) + opening.dx(SellaVia.Measurement.Linear.mm) / 2, _
                                opening.ys(SellaVia.Measurement.Linear.mm) - opening.dy(SellaVia.Measurement.Linear.mm) / 2))

        li1End.Add(New Vector2D(opening.xs(SellaVia.Measurement.Linear.mm) - opening.dx(SellaVia.Measurement.Linear.mm) / 2, _
                                opening.ys(SellaVia.Measurement.Linear.mm) + opening.dy(SellaVia.Measurement.Linear.mm) / 2))

        li1End.Add(New Vector2D(opening.xs(SellaVia.Measurement.Linear.mm) + opening.dx(SellaVia.Measurement.Linear.mm) / 2, _
                                opening.ys(SellaVia.Measurement.Linear.mm) + opening.dy(SellaVia.Measurement.Linear.mm) / 2))


        ' The corners are sorted by distance from the origin, and the second-nearest becomes the
        ' point the cross line passes through.
        Dim nCenter As Vector2D = li1End.OrderBy(Function(ByVal v As Vector2D) v.Length).ToList()(1)
        ' The cross line runs through nCenter along the normal of the bisector of na and nb. Where
        ' it meets the two tangent rays, at y3 and z3, gives the width of the opening as seen from
        ' the origin.
        Dim nc As Vector2D = nr.Normal
        Dim nd As Vector2D = nCenter + nc
        Dim y3 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D, na, nCenter, nd)
        Dim z3 As Vector2D = VectorGeo.IntersectionLineLine(New Vector2D, nb, nCenter, nd)


        Dim dOpening As Double = (z3 - y3).Length
        ' The reference width is the side of a square with the opening's area. Example: dx = 200
        ' and dy = 50 give dContained = 100. If dOpening is already at least that, the tangent
        ' points stay as they are.
        Dim dContained As Double = Math.Sqrt(opening.dx(SellaVia.Measurement.Linear.mm) * opening.dy(SellaVia.Measurement.Linear.mm))

        If dOpening >= dContained Then Exit Sub

        ' Half of the shortfall is added at each end. Example: dOpening = 60 and dContained = 100
        ' give dDistance = 20, so z3 moves 20 along nc and y3 moves 20 the opposite way.
        Dim dDistance As Double = (dContained - dOpening) / 2

        Dim nLength As New Vector2D(nc)
        ' The sign is flipped by testing which side of na and nb the origin lies on, so the
        ' direction of the shift follows the orientation of the two tangent points.
        If Not VectorGeo.IsPointOnRightSide(New Vector2D(), na, nb) Then
            dDistance *= -1
        End If

        nLength *= dDistance

        Dim v1 As Vector2D = z3 + nLength
        nLength.Negate()
        Dim v2 As Vector2D = y3 + nLength

        ' nP1 takes the point shifted from y3, which lies on the na ray, and nP2 the point shifted
        ' from z3, keeping their order.
        nP1.X = v2.X
        nP1.Y = v2.Y
        nP2.X = v1.X
        nP2.Y = v1.Y


    End Sub


#Region "unit cases for perimeter"
    ''' <summary>
    ''' Closed outline around the rectangle: four corner arcs from SetQuarterCircle plus straight
    ''' sides. The line count of 8, 6 or 4 matches how many side segments the blade flags call for.
    ''' The arcs are in the order bottom-right, top-right, top-left, bottom-left.
    ''' </summary>
    Protected Overridable Sub SetUcritPerimeter_Case1(ByVal ls As Double, ByVal u As IPerimeter)

        If m_aIsBladeColumn And m_bIsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 8, 4)
        ElseIf m_aIsBladeColumn Or m_bIsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 6, 4)
        Else
            SetPerimeterElementsCount(u.Gross, 4, 4)
        End If

        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Bottom, ls, u.Gross.ArcList(0))
        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Top, ls, u.Gross.ArcList(1))
        SetQuarterCircle(ColumnSide.Left Or ColumnSide.Top, ls, u.Gross.ArcList(2))
        SetQuarterCircle(ColumnSide.Left Or ColumnSide.Bottom, ls, u.Gross.ArcList(3))
        ' Without the blade flag, each side is one full line from SetLine at distance ls.
        If Not m_IsBladeColumn Then
            SetLine(ColumnSide.Bottom, ls, u.Gross.LineList(0))
            SetLine(ColumnSide.Top, ls, u.Gross.LineList(1))
            SetLine(ColumnSide.Left, ls, u.Gross.LineList(2))
            SetLine(ColumnSide.Right, ls, u.Gross.LineList(3))
        Else
            ' lineIndex walks LineList in order: bottom then top segments, then left then right,
            ' so its final value must stay below the count set above.
            Dim lineIndex As Integer = 0
            Dim pLine As PerimeterLine = u.Gross.LineList(0)

            ' A flagged direction gets two segments of length m_a1/2 per side instead of one, each
            ' touching a corner arc, with a gap left in the middle. Example: m_A = 1000 and m_a1 =
            ' 400 make the bottom segments span x = -500 to -300 and 300 to 500.
            If m_aIsBladeColumn Then
                pLine.SetValues(0, 0, m_a1 / 2, 0)
                pLine.Translate(-m_A / 2, -m_B / 2 - ls)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_a1 / 2, 0)
                pLine.Translate((m_A - m_a1) / 2, -m_B / 2 - ls)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_a1 / 2, 0)
                pLine.Translate(-m_A / 2, m_B / 2 + ls)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_a1 / 2, 0)
                pLine.Translate((m_A - m_a1) / 2, m_B / 2 + ls)
            Else
                pLine.SetValues(0, 0, m_A, 0)
                pLine.Translate(-m_A / 2, -m_B / 2 - ls)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_A, 0)
                pLine.Translate(-m_A / 2, m_B / 2 + ls)

            End If

            ' The same split is applied to the left and right sides using m_b1. The lower segment
            ' starts at y = -m_B/2 and the upper one at (m_B - m_b1)/2, so after the 90-degree
            ' turn about its start the upper one ends at m_B/2.
            If m_bIsBladeColumn Then
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_b1 / 2, 0)
                pLine.Translate(-m_A / 2 - ls, -m_B / 2)
                pLine.RotateAt(90, pLine.StartPoint)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_b1 / 2, 0)
                pLine.Translate(-m_A / 2 - ls, (m_B - m_b1) / 2)
                pLine.RotateAt(90, pLine.StartPoint)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_b1 / 2, 0)
                pLine.Translate(m_A / 2 + ls, -m_B / 2)
                pLine.RotateAt(90, pLine.StartPoint)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_b1 / 2, 0)
                pLine.Translate(m_A / 2 + ls, (m_B - m_b1) / 2)
                pLine.RotateAt(90, pLine.StartPoint)
            Else
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_B, 0)
                pLine.Translate(-m_A / 2 - ls, -m_B / 2)
                pLine.RotateAt(90, pLine.StartPoint)
                lineIndex += 1
                pLine = u.Gross.LineList(lineIndex)
                pLine.SetValues(0, 0, m_B, 0)
                pLine.Translate(m_A / 2 + ls, -m_B / 2)
                pLine.RotateAt(90, pLine.StartPoint)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Overload that passes affin False, so the perimeter-type test below may still redirect to
    ''' case 1.
    ''' </summary>
    Protected Overridable Sub SetUcritPerimeter_Case2(ByVal ls As Double, ByVal u As IPerimeter)
        SetUcritPerimeter_Case2(ls, u, False)
    End Sub
    Protected Overridable Sub SetUcritPerimeter_Case2(ByVal ls As Double, ByVal u As IPerimeter, ByVal affin As Boolean)
        If Not affin Then
            ' Falls back to case 1 when the relevant perimeter type is 0: the inner type for IDs
            ' other than "ua", and the outer type for "ua". The ID "uGTS" never falls back.
            If ((u.ID <> "ua" AndAlso m_ValuesForCalculationOfPerimeter.GetInnerPerimeterType() = 0) Or (u.ID = "ua" AndAlso m_ValuesForCalculationOfPerimeter.OuterPerimeterType = 0)) And u.ID <> "uGTS" Then
                SetUcritPerimeter_Case1(ls, u)
                Exit Sub
            End If
        End If
        ' Outline open at the top: two bottom corner arcs, the bottom side (split in two when the
        ' a blade flag is set) and two upright sides.
        If m_aIsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 4, 2)
        Else
            SetPerimeterElementsCount(u.Gross, 3, 2)
        End If

        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Bottom, ls, u.Gross.ArcList(0))
        SetQuarterCircle(ColumnSide.Left Or ColumnSide.Bottom, ls, u.Gross.ArcList(1))
        Dim lineIndex As Integer = 0

        If m_aIsBladeColumn Then
            Dim pu1 As PerimeterLine = u.Gross.LineList(lineIndex)
            ' ua-Strecken
            pu1.SetValues(0, 0, m_a1 / 2, 0)
            pu1.Translate(-m_A / 2, -m_B / 2 - ls)
            lineIndex += 1
            Dim pu2 As PerimeterLine = u.Gross.LineList(lineIndex)
            pu2.SetValues(0, 0, m_a1 / 2, 0)
            pu2.Translate((m_A - m_a1) / 2, -m_B / 2 - ls)

        Else
            SetLine(ColumnSide.Bottom, ls, u.Gross.LineList(lineIndex))
        End If
        ' The side lines use inclusiveDistanceFromEdge, so they are m_e longer than m_B and reach
        ' past the top edge, where the outline is open.
        lineIndex += 1
        'Schnitt Ausgang 1 Element
        SetLine(ColumnSide.Left, ls, u.Gross.LineList(lineIndex), True)
        lineIndex += 1
        'Schnitt Ausgang 2 Element
        SetLine(ColumnSide.Right, ls, u.Gross.LineList(lineIndex), True)

        ' The shape is built with its open end at the top. When Rand_Unten() is True, the whole
        ' Gross is turned 180 degrees about the origin, which moves the open end to the bottom.
        If Rand_Unten() Then
            If TypeOf u.Gross Is ITransform Then
                DirectCast(u.Gross, ITransform).RotateAt(180, New PointD())
            End If
        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case3(ByVal ls As Double, ByVal u As IPerimeter)
        ' Overload that passes affin False, so the perimeter-type fallback below is checked.
        SetUcritPerimeter_Case3(ls, u, False)
    End Sub
    Protected Overridable Sub SetUcritPerimeter_Case3(ByVal ls As Double, ByVal u As IPerimeter, ByVal affin As Boolean)
        If Not affin Then
            ' Same fallback rule as in case 2.
            If ((u.ID <> "ua" AndAlso m_ValuesForCalculationOfPerimeter.GetInnerPerimeterType() = 0) Or (u.ID = "ua" AndAlso m_ValuesForCalculationOfPerimeter.OuterPerimeterType = 0)) And u.ID <> "uGTS" Then
                SetUcritPerimeter_Case1(ls, u)
                Exit Sub
            End If
        End If
        ' Counterpart of case 2 with the open side on the left. It uses the two right corner arcs,
        ' the right side (split when the b blade flag is set) and top and bottom lines that start
        ' m_c to the left of -m_A/2.
        If m_bIsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 4, 2)
        Else
            SetPerimeterElementsCount(u.Gross, 3, 2)
        End If


        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Bottom, ls, u.Gross.ArcList(0))
        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Top, ls, u.Gross.ArcList(1))
        Dim lineIndex As Integer = 0
        If m_bIsBladeColumn Then
            Dim pu3 As PerimeterLine
            pu3 = u.Gross.LineList(lineIndex)
            pu3.SetValues(0, 0, m_b1 / 2, 0)
            pu3.Translate(m_A / 2 + ls, -m_B / 2)
            pu3.RotateAt(90, pu3.StartPoint)
            lineIndex += 1
            pu3 = u.Gross.LineList(lineIndex)
            pu3.SetValues(0, 0, m_b1 / 2, 0)
            pu3.Translate(m_A / 2 + ls, (m_B - m_b1) / 2)
            pu3.RotateAt(90, pu3.StartPoint)

        Else
            SetLine(ColumnSide.Right, ls, u.Gross.LineList(lineIndex))
        End If

        lineIndex += 1
        SetLine(ColumnSide.Bottom, ls, u.Gross.LineList(lineIndex), True)
        lineIndex += 1
        SetLine(ColumnSide.Top, ls, u.Gross.LineList(lineIndex), True)

        ' Rand_Rechts() turns the shape 180 degrees about the origin, which moves the open side to
        ' the right.
        If Rand_Rechts() Then
            If TypeOf u.Gross Is ITransform Then
                DirectCast(u.Gross, ITransform).RotateAt(180, New PointD())
            End If
        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case4(ByVal ls As Double, ByVal u As IPerimeter)
        ' Overload that passes affin False, so the perimeter-type redirects below are checked.
        SetUcritPerimeter_Case4(ls, u, False)
    End Sub
    Protected Overridable Sub SetUcritPerimeter_Case4(ByVal ls As Double, ByVal u As IPerimeter, ByVal affin As Boolean)
        If Not affin Then
            ' Besides the case-1 fallback, inner type RectangularFkLeft redirects to case 2 and
            ' RectangularFkUp redirects to case 3, both through their affin False overloads.
            Dim perimeterType As ProFi.Contracts.EnumDictionary.PerimeterType = _
                m_ValuesForCalculationOfPerimeter.GetInnerPerimeterType
            If ((u.ID <> "ua" AndAlso perimeterType = 0) Or (u.ID = "ua" AndAlso m_ValuesForCalculationOfPerimeter.OuterPerimeterType = 0)) And u.ID <> "uGTS" Then
                SetUcritPerimeter_Case1(ls, u)
                Exit Sub
            ElseIf perimeterType = EnumDictionary.PerimeterType.RectangularFkLeft Then
                SetUcritPerimeter_Case2(ls, u)
                Exit Sub
            ElseIf perimeterType = EnumDictionary.PerimeterType.RectangularFkUp Then
                SetUcritPerimeter_Case3(ls, u)
                Exit Sub
            End If
        End If

        ' Only one corner is built: the bottom-right arc with the bottom and right lines, both
        ' lengthened to run past the open left and top. Example: m_A = 400, m_B = 300, ls = 200,
        ' m_c = 50, m_e = 30. The bottom line runs from (-250, -350) to (200, -350), and the right
        ' line starts at (400, -150) with length 330.
        SetPerimeterElementsCount(u.Gross, 2, 1)
        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Bottom, ls, u.Gross.ArcList(0))

        Dim lineIndex As Integer = 0

        'Schnitt Ausgang 1. Element 
        SetLine(ColumnSide.Bottom, ls, u.Gross.LineList(lineIndex), True)
        lineIndex += 1
        'Schnitt Ausgang 2. Element 
        SetLine(ColumnSide.Right, ls, u.Gross.LineList(lineIndex), True)

        ' The two mirrors are applied one after the other, so both can act on the same perimeter.
        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)
            If Rand_Unten() Then
                iTransform.Mirror(New PointD(), 0)
            End If
            If Rand_Rechts() Then
                iTransform.Mirror(New PointD(), 90)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full circle around the origin, made of two half arcs of radius m_A/2 + ls covering 0 to 180
    ''' and 180 to 360, with no lines. Example: m_A = 400 and ls = 300 give radius 500. Only m_A is
    ''' used here.
    ''' </summary>
    Protected Overridable Sub SetUcritPerimeter_Case5(ByVal ls As Double, ByVal u As IPerimeter)
        SetPerimeterElementsCount(u.Gross, 0, 2)

        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 0, 180)
        arc = CType(u.Gross.ArcList(1), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 180, 360)

    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case6(ByVal ls As Double, ByVal u As IPerimeter)
        ' Overload that passes affin False, so the perimeter-type fallback below is checked.
        SetUcritPerimeter_Case6(ls, u, False)
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case6(ByVal ls As Double, ByVal u As IPerimeter, ByVal affin As Boolean)

        ' The inner type is read first because it also chooses the line extension and the rotation
        ' below.
        Dim perimeterType As ProFi.Contracts.EnumDictionary.PerimeterType = m_ValuesForCalculationOfPerimeter.GetInnerPerimeterType

        If Not affin Then
            If ((u.ID <> "ua" AndAlso perimeterType = 0) Or (u.ID = "ua" AndAlso m_ValuesForCalculationOfPerimeter.OuterPerimeterType = 0)) And u.ID <> "uGTS" Then
                SetUcritPerimeter_Case5(ls, u)
                Exit Sub
            End If
        End If

        ' Lower half circle plus two upright lines rising from y = 0 at x = ±(m_A/2 + ls), leaving
        ' the top open. The lines have length m_A/2 + add, where add is m_e, or m_c for
        ' RectangularFkUp.
        SetPerimeterElementsCount(u.Gross, 2, 1)
        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 180, 360)

        Dim add As Double = m_e
        If perimeterType = ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFkUp Then
            add = m_c
        End If

        Dim p2Lines As PerimeterLine = u.Gross.LineList(0)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(-m_A / 2 - ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        p2Lines = u.Gross.LineList(1)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(m_A / 2 + ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        ' For RectangularFk all three Rand_ checks may rotate the shape; for RectangularFkLeft
        ' only Rand_Unten does; for other types only Rand_Links and Rand_Rechts do. The rotations
        ' add up when several checks are True.
        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)
            If perimeterType = EnumDictionary.PerimeterType.RectangularFk Then
                If Rand_Links() Then
                    iTransform.Rotate(90)
                End If
                If Rand_Unten() Then
                    iTransform.Rotate(180)
                End If
                If Rand_Rechts() Then
                    iTransform.Rotate(270)
                End If
            ElseIf perimeterType = ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFkLeft Then
                'Perimeter is on the top side
                If Rand_Unten() Then
                    iTransform.Rotate(180)
                End If
            Else
                If Rand_Links() Then
                    iTransform.Rotate(90)
                End If
                If Rand_Rechts() Then
                    iTransform.Rotate(270)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Case 6 geometry with add fixed to m_e and only the 180-degree turn for Rand_Unten(),
    ''' regardless of the perimeter type. SetUiPerimeter1 calls it for unit case 62.
    ''' </summary>
    Protected Overridable Sub SetUcritPerimeter_Case6Edge_X(ByVal ls As Double, ByVal u As IPerimeter)

        SetPerimeterElementsCount(u.Gross, 2, 1)
        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 180, 360)

        Dim add As Double = m_e

        Dim p2Lines As PerimeterLine = u.Gross.LineList(0)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(-m_A / 2 - ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        p2Lines = u.Gross.LineList(1)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(m_A / 2 + ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)

            If Rand_Unten() Then
                iTransform.Rotate(180)
            End If

        End If


    End Sub
    ''' <summary>
    ''' Like the x variant, but the lines are extended by m_c and only Rand_Links() and
    ''' Rand_Rechts() rotate. SetUiPerimeter1 calls it for unit case 63.
    ''' </summary>
    Protected Overridable Sub SetUcritPerimeter_Case6Edge_Y(ByVal ls As Double, ByVal u As IPerimeter)
        SetPerimeterElementsCount(u.Gross, 2, 1)
        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 180, 360)

        Dim add As Double = m_c

        Dim p2Lines As PerimeterLine = u.Gross.LineList(0)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(-m_A / 2 - ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        p2Lines = u.Gross.LineList(1)
        p2Lines.SetValues(0, 0, m_A / 2 + add, 0)
        p2Lines.Translate(m_A / 2 + ls, 0)
        p2Lines.RotateAt(90, p2Lines.StartPoint)

        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)

            If Rand_Links() Then
                iTransform.Rotate(90)
            End If

            If Rand_Rechts() Then
                iTransform.Rotate(270)
            End If


        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case7(ByVal ls As Double, ByVal u As IPerimeter)
        ' Overload that passes affin False, so the perimeter-type redirects below are checked.
        SetUcritPerimeter_Case7(ls, u, False)
    End Sub
    Protected Overridable Sub SetUcritPerimeter_Case7(ByVal ls As Double, ByVal u As IPerimeter, ByVal affin As Boolean)
        If Not affin Then
            Dim perimeterType As ProFi.Contracts.EnumDictionary.PerimeterType = _
                m_ValuesForCalculationOfPerimeter.GetInnerPerimeterType
            ' Type 0 falls back to the circle of case 5, while RectangularFkLeft and
            ' RectangularFkUp fall back to case 6 through its affin False overload.
            If ((u.ID <> "ua" AndAlso perimeterType = 0) Or (u.ID = "ua" AndAlso m_ValuesForCalculationOfPerimeter.OuterPerimeterType = 0)) And u.ID <> "uGTS" Then
                SetUcritPerimeter_Case5(ls, u)
                Exit Sub
            ElseIf perimeterType = ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFkLeft OrElse perimeterType = ProFi.Contracts.EnumDictionary.PerimeterType.RectangularFkUp Then
                SetUcritPerimeter_Case6(ls, u)
                Exit Sub
            End If
        End If

        ' Quarter circle from 270 to 360 degrees with one line leading in and one leading out.
        ' Example: m_A = 400, ls = 200, m_c = 50, m_e = 30 give an arc of radius 400 from (0,
        ' -400) to (400, 0). The right line starts at (400, 0) with length 230, and the bottom
        ' line runs from (-250, -400) to (0, -400), meeting the arc start.
        SetPerimeterElementsCount(u.Gross, 2, 1)

        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, m_A / 2 + ls, 270, 360)

        Dim pLines As PerimeterLine = u.Gross.LineList(0)
        pLines.SetValues(0, 0, m_A / 2 + m_e, 0)
        pLines.Translate(m_A / 2 + ls, 0)
        pLines.RotateAt(90, pLines.StartPoint)

        pLines = u.Gross.LineList(1)
        pLines.SetValues(0, 0, m_A / 2 + m_c, 0)
        pLines.Translate(-m_A / 2 - m_c, -m_A / 2 - ls)
        pLines.RotateAt(0, pLines.StartPoint)

        ' Mirrored like case 4, according to Rand_Unten() and Rand_Rechts().
        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)
            If Rand_Unten() Then
                iTransform.Mirror(New PointD(), 0)
            End If
            If Rand_Rechts() Then
                iTransform.Mirror(New PointD(), 90)
            End If
        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case8(ByVal ls As Double, ByVal u As IPerimeter)
        ' Corner arc of radius ls at (m_A/2, -m_A/2), with a bottom line of length m_A ending at
        ' the arc start and a right line of length m_A starting at the arc end. m_A is used in
        ' both directions. Example: m_A = 400 and ls = 100 give arc centre (200, -200), a bottom
        ' line from (-200, -300) to (200, -300) and a right line from (300, -200).
        SetPerimeterElementsCount(u.Gross, 2, 1)
        Dim arc As PerimeterArc = CType(u.Gross.ArcList(0), PerimeterArc)
        arc.SetValues(0, 0, ls, 270, 360)
        arc.Translate(m_A / 2, -m_A / 2)

        Dim pLine As PerimeterLine = u.Gross.LineList(0)
        pLine.SetValues(0, 0, m_A, 0)
        pLine.Translate(-m_A / 2, -m_A / 2 - ls)
        pLine = u.Gross.LineList(1)
        pLine.SetValues(0, 0, m_A, 0)
        pLine.Translate(m_A / 2 + ls, -m_A / 2)
        pLine.RotateAt(90, pLine.StartPoint)

        ' The two mirrors are applied one after the other, so both can act on the same perimeter.
        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)
            If Rand_Unten() Then
                iTransform.Mirror(New PointD(), 0)
            End If
            If Rand_Rechts() Then
                iTransform.Mirror(New PointD(), 90)
            End If
        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case9(ByVal ls As Double, ByVal u As IPerimeter)
        ' Same open-top layout as case 2, but with plain SetLine calls, so the side lines stop at
        ' m_B with no m_e extension, and with no perimeter-type fallback. The finished shape is
        ' turned about the origin by 90, 180 or 270 degrees according to Rand_Links(),
        ' Rand_Unten() and Rand_Rechts(). The rotations add up if more than one check is True.
        If m_aIsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 4, 2)
        Else
            SetPerimeterElementsCount(u.Gross, 3, 2)
        End If

        SetQuarterCircle(ColumnSide.Right Or ColumnSide.Bottom, ls, u.Gross.ArcList(0))
        SetQuarterCircle(ColumnSide.Left Or ColumnSide.Bottom, ls, u.Gross.ArcList(1))
        Dim lineIndex As Integer = 0

        If m_aIsBladeColumn Then
            Dim pLine As PerimeterLine = u.Gross.LineList(lineIndex)
            pLine.SetValues(0, 0, m_a1 / 2, 0)
            pLine.Translate(-m_A / 2, -m_B / 2 - ls)
            lineIndex += 1
            pLine = u.Gross.LineList(lineIndex)
            pLine.SetValues(0, 0, m_a1 / 2, 0)
            pLine.Translate((m_A - m_a1) / 2, -m_B / 2 - ls)
        Else
            SetLine(ColumnSide.Bottom, ls, u.Gross.LineList(lineIndex))
        End If
        lineIndex += 1
        SetLine(ColumnSide.Left, ls, u.Gross.LineList(lineIndex))

        lineIndex += 1
        SetLine(ColumnSide.Right, ls, u.Gross.LineList(lineIndex))

        If TypeOf u.Gross Is ITransform Then
            Dim iTransform As ITransform = DirectCast(u.Gross, ITransform)
            If Rand_Links() Then
                iTransform.RotateAt(90, New PointD())
            End If
            If Rand_Unten() Then
                iTransform.RotateAt(180, New PointD())
            End If
            If Rand_Rechts() Then
                iTransform.RotateAt(270, New PointD())
            End If
        End If
    End Sub

    Protected Overridable Sub SetUcritPerimeter_Case10(ByVal ls As Double, ByVal u As IPerimeter)
        ' Stadium outline: two half circles joined by straight lines. When m_A and m_B differ by
        ' less than 0.001, the circle of case 5 is built instead.
        If Math.Abs(m_A - m_B) < 0.001 Then
            'Case 10 with a == b
            SetUcritPerimeter_Case5(ls, u)
            Exit Sub
        End If
        If Not m_IsBladeColumn Then
            SetPerimeterElementsCount(u.Gross, 2, 2)
            ' The longer of m_A and m_B becomes width and the shorter becomes height. The shape is
            ' built lengthwise along x and turned 90 degrees at the end if m_B is the larger.
            ' Example: m_A = 800, m_B = 400, ls = 200 give offset 200, radius 400, arc centres
            ' (±200, 0) and lines from (-200, ±400) to (200, ±400).
            Dim width As Double = m_A
            Dim height As Double = m_B
            Dim offset As Double = Math.Abs(m_A - m_B) / 2
            If height > width Then
                height = m_A
                width = m_B
            End If


            Dim radius As Double = height / 2 + ls

            Dim pArc As PerimeterArc = u.Gross.ArcList(0)
            ' Right half arc from -90 to 90 centred at (offset, 0); the left half arc below runs
            ' from 90 to 270 around (-offset, 0), so their ends lie at y = ±radius, where the
            ' lines join.
            pArc.SetValues(0, 0, radius, -90, 90)
            pArc.Translate(offset, 0)
            pArc = u.Gross.ArcList(1)
            pArc.SetValues(0, 0, radius, 90, 270)
            pArc.Translate(-offset, 0)

            Dim pLine As PerimeterLine = u.Gross.LineList(0)
            pLine.SetValues(0, 0, 2 * offset, 0)
            pLine.Translate(-offset, radius)
            pLine = u.Gross.LineList(1)
            pLine.SetValues(0, 0, 2 * offset, 0)
            pLine.Translate(-offset, -radius)

            If m_B > m_A Then
                'rotate the whole perimeter
                If TypeOf u.Gross Is ITransform Then
                    DirectCast(u.Gross, ITransform).RotateAt(90, New PointD())
                End If
            End If
        Else
            ' With blade flags, the straight parts are split into four lines of length offset,
            ' each touching one arc end, while roffset still sets the arc centres. offset comes
            ' from m_a1, or from m_b1 when m_B is the larger.
            Dim width As Double = m_A
            Dim height As Double = m_B
            Dim offset As Double = (m_a1 - m_B) / 2
            Dim roffset As Double = Math.Abs(m_A - m_B) / 2
            'roffset sollte den Betrag der Verschiebung der kreise zueinander darstellen

            If height > width Then
                height = m_A
                width = m_B
                offset = (m_b1 - m_A) / 2
            End If


            Dim radius As Double = height / 2 + ls

            Dim sumLines As Integer = 4
            SetPerimeterElementsCount(u.Gross, sumLines, 2)

            Dim pArc As PerimeterArc = u.Gross.ArcList(0)

            Dim angle As Double = 180
            Dim startAngle As Double = -angle / 2
            pArc.SetValues(0, 0, radius, startAngle, startAngle + angle)
            pArc.Translate(roffset, 0)

            pArc = u.Gross.ArcList(1)
            startAngle = 180 - angle / 2
            pArc.SetValues(0, 0, radius, startAngle, startAngle + angle)
            pArc.Translate(-roffset, 0)

            If sumLines > 0 Then

                ' Top lines: one ends at x = roffset, where the right arc begins, and the other
                ' starts at x = -roffset, where the left arc ends. The bottom pair repeats this at
                ' y = -radius.
                Dim pLine As PerimeterLine = u.Gross.LineList(0)
                pLine.SetValues(0, 0, offset, 0)
                pLine.Translate(roffset - offset, radius)

                pLine = u.Gross.LineList(1)
                pLine.SetValues(0, 0, offset, 0)
                pLine.Translate(-roffset, radius)

                pLine = u.Gross.LineList(2)
                pLine.SetValues(0, 0, offset, 0)
                pLine.Translate(roffset - offset, -radius)

                pLine = u.Gross.LineList(3)
                pLine.SetValues(0, 0, offset, 0)
                pLine.Translate(-roffset, -radius)

            End If
            If m_B > m_A Then
                'rotate the whole perimeter
                If TypeOf u.Gross Is ITransform Then
                    DirectCast(u.Gross, ITransform).RotateAt(90, New PointD())
                End If
            End If
        End If
    End Sub
#End Region

End Class
