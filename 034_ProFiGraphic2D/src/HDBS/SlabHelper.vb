' Derives slab dimensions from a position: GetSlabPartsLength computes left and right lengths and
' the support width from the stud rails' X extent, the slab height and any left or right loads,
' and GetSlabWidth picks a fixed or Beff width. Values are read in centimetres, and the
' arrangement service, when registered, supplies the rails.
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Namespace HDBS
Public Class SlabHelper
    ''' <summary>
    ''' Gibt die Variablen lL, lR und t sowie die gesamte Länge des Trägers zurück
    ''' </summary>
    Public Shared Function GetSlabPartsLength(ByVal serviceContainer As IApplicationService, ByVal pos As IPositionHDBS, ByRef lL As Double, ByRef lR As Double, ByRef t As Double) As Double

        Dim _mu As MeasurementUnit(Of Linear) = Linear.cm
        Dim slab As ProFi.Contracts.HDBS.ISlab = pos.Geometry.Slab
        t = pos.Geometry.Support.T.Value(_mu)
        Dim lP As Double = 0.0
        Dim lE As Double = 0.0
        ' Without rails the range stays at ±t/2, e.g. t = 20 gives −10..10, lE = lP = −9, so both
        ' sides fall back to 6·H.
        Dim minXCoordinate As Double = -t / 2
        Dim maxXCoordinate As Double = t / 2
        Dim rails As IRailList
        If serviceContainer.GetService(Of IArrangementService)() IsNot Nothing Then
            rails = serviceContainer.GetService(Of IArrangementService)().StudRailList
            If Not rails Is Nothing Then
                If rails.Count > 0 Then
                    ' The first rail seeds the range from its insert point. Its direction and
                    ' length are then applied in the loop like every other rail.
                    minXCoordinate = rails.Item(0).InsertPoint.X
                    maxXCoordinate = rails.Item(0).InsertPoint.X
                    For i As Integer = 0 To rails.Count - 1
                        ' Angle 90 counts only the insert point; 0 extends right by Length, 180
                        ' extends left by Length. Rails at other angles add nothing beyond the
                        ' first rail's seed.
                        If rails.Item(i).Direction.Angle = 90 Then
                            minXCoordinate = Math.Min(minXCoordinate, rails.Item(i).InsertPoint.X)
                            maxXCoordinate = Math.Max(maxXCoordinate, rails.Item(i).InsertPoint.X)
                        ElseIf rails.Item(i).Direction.Angle = 0 Then
                            minXCoordinate = Math.Min(minXCoordinate, rails.Item(i).InsertPoint.X)
                            maxXCoordinate = Math.Max(maxXCoordinate, rails.Item(i).InsertPoint.X + rails.Item(i).Length)
                        ElseIf rails.Item(i).Direction.Angle = 180 Then
                            minXCoordinate = Math.Min(minXCoordinate, rails.Item(i).InsertPoint.X - rails.Item(i).Length)
                            maxXCoordinate = Math.Max(maxXCoordinate, rails.Item(i).InsertPoint.X)
                        End If
                    Next
                End If
            End If
        End If

        ' Rail X values are divided by 10 before comparing with t/2. Example t = 20, one rail at X
        ' 100, angle 0, length 300: min 100, max 400, lE = −20, lP = 30.
        lE = -t / 2 - minXCoordinate / 10
        lP = maxXCoordinate / 10 - t / 2
        ' Continuing, with H = 25: lR = 30 + 25 = 55; lL is 6·25 = 150 for intermediate supports
        ' (lE not positive), otherwise 0. The total returned is then 225 or 75.
        lR = IIf(lP > 0, lP + slab.H.Value(_mu), 6 * slab.H.Value(_mu))
        lL = IIf(pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports), IIf(lE > 0, lE + slab.H.Value(_mu), 6 * slab.H.Value(_mu)), 0)

        ' Left loads count only with intermediate supports; a positive line or point load
        ' stretches the length to its distance plus H when that is larger.
        If pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports) = True And pos.Loads.Left.LoadOption.Equals(ELoadOption.Line) = True And pos.Loads.Left.LineGdQd.Value(Lineload.kN_m) > 0.0 Then
            lL = Math.Max(lL, pos.Loads.Left.LineA.Value(_mu) + slab.H.Value(_mu))
        End If
        If pos.Common.SupportType.Equals(ESupportType.IntermediatesSupports) = True And pos.Loads.Left.LoadOption.Equals(ELoadOption.Point) = True And pos.Loads.Left.PointGdQd.Value(Pointload.kN) > 0.0 Then
            lL = Math.Max(lL, pos.Loads.Left.PointA.Value(_mu) + slab.H.Value(_mu))
        End If

        ' Right loads apply for every support type.
        If pos.Loads.Right.LoadOption.Equals(ELoadOption.Line) = True And pos.Loads.Right.LineGdQd.Value(Lineload.kN_m) > 0.0 Then
            lR = Math.Max(lR, pos.Loads.Right.LineA.Value(_mu) + slab.H.Value(_mu))
        End If
        If pos.Loads.Right.LoadOption.Equals(ELoadOption.Point) = True And pos.Loads.Right.PointGdQd.Value(Pointload.kN) > 0.0 Then
            lR = Math.Max(lR, pos.Loads.Right.PointA.Value(_mu) + slab.H.Value(_mu))
        End If

        Return lL + t + lR

    End Function

    Public Shared Function GetSlabWidth(ByVal serviceContainer As IApplicationService, ByVal pos As IPositionHDBS) As Double
        Dim _mu As MeasurementUnit(Of Linear) = Linear.cm
        Dim slabWidth As Double
        ' The Combined option uses a fixed width of 100, ignoring Beff.
        If pos.Geometry.Slab.SlabWidthOption.Equals(ESlabWidthOption.Combined) Then
            slabWidth = 100
        Else
            slabWidth = pos.Geometry.Slab.Beff.Value(_mu)
        End If
        Return slabWidth
    End Function

End Class
End Namespace
