' Builds BarCut drawings for the elements of the first rail of an HDBPosition and keeps them in
' two places: the base picture, for drawing, and m_barList, for indexing, legend visibility and
' moves. Init stores the position. CreateArrangement builds the bars and a legend of text lines,
' either when called directly or from the Calculated event. The Cleared event empties the bars and
' the legend. EnableLeft adds a second set of bars placed on the negative side, which MoveTo
' offsets by a stored margin. Dispose detaches the handlers that the constructor attached.
Imports Pririra.Graphic2D
Imports FentaVan.ViewGraphic
Imports SellaVia.Measurement
Imports ProFi.Project
Imports ProFi.Contracts
Imports System.Windows

Public Class BarCutCollection
    Inherits vp_PartPicture

    Private m_position As HDBPosition
    ''' <summary>
    ''' Set by cleared and reset by a successful CreateArrangement; while it is True, MoveTo moves
    ''' nothing.
    ''' </summary>
    Private m_isCleared As Boolean
    Private m_calculationService As ICalculationService
    Private m_isDown As Boolean = False
    Private m_barList As New List(Of BarCut)
    ''' <summary>
    ''' Backs IsLegendVisible, and each new bar copies this value.
    ''' </summary>
    Private m_markingVisible As Boolean = True
    Private m_legend As List(Of String)

    ''' <summary>
    ''' Set by EnableLeft; MoveTo adds it only for bars that run right to left.
    ''' </summary>
    Private m_leftRailsMargin As Double
    Private m_serviceContainer As IApplicationService
    Private m_withEventHandling As Boolean

    ''' <summary>
    ''' Unit for stored bar distances: element distances are read in millimetres, so 250 mm becomes
    ''' 25 cm.
    ''' </summary>
    Public Shared ReadOnly measurementUnit As MeasurementUnit(Of Linear) = Linear.cm


    Public Sub New(_Viewport As vp_Viewport, serviceContainer As IApplicationService, withEventHandling As Boolean)
        MyBase.New(_Viewport)
        Me.ServiceContainer = serviceContainer
        m_withEventHandling = withEventHandling
        ' The service may be Nothing, and then no events are attached.
        m_calculationService = serviceContainer.GetService(Of ICalculationService)()

        If m_withEventHandling Then
            If m_calculationService IsNot Nothing Then
                AddHandler m_calculationService.Calculated, AddressOf calculated
                AddHandler m_calculationService.Cleared, AddressOf cleared
            End If
        End If
    End Sub

    Public Sub Dispose()
        If m_withEventHandling Then
            If m_calculationService IsNot Nothing Then
                RemoveHandler m_calculationService.Calculated, AddressOf calculated
                RemoveHandler m_calculationService.Cleared, AddressOf cleared
            End If
        End If
    End Sub

    Public Property Legend As List(Of String)
        <DebuggerStepThrough()>
        Get
            Return m_legend
        End Get
        <DebuggerStepThrough()>
        Private Set(value As List(Of String))
            m_legend = value
        End Set
    End Property

    Property IsLegendVisible As Boolean
        <DebuggerStepThrough()>
        Get
            Return m_markingVisible
        End Get

        <DebuggerStepThrough()>
        Set(value As Boolean)
            ' Bars are walked only when the value actually changes.
            If m_markingVisible <> value Then
                m_markingVisible = value

                If m_barList IsNot Nothing Then
                    For Each bar As BarCut In m_barList
                        bar.Marking.Visible = value
                    Next
                End If
            End If
        End Set
    End Property

    Default Public ReadOnly Property Bar(index As Integer) As BarCut
        Get
            ' Indexes m_barList only, so an index outside 0 to Count - 1 throws.
            Return m_barList(index)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return m_barList.Count
        End Get
    End Property

    Public Property ServiceContainer As IApplicationService
        <DebuggerStepThrough()>
        Get
            Return m_serviceContainer
        End Get
        Private Set(value As IApplicationService)
            m_serviceContainer = value
        End Set
    End Property

    Public Sub Init(ByRef position As HDBPosition)
        ' Clears the bars but not the legend; a position must be set here before CreateArrangement
        ' can build anything.
        m_barList.Clear()
        Clear()
        m_position = position
    End Sub

    Private Sub calculated(sender As Object, e As EventArgs)
        ' The rebuild starts from an empty state, so repeated Calculated events do not stack bars.
        cleared(sender, e)
        CreateArrangement()
    End Sub

    Private Sub cleared(sender As Object, e As EventArgs)
        m_isCleared = True
        m_barList.Clear()
        ' Legend stays Nothing until the first build.
        If Legend IsNot Nothing Then Legend.Clear()
        Clear()
    End Sub

    Private Function ConvertLinear(arg As Double) As Linear
        Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(arg, Linear.mm)
    End Function

    Public Sub CreateArrangement()
        ' Without a position holding at least one rail, nothing is built and m_isCleared keeps its
        ' value.
        If m_position IsNot Nothing AndAlso
                m_position.RailList IsNot Nothing AndAlso
                m_position.RailList.Count > 0 Then

            InitGraphic(m_position.RailList)
            m_isCleared = False
        End If
    End Sub

    Private Sub InitGraphic(ByRef railList As IRailList)
        ' Compared as text, so Site matches whenever its string equals the name of
        ' EElementPlacing.DOWN.
        m_isDown = m_position.Arrangement.Combinations.Site.ToString() = EElementPlacing.DOWN.ToString()
        Legend = New List(Of String)()

        ' Counts how many elements of the first rail carry each marking; the other rails are
        ' represented only by their count in the legend.
        Dim markings As New Dictionary(Of String, Integer)
        For i As Integer = 0 To railList(0).Elements.Count - 1
            Dim element = railList(0).Elements(i)
            If Not markings.ContainsKey(element.Marking) Then
                markings.Add(element.Marking, 1)
            Else
                markings(element.Marking) += 1
            End If

            ' Elements that share a marking get the same number: their key's position among the
            ' dictionary keys, plus one.
            Dim bar As BarCut = New BarCut(Viewport, m_position, element, markings.Keys.ToList().IndexOf(element.Marking) + 1, ServiceContainer)
            MyBase.Add(bar)
            m_barList.Add(bar)

            bar.Marking.Visible = IsLegendVisible
            ' The distance is converted from mm to cm and the bar is shifted right by it.
            bar.Distance = ConvertLinear(element.DistanceToInsertPoint).Value(measurementUnit)
            bar.Move(bar.Distance, 0)
        Next

        SetBounds()
        For Each item In markings.Keys
            ' Each line gives the rail count, the occurrences in the first rail and the marking,
            ' so 3 rails with marking M twice gives "3x 2x M".
            Dim line As String = String.Format("{0}x {1}x {2}", m_position.RailList.Count, markings(item), item)
            Legend.Add(line)
        Next
    End Sub

    Public ReadOnly Property isDown As Boolean
        Get
            Return m_isDown
        End Get
    End Property

    Public ReadOnly Property Height As Double
        Get
            Dim totalHeight As Double = 0
            If m_barList.Count > 0 Then
                ' Only the first bar's height counts, and the result is 0 when there are no bars.
                totalHeight += m_barList(0).Height
            End If
            Return totalHeight
        End Get
    End Property

    Public Overrides Sub MoveTo(dx As Double, dy As Double)
        If Not m_isCleared Then
            For Each bar As BarCut In m_barList
                ' A left-to-right bar lands at dx + Distance, and any other bar at dx - Distance +
                ' margin; with dx 10, Distance 5 and margin 40, they land at 15 and 45.
                bar.MoveTo(dx + IIf(bar.FromLeftToRight, bar.Distance, -bar.Distance) + IIf(bar.FromLeftToRight, 0, m_leftRailsMargin), dy)
            Next
        End If
    End Sub

    Public Sub EnableLeft(marginX As Double)
        Dim railList As IRailList = m_position.RailList
        If m_position.RailList Is Nothing OrElse
                m_position.RailList.Count = 0 Then
            Return
        End If

        ' Adds to the existing bars without clearing them and leaves the legend unchanged.
        Dim markings As New Dictionary(Of String, Integer)
        For i As Integer = 0 To railList(0).Elements.Count - 1
            Dim element = railList(0).Elements(i)
            If Not markings.ContainsKey(element.Marking) Then
                markings.Add(element.Marking, 1)
            Else
                markings(element.Marking) += 1
            End If

            Dim bar As BarCut = New BarCut(Viewport, m_position, element, markings.Keys.ToList().IndexOf(element.Marking) + 1, ServiceContainer)
            ' Marks the bar as right-to-left so that MoveTo mirrors its distance and applies the
            ' margin.
            bar.FromLeftToRight = False
            MyBase.Add(bar)
            m_barList.Add(bar)

            bar.Marking.Visible = IsLegendVisible
            bar.Distance = ConvertLinear(element.DistanceToInsertPoint).Value(measurementUnit)
            bar.Move(-bar.Distance, 0)
            m_leftRailsMargin = marginX
        Next
    End Sub
End Class
