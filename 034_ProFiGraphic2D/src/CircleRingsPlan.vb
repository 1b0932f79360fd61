' Draws dashed blue outlines of the circular-ring sections held by an EU-type calculation into the
' viewport. When event handling is enabled, the item follows the calculation service: it rebuilds
' all outlines after each Calculated event and empties itself on Cleared. CreateCircleRings finds
' the calculation and walks the rings, and CreateSectionsSVG turns each ring's sections into
' shapes. Every section coordinate is divided by 10 and shifted by insertPoint. Move and MoveTo
' keep insertPoint matched with the shapes already drawn.
Imports ProFi.Contracts
Imports System.Drawing

Public Class CircleRingsPlan

    Inherits ProFi.Graphic2D.AGraphicItem

    Private m_withEventHandling As Boolean
    Private calculationService As ProFi.Contracts.ICalculationService = Nothing
    ''' <summary>
    ''' Drawing offset added to every generated point; Init puts it back at the origin and Move
    ''' shifts it.
    ''' </summary>
    Private insertPoint As FentaVan.ViewGraphic.vp_Point = New FentaVan.ViewGraphic.vp_Point

    ''' <summary>
    ''' Handlers are attached only when withEventHandling is true and the container returns a
    ''' calculation service; otherwise outlines appear only when CreateCircleRings is called
    ''' directly.
    ''' </summary>
    Public Sub New(ByVal Viewport As FentaVan.ViewGraphic.vp_Viewport, ByVal serviceContainer As ProFi.Contracts.IApplicationService, ByVal withEventHandling As Boolean)

        MyBase.New(Viewport, serviceContainer)
        m_withEventHandling = withEventHandling

        calculationService = serviceContainer.GetService(Of ProFi.Contracts.ICalculationService)()
        If m_withEventHandling AndAlso Not calculationService Is Nothing Then
            AddHandler calculationService.Cleared, AddressOf Me.calculationService_Cleared
            AddHandler calculationService.Calculated, AddressOf Me.calculationService_Calculated
        End If
    End Sub

    ''' <summary>
    ''' Checks the same condition as the constructor, so it removes exactly the handlers that were
    ''' added.
    ''' </summary>
    Public Sub Dispose()
        If m_withEventHandling AndAlso Not calculationService Is Nothing Then
            RemoveHandler calculationService.Calculated, AddressOf Me.calculationService_Calculated
            RemoveHandler calculationService.Cleared, AddressOf Me.calculationService_Cleared
        End If
    End Sub

    Public Overrides Sub Clear()
        MyBase.Clear()
    End Sub

    ''' <summary>
    ''' Resets the offset so that geometry built afterwards starts at the origin again.
    ''' </summary>
    Public Overrides Sub Init(ByRef position As ProFi.Project.HDBPosition)
        insertPoint.X = 0
        insertPoint.Y = 0
    End Sub

    Public Overrides Sub InitPrinting(ByVal specification As String)
        Me.Visible = False
    End Sub

    Public Overrides Sub Modify(ByVal changedProperty As String)
    End Sub

    Private Sub calculationService_Cleared(ByVal sender As Object, ByVal e As EventArgs)
        Clear()
    End Sub

    Private Sub calculationService_Calculated(ByVal sender As Object, ByVal e As EventArgs)
        CreateCircleRings()
    End Sub

    Public Sub CreateCircleRings()
        ' Starts from an empty item, so repeated Calculated events replace the outlines rather
        ' than stacking them.
        Clear()

        If Not calculationService Is Nothing Then

            ' Accepts the strategy itself when it is a CalculationEU; otherwise it falls back to
            ' the static calculation of a multiple-design-code strategy. When neither yields one,
            ' nothing is drawn.
            Dim calculation = TryCast(calculationService.PririraCalculationStrategy, Pririra.Calculation.ETA.CalculationEU)
            If calculation Is Nothing AndAlso (TypeOf calculationService.PririraCalculationStrategy Is Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation) Then
                calculation = TryCast(DirectCast(calculationService.PririraCalculationStrategy, Pririra.Calculation.Contracts.IDesignCodeMultipleCalculation).StaticCalculation, Pririra.Calculation.ETA.CalculationEU)
            End If

            If Not calculation Is Nothing Then
                If Not calculation.StrategyModel Is Nothing Then
                    If Not calculation.Arrangement Is Nothing Then

                        Dim x As Integer = 0
                        ' One pass per entry of AsProv; ring index x selects that ring's sections,
                        ' and x + 1 is passed as its ring number.
                        While x < calculation.Arrangement.AsProv.Count
                            Dim reinfCalc = TryCast(calculation.Arrangement, Pririra.Calculation.ETA.LatticeGirderArrangement).ReinforcementCalculation
                            CreateSectionsSVG(calculation.StrategyModel, calculation.Arrangement, calculation.StrategyModel.ls_req, x + 1, reinfCalc.SectionsForEachCircularRing(x), reinfCalc.AsValuesForEachCircularRing(x))
                            ' Advances x by one.
                            Math.Max(System.Threading.Interlocked.Increment(x), x - 1)
                        End While
                    End If
                End If
            End If
        End If
    End Sub

    Protected Sub CreateSectionsSVG(ByVal model As Pririra.Calculation.Contracts.ILatticeGirderArrangementStrategyModel, ByVal arragement As Pririra.Contracts.ILatticeGirderArrangement, ByVal ls As Double, ByVal no As Integer, ByVal sections As IList(Of Pririra.Calculation.Contracts.ICircularRingSection), ByVal values As List(Of Pririra.Contracts.AsValue))
        ' Only rectangle and circular sections produce shapes; other section types are skipped.
        For Each section In sections
            If TypeOf section Is Pririra.Calculation.ETA.RectangleSection Then
                Dim rectangleSection As Pririra.Calculation.ETA.RectangleSection = TryCast(section, Pririra.Calculation.ETA.RectangleSection)
                Dim polygon = New FentaVan.ViewGraphic.vp_Polygon()
                Me.Add(polygon)
                polygon.LineDashPattern = {5, 5}
                polygon.LineColor = Color.Blue
                polygon.CreatePoints(4)
                ' Builds an axis-aligned rectangle from the opposite corners p1 and p2. For
                ' example, p1 (0,0) and p2 (300,200) with a zero offset give (0,0), (30,0),
                ' (30,20), (0,20).
                polygon.Point(0).X = rectangleSection.p1.X / 10 + insertPoint.X
                polygon.Point(0).Y = rectangleSection.p1.Y / 10 + insertPoint.Y
                polygon.Point(1).X = rectangleSection.p2.X / 10 + insertPoint.X
                polygon.Point(1).Y = rectangleSection.p1.Y / 10 + insertPoint.Y
                polygon.Point(2).X = rectangleSection.p2.X / 10 + insertPoint.X
                polygon.Point(2).Y = rectangleSection.p2.Y / 10 + insertPoint.Y
                polygon.Point(3).X = rectangleSection.p1.X / 10 + insertPoint.X
                polygon.Point(3).Y = rectangleSection.p2.Y / 10 + insertPoint.Y
            ElseIf TypeOf section Is Pririra.Calculation.ETA.CircularSection Then
                Dim circularSection As Pririra.Calculation.ETA.CircularSection = TryCast(section, Pririra.Calculation.ETA.CircularSection)
                ' Only the first area polygon is drawn, as an open polyline. GetUpperBound returns
                ' the last index, so maxIndex + 1 points are created.
                Dim maxIndex As Integer = circularSection.AreaPolygons(0).GetUpperBound(0)
                Dim polyLine = New FentaVan.ViewGraphic.vp_PolyLine()
                Me.Add(polyLine)
                polyLine.LineDashPattern = {5, 5}
                polyLine.LineColor = Color.Blue
                polyLine.CreatePoints(maxIndex + 1)
                Dim i As Integer = 0
                While i <= maxIndex
                    polyLine.Point(i).X = circularSection.AreaPolygons(0)(i).X / 10 + insertPoint.X
                    polyLine.Point(i).Y = circularSection.AreaPolygons(0)(i).Y / 10 + insertPoint.Y
                    Math.Max(System.Threading.Interlocked.Increment(i), i - 1)
                End While
            End If
        Next
    End Sub

    Public Overrides Sub Move(ByVal dx As Double, ByVal dy As Double)
        ' The base class moves the shapes already drawn; the offset moves with them so later
        ' rebuilds land in the same place.
        MyBase.Move(dx, dy)
        insertPoint.X += dx
        insertPoint.Y += dy
    End Sub

    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' Turns the absolute target into a delta from the current offset. For example, offset
        ' (5,5) and MoveTo(8,2) give Move(3,-3).
        Move(x - insertPoint.X, y - insertPoint.Y)
    End Sub
End Class
