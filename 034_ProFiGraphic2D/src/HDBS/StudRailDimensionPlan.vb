' Draws the dimension chains beside the stud rails in the plan view, one chain on the right of the
' origin and one on the left. The arrangement service supplies the rails, and the position
' supplies the slab part lengths, anchor alignment, slab width option and results.
' CreateDimensionLines rebuilds the whole chain from these each time it runs. It is called through
' Modify, and also from the arrangement service's PropertyChanged event when the picture is built
' with event handling. Init must set the position before the first rebuild, and Dispose detaches
' the event handler.
Imports ProFi.Contracts
Imports FentaVan.ViewGraphic
Imports SellaVia.Math
Imports ProFi.Contracts.HDBS
Imports FentaVan.Extensions
Imports ProFi.Project
Imports Hardcodet.Util.Dependencies
Imports SellaVia.Measurement

Namespace HDBS
Public Class StudRailDimensionPlan
    Inherits AbstractBindingPartPicture

#Region "Private attributes"
    ''' <summary>
    ''' Holds the lines of the last rebuild; it is emptied by Clear and refilled by
    ''' CreateDimensionLines.
    ''' </summary>
    Private _dimLines As New List(Of vp_Dimensional_Line)
    Private _arragementService As IArrangementService = Nothing
    ''' <summary>
    ''' Applied through Move after every rebuild, so a new value takes effect on the next rebuild.
    ''' </summary>
    Private _offSet As PointF = New PointF(0, 0)
    Private _serviceContainer As IApplicationService = Nothing
    Private _position As IPositionHDBS
    Private _measurementService As IMeasurementService = Nothing
    Private m_withEventHandling As Boolean
#End Region

#Region "Construktor"
    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)

        MyBase.New(_Viewport, serviceContainer)

        m_withEventHandling = withEventHandling
        _arragementService = serviceContainer.GetService(Of IArrangementService)()

        ' The handler is attached only when requested; Dispose checks the same two conditions so
        ' it removes exactly what was added.
        If m_withEventHandling AndAlso _arragementService IsNot Nothing Then
            AddHandler _arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If

        _measurementService = serviceContainer.GetService(Of AppMeasureUnit)()

    End Sub

    Public Sub Dispose()
        If m_withEventHandling AndAlso _arragementService IsNot Nothing Then
            RemoveHandler _arragementService.PropertyChanged, AddressOf arragementService_PropertyChanged
        End If
    End Sub
#End Region

#Region "Public properties"
    Public ReadOnly Property DimensionLines() As List(Of vp_Dimensional_Line)
        Get
            Return _dimLines
        End Get
    End Property

    Public Property OffSet As PointF
        Get
            Return _offSet
        End Get
        Set(ByVal value As PointF)
            _offSet = value
        End Set
    End Property

#End Region

#Region "Public methodes"

    Public Sub Init(position As IPositionHDBS)
        _position = position
    End Sub

#End Region

#Region "Public Overrides methodes"
    ''' <summary>
    ''' The changed property name is ignored; any change rebuilds the whole chain.
    ''' </summary>
    Public Overloads Sub Modify(changedProperty As String)
        'ReDraw Position
        CreateDimensionLines()
    End Sub

    Private Sub arragementService_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)

        Select Case e.PropertyName

            ' Only these three rail edits trigger a rebuild; the viewport is refreshed because the
            ' event comes from outside the normal draw cycle.
            Case "DragDropStudRail", "InsertStudRail", "RemoveStudRail"

                'ReDraw Position
                CreateDimensionLines()
                Me.Viewport.Refresh()

        End Select
    End Sub

    Public Overrides Sub Clear()
        MyBase.Clear()

        _dimLines.Clear()
    End Sub

#End Region

#Region "Private methodes"
    Friend Sub CreateDimensionLines()

        ' Clearing first keeps repeated rebuilds from stacking old lines and old colour bindings
        ' on top of new ones.
        Clear()

        If _arragementService IsNot Nothing AndAlso _arragementService.StudRailList IsNot Nothing Then

            Dim pointsLeft As List(Of PointD) = New List(Of PointD)
            Dim pointsRight As List(Of PointD) = New List(Of PointD)

            'Für Slab-Müsterplatte
            Dim MP As Double
            Dim GMP As Double
            Dim RMP As Double
            SlabHelper.GetSlabPartsLength(ServiceContainer, _position, MP, GMP, RMP)
            Dim results As IResultHDBS = TryCast(TryCast(_position, HDBPosition).Results, IResultHDBS)
            Dim anchorAlignment As EAnchorAlignment = _position.AnchorConfig.Alignment

            ' With parallel alignment each rail adds one point at its insert point, shifted
            ' outward by a slab part length (times 10, plus a fixed 214 on the right), sorted per
            ' side.
            If anchorAlignment.Equals(EAnchorAlignment.Parallel) Then
                For Each stud In _arragementService.StudRailList
                    If (stud.InsertPoint.X >= 0) Then
                        pointsRight.Add(New PointD(stud.InsertPoint.X + (GMP * 10) + 214, stud.InsertPoint.Y))
                    Else
                        pointsLeft.Add(New PointD(stud.InsertPoint.X - (MP * 10), stud.InsertPoint.Y))
                    End If
                Next

                pointsLeft.Sort(New PointSorter(PointSorter.eDirection.topToBottom))
                pointsRight.Sort(New PointSorter(PointSorter.eDirection.bottomToTop))
            Else
                ' Otherwise only the outermost rail on each side is measured, with one point per
                ' anchor on a fixed X.
                Dim StudrailsLeft As IStudRail = GetOutmostStudRail(True)
                Dim StudrailsRight As IStudRail = GetOutmostStudRail()

                If StudrailsRight IsNot Nothing Then
                    For Each element In StudrailsRight.Elements
                        Dim ancAdd As Double = 0
                        For Each anchor In element.Anchors
                            ' The running sum ancAdd makes each anchor's Y cumulative within its
                            ' element: with InsertPoint.Y 0, DistanceToInsertPoint 100 and anchors
                            ' 50 and 50, the points land at Y 150 and 200.
                            pointsRight.Add(New PointD((GMP * 10) + (RMP * 10) + 150,
                                                             StudrailsRight.InsertPoint.Y + element.DistanceToInsertPoint +
                                                             ancAdd + anchor.Distance))
                            ancAdd += anchor.Distance
                        Next
                    Next
                End If

                If StudrailsLeft IsNot Nothing Then
                    For Each element In StudrailsLeft.Elements
                        Dim ancAdd As Double = 0
                        For Each anchor In element.Anchors
                            pointsLeft.Add(New PointD(-MP * 10, StudrailsLeft.InsertPoint.Y + element.DistanceToInsertPoint + ancAdd + anchor.Distance))
                            ancAdd += anchor.Distance
                        Next
                    Next
                End If

                pointsLeft.Sort(New PointSorter(PointSorter.eDirection.topToBottom))
                pointsRight.Sort(New PointSorter(PointSorter.eDirection.bottomToTop))
            End If

            Dim widthOption As ESlabWidthOption = _position.Geometry.Slab.SlabWidthOption

            ' For the actual width option, each chain is lengthened at both ends by the side's sb
            ' result, converted to mm. For right points at Y 150 and 200 with sb equal to 30 mm,
            ' 120 is added, the list re-sorted, then 230 added. Sorting between the two additions
            ' makes the second one use the new last point.
            If widthOption.Equals(ESlabWidthOption.ActualWidth) And results IsNot Nothing Then
                If pointsRight.Count > 0 Then
                    pointsRight.Add(New PointD(pointsRight(0).X, pointsRight(0).Y - MeasurementConverter(results.Right.sb)))
                    pointsRight.Sort(New PointSorter(PointSorter.eDirection.bottomToTop))
                    pointsRight.Add(New PointD(pointsRight(pointsRight.Count - 1).X, pointsRight(pointsRight.Count - 1).Y + MeasurementConverter(results.Right.sb)))
                    pointsRight.Sort(New PointSorter(PointSorter.eDirection.bottomToTop))
                End If

                If pointsLeft.Count > 0 Then
                    pointsLeft.Add(New PointD(pointsLeft(0).X, pointsLeft(0).Y + MeasurementConverter(results.Left.sb)))
                    pointsLeft.Sort(New PointSorter(PointSorter.eDirection.topToBottom))
                    pointsLeft.Add(New PointD(pointsLeft(pointsLeft.Count - 1).X, pointsLeft(pointsLeft.Count - 1).Y - MeasurementConverter(results.Left.sb)))
                    pointsLeft.Sort(New PointSorter(PointSorter.eDirection.topToBottom))
                End If
            End If

            ' Consecutive points in sorted order are joined, so n points give n-1 dimension lines
            ' and a side with one or no point draws nothing.
            For Each point In pointsRight
                Dim nextPoint As PointD = Nothing
                If pointsRight.IndexOf(point) < pointsRight.Count - 1 Then
                    nextPoint = pointsRight(pointsRight.IndexOf(point) + 1)

                    CreateDimensionLine(point, nextPoint)
                End If
            Next

            For Each point In pointsLeft
                Dim nextPoint As PointD = Nothing
                If pointsLeft.IndexOf(point) < pointsLeft.Count - 1 Then
                    nextPoint = pointsLeft(pointsLeft.IndexOf(point) + 1)

                    CreateDimensionLine(point, nextPoint)
                End If
            Next

            ' The offset is applied after all lines exist, so the whole picture moves as one.
            Move(_offSet.X, _offSet.Y)
        End If
    End Sub

    ''' <summary>
    ''' Coordinates are divided by 10 here, undoing the factor of 10 applied to the slab lengths
    ''' when the points were built.
    ''' </summary>
    Private Sub CreateDimensionLine(pointA As PointD, pointB As PointD)

        Dim measureLine As New vp_Dimensional_Line(Viewport)

        ' Grab colors from color config
        Dim colorProxy = m_serviceProvider.GetService(Of ColorProxyController)()
        If Not Object.ReferenceEquals(colorProxy, Nothing) Then
            measureLine.LineColor = colorProxy.DimensionLineColor
            ' The one-way binding makes later changes to the configured dimension colour recolour
            ' the line without a rebuild.
            m_bindings.Add(LambdaBinding.BindOneWay(Function() colorProxy.DimensionLineColor, Function() measureLine.LineColor))
        End If

        Add(measureLine)

        measureLine.SetValue(pointA.X / 10, pointA.Y / 10, pointB.X / 10, pointB.Y / 10, "")
        _dimLines.Add(measureLine)
    End Sub

    ''' <summary>
    ''' Returns the rail with the largest X among those at X &gt;= 0, or with the smallest X among
    ''' those at X &lt; 0 for the left side, or Nothing when that side has no rail; on equal X the
    ''' first one found is kept.
    ''' </summary>
    Private Function GetOutmostStudRail(Optional ByVal leftSide As Boolean = False) As IStudRail

        Dim studLeft As IStudRail = Nothing
        Dim studRight As IStudRail = Nothing

        For Each stud In _arragementService.StudRailList
            If Not leftSide Then
                If stud.InsertPoint.X >= 0 Then

                    If studRight Is Nothing Then
                        studRight = stud
                    End If

                    If stud.InsertPoint.X > studRight.InsertPoint.X Then
                        studRight = stud
                    End If
                End If
            Else
                If stud.InsertPoint.X < 0 Then
                    If studLeft Is Nothing Then
                        studLeft = stud
                    End If

                    If stud.InsertPoint.X < studLeft.InsertPoint.X Then
                        studLeft = stud
                    End If
                End If
            End If
        Next

        Return If(leftSide, studLeft, studRight)
    End Function

    ''' <summary>
    ''' Converts from the application's main linear unit to millimetres, so sb results match the
    ''' millimetre point coordinates.
    ''' </summary>
    Private Function MeasurementConverter(value As Double) As Double
        Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Convert(value, _measurementService.MainLinearUnit, Linear.mm)
    End Function

#End Region

End Class
End Namespace
