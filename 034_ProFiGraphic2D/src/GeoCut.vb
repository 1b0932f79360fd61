' Builds a 2D cross-section picture of one position. The slab graphic is chosen by slab type, and
' either the bar collection or the lattice girder cut is shown depending on the product; an
' optional steel shear head and a numbered legend are added on top. Init builds everything from a
' position, and InitPrinting repeats that build and then applies a printing specification. When
' event handling is on, calculation results swap the bars and girder and rebuild the shear head
' and legend, and focus changes on slab properties highlight matching dimension lines. Init must
' run first, because setSlab, Modify and the handlers all read the stored position.
Imports FentaVan.ViewGraphic
Imports ProFi.Contracts
Imports ProFi.Contracts.Calculation
Imports Pririra.Graphic2D
Imports ProFi.Project
Imports System.ComponentModel
Imports Pririra
Imports SellaVia
Imports SellaVia.Measurement

Public Class GeoCut
    Inherits AbstractBindingPartPicture
    Implements IGraphic

#Region "Fields"

    Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm

    Private viewController As IViewController = Nothing

    Private m_slab As ISlabCutGraphic = Nothing
    Private bar As BarCutCollection = Nothing
    Private m_steelShearHead As ASteelShearHeadCut = Nothing
    Private geoCase As Integer
    ''' <summary>
    ''' Set to True at the start of InitPrinting and back to False at its end.
    ''' </summary>
    Private isPrinting As Boolean = False

    Private steelShearHeadFactory As SteelShearHead2DFactory
    Private position As HDBPosition
    Private m_legend As List(Of PositionMarking)
    Private m_LatticeGirder As Pririra.Graphic2D.LatticeGirderCut

    Private calculationService As ICalculationService = Nothing
    Private focusService As IFocusService
    'Highlighting
    Private m_dimensionLine_LineWith As cLineWith
    ''' <summary>
    ''' Width given to a highlighted dimension line: a default width times 3. The line's own
    ''' previous width is kept in the field above so it can be restored.
    ''' </summary>
    Private m_SelectedDimensionLine_LineWith As cLineWith = New cLineWith() * 3.0F
    ''' <summary>
    ''' Property name of the dimension line that is currently highlighted, or empty when none is.
    ''' </summary>
    Private m_SelectedDimensionLine As String = String.Empty
    ''' <summary>
    ''' Colour saved from a line when it is highlighted and written back when it is unhighlighted.
    ''' Red is only the value before the first highlight.
    ''' </summary>
    Private m_OldDimensionLineColor As System.Drawing.Color = System.Drawing.Color.Red

    Private m_withEventHandling As Boolean
#End Region ' Fields

#Region "Constructor"

    ''' <summary>
    ''' withEventHandling decides whether the calculation and focus events are subscribed, and it is
    ''' passed on to the factory, the bar collection and each slab graphic. A missing service skips
    ''' its subscription. The bar collection and lattice girder cut are created once here and later
    ''' swapped in and out of the picture.
    ''' </summary>
    Public Sub New(ByVal _Viewport As vp_Viewport, ByVal serviceContainer As IApplicationService, ByVal withEventHandling As Boolean)
        MyBase.New(_Viewport, serviceContainer)

        steelShearHeadFactory = New SteelShearHead2DFactory(serviceContainer, withEventHandling)

        m_withEventHandling = withEventHandling

        viewController = serviceContainer.GetService(Of IViewController)()

        bar = New BarCutCollection(_Viewport, serviceContainer, m_withEventHandling)
        m_LatticeGirder = Pririra.Graphic2D.Factories.CutFactory.CreateLatticeGirderCut(_Viewport, m_serviceProvider)

        calculationService = serviceContainer.GetService(Of ICalculationService)()
        If m_withEventHandling AndAlso calculationService IsNot Nothing Then
            AddHandler calculationService.Calculated, AddressOf calculated
            AddHandler calculationService.Cleared, AddressOf calculationCleared
        End If
        focusService = serviceContainer.GetService(Of IFocusService)()
        If m_withEventHandling AndAlso focusService IsNot Nothing Then
            AddHandler focusService.GotFocus, AddressOf OnGotFocus
            AddHandler focusService.LostFocus, AddressOf OnLostFocus
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Detaches the same handlers the constructor attached, under the same condition, so the
    ''' services stop calling back into this picture. Of the owned parts, only the bar collection is
    ''' disposed.
    ''' </summary>
    Public Sub Dispose()
        If m_withEventHandling AndAlso calculationService IsNot Nothing Then
            RemoveHandler calculationService.Calculated, AddressOf calculated
            RemoveHandler calculationService.Cleared, AddressOf calculationCleared
        End If
        If bar IsNot Nothing Then
            bar.Dispose()
        End If

        If m_withEventHandling AndAlso focusService IsNot Nothing Then
            RemoveHandler focusService.GotFocus, AddressOf OnGotFocus
            RemoveHandler focusService.LostFocus, AddressOf OnLostFocus
        End If
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The setter removes the old shear head from the picture, inserts the new one at the start of
    ''' the collection and shows its marking. It then shifts every bar horizontally by
    ''' ColumnSupernatant, away from the column. With ColumnSupernatant = 5, a bar drawn left to
    ''' right gets Move(5, 0) and any other bar gets Move(-5, 0). The shift is applied on every
    ''' non-Nothing assignment.
    ''' </summary>
    Public Property SteelShearHead As ASteelShearHeadCut
        <DebuggerStepThrough()> Get
            Return m_steelShearHead
        End Get
        Set
            If SteelShearHead IsNot Nothing Then
                Remove(SteelShearHead)
            End If
            m_steelShearHead = Value
            If SteelShearHead IsNot Nothing Then
                Collection.Insert(0, SteelShearHead)
                SteelShearHead.IsMarkingVisibible = True
                If bar IsNot Nothing Then
                    For i As Integer = 0 To (bar.Count - 1)
                        If (bar(i).FromLeftToRight) Then
                            bar(i).Move(SteelShearHead.ColumnSupernatant, 0)
                        Else
                            bar(i).Move(-SteelShearHead.ColumnSupernatant, 0)
                        End If
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list removes each marking of the old list from the picture and adds each
    ''' marking of the new list.
    ''' </summary>
    Private Property Legend As List(Of PositionMarking)
        Get
            Return m_legend
        End Get
        Set(value As List(Of PositionMarking))
            If Not Legend Is Nothing Then
                For Each l As PositionMarking In Legend
                    Remove(l)
                Next
            End If
            m_legend = value
            If Not Legend Is Nothing Then
                For Each l As PositionMarking In Legend
                    Add(l)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter removes the old slab's element, then adds the new one and initialises it with the
    ''' stored position, but only if it is not already in the picture. Because of this, position has
    ''' to be set before a slab is assigned.
    ''' </summary>
    Private Property Slab() As ISlabCutGraphic
        <DebuggerStepThrough()> Get
            Return m_slab
        End Get
        Set(ByVal value As ISlabCutGraphic)
            If Slab IsNot Nothing Then Remove(Slab.AsVp_Element())
            m_slab = value
            If Slab IsNot Nothing AndAlso (Not Collection.Contains(Slab.AsVp_Element())) Then
                Add(Slab.AsVp_Element)
                Slab.Init(position)
            End If
        End Set
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Setting Slab to Nothing after the base clear makes the next setSlab create a fresh slab
    ''' graphic, because a Nothing slab fails both TypeOf checks.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
        Slab = Nothing
    End Sub

    ''' <summary>
    ''' Order matters here. Clear resets the picture, the position is stored, and setSlab then needs
    ''' that position. The bars are added and initialised, and for the Pririra product they are
    ''' replaced by the lattice girder. The slab is initialised again once the bars or girder are in
    ''' place, and finally the shear head and legend are built. TryCast gives Nothing when the
    ''' results do not implement ISteelShearHeadResults, and the shear head setter then adds
    ''' nothing.
    ''' </summary>
    Public Sub Init(ByRef position As HDBPosition) Implements IGraphic.Init
        Clear()

        Me.position = position
        geoCase = Me.position.Common.UnitCase

        setSlab()

        Add(bar)
        bar.Init(Me.position)
        If position.Common.Product = EProduct.Pririra Then
            Remove(bar)
            Add(m_LatticeGirder)
            m_LatticeGirder.Init(Me.position)
        End If

        Slab.Init(position)

        SteelShearHead = steelShearHeadFactory.createSteelShearHeadCut(Viewport, TryCast(position.Results, ISteelShearHeadResults), position)
        setLegend()
        Reset()
    End Sub

    Public Sub InitPrinting(ByVal specification As String) Implements IGraphicBase.InitPrinting
        isPrinting = True
        ' The model is taken from the view controller, not passed in. CType throws if the model is
        ' not an HDBPosition.
        Dim position As HDBPosition = CType(ServiceContainer.GetService(Of IViewController)().Model, HDBPosition)

        Init(position)
        ' The specification is handled like a changed property name, so only "Slab.SlabType" can
        ' replace the slab class before the slab's own printing setup runs.
        Modify(specification)
        setSlab()
        Slab.InitPrinting(specification)
        ' For ProFi the bars are arranged, placed into the slab and given a visible legend.
        ' Otherwise the girder is updated and is visible only when the calculation status is OK.
        If position.Common.Product = EProduct.ProFi Then
            bar.CreateArrangement()
            Slab.MoveBar(bar)
            bar.IsLegendVisible = True
        Else
            m_LatticeGirder.Modify()
            Slab.SetLatticeGirderDimLines(m_LatticeGirder, calculationService.Status.OK)
            DirectCast(m_LatticeGirder, vp_PartPicture).Visible = calculationService.Status.OK
        End If
        SteelShearHead = steelShearHeadFactory.createSteelShearHeadCut(Viewport, TryCast(position.Results, ISteelShearHeadResults), position)
        setLegend()
        isPrinting = False
    End Sub

    ''' <summary>
    ''' Rows are numbered across both sources: bar legend texts come first, then shear head texts.
    ''' With two bar texts and one shear head text, the rows are "1", "2", "3". After each marking,
    ''' the insert point moves down by 1.5 times that marking's height, so with a height of 10 the
    ''' rows sit at Y0, Y0−15 and Y0−30.
    ''' </summary>
    Private Sub setLegend()
        Dim legendPosrow As Integer = 1
        Dim legendPosition As vp_Point = Slab.LegendInsertPoint.Clone

        ' Assigning a new empty list removes the previous markings from the picture through the
        ' Legend setter, so repeated calls do not stack legends.
        Legend = New List(Of PositionMarking)


        If bar IsNot Nothing AndAlso bar.Legend IsNot Nothing Then
            For Each text As String In bar.Legend
                Dim marking As New PositionMarking()
                ' Each marking is added to the picture and also recorded in Legend, so the next
                ' setLegend call can remove it.
                Add(marking)
                Me.Legend.Add(marking)
                marking.SetValues(legendPosition, legendPosrow.ToString, text)
                legendPosrow += 1
                ' The height is read after SetValues, so the spacing follows the text that was
                ' just set.
                legendPosition.Y -= marking.Bounds.Height * 1.5
            Next
        End If

        If SteelShearHead IsNot Nothing AndAlso SteelShearHead.Legend IsNot Nothing Then
            For Each text As String In SteelShearHead.Legend
                Dim marking As New PositionMarking()
                Add(marking)
                Me.Legend.Add(marking)
                marking.SetValues(legendPosition, legendPosrow.ToString, text)
                legendPosrow += 1
                legendPosition.Y -= marking.Bounds.Height * 1.5
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only "Slab.SlabType" can swap the slab class. The name comparison is ordinal and
    ''' case-sensitive. Every name is then forwarded to the slab, including a newly created one.
    ''' </summary>
    Public Sub Modify(ByVal changedProperty As String) Implements IGraphicBase.Modify
        If String.Equals(changedProperty, "Slab.SlabType") Then
            setSlab()
        End If
        Slab.Modify(changedProperty)
    End Sub

    ''' <summary>
    ''' Runs after each calculation. For ProFi, if the girder is currently shown it is swapped back
    ''' for the bars, and the bars are placed into the slab. For other products the bars are swapped
    ''' for a freshly initialised girder, whose dimension lines and visibility follow the
    ''' calculation status.
    ''' </summary>
    Private Sub calculated(ByVal sender As Object, ByVal e As EventArgs)

        If position.Common.Product = EProduct.ProFi Then
            If Collection.Contains(m_LatticeGirder) Then
                Remove(m_LatticeGirder)
                Add(bar)
            End If
            Slab.MoveBar(bar)
        Else
            If Collection.Contains(bar) Then
                Remove(bar)
                Add(m_LatticeGirder)
                m_LatticeGirder.Init(position)
            End If

            m_LatticeGirder.Modify()
            Slab.SetLatticeGirderDimLines(m_LatticeGirder, calculationService.Status.OK)
            DirectCast(m_LatticeGirder, vp_PartPicture).Visible = calculationService.Status.OK
        End If

        ' The shear head is rebuilt from the current results. Through the setter this also
        ' replaces the old shear head and shifts the bars again.
        SteelShearHead = steelShearHeadFactory.createSteelShearHeadCut(Viewport, TryCast(position.Results, ISteelShearHeadResults), position)
        setLegend()
    End Sub

    ''' <summary>
    ''' Rebuilds the legend from the current bar and shear head legends and empties the girder
    ''' picture. The shear head itself is kept.
    ''' </summary>
    Private Sub calculationCleared(ByVal sender As Object, ByVal e As EventArgs)
        setLegend()
        DirectCast(m_LatticeGirder, vp_PartPicture).Clear()
    End Sub

    ''' <summary>
    ''' position must be set before this runs. Only SlabTyp.SlabConsole uses the single-foundation
    ''' graphic, and every other type uses SlabCut. A slab that already has the right class is
    ''' kept together with its state.
    ''' </summary>
    Private Sub setSlab()

        If position.Geometry.Slab.SlabType = ProFi.Contracts.EnumDictionary.SlabTyp.SlabConsole Then
            If TypeOf Slab IsNot SlabCutGraphicSingleFoundation Then
                Slab = New SlabCutGraphicSingleFoundation(Viewport, ServiceContainer, m_withEventHandling)
            End If
        Else
            If TypeOf Slab IsNot SlabCut Then
                Slab = New SlabCut(Viewport, ServiceContainer, m_withEventHandling)
            End If
        End If

    End Sub

#Region "Focus-Event"

    ''' <summary>
    ''' Passes an empty property name, so no selected line name is recorded.
    ''' </summary>
    Private Sub HighlightDimensionLine(ByVal highlight As Boolean, ByVal item As vp_Dimensional_Line, ByVal bringToFrontContainer As vp_PartPicture)
        HighlightDimensionLine(highlight, item, bringToFrontContainer, String.Empty)
    End Sub

    ''' <summary>
    ''' Highlighting saves the line's colour and width, then draws it blue with the wider width and
    ''' text in the same colour. Unhighlighting restores the saved colour and width and sets the
    ''' text to black. The saved values cover only one line at a time, so each highlight has to be
    ''' undone before another line is highlighted, or the first line's values are lost. With no
    ''' viewport cover, or no line found, only the selected name is cleared.
    ''' </summary>
    Private Sub HighlightDimensionLine(ByVal highlight As Boolean, ByVal item As vp_Dimensional_Line, ByVal bringToFrontContainer As vp_PartPicture, propertyName As String)
        If Me.Viewport.Cover Is Nothing Or item Is Nothing Then
            m_SelectedDimensionLine = String.Empty
            Exit Sub
        End If
        If highlight Then
            m_SelectedDimensionLine = propertyName
            m_OldDimensionLineColor = item.LineColor
            item.LineColor = System.Drawing.Color.Blue
            m_dimensionLine_LineWith = item.LineWidth
            item.LineWidth = m_SelectedDimensionLine_LineWith
            item.Text.Color = item.LineColor
            ' The line is moved to the front of its container, and the container to the front of
            ' this picture, before the viewport is redrawn.
            If Not bringToFrontContainer Is Nothing Then
                bringToFrontContainer.BringToFront(item)
            End If
            BringToFront(bringToFrontContainer)
            Viewport.Refresh()
        Else
            m_SelectedDimensionLine = String.Empty
            item.LineColor = m_OldDimensionLineColor
            item.LineWidth = m_dimensionLine_LineWith
            item.Text.Color = System.Drawing.Color.Black
            If Not bringToFrontContainer Is Nothing Then
                bringToFrontContainer.BringToFront(item)
            End If
            BringToFront(bringToFrontContainer)
            Viewport.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to focus events with no sender that carry PropertyChangedEventArgs. The property
    ''' name picks a slab dimension line by ID: "Slab.dm" maps to "dmX" and "Slab.DmY" maps to
    ''' "dmY", while h, co and cu keep their suffix. Other names are ignored. The slab graphic must
    ''' be a vp_PartPicture, or DirectCast throws.
    ''' </summary>
    Private Sub OnGotFocus(sender As Object, e As EventArgs)
        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then
            Dim pr = CType(e, PropertyChangedEventArgs)
            Select Case pr.PropertyName
                Case "Slab.h"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "h").FirstOrDefault()
                    HighlightDimensionLine(True, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.h")
                Case "Slab.dm"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "dmX").FirstOrDefault()
                    HighlightDimensionLine(True, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.dm")
                Case "Slab.DmY"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "dmY").FirstOrDefault()
                    HighlightDimensionLine(True, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.DmY")
                Case "Slab.co"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "co").FirstOrDefault()
                    HighlightDimensionLine(True, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.co")
                Case "Slab.cu"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "cu").FirstOrDefault()
                    HighlightDimensionLine(True, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.cu")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Uses the same name-to-ID mapping as OnGotFocus but removes the highlight, writing back the
    ''' colour and width stored when the line gained focus.
    ''' </summary>
    Private Sub OnLostFocus(sender As Object, e As EventArgs)
        If sender Is Nothing AndAlso TypeOf e Is PropertyChangedEventArgs Then
            Dim pr = CType(e, PropertyChangedEventArgs)
            Select Case pr.PropertyName
                Case "Slab.h"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "h").FirstOrDefault()
                    HighlightDimensionLine(False, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.h")
                Case "Slab.dm"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "dmX").FirstOrDefault()
                    HighlightDimensionLine(False, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.dm")
                Case "Slab.DmY"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "dmY").FirstOrDefault()
                    HighlightDimensionLine(False, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.DmY")
                Case "Slab.co"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "co").FirstOrDefault()
                    HighlightDimensionLine(False, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.co")
                Case "Slab.cu"
                    Dim dimensionLine = DirectCast(m_slab, vp_PartPicture).Collection.OfType(Of vp_Dimensional_Line).Where(Function(o) o.ID = "cu").FirstOrDefault()
                    HighlightDimensionLine(False, dimensionLine, DirectCast(m_slab, vp_PartPicture), "Slab.cu")
            End Select
        End If
    End Sub

#End Region

#End Region ' Methods

End Class
