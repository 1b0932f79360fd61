' Draws the added lattice-girder segments of a position's ETA results as dashed blue hexagons with
' inner lines. The results come from the position stored by Init. When both static and dynamic
' results carry girders, the set with the greater total girder length is chosen. Each girder is
' split into 200-unit segments along its direction, with one hexagon per segment. Init or
' InitPrinting must run first, because they supply the position and the dash pattern that every
' shape uses. Rebuilding happens on the calculation service's Calculated event when event handling
' is enabled, and Cleared empties the item.
Imports ProFi.Contracts
Imports System.Drawing

Public Class BondReinforcementPlan

    Inherits ProFi.Graphic2D.AGraphicItem

    Private m_withEventHandling As Boolean
    Private calculationService As ProFi.Contracts.ICalculationService = Nothing
    ''' <summary>
    ''' Drawing offset added to every generated point; Init resets it and Move shifts it.
    ''' </summary>
    Private insertPoint As FentaVan.ViewGraphic.vp_Point = New FentaVan.ViewGraphic.vp_Point

    ''' <summary>
    ''' Handlers are attached only when withEventHandling is true and the service is found.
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
    ''' Checks the constructor's condition, so it removes only the handlers that were attached.
    ''' </summary>
    Public Sub Dispose()
        If m_withEventHandling AndAlso Not calculationService Is Nothing Then
            RemoveHandler calculationService.Calculated, AddressOf Me.calculationService_Calculated
            RemoveHandler calculationService.Cleared, AddressOf Me.calculationService_Cleared
        End If
    End Sub

    Private m_position As ProFi.Project.HDBPosition

    Private Property position As ProFi.Project.HDBPosition
        Get
            Return m_position
        End Get
        Set(ByVal value As ProFi.Project.HDBPosition)
            m_position = value
        End Set
    End Property

    Public Overrides Sub Clear()
        MyBase.Clear()
    End Sub

    Public Overrides Sub Init(ByRef position As ProFi.Project.HDBPosition)
        insertPoint.X = 0
        insertPoint.Y = 0
        ' The stored position feeds GetStaticResults, GetDynamicResults and the girder-type test
        ' in AddInnerPartLines.
        m_position = position
        lineDashPattern = {5, 5}
    End Sub

    Public Overrides Sub InitPrinting(ByVal specification As String)
        ' Shapes created after this call use the shorter printing dash; shapes already drawn keep
        ' their pattern.
        lineDashPattern = {2, 2}
    End Sub

    Public Overrides Sub Modify(ByVal changedProperty As String)
    End Sub

    Private Sub calculationService_Cleared(ByVal sender As Object, ByVal e As EventArgs)
        Clear()
    End Sub

    Private Sub calculationService_Calculated(ByVal sender As Object, ByVal e As EventArgs)
        CreateBondReinforcement()
    End Sub

    ''' <summary>
    ''' Shared by every shape created here; it holds whichever pattern Init or InitPrinting set
    ''' last.
    ''' </summary>
    Dim lineDashPattern() As Single

    Public Sub CreateBondReinforcement()
        ' Empties the item first, so each rebuild replaces the previous drawing.
        Clear()

        ' Segment length along the girder direction; 75 is the total width across it, with half on
        ' each side of the axis.
        Dim A_untereBewehrungOK = 200
        Dim d_A_untereBewehrung = 75

        Dim results As Pririra.Contracts.IETAResults = Nothing

        Dim static_result = GetStaticResults()
        Dim dynamic_result = GetDynamicResults()

        ' Static results win when the dynamic side has no girder list, and dynamic results win
        ' when the static side has none. When both have one, the larger total length wins, and a
        ' tie goes to static. For example, static lengths summing to 1200 against dynamic lengths
        ' summing to 1000 pick static.
        If dynamic_result Is Nothing OrElse dynamic_result.AdditionalCADExportGirders Is Nothing Then
            results = static_result
        ElseIf static_result Is Nothing OrElse static_result.AdditionalCADExportGirders Is Nothing Then
            results = dynamic_result
        Else
            Dim static_length = static_result.AdditionalCADExportGirders.Sum(Function(n) n.Length)
            Dim dynamic_length = dynamic_result.AdditionalCADExportGirders.Sum(Function(n) n.Length)

            If static_length >= dynamic_length Then
                results = static_result
            Else
                results = dynamic_result
            End If
        End If

        ' An empty girder list draws nothing.
        If Not results Is Nothing AndAlso Not results.AdditionalCADExportGirders Is Nothing AndAlso results.AdditionalCADExportGirders.Count <> 0 Then
            results.AdditionalCADExportGirders.ForEach(Sub(girder)

                                                           Dim polygon As New FentaVan.ViewGraphic.vp_Polygon
                                                           Me.Add(polygon)
                                                           polygon.LineColor = Color.Blue
                                                           polygon.LineDashPattern = lineDashPattern

                                                           ' Builds the first hexagon starting at the base
                                                           ' point, with n as the normal and d as the
                                                           ' direction. The points are: P0 at the base point,
                                                           ' P1 = P0 + 37.5n, P2 = P1 + 200d, P3 = P2 − 37.5n
                                                           ' (on the axis), P4 = P3 − 37.5n, and P5 = P4 −
                                                           ' 200d. The inner lines depend on this index order.
                                                           Dim vec As New SellaVia.Math.Vector2D(girder.BasePoint)
                                                           polygon.NewPoint((vec.X) / 10 + insertPoint.X, (vec.Y) / 10 + insertPoint.Y)

                                                           Dim vecD As SellaVia.Math.Vector2D = New SellaVia.Math.Vector2D(girder.Direction.Normal)
                                                           vecD.Normalize()
                                                           vecD *= (d_A_untereBewehrung / 2.0)

                                                           Dim vecP As SellaVia.Math.Vector2D = vec + vecD
                                                           polygon.NewPoint((vecP.X) / 10 + insertPoint.X, (vecP.Y) / 10 + insertPoint.Y)

                                                           Dim vecL As SellaVia.Math.Vector2D = New SellaVia.Math.Vector2D(girder.Direction)
                                                           vecL.Normalize()
                                                           vecL *= (A_untereBewehrungOK)

                                                           Dim vec2 As SellaVia.Math.Vector2D = vecP + vecL
                                                           polygon.NewPoint((vec2.X) / 10 + insertPoint.X, (vec2.Y) / 10 + insertPoint.Y)

                                                           vecD *= (-1.0)

                                                           Dim vec1 As SellaVia.Math.Vector2D = vec2 + vecD
                                                           polygon.NewPoint((vec1.X) / 10 + insertPoint.X, (vec1.Y) / 10 + insertPoint.Y)

                                                           Dim vec4 As SellaVia.Math.Vector2D = vec1 + vecD
                                                           polygon.NewPoint((vec4.X) / 10 + insertPoint.X, (vec4.Y) / 10 + insertPoint.Y)

                                                           vecL *= -1.0

                                                           Dim vec0 As SellaVia.Math.Vector2D = vec4 + vecL
                                                           polygon.NewPoint((vec0.X) / 10 + insertPoint.X, (vec0.Y) / 10 + insertPoint.Y)
                                                           polygon.Reset()

                                                           AddInnerPartLines(polygon)

                                                           ' Restores vecL to +200 along the direction for
                                                           ' shifting the later segments.
                                                           vecL *= -1
                                                           ' CInt rounds to the nearest integer, and the count
                                                           ' is reduced by one when rounding up overshoots the
                                                           ' length by more than 10. For example, length 950
                                                           ' gives 4.75, which becomes 5; 1000 − 950 = 50 > 10,
                                                           ' so the count drops to 4. Length 1005 keeps 5.
                                                           Dim count As Integer = CInt(girder.Length / A_untereBewehrungOK)

                                                           If count * A_untereBewehrungOK - girder.Length > 10 Then
                                                               count -= 1
                                                           End If

                                                           ' The first segment is already drawn, so count − 1
                                                           ' more follow; a count of 0 or 1 draws only the
                                                           ' first.
                                                           For i As Integer = 1 To count - 1

                                                               polygon = New FentaVan.ViewGraphic.vp_Polygon
                                                               Me.Add(polygon)
                                                               polygon.LineColor = Color.Blue
                                                               polygon.LineDashPattern = lineDashPattern

                                                               ' Each call advances one of the six stored vertices
                                                               ' by vecL in place. The next iteration therefore
                                                               ' starts one segment further along, and the call
                                                               ' order keeps the P0..P5 indexing.
                                                               AddPartLength(vec, vecL, polygon)
                                                               AddPartLength(vecP, vecL, polygon)
                                                               AddPartLength(vec2, vecL, polygon)
                                                               AddPartLength(vec1, vecL, polygon)
                                                               AddPartLength(vec4, vecL, polygon)
                                                               AddPartLength(vec0, vecL, polygon)

                                                               polygon.Reset()

                                                               AddInnerPartLines(polygon)

                                                           Next
                                                       End Sub)
        End If
    End Sub

    Private Sub AddPartLength(ByRef vec As SellaVia.Math.Vector2D, vecD As SellaVia.Math.Vector2D, polygon As FentaVan.ViewGraphic.vp_Polygon)
        ' vec is passed ByRef, so the caller's vertex stays advanced after this call.
        vec += vecD
        polygon.NewPoint((vec.X) / 10 + insertPoint.X, (vec.Y) / 10 + insertPoint.Y)
    End Sub

    Private Sub AddInnerPartLines(ByVal polygon As FentaVan.ViewGraphic.vp_Polygon)
        Dim innerPolyLine1 As FentaVan.ViewGraphic.vp_PolyLine = New FentaVan.ViewGraphic.vp_PolyLine
        Me.Add(innerPolyLine1)
        innerPolyLine1.LineColor = Color.Blue
        innerPolyLine1.LineDashPattern = lineDashPattern
        ' P0 to P3 runs along the girder axis.
        innerPolyLine1.NewPoint(polygon.Point(0))
        innerPolyLine1.NewPoint(polygon.Point(3))

        Dim innerPolyLine2 As FentaVan.ViewGraphic.vp_PolyLine = New FentaVan.ViewGraphic.vp_PolyLine
        Me.Add(innerPolyLine2)
        innerPolyLine2.LineColor = Color.Blue
        innerPolyLine2.LineDashPattern = lineDashPattern

        Dim innerPolyLine3 As FentaVan.ViewGraphic.vp_PolyLine = New FentaVan.ViewGraphic.vp_PolyLine
        Me.Add(innerPolyLine3)
        innerPolyLine3.LineColor = Color.Blue
        innerPolyLine3.LineDashPattern = lineDashPattern

        ' Requires Init to have stored a position whose Pririra data includes the bond proof.
        ' Types D and E draw the two crossing diagonals P5–P2 and P1–P4. EQ draws P0–P4 and P0–P2,
        ' from the start of the axis to both far corners. For other types, the second and third
        ' polylines stay without points.
        If position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.D Or position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.E Then
            innerPolyLine2.NewPoint(polygon.Point(5))
            innerPolyLine2.NewPoint(polygon.Point(2))
            innerPolyLine3.NewPoint(polygon.Point(1))
            innerPolyLine3.NewPoint(polygon.Point(4))
        ElseIf position.Pririra.BondProof.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.EQ Then
            innerPolyLine2.NewPoint(polygon.Point(0))
            innerPolyLine2.NewPoint(polygon.Point(4))
            innerPolyLine3.NewPoint(polygon.Point(0))
            innerPolyLine3.NewPoint(polygon.Point(2))
        End If
    End Sub

    Private Function GetStaticResults() As Pririra.Contracts.IETAResults
        ' A single-result position returns the same object from both getters; a multiple-result
        ' position splits into its static and dynamic parts. Any other result type, or a missing
        ' position or result, gives Nothing.
        If Not position Is Nothing AndAlso Not position.Results Is Nothing Then
            If TypeOf position.Results Is Pririra.Contracts.IETAResults Then
                Return DirectCast(position.Results, Pririra.Contracts.IETAResults)
            ElseIf TypeOf position.Results Is Pririra.Contracts.IETAMultipleResults Then
                Return DirectCast(position.Results, Pririra.Contracts.IETAMultipleResults).StaticResults
            End If
        End If
        Return Nothing
    End Function

    Private Function GetDynamicResults() As Pririra.Contracts.IETAResults
        If Not position Is Nothing AndAlso Not position.Results Is Nothing Then
            If TypeOf position.Results Is Pririra.Contracts.IETAResults Then
                Return DirectCast(position.Results, Pririra.Contracts.IETAResults)
            ElseIf TypeOf position.Results Is Pririra.Contracts.IETAMultipleResults Then
                Return DirectCast(position.Results, Pririra.Contracts.IETAMultipleResults).DynamicResults
            End If
        End If
        Return Nothing
    End Function

    Public Overrides Sub Move(ByVal dx As Double, ByVal dy As Double)
        ' The base class moves the existing shapes, and the offset follows so later rebuilds line
        ' up with them.
        MyBase.Move(dx, dy)
        insertPoint.X += dx
        insertPoint.Y += dy
    End Sub

    Public Overrides Sub MoveTo(ByVal x As Double, ByVal y As Double)
        ' Converts the absolute target into a delta from the current offset.
        Move(x - insertPoint.X, y - insertPoint.Y)
    End Sub
End Class
