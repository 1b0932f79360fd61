' Generates the default candidate stud rail layouts for one column position. Each layout is a
' named StudrailPositions set of insert points with direction vectors, in millimetres around the
' column centre, and each set is appended to the inherited _ListOfStudrailPositions. Both
' CreatePositions overrides call GetBladeColumn first. They then build sets either through the
' UnitCase dispatch or, for a steel shear head, through the rectangular routine sized from the
' head, and both finish with RemoveStudrailOnOpening. Rectangular-type cases place points along
' the column edges, either centred in equal segments or spread between edge distances bounded by
' minEdgeDistance and _maxStudRailDistance, add corner diagonals in steps of 90/(n+1) degrees, and
' mirror the set when the column carries an edge flag. Circular and rounded cases step points
' around arcs by fixed angles, and blade columns assemble halves or quarters from GetPositionList,
' which shifts and mirrors a local pattern into place.
Imports SellaVia.Measurement
Imports SellaVia.Math
Imports ProFi.Contracts
Imports SellaVia.Math.MathPlus
''' <summary>
''' Strategie für die Erzeugung von Default-Dübelpositionen für Flachdecken
''' </summary>
Public Class DefaultStudrailPositionsStrategyHDB
    Inherits StudrailPositionsStrategyHDBBase

    ''' <summary>
    ''' Lower bound for the edge distances abs, sub1, absa and absb used by the spread arrangement,
    ''' in the same millimetre units as the sizes read with Linear.mm. When n - 1 gaps of the
    ''' maximum rail spacing would leave less than this at each end of a side, the first and last
    ''' rail are still held this far from the ends and the inner rails move closer together.
    ''' </summary>
    Private minEdgeDistance As Double = 50

    ''' <summary>
    ''' Erzeugt eine neue Instanz auf Basis der gegebenen <paramref name="serviceContainer"/>
    ''' </summary>
    ''' <param name="serviceContainer"></param>
    Public Sub New(serviceContainer As IApplicationService)
        ' Only forwards the container to StudrailPositionsStrategyHDBBase. The fields read below
        ' (_Position, _BladeColumn, _PerimeterDimension, _maxDiagonalsCount, _maxStudRailDistance,
        ' _isAuto, _ListOfStudrailPositions) are not declared in this class and come from the
        ' inherited state.
        MyBase.New(serviceContainer)
    End Sub

    ''' <summary>
    ''' Entry for an ordinary column. Sets are only ever appended to _ListOfStudrailPositions and
    ''' this class never clears it, so anything already in the list stays in front of the new sets.
    ''' </summary>
    Protected Overrides Sub CreatePositions()

        ' Must run before any creator, because cases 1, 2, 3, 9 and 10 branch on _BladeColumn and
        ' its IsBladeColumn flag to choose between the plain and the blade-column layouts.
        GetBladeColumn()
        CreateDefaultStudrailPositions()


    End Sub

    ''' <summary>
    ''' Entry for a steel shear head. It keeps the same call order as the other override, but the
    ''' layout is always built by the rectangular routine whatever the UnitCase, with the head's
    ''' size taking the place of the column's.
    ''' </summary>
    Protected Overrides Sub CreatePositions(steelShearHead As ISSHProperties)

        GetBladeColumn()
        CreateDefaultStudrailPositionsSteelShearHead(steelShearHead)

    End Sub


#Region "Methods"

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für alle UnitCases
    ''' </summary>
    Private Sub CreateDefaultStudrailPositions()

        ' Picks the layout family by the integer UnitCase. Values outside 1 to 10 match no Case,
        ' so no sets are added, but RemoveStudrailOnOpening below still runs over the list.
        Select Case _Position.Common.UnitCase

            Case Is = 1 ' Rechteck-Stütze

                Call CreateDefaultStudrailPositionsCase1()

            Case Is = 2 ' Wandende

                Call CreateDefaultStudrailPositionsCase2()

            Case Is = 3 ' Stirnende

                Call CreateDefaultStudrailPositionsCase3()

            Case Is = 4 ' Eckstütze

                Call CreateDefaultStudrailPositionsCase4()

            Case Is = 5 ' Kreis-Stütze

                Call CreateDefaultStudrailPositionsCase5()

            Case Is = 6 ' Wand-Eckstütze

                Call CreateDefaultStudrailPositionsCase6()

            Case Is = 7 ' Kreis-Wandende

                Call CreateDefaultStudrailPositionsCase7()

            Case Is = 8 ' Lochränder

                Call CreateDefaultStudrailPositionsCase8()

            Case Is = 9 ' unterbundenes Wandende

                ' Case 9 builds the same D-named wall-end pattern as case 2, with the same counts
                ' per side. It differs in the mirror angles it applies for the left and right edge
                ' flags.
                Call CreateDefaultStudrailPositionsCase9()

            Case Is = 10 ' unverschieblicher Knoten

                Call CreateDefaultStudrailPositionsCase10()

        End Select

        ' Runs once, after the selected case has appended all of its sets, so every newly built
        ' set is in the list when this base-class step processes it.
        Call RemoveStudrailOnOpening()


    End Sub


    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 1 - Rechteck-Stütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase1()

        ' Passing Nothing means the column's own a and b are used.
        ' CreateDefaultStudrailPositionsSteelShearHead calls the same routine with a real head.
        Call CreateDefaultStudrailPositionsCase1andSteelShearHead(Nothing)

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 1 - Rechteck-Stütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase1andSteelShearHead(ByVal SteelShearHead As ISSHProperties)

        ' Blade columns get a separate layout and leave early, so none of the rectangular code
        ' below runs for them. A Nothing _BladeColumn is treated like a column that is not a
        ' blade.
        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase1andSteelShearHeadBladeColumn(SteelShearHead)

                Exit Sub

            End If

        End If

        ' Local a sets the x extent and b the y extent of the layout. Points on the x-running
        ' edges sit at y = -b2 and y = b2, points on the y-running edges at x = -a2 and x = a2,
        ' all measured from the origin.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)

        ' With a head the layout becomes a square of the head's A value and the column's b is
        ' discarded. A square always satisfies the aspect test below, so only the A family is
        ' built unless _isAuto is False.
        If SteelShearHead IsNot Nothing Then
            a = SteelShearHead.A.Value(Linear.mm)
            b = a
        End If

        ' Half-sizes taken here, after any head override, so edge points and corners lie on the
        ' outline that is actually used.
        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, ib, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim sp1 As StudrailPosition
        Dim xs As Double

        ' The first loop handles compact sections whose longer side is under 1.6 times the
        ' shorter. For example, a = 400 and b = 300 give 400 < 480 and run here, while a = 500 and
        ' b = 300 give 500 >= 480 and run only the second loop. With _isAuto False both loops run,
        ' and the list gets both the A and the B families.
        If (a >= b And a < 1.6 * b) Or (a < b And b < 1.6 * a) Or _isAuto = False Then

            'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
            For iep = 1 To _maxDiagonalsCount

                'Bezeichnung der Dübelpositionen 
                id = String.Empty
                ' The suffix counts the points added by extra diagonals. Each extra diagonal adds
                ' one point at each of the four corners, so iep = 3 gives "+8".
                If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 4)

                ' Optimierte Fläche verteilung aktivieren oder nicht

                'Maximalen Einzelabstand auswerten
                nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

                'Loop für nub
                'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

                For ib = 1 To 6


                    'Loop für Diagonale
                    For iku = 1 To nkuAbstaende

                        'Alle Dübel die an einer Strecke liegen (Trivial)
                        ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                        If (iku = 2) And (ib = 1) Then Continue For

                        'Bezeichnung der Dübelpositionen
                        '------------------------------------
                        ipName = "A" + (8 + (ib - 1) * 4).ToString + id

                        ' One set per ib and iku. Every side carries ib points, which gives 4 * ib
                        ' edge points plus 4 * iep diagonal points. With iep = 1 that matches the
                        ' name: ib = 2 gives 8 + 4 = 12 and "A12". The centred variant (iku = 1)
                        ' and the spread variant (iku = 2) share the name. For ib = 1 the spread
                        ' variant is skipped because its formula divides by nua1 - 1.
                        ip = New StudrailPositions(ipName)
                        _ListOfStudrailPositions.Add(ip)

                        'Positionen erzeugen, Fläche A1
                        ' =======================================================================================================================
                        'a
                        nua1 = ib
                        ' Half of what is left of side a after nua1 - 1 gaps of
                        ' _maxStudRailDistance, floored at minEdgeDistance. For a = 400 and a
                        ' maximum spacing of 150: nua1 = 2 gives (400 - 150) / 2 = 125, nua1 = 3
                        ' gives 50, and nua1 = 4 gives -25, which the floor lifts to 50.
                        abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                        ' The edge distance passes through MathPlus.RoundUpCommonFactor with
                        ' factor 5, and the spread positions below use that adjusted value.
                        abs = MathPlus.RoundUpCommonFactor(abs, 5)
                        For ik = 1 To nua1

                            ' iku selects the formula per point. 1 is the centred distribution and
                            ' 2 is the spread between edge distances. nkuAbstaende limits iku to 1
                            ' when no maximum spacing is set.
                            Select Case iku
                                Case Is = 1

                                    ' Centred distribution: side a is cut into nua1 equal segments
                                    ' and each point goes to the middle of one, measured from the
                                    ' centre. For a = 400 and nua1 = 2: 0.25 * 400 - 200 = -100
                                    ' and 0.75 * 400 - 200 = 100.
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                                Case Is = 2

                                    ' Spread distribution: the first point sits abs from one end
                                    ' and the last abs from the other, with the rest evenly
                                    ' between. For a = 400, abs = 50 and nua1 = 4 the points are
                                    ' -150, -50, 50 and 150. VB's / is floating division, so (ik -
                                    ' 1) / (nua1 - 1) is not truncated.
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2

                            End Select
                            ' Each x value gives a pair on the edges y = -b2 and y = b2. The
                            ' directions (0, -1) and (0, 1) point away from the section.
                            sp1 = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                            ip.PositionList.Add(sp1)
                            sp1 = New StudrailPosition(New Vector2D(sua, b2), New Vector2D(0, 1))
                            ip.PositionList.Add(sp1)

                        Next
                        'b
                        nub1 = ib
                        ' Same edge-distance rule for side b. In this first loop nub1 always
                        ' equals nua1 = ib, so both sides carry the same count whatever the aspect
                        ' ratio.
                        sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                        sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                        ' Runs nub1 times per set, adding two points each time, one on each of the
                        ' y-running edges.
                        For it = 1 To nub1

                            Select Case iku
                                Case Is = 1

                                    ' Centred positions along b: b = 300 with nub1 = 3 gives -100,
                                    ' 0 and 100.
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                                Case Is = 2

                                    ' Spread positions along b, built like those along a but from
                                    ' sub1. The ib = 1 skip guarantees nub1 >= 2 here.
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2

                            End Select

                            ' The left and right edges, x = -a2 and x = a2, receive the b
                            ' positions with outward directions (-1, 0) and (1, 0).
                            sp1 = New StudrailPosition(New Vector2D(-a2, xub1), New Vector2D(-1, 0))
                            ip.PositionList.Add(sp1)
                            sp1 = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                            ip.PositionList.Add(sp1)

                        Next

                        ' Angle step between diagonals at one corner: iep = 1 gives 45 degrees,
                        ' iep = 2 gives 30 and 60, iep = 3 gives 22.5, 45 and 67.5. The largest
                        ' rotation, 90 * iep / (iep + 1), always stays below 90.
                        xs = 90 / (iep + 1)
                        For ir = 1 To iep

                            ' Each corner starts from the outward normal of one of its edges: (0,
                            ' -1) at (a2, -b2), (1, 0) at (a2, b2), (0, 1) at (-a2, b2) and (-1,
                            ' 0) at (-a2, -b2). Each start is the previous one turned by a quarter
                            ' turn, matching the order of the corners, so the same rotation xs *
                            ' ir gives the same fan at all four corners.
                            sp1 = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                            sp1.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp1)
                            sp1 = New StudrailPosition(New Vector2D(a2, b2), New Vector2D(1, 0))
                            sp1.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp1)

                            sp1 = New StudrailPosition(New Vector2D(-a2, b2), New Vector2D(0, 1))
                            sp1.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp1)
                            sp1 = New StudrailPosition(New Vector2D(-a2, -b2), New Vector2D(-1, 0))
                            sp1.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp1)

                        Next

                        ' Sorted only after all edge and diagonal points are in, so the stored
                        ' order is the sorted order, not the order of creation.
                        ip.PositionList.Sort()

                    Next

                Next


            Next

        End If

        'Zweiter Loop: Dübelpositionen erzeugen, YPositionen bestimmen
        If Not ((a >= b And a < 1.6 * b) Or (a < b And b < 1.6 * a)) Or _isAuto = False Then
            ' Second loop, for elongated sections (longer side at least 1.6 times the shorter) or
            ' when _isAuto is False. Here the two sides get different counts that grow by turns.
            For iep = 1 To _maxDiagonalsCount

                'Bezeichnung der Dübelpositionen 
                id = String.Empty
                ' Same suffix rule as the first loop: four corner points per extra diagonal.
                If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 4)

                'Optimierte Fläche verteilung aktivieren oder nicht

                'Maximalen Einzelabstand auswerten
                nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

                'Loop für nub
                'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

                'Für Minimum 6 Dübel.
                If a >= b Then
                    ' Counts before the first increment. For a >= b the first pass adds one point
                    ' to b, giving 2 on each a edge and 1 on each b edge. For a < b the roles
                    ' swap.
                    nua1 = 2 'Anzahl minimale Dübel in X-Richtung
                    nub1 = 0 ' Anzahl minimale Dübel in Y-Richtung
                Else
                    nua1 = 0 'Anzahl minimale Dübel in X-Richtung
                    nub1 = 2 ' Anzahl minimale Dübel in Y-Richtung
                End If

                ' Counts per pass for a >= b: iu = 1 gives (2, 1), iu = 2 gives (3, 1), iu = 3
                ' gives (3, 2), and so on up to (7, 5) at iu = 10. Odd passes raise the shorter
                ' side and even passes the longer one, so the longer side keeps one or two points
                ' more.
                For iu = 1 To 10

                    'Loop für Diagonale
                    For iku = 1 To nkuAbstaende

                        ' Counts change only on the iku = 1 pass. The spread variant that follows
                        ' in the same pass therefore uses exactly the counts of the centred
                        ' variant.
                        If iku = 1 Then
                            If iu Mod 2 = 1 Then
                                If a >= b Then
                                    nub1 += 1
                                Else
                                    nua1 += 1
                                End If
                            Else
                                If a >= b Then
                                    nua1 += 1
                                Else
                                    nub1 += 1
                                End If
                            End If
                        End If

                        'Alle Dübel die an einer Strecke liegen (Trivial)
                        ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)

                        If (iku = 2) And (nua1 = 1) Then
                            ' Skipped only when each side would carry a single point, because the
                            ' spread variant would then repeat the centred one point for point.
                            If nub1 = 1 Then
                                Continue For
                            End If
                        End If


                        'Bezeichnung der Dübelpositionen
                        '------------------------------------
                        ipName = "B" + (10 + (iu - 1) * 2).ToString + id

                        ' Points are 2 * nua1 + 2 * nub1 edge points plus 4 * iep diagonals. (2,
                        ' 1) with iep = 1 gives 4 + 2 + 4 = 10, matching "B10". Each pass adds
                        ' two, hence 10 + (iu - 1) * 2.
                        ip = New StudrailPositions(ipName)
                        _ListOfStudrailPositions.Add(ip)

                        'Positionen erzeugen, Fläche A1
                        ' =======================================================================================================================
                        'a
                        abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                        ' Edge distance for side a, computed as in the first loop from nua1 with
                        ' the minEdgeDistance floor. It is only read when iku = 2 and nua1 > 1.
                        abs = MathPlus.RoundUpCommonFactor(abs, 5)
                        For ik = 1 To nua1

                            Select Case iku
                                Case Is = 1

                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                                Case Is = 2

                                    ' A single point cannot be spread between two edge distances,
                                    ' because nua1 - 1 would be zero in the divisor. It falls back
                                    ' to the middle of the side.
                                    If nua1 = 1 Then
                                        sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                    Else
                                        sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                    End If
                            End Select

                            ' Same outward pairs on the lower and upper edges as in the first
                            ' loop.
                            sp1 = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                            ip.PositionList.Add(sp1)
                            sp1 = New StudrailPosition(New Vector2D(sua, b2), New Vector2D(0, 1))
                            ip.PositionList.Add(sp1)

                        Next
                        'b
                        sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                        ' Edge distance for side b, adjusted with the same factor-5 call as side
                        ' a.
                        sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                        For it = 1 To nub1

                            Select Case iku
                                Case Is = 1

                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                                Case Is = 2

                                    ' Same single-point fallback for side b. This matters right
                                    ' after the first pass, where the shorter side carries one
                                    ' point.
                                    If nub1 = 1 Then
                                        xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                    Else
                                        xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                    End If

                            End Select

                            ' Left and right edge points for side b, pointing outward.
                            Dim sp = New StudrailPosition(New Vector2D(-a2, xub1), New Vector2D(-1, 0))
                            ip.PositionList.Add(sp)
                            sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                            ip.PositionList.Add(sp)

                        Next

                        ' Corner diagonals identical to the first loop, so the A and B families
                        ' share the same corner fan for a given iep.
                        xs = 90 / (iep + 1)
                        For ir = 1 To iep

                            Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                            sp.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp)
                            sp = New StudrailPosition(New Vector2D(a2, b2), New Vector2D(1, 0))
                            sp.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp)

                            sp = New StudrailPosition(New Vector2D(-a2, b2), New Vector2D(0, 1))
                            sp.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp)
                            sp = New StudrailPosition(New Vector2D(-a2, -b2), New Vector2D(-1, 0))
                            sp.Direction.Rotate(xs * ir)
                            ip.PositionList.Add(sp)

                        Next

                        ' Sorted after construction, like the A sets.
                        ip.PositionList.Sort()

                    Next

                Next

            Next

        End If


    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 2 - Wand
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase2()

        ' Blade columns use the corner-based blade layout and return. Case 9 reaches the same
        ' blade method.
        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase2BladeColumn()

                Exit Sub

            End If

        End If

        ' Sizes in millimetres. a runs along the single loaded edge at y = -b2, and b along the
        ' two side edges.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)

        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim xs As Double

        ' When _PerimeterDimension is present, b is capped at its b0. The capped b feeds the b
        ' edge distance and the b positions below, while a stays as read.
        If _PerimeterDimension IsNot Nothing Then
            b = Math.Min(b, _PerimeterDimension.b0)
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            ' Only the two lower corners carry diagonals, so each extra diagonal adds two points
            ' and the suffix grows by 2 per iep.
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 2)

            'Optimierte Fläche verteilung aktivieren oder nicht

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Counts (nua1, nub1) per pass: (1, 1), (2, 1), (1, 2), (2, 2). Pass 3 moves one point
            ' from a to b before pass 4 raises a again.
            For iu = 1 To 4

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    ' Counts change only on the centred pass, so the spread pass reuses them.
                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2, 4
                                nua1 += 1
                            Case Is = 3
                                nua1 -= 1
                                nub1 += 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        ' With one point on each side the spread variant equals the centred one
                        ' and is skipped.
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "D" + (5 + (iu - 1) * 1).ToString + id

                    ' nua1 points on the lower edge only, nub1 on each of the two side edges, and
                    ' two diagonals per iep at the lower corners. With iep = 1 the four passes
                    ' give 5, 6, 7 and 8 points, matching D5 to D8.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    'Positionen erzeugen, Fläche A1
                    ' =======================================================================================================================
                    'a
                    abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                    ' Edge distance along a, floored and adjusted as in case 1.
                    abs = MathPlus.RoundUpCommonFactor(abs, 5)
                    For ik = 1 To nua1

                        Select Case iku
                            Case Is = 1

                                sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                            Case Is = 2

                                If nua1 = 1 Then
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                Else
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                End If
                        End Select

                        ' Only the lower edge y = -b2 gets points in this case. The upper edge
                        ' gets none.
                        Dim sp = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                        ip.PositionList.Add(sp)

                    Next
                    'b
                    sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                    ' Edge distance along the capped b.
                    sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                    For it = 1 To nub1

                        Select Case iku
                            Case Is = 1

                                xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                            Case Is = 2

                                If nub1 = 1 Then
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                Else
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                End If

                        End Select

                        ' Both side edges get the b positions with outward directions.
                        Dim sp = New StudrailPosition(New Vector2D(-a2, xub1), New Vector2D(-1, 0))
                        ip.PositionList.Add(sp)
                        sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                        ip.PositionList.Add(sp)

                    Next

                    xs = 90 / (iep + 1)
                    For ir = 1 To iep

                        ' Diagonals only at the lower corners (a2, -b2) and (-a2, -b2), starting
                        ' from (0, -1) and (-1, 0).
                        Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                        sp = New StudrailPosition(New Vector2D(-a2, -b2), New Vector2D(-1, 0))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                    Next

                    ' Spiegeln, falls Girth anliegt.
                    '----------------------------------------------------------------------------------------------------------------------

                    If _Position.Geometry.Column.IsEdgeDown Then

                        ' For a column flagged IsEdgeDown, every insert point and direction of the
                        ' set is passed to VectorGeo.Mirror with angle 0. This happens before the
                        ' sort, so the sort sees the final coordinates.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)
                        Next

                    End If

                    ' Sorting after mirroring keeps the set ordered by its final positions.
                    ip.PositionList.Sort()

                Next

            Next

        Next


    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 3 - Stirnende
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase3()

        ' Blade columns use their own end layout and return.
        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase3BladeColumn()

                Exit Sub

            End If

        End If

        ' Sizes in millimetres. Here b runs along the single loaded edge at x = a2, and a along
        ' the lower and upper edges.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim xs As Double

        If _PerimeterDimension IsNot Nothing Then
            ' When _PerimeterDimension is present, a is capped at its a0. The capped a feeds the a
            ' edge distance and the a positions below.
            a = Math.Min(a, _PerimeterDimension.a0)
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            ' Only the two right-hand corners carry diagonals, so the suffix grows by 2 per extra
            ' diagonal.
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 2)

            'Optimierte Fläche verteilung aktivieren oder nicht

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Counts per pass: (1, 1), (1, 2), (2, 1), (2, 2). This mirrors case 2, with the b
            ' side growing first.
            For iu = 1 To 4

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2, 4
                                nub1 += 1
                            Case Is = 3
                                nua1 += 1
                                nub1 -= 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "D" + (5 + (iu - 1) * 1).ToString + id

                    ' nua1 points on each of the lower and upper edges, nub1 on the right edge
                    ' only, and diagonals at the two right corners. With iep = 1 the counts are 5,
                    ' 6, 7 and 8, matching D5 to D8.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    'Positionen erzeugen, Fläche A1
                    ' =======================================================================================================================
                    'a
                    abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                    abs = MathPlus.RoundUpCommonFactor(abs, 5)
                    For ik = 1 To nua1

                        Select Case iku
                            Case Is = 1

                                sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                            Case Is = 2

                                If nua1 = 1 Then
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                Else
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                End If
                        End Select

                        ' Pairs on the lower and upper edges with outward directions.
                        Dim sp = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                        ip.PositionList.Add(sp)
                        sp = New StudrailPosition(New Vector2D(sua, b2), New Vector2D(0, 1))
                        ip.PositionList.Add(sp)

                    Next
                    'b
                    sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                    sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                    For it = 1 To nub1

                        Select Case iku
                            Case Is = 1

                                xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                            Case Is = 2

                                If nub1 = 1 Then
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                Else
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                End If

                        End Select

                        ' Only the right edge x = a2 gets the b positions.
                        Dim sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                        ip.PositionList.Add(sp)

                    Next

                    xs = 90 / (iep + 1)
                    For ir = 1 To iep

                        ' Diagonals at (a2, -b2) and (a2, b2), starting from (0, -1) and (1, 0),
                        ' the same starts as those corners in case 1.
                        Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                        sp = New StudrailPosition(New Vector2D(a2, b2), New Vector2D(1, 0))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                    Next

                    ' Spiegeln, falls Girth anliegt.
                    '----------------------------------------------------------------------------------------------------------------------

                    If _Position.Geometry.Column.IsEdgeRight Then

                        ' For a column flagged IsEdgeRight, points and directions are passed to
                        ' VectorGeo.Mirror with angle 90 before the sort.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 90)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 90)
                        Next

                    End If

                    ip.PositionList.Sort()

                Next

            Next

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 4 - Eckstütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase4()

        ' Case 4 has no blade check and always uses this layout.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim xs As Double

        ' Both sizes are capped by _PerimeterDimension when it is present, a by a0 and b by b0.
        If _PerimeterDimension IsNot Nothing Then
            a = Math.Min(a, _PerimeterDimension.a0)
            b = Math.Min(b, _PerimeterDimension.b0)
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            ' One corner only, so each extra diagonal adds one point and the suffix grows by 1.
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 1)

            'Optimierte Fläche verteilung aktivieren oder nicht

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Counts per pass: (1, 1), (2, 1), (2, 2).
            For iu = 1 To 3

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1

                                nua1 = 1
                                nub1 = 1

                            Case Is = 2

                                nua1 += 1

                            Case Is = 3

                                nub1 += 1

                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "F" + (3 + (iu - 1) * 1).ToString + id

                    ' nua1 on the lower edge, nub1 on the right edge and iep diagonals at the
                    ' lower-right corner. With iep = 1 that gives 3, 4 and 5, matching F3 to F5.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    'Positionen erzeugen, Fläche A1
                    ' =======================================================================================================================
                    'a
                    abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                    abs = MathPlus.RoundUpCommonFactor(abs, 5)
                    For ik = 1 To nua1

                        Select Case iku
                            Case Is = 1

                                sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                            Case Is = 2

                                If nua1 = 1 Then
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                Else
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                End If
                        End Select

                        ' Lower edge only.
                        Dim sp = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                        ip.PositionList.Add(sp)

                    Next
                    'b
                    sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                    sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                    For it = 1 To nub1

                        Select Case iku
                            Case Is = 1

                                xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                            Case Is = 2

                                If nub1 = 1 Then
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                Else
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                End If

                        End Select

                        ' Right edge only.
                        Dim sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                        ip.PositionList.Add(sp)

                    Next

                    xs = 90 / (iep + 1)
                    For ir = 1 To iep

                        ' Single corner (a2, -b2). Its fan starts from (0, -1).
                        Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)


                    Next

                    ' Spiegeln, falls Girth anliegt.
                    '----------------------------------------------------------------------------------------------------------------------

                    If _Position.Geometry.Column.IsEdgeDown Then

                        ' IsEdgeDown applies VectorGeo.Mirror with angle 0 to every point and
                        ' direction.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)
                        Next

                    End If

                    ' Not chained to the check above, so a column flagged both down and right gets
                    ' both mirror passes, first angle 0, then angle 90.
                    If _Position.Geometry.Column.IsEdgeRight Then

                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 90)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 90)
                        Next

                    End If

                    ' Sorted after both possible mirror passes.
                    ip.PositionList.Sort()

                Next

            Next

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 5 - Kreis-Stütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase5()

        ' Half of Column.a, used as the radius of the ring on which all points lie.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        Dim ik, iep As Integer
        Dim iep1 As String
        Dim ip As StudrailPositions
        Dim sp As StudrailPosition
        Dim xw As Double, xfa As Double

        ' Five sets with 8, 10, 12, 14 and 16 points, named C8 to C16.
        For iep = 0 To 4

            'Loop für Dübeldurchmesser

            xfa = 360 / (8 + (iep * 2)) 'alpha

            xw = 0


            'Bezeichnung der Dübelpositionen
            '------------------------------------
            iep1 = "C" + (8 + (iep * 2)).ToString


            ' The set is added to the shared list before it is filled. The points added afterwards
            ' still belong to it.
            ip = New StudrailPositions(iep1)
            _ListOfStudrailPositions.Add(ip)

            'Positionen erzeugen,
            ' =======================================================================================================================

            For ik = 0 To 7 + (iep * 2)

                ' Each point starts at (a, 0) with direction (1, 0), and both are turned by the
                ' same angle, so each direction keeps the same relation to its point. For 8 points
                ' the step is 45 degrees and ik runs 0 to 7, covering the full turn without
                ' repeating the start. xw stays 0.
                sp = New StudrailPosition(New Vector2D(a, 0), New Vector2D(1, 0))
                sp.InsertPoint.Rotate(xw + (xfa * ik))
                sp.Direction.Rotate(xw + (xfa * ik))
                ip.PositionList.Add(sp)

            Next

            ' Sorted after all ring points are in.
            ip.PositionList.Sort()

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 6 - Wand-Eckstütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase6()

        ' Half of Column.a, used as the ring radius.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        Dim nua1 As Double = 0

        ' ElseIf chain: the left flag wins over down, and down over right. With no flag the offset
        ' stays 0.
        If _Position.Geometry.Column.IsEdgeLeft Then

            nua1 = 90

        ElseIf _Position.Geometry.Column.IsEdgeDown Then

            nua1 = -180

        ElseIf _Position.Geometry.Column.IsEdgeRight Then

            nua1 = -90

        End If

        Dim iku As Integer
        Dim iep As String
        Dim ik As Integer
        Dim ip As StudrailPositions
        Dim sp As StudrailPosition
        Dim xfa As Double, xs As Double

        ' Four sets with 5, 6, 7 and 8 points, named E5 to E8.
        For iku = 0 To 3

            'Loop für die Anzahl Dübel

            xfa = 180 / (4 + iku) ' alphaw
            ' Start angle: 180 with no flag, 270 for left, 0 for down, 90 for right. The points
            ' then cover 180 degrees from there.
            xs = 180 + nua1

            'Bezeichnung der Dübelpositionen
            '------------------------------------
            iep = "E" + (5 + iku).ToString


            ' The set is added before it is filled.
            ip = New StudrailPositions(iep)
            _ListOfStudrailPositions.Add(ip)

            'Positionen erzeugen,
            ' =======================================================================================================================

            For ik = 0 To 4 + iku

                ' Both ends of the half turn are included. For the first set the step is 180 / 4 =
                ' 45, so five points sit at start + 0, 45, 90, 135 and 180.
                sp = New StudrailPosition(New Vector2D(a, 0), New Vector2D(1, 0))
                sp.InsertPoint.Rotate(xs + (xfa * ik))
                sp.Direction.Rotate(xs + (xfa * ik))
                ip.PositionList.Add(sp)

            Next

            ' Sorted after the half ring is complete.
            ip.PositionList.Sort()

        Next


    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 7 - Kreis-Wandende
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase7()

        ' Half of Column.a, used as the radius.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm) / 2
        Dim ik, iep As Integer
        Dim iep1 As String
        Dim ip As StudrailPositions
        Dim sp As StudrailPosition
        Dim xu As Double, xfa As Double

        ' Three sets with 3, 4 and 5 points, named G3 to G5.
        For iep = 0 To 2

            'Loop für Dübeldurchmesser

            xfa = 90 / (2 + iep) 'alpha
            ' Start angle 270. xfa = 90 / (2 + iep), so the points span exactly 90 degrees with
            ' both ends included. For the first set they sit at 270, 315 and 360.
            xu = 270

            'Bezeichnung der Dübelpositionen
            '------------------------------------
            iep1 = "G" + (3 + iep).ToString


            ip = New StudrailPositions(iep1)
            _ListOfStudrailPositions.Add(ip)

            'Positionen erzeugen,
            ' =======================================================================================================================

            For ik = 0 To 2 + iep

                ' Point and direction are turned together from (a, 0) and (1, 0).
                sp = New StudrailPosition(New Vector2D(a, 0), New Vector2D(1, 0))
                sp.InsertPoint.Rotate(xu + (xfa * ik))
                sp.Direction.Rotate(xu + (xfa * ik))
                ip.PositionList.Add(sp)

            Next

            ' Spiegeln, falls Girth anliegt.
            '----------------------------------------------------------------------------------------------------------------------

            If _Position.Geometry.Column.IsEdgeDown Then

                ' IsEdgeDown applies VectorGeo.Mirror with angle 0.
                Dim mirrorBuffer = New PointD
                For w = 0 To ip.PositionList.Count - 1
                    VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                    VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)
                Next

            End If

            ' Spiegeln, falls Girth anliegt.
            '----------------------------------------------------------------------------------------------------------------------

            If _Position.Geometry.Column.IsEdgeRight Then

                ' Independent of the down check, so both mirror passes can apply to one set.
                Dim mirrorBuffer = New PointD
                For w = 0 To ip.PositionList.Count - 1
                    VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 90)
                    VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 90)
                Next

            End If

            ' Sorted after any mirroring.
            ip.PositionList.Sort()

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 8 - Lochränder
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase8()

        ' Only Column.a is read. b is set equal to it, so the layout is square.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = a

        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim xs As Double

        ' After capping a at a0, b is reset to the capped a so the square is kept.
        If _PerimeterDimension IsNot Nothing Then
            a = Math.Min(a, _PerimeterDimension.a0)
            b = a
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            ' One corner with diagonals, so the suffix grows by 1 per extra diagonal.
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 1)

            'Optimierte Fläche verteilung aktivieren oder nicht

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Same count progression as case 4: (1, 1), (2, 1), (2, 2).
            For iu = 1 To 3

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2
                                nua1 += 1
                            Case Is = 3
                                nub1 += 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If


                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "F" + (3 + (iu - 1) * 1).ToString + id

                    ' Same F3 to F5 names and counts as case 4.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    'Positionen erzeugen, Fläche A1
                    ' =======================================================================================================================
                    'a
                    abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                    abs = MathPlus.RoundUpCommonFactor(abs, 5)
                    For ik = 1 To nua1

                        Select Case iku
                            Case Is = 1

                                sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                            Case Is = 2

                                If nua1 = 1 Then
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                Else
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                End If
                        End Select

                        ' Lower edge only.
                        Dim sp = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                        ip.PositionList.Add(sp)

                    Next
                    'b
                    sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                    sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                    For it = 1 To nub1

                        Select Case iku
                            Case Is = 1

                                xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                            Case Is = 2

                                If nub1 = 1 Then
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                Else
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                End If

                        End Select

                        ' Right edge only.
                        Dim sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                        ip.PositionList.Add(sp)

                    Next

                    xs = 90 / (iep + 1)
                    For ir = 1 To iep

                        ' Single lower-right corner.
                        Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                    Next

                    ' Spiegeln, falls Girth anliegt.
                    '----------------------------------------------------------------------------------------------------------------------

                    If _Position.Geometry.Column.IsEdgeDown Then

                        ' IsEdgeDown applies VectorGeo.Mirror with angle 0.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)
                        Next

                    End If

                    ' Independent check, so down and right can both apply.
                    If _Position.Geometry.Column.IsEdgeRight Then

                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 90)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 90)
                        Next

                    End If

                    ip.PositionList.Sort()

                Next

            Next

        Next


    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 9 - unterbundenes Wandende
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase9()

        ' Blade columns take the same blade method as case 2.
        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase2BladeColumn()

                Exit Sub

            End If

        End If

        ' Sizes in millimetres, used as in case 2.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)

        Dim a2 = a / 2
        Dim b2 = b / 2
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ik, it, ir As Integer
        Dim ip As StudrailPositions
        Dim sua As Double, sub1 As Double, abs As Double
        Dim xub1 As Double
        Dim xs As Double

        ' b is capped at b0 when _PerimeterDimension is present.
        If _PerimeterDimension IsNot Nothing Then
            b = Math.Min(b, _PerimeterDimension.b0)
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            ' Two lower corners with diagonals, so the suffix grows by 2 per extra diagonal.
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 2)

            'Optimierte Fläche verteilung aktivieren oder nicht

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Same passes as case 2: (1, 1), (2, 1), (1, 2), (2, 2).
            For iu = 1 To 4

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2, 4
                                nua1 += 1
                            Case Is = 3
                                nua1 -= 1
                                nub1 += 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "D" + (5 + (iu - 1) * 1).ToString + id

                    ' Names D5 to D8, with the same point counts as case 2.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    'Positionen erzeugen, Fläche A1
                    ' =======================================================================================================================
                    'a
                    abs = Math.Max(minEdgeDistance, (a - (nua1 - 1) * _maxStudRailDistance) / 2)
                    abs = MathPlus.RoundUpCommonFactor(abs, 5)
                    For ik = 1 To nua1

                        Select Case iku
                            Case Is = 1

                                sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2

                            Case Is = 2

                                If nua1 = 1 Then
                                    sua = (0.5 / nua1 + (ik - 1) / nua1) * a - a2
                                Else
                                    sua = abs + (ik - 1) / (nua1 - 1) * (a - 2 * abs) - a2
                                End If
                        End Select

                        ' Lower edge only.
                        Dim sp = New StudrailPosition(New Vector2D(sua, -b2), New Vector2D(0, -1))
                        ip.PositionList.Add(sp)

                    Next
                    'b
                    sub1 = Math.Max(minEdgeDistance, (b - (nub1 - 1) * _maxStudRailDistance) / 2)
                    sub1 = MathPlus.RoundUpCommonFactor(sub1, 5)
                    For it = 1 To nub1

                        Select Case iku
                            Case Is = 1

                                xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2

                            Case Is = 2

                                If nub1 = 1 Then
                                    xub1 = (0.5 / nub1 + (it - 1) / nub1) * b - b2
                                Else
                                    xub1 = sub1 + (it - 1) / (nub1 - 1) * (b - 2 * sub1) - b2
                                End If

                        End Select

                        ' Both side edges.
                        Dim sp = New StudrailPosition(New Vector2D(-a2, xub1), New Vector2D(-1, 0))
                        ip.PositionList.Add(sp)
                        sp = New StudrailPosition(New Vector2D(a2, xub1), New Vector2D(1, 0))
                        ip.PositionList.Add(sp)

                    Next

                    xs = 90 / (iep + 1)
                    For ir = 1 To iep

                        ' Diagonals at the two lower corners.
                        Dim sp = New StudrailPosition(New Vector2D(a2, -b2), New Vector2D(0, -1))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)
                        sp = New StudrailPosition(New Vector2D(-a2, -b2), New Vector2D(-1, 0))
                        sp.Direction.Rotate(xs * ir)
                        ip.PositionList.Add(sp)

                    Next

                    ' ElseIf chain, so at most one mirror pass applies: down uses angle 0,
                    ' otherwise left uses 135, otherwise right uses 45. With no flag the set stays
                    ' as built.
                    If _Position.Geometry.Column.IsEdgeDown Then

                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)

                        Next

                    ElseIf _Position.Geometry.Column.IsEdgeLeft Then

                        ' For the left flag, VectorGeo.Mirror gets angle 135 for both points and
                        ' directions.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 135)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 135)

                        Next

                    ElseIf _Position.Geometry.Column.IsEdgeRight Then

                        ' For the right flag, VectorGeo.Mirror gets angle 45.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 45)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 45)
                        Next

                    End If

                    ' Sorted after the one mirror pass.
                    ip.PositionList.Sort()

                Next

            Next

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 10 - unverschieblicher Knoten
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase10()

        ' Blade columns use the arc-only blade layout and return.
        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase10BladeColumn()

                Exit Sub

            End If

        End If

        ' a is the larger and b the smaller size, so the layout is always built with its long axis
        ' along x. It is turned at the end when Column.a is less than Column.b.
        Dim a = Math.Max(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))
        Dim b = Math.Min(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))

        ' The outline is two half circles of radius a2 = b / 2, centred at (c, 0) and (-c, 0),
        ' joined by straight sides. For 600 by 400, c = 100 and the radius is 200, so the outline
        ' reaches x = ±300 and y = ±200.
        Dim c = Math.Abs(a - b) / 2
        Dim a2 = b / 2

        ' O sets with 8 to 16 points.
        Dim anz As Integer() = {8, 10, 12, 14, 16}

        Dim i As Integer

        For i = 0 To anz.GetUpperBound(0)

            Dim value = anz(i)

            ' Name O plus the total point count.
            Dim stp = New StudrailPositions($"O{value.ToString}")
            _ListOfStudrailPositions.Add(stp)

            Dim sp1 As StudrailPosition

            Dim x As Double = 0

            'Punkt oben
            sp1 = New StudrailPosition(New Vector2D(x, a2), New Vector2D(0, 1))
            ' Top and bottom points sit on the straight sides at x = 0, y = ±a2, pointing outward.
            stp.PositionList.Add(sp1)

            'Punkt unten
            sp1 = New StudrailPosition(New Vector2D(x, -a2), New Vector2D(0, -1))
            stp.PositionList.Add(sp1)

            Dim oliTop As Vector2D
            Dim center As New Vector2D(0, 0)
            Dim dir As New Vector2D(1, 0)
            ' The unit ray is stretched to length a² + b². For 600 by 400 that is 520000, far past
            ' c + a2 = 300, so the ray from the centre reaches the arc.
            dir *= a ^ 2 + b ^ 2 'immer weiter als Ellipse

            ' The ray from the origin is intersected with the circle around (c, 0) within the -90
            ' to 90 degree limits. If the call returns Nothing, this arc gets no points.
            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(c, 0), a2, center, dir, -90, 90, True)

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(c, 0)

                ' (value - 2) / 2 points per arc. For value 8 that is 3, giving 2 + 3 + 3 = 8 in
                ' total.
                For k = 1 To CInt((value - 2) / 2)

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    ' A copy of the intersection point is turned back 90 degrees about the arc
                    ' centre and then forward by k * wert, with wert = 360 / value. For value 8, k
                    ' = 1 to 3 gives net offsets of -45, 0 and 45 degrees. The arc ends (k = 0 and
                    ' k = value / 2) are not produced.
                    oli.RotateAt(-90, startP)

                    Dim wert = 180 / (value / 2)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(1, 0)
                    ' The direction is turned through the same -90 and k * wert as the point, so
                    ' its angle follows the point's offset around the arc centre.
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If

            ' The same ray object is reused for the left arc: reset to (-1, 0) and stretched
            ' again.
            dir.X = -1
            dir.Y = 0

            dir *= a ^ 2 + b ^ 2 'immer weiter als Ellipse

            ' Left arc around (-c, 0) within the 90 to 270 degree limits. Its directions start
            ' from (-1, 0).
            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(-c, 0), a2, center, dir, 90, 270, True)

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(-c, 0)

                For k = 1 To CInt((value - 2) / 2)

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    oli.RotateAt(-90, startP)

                    Dim wert = 180 / (value / 2)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(-1, 0)
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If

            ' Compares the column's own sizes. When Column.a is less than Column.b, every point
            ' and direction is turned 90 degrees about the origin so the long axis follows y.
            If _Position.Geometry.Column.a.Value(Linear.mm) < _Position.Geometry.Column.b.Value(Linear.mm) Then

                Dim mirrorBuffer As New PointD
                Dim w As Integer
                For w = 0 To stp.PositionList.Count - 1

                    stp.PositionList(w).InsertPoint.Rotate(90)
                    stp.PositionList(w).Direction.Rotate(90)

                Next

            End If

            ' Sorted after the optional quarter turn.
            stp.PositionList.Sort()

        Next

        ' Q sets with 10 to 18 points and no straight-side points.
        anz = {10, 12, 14, 16, 18}


        For i = 0 To anz.GetUpperBound(0)

            Dim value = anz(i)

            ' Name Q plus the total point count.
            Dim stp = New StudrailPositions($"Q{value.ToString}")
            _ListOfStudrailPositions.Add(stp)

            Dim sp1 As StudrailPosition

            Dim oliTop As Vector2D
            Dim center As New Vector2D(0, 0)
            Dim dir As New Vector2D(1, 0)
            dir *= a ^ 2 + b ^ 2 'immer weiter als Ellipse

            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(c, 0), a2, center, dir, -90, 90, True)

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(c, 0)

                ' value / 2 points per arc, with both arc ends included. For value 10: 5 points,
                ' wert 45, net offsets -90, -45, 0, 45 and 90. Together the two arcs give exactly
                ' value points.
                For k = 0 To CInt(value / 2) - 1

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    oli.RotateAt(-90, startP)

                    ' wert = 180 / (value / 2 - 1): 45 for 10 points, 22.5 for 18 points.
                    Dim wert = 180 / ((value / 2) - 1)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(1, 0)
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If

            dir.X = -1
            dir.Y = 0

            dir *= a ^ 2 + b ^ 2 'immer weiter als Ellipse

            ' Left arc, built the same way around (-c, 0).
            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(-c, 0), a2, center, dir, 90, 270, True)

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(-c, 0)

                For k = 0 To CInt(value / 2) - 1

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    oli.RotateAt(-90, startP)

                    Dim wert = 180 / ((value / 2) - 1)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(-1, 0)
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If


            ' Same quarter turn as the O sets when Column.a is less than Column.b.
            If _Position.Geometry.Column.a.Value(Linear.mm) < _Position.Geometry.Column.b.Value(Linear.mm) Then

                Dim mirrorBuffer As New PointD
                Dim w As Integer
                For w = 0 To stp.PositionList.Count - 1

                    stp.PositionList(w).InsertPoint.Rotate(90)
                    stp.PositionList(w).Direction.Rotate(90)

                Next

            End If

            ' Sorted after the optional turn.
            stp.PositionList.Sort()


        Next
    End Sub

    ''' <summary>
    ''' Places points at equal steps along the perimeter of the rounded outline. Segments and target
    ''' points share one running-length axis; after sorting, each target is placed on the segment
    ''' entry that precedes it. Blade columns go to the arc-only blade layout instead.
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase10_FREE()

        If _BladeColumn IsNot Nothing Then

            If _BladeColumn.IsBladeColumn Then

                Call CreateDefaultStudrailPositionsCase10BladeColumn()

                Exit Sub

            End If

        End If

        ' Larger and smaller size, as in case 10, so the outline is laid out along x.
        Dim a = Math.Max(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))
        Dim b = Math.Min(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))
        Dim c = Math.Abs(a - b) / 2
        Dim a2 = b / 2

        Dim anz As Integer() = {8, 10, 12, 14, 16, 18}

        ' Perimeter of the outline: a full circle of diameter b from the two half arcs, plus two
        ' straight sides of length a - b. For 600 by 400: 400π + 400 ≈ 1656.6.
        Dim utumfang = b * Math.PI + 2 * (a - b)

        Dim i As Integer

        For i = 0 To anz.GetUpperBound(0)

            Dim conlist = New List(Of ConturPoint)

            Dim arc As ArcConturPoint

            ' The first arc starts at running length 0. Each later segment starts at the previous
            ' segment's x plus its Length, so x is the cumulative length along the outline.
            arc = New ArcConturPoint(0, c, -a2, a2, c, 0, -90, 90) 'oben links
            conlist.Add(arc)

            Dim linie As LineConturPoint

            ' Straight side from (c, a2) to (-c, a2), starting where the first arc ends.
            linie = New LineConturPoint(arc.Length, c, a2, -c, a2) 'oben mitte
            conlist.Add(linie)

            ' Second half circle, around (-c, 0) from 90 to 270 degrees.
            arc = New ArcConturPoint(linie.x + linie.Length, -c, a2, a2, -c, 0, 90, 270) 'oben links
            conlist.Add(arc)

            ' Closing straight side from (-c, -a2) to (c, -a2).
            linie = New LineConturPoint(arc.x + arc.Length, -c, -a2, c, -a2) 'oben rechts
            conlist.Add(linie)

            'Conturpoint
            Dim value = anz(i)
            ' Even spacing along the outline. For the 1656.6 perimeter and 8 points that is about
            ' 207.1.
            Dim dx = utumfang / value

            ' πb / 4 is half the length of the first half arc (πb / 2), so the first point sits at
            ' the middle of that arc.
            Dim xpos = (Math.PI * b) / 4

            For k = 0 To value - 1

                conlist.Add(New ConturPoint(xpos))

                xpos += dx
                ' Mod wraps positions past the end of the outline back to its start, so every
                ' point lies in [0, perimeter).
                xpos = xpos Mod utumfang

            Next

            Dim lastArc As ArcConturPoint = Nothing
            ' Before any segment entry is met, a target is placed on this line.
            Dim lastLine As LineConturPoint = linie

            ' Per its comment the sort orders by x, which interleaves the segments with the target
            ' points so each target follows the segment it lies on.
            conlist.Sort() 'sort für x

            Dim stp = New StudrailPositions($"O{value.ToString}")
            _ListOfStudrailPositions.Add(stp)

            ' Segment entries update the current line or arc. A plain ConturPoint, matched by
            ' exact type so the derived segment types do not count, is placed on the current
            ' segment.
            For k = 0 To conlist.Count - 1

                If conlist(k).GetType Is GetType(LineConturPoint) Then

                    lastArc = Nothing
                    lastLine = CType(conlist(k), LineConturPoint)

                ElseIf conlist(k).GetType Is GetType(ArcConturPoint) Then

                    lastLine = Nothing
                    lastArc = CType(conlist(k), ArcConturPoint)

                ElseIf conlist(k).GetType Is GetType(ConturPoint) Then

                    If Not lastLine Is Nothing Then

                        ' Distance from the start of the current line to the target along the
                        ' outline.
                        Dim ldx = conlist(k).x - lastLine.x

                        Dim inspoint = VectorGeo.GetPointOnLineWithDistance(lastLine.Startpoint, lastLine.Endpoint, ldx)
                        Dim dir = lastLine.Endpoint - lastLine.Startpoint
                        ' The direction is the normal of the line's run vector.
                        dir = dir.Normal

                        Dim sp = New StudrailPosition(inspoint, dir)
                        stp.PositionList.Add(sp)
                    ElseIf Not lastArc Is Nothing Then
                        'Winkeldiff

                        Dim dw As Double
                        ' Converts the length along the arc into degrees. For radius 200, a length
                        ' of 100 gives 100 * 360 / (2π * 200) ≈ 28.6.
                        dw = (conlist(k).x - lastArc.x) * 360 / (Math.PI * lastArc.Radius * 2)

                        ' The start point is turned about the arc's midpoint by dw, then shifted
                        ' back to absolute coordinates.
                        Dim inspoint = lastArc.Startpoint - lastArc.Midpoint
                        inspoint.Rotate(dw)
                        inspoint = inspoint + lastArc.Midpoint

                        Dim dir = New Vector2D(1, 0)
                        ' The direction follows the arc: start angle plus dw, normalised.
                        dir.Rotate(lastArc.StartAngleDEG + dw)
                        dir.Normalize()

                        Dim sp = New StudrailPosition(inspoint, dir)
                        stp.PositionList.Add(sp)

                    End If


                End If
            Next

            ' The same quarter turn as the other case 10 layouts when Column.a is less than
            ' Column.b.
            If _Position.Geometry.Column.a.Value(Linear.mm) < _Position.Geometry.Column.b.Value(Linear.mm) Then

                Dim mirrorBuffer As New PointD
                Dim w As Integer
                For w = 0 To stp.PositionList.Count - 1

                    stp.PositionList(w).InsertPoint.Rotate(90)
                    stp.PositionList(w).Direction.Rotate(90)

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Trägerstütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsSteelShearHead(ByVal steelShearHead As ISSHProperties)

        ' Uses the rectangular routine with the head, so a and b become the head's A. The
        ' blade-column branch inside that routine is still checked first.
        Call CreateDefaultStudrailPositionsCase1andSteelShearHead(steelShearHead)

        ' Runs after the head's sets are built, as in the UnitCase path.
        Call RemoveStudrailOnOpening()

    End Sub


    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Trägerstütze
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase1andSteelShearHeadBladeColumn(ByVal steelShearHead As ISSHProperties)

        ' Full section sizes. GetPositionList shifts the local patterns onto their edges.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)

        'Prüfen ob Blade an kleinster Seite steht.-> in Breite ändern.

        Dim bab1 = _BladeColumn.a1
        ' Widths for GetPositionList, capped by a0 and b0 when _PerimeterDimension is present.
        Dim bbb1 = _BladeColumn.b1

        If _PerimeterDimension IsNot Nothing Then
            bab1 = Math.Min(bab1, _PerimeterDimension.a0)
            bbb1 = Math.Min(bbb1, _PerimeterDimension.b0)
        End If

        ' The head overrides a and b after the capping, so the capping touches only bab1 and bbb1.
        If steelShearHead IsNot Nothing Then
            a = steelShearHead.A.Value(Linear.mm)
            b = a
        End If

        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ip As StudrailPositions
        Dim lpositionList As List(Of IStudrailPosition)

        ' Three layouts. Only the A flag gives left and right halves. Only the B flag gives lower
        ' and upper halves. Both flags or neither give four corner quarters.
        If _BladeColumn.IsABladeColumn And Not _BladeColumn.IsBBladeColumn Then

            'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
            For iep = 1 To _maxDiagonalsCount

                'Bezeichnung der Dübelpositionen 
                id = String.Empty
                ' Each half carries diagonals at two corners, so the suffix grows by 2 per extra
                ' diagonal.
                If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 2)

                'Maximalen Einzelabstand auswerten
                nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

                'Loop für nub
                'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

                'Für Minimum 6 Dübel.
                nua1 = 1 'Anzahl minimale Dübel in X-Richtung
                nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

                ' Counts per pass: (1, 1), (1, 2), (2, 1), (2, 2), as in case 3.
                For iu = 1 To 4

                    'Loop für Diagonale
                    For iku = 1 To nkuAbstaende

                        If iku = 1 Then

                            Select Case iu
                                Case Is = 1
                                    nua1 = 1
                                    nub1 = 1
                                Case Is = 2, 4
                                    nub1 += 1
                                Case Is = 3
                                    nua1 += 1
                                    nub1 -= 1
                            End Select

                        End If

                        'Alle Dübel die an einer Strecke liegen (Trivial)
                        ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                        If (iku = 2) And (nua1 = 1) Then
                            If nub1 = 1 Then
                                Continue For
                            End If
                        End If

                        'Bezeichnung der Dübelpositionen
                        '------------------------------------
                        ipName = "D" + (5 + (iu - 1) * 1).ToString + id

                        ' Per half: nua1 on each of the lower and upper edges, nub1 on the outer
                        ' edge, and two diagonals per iep. That gives 5 to 8 with iep = 1,
                        ' matching the D names, while the whole set holds twice that.
                        ip = New StudrailPositions(ipName)
                        _ListOfStudrailPositions.Add(ip)

                        ' iku = 2 is passed as optimizeArrangement, so GetPositionList computes
                        ' the spread variant itself.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1, ColumnSideEnum.Left,
                            iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' The left half is built like the right one and mirrored inside
                        ' GetPositionList.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1, ColumnSideEnum.Right,
                            iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' Sorted after both halves are in.
                        ip.PositionList.Sort()

                    Next

                Next
            Next

        ElseIf _BladeColumn.IsABladeColumn = False And _BladeColumn.IsBBladeColumn Then

            'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
            For iep = 1 To _maxDiagonalsCount

                'Bezeichnung der Dübelpositionen 
                id = String.Empty
                ' Same suffix rule: two corners with diagonals per half.
                If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 2)

                'Maximalen Einzelabstand auswerten
                nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

                'Loop für nub
                'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

                'Für Minimum 6 Dübel.
                nua1 = 1 'Anzahl minimale Dübel in X-Richtung
                nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

                ' Counts per pass: (1, 1), (2, 1), (1, 2), (2, 2), as in case 2.
                For iu = 1 To 4

                    'Loop für Diagonale
                    For iku = 1 To nkuAbstaende

                        If iku = 1 Then

                            Select Case iu
                                Case Is = 1
                                    nua1 = 1
                                    nub1 = 1
                                Case Is = 2, 4
                                    nua1 += 1
                                Case Is = 3
                                    nua1 -= 1
                                    nub1 += 1
                            End Select

                        End If

                        'Alle Dübel die an einer Strecke liegen (Trivial)
                        ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                        If (iku = 2) And (nua1 = 1) Then
                            If nub1 = 1 Then
                                Continue For
                            End If
                        End If


                        'Bezeichnung der Dübelpositionen
                        '------------------------------------
                        ipName = "D" + (5 + (iu - 1) * 1).ToString + id

                        ' Per half: nua1 on the outer edge, nub1 on each side edge and two
                        ' diagonals per iep, again 5 to 8 with iep = 1.
                        ip = New StudrailPositions(ipName)
                        _ListOfStudrailPositions.Add(ip)

                        ' The upper half is built like the lower one and mirrored with angle 0
                        ' inside GetPositionList.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1, ColumnSideEnum.Top,
                            iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1, ColumnSideEnum.Bottom,
                            iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ip.PositionList.Sort()

                    Next

                Next
            Next

        Else

            ' Four-quarter layout for the remaining flag combinations.
            For iep = 1 To _maxDiagonalsCount

                'Bezeichnung der Dübelpositionen 
                id = String.Empty
                ' One diagonal corner per quarter, so the suffix grows by 1.
                If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 1)

                'Maximalen Einzelabstand auswerten
                nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

                'Loop für nub
                'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

                'Für Minimum 6 Dübel.
                nua1 = 1 'Anzahl minimale Dübel in X-Richtung
                nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

                ' Counts per pass: (1, 1), (2, 1), (2, 2).
                For iu = 1 To 3

                    'Loop für Diagonale
                    For iku = 1 To nkuAbstaende

                        If iku = 1 Then

                            Select Case iu
                                Case Is = 1
                                    nua1 = 1
                                    nub1 = 1
                                Case Is = 2
                                    nua1 += 1
                                Case Is = 3
                                    nub1 += 1
                            End Select

                        End If

                        'Alle Dübel die an einer Strecke liegen (Trivial)
                        ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                        If (iku = 2) And (nua1 = 1) Then
                            If nub1 = 1 Then
                                Continue For
                            End If
                        End If

                        'Bezeichnung der Dübelpositionen
                        '------------------------------------
                        ipName = "F" + (3 + (iu - 1) * 1).ToString + id

                        ' Per quarter: na + nb + nd points, so F3 to F5 with iep = 1. The set
                        ' holds four times that.
                        ip = New StudrailPositions(ipName)
                        _ListOfStudrailPositions.Add(ip)

                        ' Combined flags fall to the corner branch of GetPositionList. Right Or
                        ' Bottom needs no mirror.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1,
                            ColumnSideEnum.Right Or ColumnSideEnum.Bottom, iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' Right Or Top is mirrored with angle 0.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1,
                            ColumnSideEnum.Right Or ColumnSideEnum.Top, iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' Left Or Bottom is mirrored with angle 90.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1,
                            ColumnSideEnum.Left Or ColumnSideEnum.Bottom, iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' Left Or Top gets both mirror passes.
                        lpositionList = GetPositionList(nua1, nub1, iep, a, bab1, b, bbb1,
                            ColumnSideEnum.Left Or ColumnSideEnum.Top, iku = 2)

                        For w = 0 To lpositionList.Count - 1

                            ip.PositionList.Add(lpositionList(w))

                        Next

                        ' Sorted after all four quarters are in.
                        ip.PositionList.Sort()

                    Next

                Next
            Next
        End If

    End Sub


    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 2 - Wand
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase2BladeColumn()

        ' Full sizes, used for shifting the quarters onto the lower corners.
        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)

        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ip As StudrailPositions

        ' Capped at b0 when _PerimeterDimension is present.
        Dim bb1 = _BladeColumn.b1

        If _PerimeterDimension IsNot Nothing Then
            bb1 = Math.Min(bb1, _PerimeterDimension.b0)
        End If

        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 1)

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Counts per pass: (1, 1), (2, 1), (2, 2). Names F3 to F5 count one quarter.
            For iu = 1 To 3

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2
                                nua1 += 1
                            Case Is = 3
                                nub1 += 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then

                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "F" + (3 + (iu - 1) * 1).ToString + id

                    ' One set per pass and variant. Both variants share the name.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    ' b1 is passed as bb1 * 2. GetPositionList spans b1 / 2 in y, so each lower
                    ' corner covers bb1. a1 is _BladeColumn.a1 without capping.
                    Dim lpositionlist = GetPositionList(nua1, nub1, iep, a, _BladeColumn.a1, b, bb1 * 2,
                        ColumnSideEnum.Right Or ColumnSideEnum.Bottom, iku = 2)

                    For w = 0 To lpositionlist.Count - 1

                        ip.PositionList.Add(lpositionlist(w))

                    Next

                    ' The lower-left quarter, mirrored with angle 90 inside GetPositionList.
                    lpositionlist = GetPositionList(nua1, nub1, iep, a, _BladeColumn.a1, b, bb1 * 2,
                        ColumnSideEnum.Left Or ColumnSideEnum.Bottom, iku = 2)

                    For w = 0 To lpositionlist.Count - 1

                        ip.PositionList.Add(lpositionlist(w))

                    Next


                    ' Spiegeln, falls Girth anliegt.
                    '----------------------------------------------------------------------------------------------------------------------

                    If _Position.Geometry.Column.IsEdgeDown Then

                        ' ElseIf chain, as in case 9: down uses angle 0, left 135, right 45, and
                        ' only the first matching flag applies.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 0)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 0)
                        Next

                    ElseIf _Position.Geometry.Column.IsEdgeLeft Then

                        ' For the left flag, the angle is 135.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 135)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 135)
                        Next

                    ElseIf _Position.Geometry.Column.IsEdgeRight Then

                        ' For the right flag, the angle is 45.
                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 45)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 45)
                        Next

                    End If

                    ' Sorted after the mirror pass.
                    ip.PositionList.Sort()

                Next

            Next


        Next


    End Sub

    ''' <summary>
    ''' Erzeugt die Default-Dübelpositionen für die Stütze UnitCase 3 - Stirnende
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase3BladeColumn()

        Dim a = _Position.Geometry.Column.a.Value(Linear.mm)
        Dim b = _Position.Geometry.Column.b.Value(Linear.mm)
        Dim iu, nua1, nub1, nkuAbstaende, iku, iep As Integer
        Dim id, ipName As String
        Dim ip As StudrailPositions

        ' Capped at a0 when _PerimeterDimension is present.
        Dim ba1 = _BladeColumn.a1

        If _PerimeterDimension IsNot Nothing Then
            ba1 = Math.Min(ba1, _PerimeterDimension.a0)
        End If

        'Loop für Abstand zwischen 2 Dübeln


        'Erster Loop: Dübelpositionen erzeugen, XPositionen bestimmen
        For iep = 1 To _maxDiagonalsCount

            'Bezeichnung der Dübelpositionen 
            id = String.Empty
            If iep > 1 Then id = String.Format("+{0}", (iep - 1) * 1)

            'Maximalen Einzelabstand auswerten
            nkuAbstaende = IIf(_maxStudRailDistance > 0, 2, 1)

            'Loop für nub
            'Durchläuft die Verteilung Eckabstand optimiert oder nur von der Mitte

            'Für Minimum 6 Dübel.
            nua1 = 1 'Anzahl minimale Dübel in X-Richtung
            nub1 = 1 ' Anzahl minimale Dübel in Y-Richtung

            ' Counts per pass: (1, 1), (2, 1), (2, 2).
            For iu = 1 To 3

                'Loop für Diagonale
                For iku = 1 To nkuAbstaende

                    If iku = 1 Then

                        Select Case iu
                            Case Is = 1
                                nua1 = 1
                                nub1 = 1
                            Case Is = 2
                                nua1 += 1
                            Case Is = 3
                                nub1 += 1
                        End Select

                    End If

                    'Alle Dübel die an einer Strecke liegen (Trivial)
                    ' OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    If (iku = 2) And (nua1 = 1) Then
                        If nub1 = 1 Then
                            Continue For
                        End If
                    End If

                    'Bezeichnung der Dübelpositionen
                    '------------------------------------
                    ipName = "F" + (3 + (iu - 1) * 1).ToString + id

                    ' Names F3 to F5 count one quarter.
                    ip = New StudrailPositions(ipName)
                    _ListOfStudrailPositions.Add(ip)

                    ' a1 is passed as ba1 * 2, so each right corner spans ba1 in x. b1 is taken
                    ' from _BladeColumn.b1 as is.
                    Dim lpositionlist = GetPositionList(nua1, nub1, iep, a, ba1 * 2, b, _BladeColumn.b1,
                        ColumnSideEnum.Right Or ColumnSideEnum.Bottom, iku = 2)

                    For w = 0 To lpositionlist.Count - 1

                        ip.PositionList.Add(lpositionlist(w))

                    Next

                    ' The upper-right quarter, mirrored with angle 0 inside GetPositionList.
                    lpositionlist = GetPositionList(nua1, nub1, iep, a, ba1 * 2, b, _BladeColumn.b1,
                        ColumnSideEnum.Right Or ColumnSideEnum.Top, iku = 2)

                    For w = 0 To lpositionlist.Count - 1

                        ip.PositionList.Add(lpositionlist(w))

                    Next


                    ' For a column flagged IsEdgeRight, the whole set is mirrored with angle 90.
                    If _Position.Geometry.Column.IsEdgeRight Then

                        Dim mirrorBuffer = New PointD
                        For w = 0 To ip.PositionList.Count - 1
                            VectorGeo.Mirror(ip.PositionList(w).InsertPoint, mirrorBuffer, 90)
                            VectorGeo.Mirror(ip.PositionList(w).Direction, mirrorBuffer, 90)
                        Next

                    End If


                    ' Sorted after the optional mirror pass.
                    ip.PositionList.Sort()

                Next

            Next

        Next


    End Sub

    ''' <summary>
    ''' Arc-only layout on the same rounded outline as case 10: value / 2 points per half arc, both
    ''' ends included, and no straight-side points.
    ''' </summary>
    Private Sub CreateDefaultStudrailPositionsCase10BladeColumn()

        Dim a = Math.Max(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))
        Dim b = Math.Min(_Position.Geometry.Column.a.Value(Linear.mm), _Position.Geometry.Column.b.Value(Linear.mm))

        Dim c = Math.Abs(a - b) / 2
        Dim a2 = b / 2

        ' Totals 10 to 18 points.
        Dim anz As Integer() = {10, 12, 14, 16, 18}

        For i As Integer = 0 To anz.GetUpperBound(0)

            Dim value = anz(i)

            ' The name uses points per arc: value / 2 formatted "0", so 10 gives U5 and 18 gives
            ' U9.
            Dim stp = New StudrailPositions($"U{(value / 2).ToString("0")}")
            _ListOfStudrailPositions.Add(stp)

            Dim sp1 As StudrailPosition
            Dim oliTop As Vector2D
            Dim center As New Vector2D(0, 0)
            Dim dir As New Vector2D(1, 0)
            ' Stretched so the ray from the centre reaches the arc, as in case 10.
            dir *= (a ^ 2 + b ^ 2) 'immer weiter als Ellipse

            'oliTop oben
            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(c, 0), a2, center, dir, -90, 90, True)

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(c, 0)

                ' Same stepping as the Q sets. For value 14: 7 points, wert = 30, net offsets -90
                ' to 90 in 30-degree steps.
                For k = 0 To CInt(value / 2) - 1

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    oli.RotateAt(-90, startP)

                    Dim wert = 180 / ((value / 2) - 1)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(1, 0)
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If

            dir.X = -1
            dir.Y = 0
            dir *= (a ^ 2 + b ^ 2) 'immer weiter als Ellipse

            ' Left arc around (-c, 0). If no intersection is returned, this arc gets no points.
            oliTop = VectorGeo.IntersectionLineCircle(New Vector2D(-c, 0), a2, center, dir, 90, 270, True) 'unten

            If Not oliTop Is Nothing Then

                Dim startP As New Vector2D(-c, 0)

                For k = 0 To CInt(value / 2) - 1

                    Dim oli As New Vector2D(oliTop.X, oliTop.Y)
                    oli.RotateAt(-90, startP)

                    Dim wert = 180 / ((value / 2) - 1)
                    oli.RotateAt(k * wert, startP)

                    Dim dir1 = New Vector2D(-1, 0)
                    dir1.Rotate(-90)
                    dir1.Rotate(k * wert)

                    sp1 = New StudrailPosition(oli, dir1)
                    stp.PositionList.Add(sp1)

                Next

            End If

            ' Quarter turn when Column.a is less than Column.b, as in case 10.
            If _Position.Geometry.Column.a.Value(Linear.mm) < _Position.Geometry.Column.b.Value(Linear.mm) Then

                Dim mirrorBuffer As New PointD
                For w = 0 To stp.PositionList.Count - 1

                    stp.PositionList(w).InsertPoint.Rotate(90)
                    stp.PositionList(w).Direction.Rotate(90)

                Next

            End If

            ' Sorted after the optional turn.
            stp.PositionList.Sort()

        Next
    End Sub


    ''' <summary>
    ''' Builds one half or one quarter of a blade-column layout around the local origin, shifts it
    ''' onto the matching edge of the a by b section, and returns it as a new list. na and nb are
    ''' the counts on the x- and y-running edges, nd the diagonals per corner. Only a1 / 2 or b1 / 2
    ''' is used as the span of a pattern, and optimizeArrangement chooses spread or centred
    ''' placement.
    ''' </summary>
    Private Function GetPositionList(ByVal na As Integer, ByVal nb As Integer, ByVal nd As Integer,
                                    ByVal a As Double, ByVal a1 As Double, ByVal b As Double, ByVal b1 As Double,
                                    ByVal columnSide As ColumnSideEnum, ByVal optimizeArrangement As Boolean) _
    As List(Of IStudrailPosition)

        ' A fresh list per call. The callers copy its elements into their own sets.
        Dim lPositionsList = New List(Of IStudrailPosition)

        ' Quarter values are half of each span, so before the shift the local pattern reaches from
        ' -a12 to a12 and from -b12 to b12.
        Dim a12 = a1 / 4
        Dim b12 = b1 / 4
        Dim a2 = a / 2
        Dim b2 = b / 2

        ' Select Case compares for equality, so only a single Right, Left, Bottom or Top flag
        ' takes the first two branches. Combined flags such as Right Or Bottom fall to Case Else.
        Select Case columnSide

            Case Is = ColumnSideEnum.Right, ColumnSideEnum.Left

                ' Edge distance over the span a1 / 2, floored at minEdgeDistance.
                Dim absa = Math.Max(minEdgeDistance, ((a1 / 2) - (na - 1) * _maxStudRailDistance) / 2)

                For i = 1 To na

                    Dim sxa As Double

                    ' The na > 1 guard avoids dividing by zero. A single point falls back to the
                    ' centred formula.
                    If optimizeArrangement AndAlso na > 1 Then
                        sxa = absa + (i - 1) / (na - 1) * ((a1 / 2) - 2 * absa) - a12
                    Else
                        ' Centred over a1 / 2. For a1 = 400 and na = 2 the span is 200 and the
                        ' points are at -50 and 50.
                        sxa = (0.5 / na + (i - 1) / na) * (a1 / 2) - a12
                    End If

                    ' Both the lower and the upper edge get each x position, pointing outward.
                    Dim sp = New StudrailPosition(New Vector2D(sxa, -b2), New Vector2D(0, -1))
                    lPositionsList.Add(sp)

                    sp = New StudrailPosition(New Vector2D(sxa, b2), New Vector2D(0, 1))
                    lPositionsList.Add(sp)

                Next

                ' The outer edge runs the full b, so its edge distance uses b itself.
                Dim absb = Math.Max(minEdgeDistance, (b - ((nb - 1) * _maxStudRailDistance)) / 2)


                'b
                For j = 1 To nb

                    Dim sy1 As Double

                    If optimizeArrangement AndAlso nb > 1 Then
                        ' Spread along b. For b = 400, absb = 50 and nb = 3: -150, 0 and 150.
                        sy1 = absb + (j - 1) / (nb - 1) * (b - 2 * absb) - b2
                    Else
                        sy1 = (0.5 / nb + (j - 1) / nb) * b - b2
                    End If

                    ' Outer edge only, at x = a12, pointing in +x.
                    Dim sp = New StudrailPosition(New Vector2D(a12, sy1), New Vector2D(1, 0))
                    lPositionsList.Add(sp)

                Next

                ' Same diagonal step rule as the rectangular cases, 90 / (nd + 1) degrees.
                Dim xs = 90 / (nd + 1)

                For l = 1 To nd

                    ' Diagonals at the two outer corners (a12, -b2) and (a12, b2).
                    Dim sp = New StudrailPosition(New Vector2D(a12, -b2), New Vector2D(0, -1))
                    sp.Direction.Rotate(xs * l)
                    lPositionsList.Add(sp)

                    sp = New StudrailPosition(New Vector2D(a12, b2), New Vector2D(1, 0))
                    sp.Direction.Rotate(xs * l)
                    lPositionsList.Add(sp)

                Next

                ' Moves x = a12 to x = a / 2. For a = 1000 and a1 = 400: a12 = 100 and dx = 400,
                ' so the pattern that spanned -100 to 100 now spans 300 to 500, the outer a1 / 2
                ' of the section. The tolerance skips the shift when it is negligible.
                Dim dx = (a / 2) - (a1 / 4)

                If Math.Abs(dx) > 0.0001 Then

                    For d = 0 To lPositionsList.Count - 1

                        lPositionsList(d).InsertPoint.X += dx

                    Next

                End If

                ' The left half is built as a right half, shifted, then mirrored with angle 90.
                If columnSide = ColumnSideEnum.Left Then

                    Dim mirrorBuffer As New PointD

                    For w As Integer = 0 To lPositionsList.Count - 1

                        VectorGeo.Mirror(lPositionsList(w).InsertPoint, mirrorBuffer, 90)
                        VectorGeo.Mirror(lPositionsList(w).Direction, mirrorBuffer, 90)

                    Next

                End If

            Case Is = ColumnSideEnum.Bottom, ColumnSideEnum.Top

                ' The outer edge runs the full a, so its edge distance uses a.
                Dim absa = Math.Max(minEdgeDistance, ((a - (na - 1) * _maxStudRailDistance)) / 2)


                For i = 1 To na
                    'OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    Dim sxa As Double

                    If optimizeArrangement AndAlso na > 1 Then
                        sxa = absa + (i - 1) / (na - 1) * (a - 2 * absa) - a2
                    Else
                        sxa = (0.5 / na + (i - 1) / na) * a - a2
                    End If

                    ' Lower edge only, at y = -b12 before the shift.
                    Dim sp = New StudrailPosition(New Vector2D(sxa, -b12), New Vector2D(0, -1))
                    lPositionsList.Add(sp)
                Next

                ' Side edges span b1 / 2.
                Dim absb = Math.Max(minEdgeDistance, (b1 / 2 - (nb - 1) * _maxStudRailDistance) / 2)


                'b
                For j = 1 To nb
                    'OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    Dim sy1 As Double

                    If optimizeArrangement AndAlso nb > 1 Then
                        sy1 = absb + (j - 1) / (nb - 1) * (b1 / 2 - 2 * absb) - b12
                    Else
                        sy1 = (0.5 / nb + (j - 1) / nb) * b1 / 2 - b12
                    End If

                    ' Both side edges get each y position, pointing outward.
                    Dim sp = New StudrailPosition(New Vector2D(-a2, sy1), New Vector2D(-1, 0))
                    lPositionsList.Add(sp)
                    sp = New StudrailPosition(New Vector2D(a2, sy1), New Vector2D(1, 0))
                    lPositionsList.Add(sp)
                Next

                Dim xs = 90 / (nd + 1)

                For l = 1 To nd

                    ' Diagonals at the two lower corners.
                    Dim sp = New StudrailPosition(New Vector2D(a2, -b12), New Vector2D(0, -1))
                    sp.Direction.Rotate(xs * l)
                    lPositionsList.Add(sp)

                    sp = New StudrailPosition(New Vector2D(-a2, -b12), New Vector2D(-1, 0))
                    sp.Direction.Rotate(xs * l)
                    lPositionsList.Add(sp)
                Next

                ' Moves y = -b12 down to y = -b / 2, so the pattern covers the lower b1 / 2 of the
                ' section.
                Dim dy = (b / 2) - (b1 / 4)

                If Math.Abs(dy) > 0.0001 Then

                    For d = 0 To lPositionsList.Count - 1

                        lPositionsList(d).InsertPoint.Y -= dy

                    Next

                End If

                ' The upper half is built as a lower half, shifted, then mirrored with angle 0.
                If columnSide = ColumnSideEnum.Top Then

                    Dim mirrorBuffer As New PointD
                    For w = 0 To lPositionsList.Count - 1

                        VectorGeo.Mirror(lPositionsList(w).InsertPoint, mirrorBuffer, 0)
                        VectorGeo.Mirror(lPositionsList(w).Direction, mirrorBuffer, 0)

                    Next

                End If

            Case Else
                ' Corner quarter: the x span is a1 / 2 and the y span b1 / 2.
                Dim absa = Math.Max(minEdgeDistance, ((a1 / 2 - (na - 1) * _maxStudRailDistance) / 2))


                For i = 1 To na
                    'OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    Dim sxa As Double

                    If optimizeArrangement AndAlso na > 1 Then
                        sxa = absa + (i - 1) / (na - 1) * (a1 / 2 - 2 * absa) - a12
                    Else
                        sxa = (0.5 / na + (i - 1) / na) * (a1 / 2) - a12
                    End If

                    ' Lower edge of the quarter only.
                    Dim sp = New StudrailPosition(New Vector2D(sxa, -b12), New Vector2D(0, -1))
                    lPositionsList.Add(sp)

                Next

                Dim absb = Math.Max(minEdgeDistance, ((b1 / 2 - (nb - 1) * _maxStudRailDistance) / 2))

                'b
                For j = 1 To nb
                    'OUT <= (0.5 / N + (I - 1) / N) * L - 0.5 * B)
                    Dim sy1 As Double
                    If optimizeArrangement AndAlso nb > 1 Then
                        sy1 = absb + (j - 1) / (nb - 1) * (b1 / 2 - 2 * absb) - b12
                    Else
                        sy1 = (0.5 / nb + (j - 1) / nb) * b1 / 2 - b12
                    End If
                    ' Right edge of the quarter only.
                    Dim sp = New StudrailPosition(New Vector2D(a12, sy1), New Vector2D(1, 0))
                    lPositionsList.Add(sp)
                Next

                Dim xs = 90 / (nd + 1)

                For l = 1 To nd
                    ' One diagonal corner at (a12, -b12).
                    Dim sp = New StudrailPosition(New Vector2D(a12, -b12), New Vector2D(0, -1))
                    sp.Direction.Rotate(xs * l)
                    lPositionsList.Add(sp)
                Next

                Dim dx = (a / 2) - (a1 / 4)

                Dim dy = (b / 2) - (b1 / 4)

                ' Shifts the corner onto (a / 2, -b / 2), giving the lower-right quarter. Every
                ' other quarter is mirrored from it.
                If Math.Abs(dx) > 0.0001 Or Math.Abs(dy) > 0.0001 Then

                    For d = 0 To lPositionsList.Count - 1

                        lPositionsList(d).InsertPoint.X += dx
                        lPositionsList(d).InsertPoint.Y -= dy

                    Next

                End If

                'Spiegeln, abh von ColumnSide
                If columnSide And ColumnSideEnum.Top Then
                    ' columnSide And Top is non-zero only when the Top bit is set, so any
                    ' combination with Top is mirrored with angle 0.
                    Dim mirrorBuffer As New PointD
                    For w = 0 To lPositionsList.Count - 1

                        VectorGeo.Mirror(lPositionsList(w).InsertPoint, mirrorBuffer, 0)
                        VectorGeo.Mirror(lPositionsList(w).Direction, mirrorBuffer, 0)

                    Next

                End If

                ' Any combination with Left is mirrored with angle 90 after the Top pass. Left Or
                ' Top therefore gets both.
                If columnSide And ColumnSideEnum.Left Then
                    Dim mirrorBuffer As New PointD
                    For w = 0 To lPositionsList.Count - 1

                        VectorGeo.Mirror(lPositionsList(w).InsertPoint, mirrorBuffer, 90)
                        VectorGeo.Mirror(lPositionsList(w).Direction, mirrorBuffer, 90)

                    Next

                End If

        End Select

        ' Returns the shifted and mirrored points. The caller adds them to its set and sorts it.
        Return lPositionsList

    End Function

#End Region


End Class
