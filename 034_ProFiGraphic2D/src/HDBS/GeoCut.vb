' Builds a 2D cross-section drawing of a slab position from child drawings (structural component,
' wall, loads, arrangement, shear force path) and three groups of dimension lines, and keeps it in
' step with the position model. Init clears the drawing, re-adds and initializes every child,
' shifts them by slab type, then creates the dimension lines (InitLines) and places them from the
' children's bounds (SetLines). Modify, InitPrinting and the calculation event repeat the same
' relayout on an already built drawing, so they rely on the position and dimension line objects
' that Init sets. Focus events from the focus service highlight or restore the dimension line
' whose ID matches the focused property.
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Contracts.EnumDictionary
Imports SellaVia.Measurement
Imports SellaVia.Common
Imports SellaVia.Log
Imports System.Linq

Namespace HDBS
    Public Class GeoCut
        Inherits FentaVan.ViewGraphic.vp_PartPicture
        Implements IGraphicHDBS

#Region "private Member"
        ''' <summary>
        ''' Model set by Init; the slab type and the cover values read from it drive visibility,
        ''' offsets and dimension values.
        ''' </summary>
        Private position As IPositionHDBS
        Private m_serviceContainer As IApplicationService = Nothing

        ''' <summary>
        ''' Cover values Co and Cu are read in centimetres when the cover dimension parts are built.
        ''' </summary>
        Protected ReadOnly m_measurementUnit As MeasurementUnit(Of Linear) = Linear.cm
        Private viewController As ProFi.Contracts.IViewController = Nothing
        Private structuralComponent As StructuralComponentCut = Nothing
        Private wall As WallCut = Nothing
        Private loads As LoadsCut = Nothing
        Private shearForcePath As ShearForceDistributionCut = Nothing
        ''' <summary>
        ''' The three groups are created anew on each Init; their parts carry the IDs "h", "T", "co"
        ''' and "cu" that the focus handlers search for.
        ''' </summary>
        Private dimLinesStructuralComponent As DimensionLines
        Private dimLinesWall As DimensionLines

        Private dimLinesConcreteCover As DimensionLines

        Private calculationService As ICalculationService = Nothing

        Private arrangement As ArrangementCut = Nothing

        ''' <summary>
        ''' True only while InitPrinting runs.
        ''' </summary>
        Private isPrinting As Boolean = False

        ''' <summary>
        ''' Extra vertical gap added on top of the wall and its dimension line when the shear force
        ''' path is shifted.
        ''' </summary>
        Private shearForcePathDistance As Double = 100.0
#End Region

#Region "Constructor"
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Creates the child drawings once; each Init re-adds the same instances after Clear.
        ''' Calculation and focus handlers are attached only when withEventHandling is True and the
        ''' service exists, and Dispose removes them under the same test.
        ''' </summary>
        Public Sub New(_Viewport As FentaVan.ViewGraphic.vp_Viewport, serviceContainer As IApplicationService, withEventHandling As Boolean)
            MyBase.New(_Viewport)

            Me.ServiceContainer = serviceContainer
            ' Stored before the arrangement is created because the flag is passed on to it.
            m_withEventHandling = withEventHandling

            viewController = serviceContainer.GetService(Of ProFi.Contracts.IViewController)()
            structuralComponent = New StructuralComponentCut(_Viewport, serviceContainer)
            wall = New WallCut(_Viewport, serviceContainer)
            loads = New LoadsCut(_Viewport, serviceContainer)
            arrangement = New ArrangementCut(_Viewport, serviceContainer, m_withEventHandling)

            shearForcePath = New ShearForceDistributionCut(_Viewport, serviceContainer)

            Dim calcSO As ICalculationService = serviceContainer.GetService(Of ICalculationService)()

            calculationService = calcSO
            If m_withEventHandling AndAlso calculationService IsNot Nothing Then
                AddHandler calculationService.Calculated, AddressOf calculated
                AddHandler calculationService.Cleared, AddressOf calculationCleared
            End If


            ' The viewport's secondary unit label comes from the shared measurement controller
            ' instance, not from m_measurementUnit.
            Dim hdB2DMeasurementController As HDB2DMeasurementController = HDB2DMeasurementController.GetInstance()

            _Viewport.SecondaryLMeasure_Str = hdB2DMeasurementController.LinearUnit.Symbol
            focusService = serviceContainer.GetService(Of IFocusService)()

            If m_withEventHandling AndAlso focusService IsNot Nothing Then
                AddHandler focusService.GotFocus, AddressOf OnGotFocus
                AddHandler focusService.LostFocus, AddressOf OnLostFocus
            End If

        End Sub

        ''' <summary>
        ''' Undoes the constructor's subscriptions and disposes the arrangement, so that calculation
        ''' and focus events no longer reach this drawing.
        ''' </summary>
        Public Sub Dispose()
            If m_withEventHandling AndAlso calculationService IsNot Nothing Then
                RemoveHandler calculationService.Calculated, AddressOf calculated
                RemoveHandler calculationService.Cleared, AddressOf calculationCleared
            End If
            If arrangement IsNot Nothing Then
                arrangement.Dispose()
            End If
            If m_withEventHandling AndAlso focusService IsNot Nothing Then
                RemoveHandler focusService.GotFocus, AddressOf OnGotFocus
                RemoveHandler focusService.LostFocus, AddressOf OnLostFocus
            End If
        End Sub
#End Region
#Region "Focus handling"
        Private focusService As IFocusService
#End Region

#Region "Constants"
        ''' <summary>
        ''' Width of the highlighted line before highlighting, restored when focus leaves.
        ''' </summary>
        Private m_dimensionLine_LineWith As FentaVan.ViewGraphic.cLineWith
        ''' <summary>
        ''' The default line width multiplied by 3 through the cLineWith operator, used for a
        ''' highlighted line.
        ''' </summary>
        Private m_SelectedDimensionLine_LineWith As FentaVan.ViewGraphic.cLineWith = New FentaVan.ViewGraphic.cLineWith() * 3
        ''' <summary>
        ''' Property name of the currently highlighted line, or empty when none is.
        ''' </summary>
        Private m_SelectedDimensionLine As String = String.Empty
        ''' <summary>
        ''' Colour restored on unhighlight; only one colour is kept, so each highlight must be
        ''' undone before the next one starts.
        ''' </summary>
        Private m_OldDimensionLineColor As System.Drawing.Color = Drawing.Color.Red
        Private m_withEventHandling As Boolean
#End Region

#Region "public Properties"
        Public Property ServiceContainer As IApplicationService
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return m_serviceContainer
            End Get
            Private Set(value As IApplicationService)
                m_serviceContainer = value
            End Set

        End Property

        ''' <summary>
        ''' One part that starts at the bottom of the component bounds and spans its full height,
        ''' with ID "h".
        ''' </summary>
        Private ReadOnly Property StructuralComponentLineParts As List(Of DimensionLinePart)
            Get
                Dim retVal As New List(Of DimensionLinePart)
                Dim bounds As RectangleF = structuralComponent.Bounds

                retVal.Add(New DimensionLinePart(bounds.Bottom, bounds.Height, "h = ", False, "h"))

                Return retVal
            End Get
        End Property
        ''' <summary>
        ''' One part that starts at the wall's X and spans its width, with ID "T"; it is the only
        ''' part built with the flag set to True.
        ''' </summary>
        Private ReadOnly Property WallLineParts As List(Of DimensionLinePart)
            Get
                Dim retVal As New List(Of DimensionLinePart)
                Dim bounds As RectangleF = wall.Bounds
                retVal.Add(New DimensionLinePart(bounds.X, bounds.Width, "t = ", True, "T"))

                Return retVal
            End Get
        End Property

        ''' <summary>
        ''' Three parts that split the component height into the upper cover, the remaining core and
        ''' the lower cover. Example with Y = 0, height 30, Co 3, Cu 4: (start 30, length 3), (27,
        ''' 30-3-4 = 23), (0+4 = 4, 4), covering 30 down to 0. The middle part has an empty label
        ''' and ID, so no focus handler matches it.
        ''' </summary>
        Private ReadOnly Property ConcreteCoverLineParts As List(Of DimensionLinePart)
            Get
                Dim retVal As New List(Of DimensionLinePart)
                Dim bounds As RectangleF = structuralComponent.Bounds

                retVal.Add(New DimensionLinePart(bounds.Bottom, position.Geometry.Slab.Co.Value(m_measurementUnit), "co = ", False, "co"))

                bounds = structuralComponent.Bounds
                retVal.Add(New DimensionLinePart(bounds.Bottom - position.Geometry.Slab.Co.Value(m_measurementUnit), bounds.Height - position.Geometry.Slab.Co.Value(m_measurementUnit) - position.Geometry.Slab.Cu.Value(m_measurementUnit), "", False, ""))

                bounds = structuralComponent.Bounds
                retVal.Add(New DimensionLinePart(bounds.Top + position.Geometry.Slab.Cu.Value(m_measurementUnit), position.Geometry.Slab.Cu.Value(m_measurementUnit),
                                                 "cu = ", False, "cu"))
                Return retVal
            End Get
        End Property

#End Region

#Region "public functions"
        ''' <summary>
        ''' Clear removes every child, including the old dimension lines, so each child is added
        ''' back before its Init and Reset. Loads are hidden for console slabs. The arrangement is
        ''' initialized but not Reset here.
        ''' </summary>
        Public Sub Init(ByRef position As IPositionHDBS) Implements IGraphicHDBS.Init

            Me.position = position
            Clear()
            MyBase.Add(structuralComponent)
            structuralComponent.Init(position)
            structuralComponent.Reset()

            MyBase.Add(wall)
            wall.Init(position)
            wall.Reset()
            MyBase.Add(loads)
            loads.Init(position)
            loads.Visible = Not position.Geometry.Slab.SlabType = SlabTyp.SlabConsole
            loads.Reset()
            MyBase.Add(arrangement)
            arrangement.Init(position)

            MyBase.Add(shearForcePath)
            shearForcePath.Init(position)
            shearForcePath.Reset()

            ' Composite slabs move the loads by the component height; console slabs move both the
            ' wall and the loads by component height plus wall height. Other slab types keep the
            ' children where their Init and Reset put them.
            If position.Geometry.Slab.SlabType.Equals(SlabTyp.Composite) Then
                loads.Move(0, structuralComponent.Bounds.Height)
            ElseIf position.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole) Then
                wall.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)
                loads.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)
            End If

            ' InitLines must run before SetLines because SetLines uses the groups it creates.
            InitLines()
            SetLines()
            arrangement.DimensionLineInsertPoint = New PointF(0, IIf(position.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole), -dimLinesWall.Bounds.Height - 10, wall.Bounds.Y))
            ' Example: a wall dimension group 20 high and a wall 40 high give a move of -(20 + 40
            ' + 15 + 100) = -175 in Y; Modify repeats the same move after resetting the path.
            shearForcePath.Move(0, -dimLinesWall.Bounds.Height - wall.Bounds.Height - 15 - shearForcePathDistance)
        End Sub

        ''' <summary>
        ''' Reads the model from the view controller instead of using the stored position, runs a
        ''' full Init, then Modify with the specification as the changed property. After that it
        ''' runs the children's print setup and repeats the slab-type offsets and line placement.
        ''' </summary>
        Public Sub InitPrinting(ByVal specification As String) Implements IGraphicHDBS.InitPrinting
            isPrinting = True
            Dim geo As IPositionHDBS = ServiceContainer.GetService(Of ProFi.Contracts.IViewController)().Model

            Init(geo)
            ' Keeps the shear force path out of the printed picture.
            shearForcePath.Visible = False
            Modify(specification)
            arrangement.CreateArrangement()
            wall.InitPrinting(specification)

            structuralComponent.InitPrinting(specification)
            structuralComponent.Reset()

            loads.Visible = Not geo.Geometry.Slab.SlabType = SlabTyp.SlabConsole
            loads.InitPrinting(specification)

            If geo.Geometry.Slab.SlabType.Equals(SlabTyp.Composite) Then
                loads.Move(0, structuralComponent.Bounds.Height)
            ElseIf geo.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole) Then
                wall.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)
                loads.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)

            End If
            ' Runs again because the children's print setup can change the bounds that the
            ' dimension lines are built from.
            SetLines()
            arrangement.DimensionLineInsertPoint = New PointF(0, IIf(geo.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole), -dimLinesWall.Bounds.Height - 10, wall.Bounds.Y))
            Reset()
            isPrinting = False

        End Sub

        ''' <summary>
        ''' Passes the changed property to every child except the arrangement, which only gets a new
        ''' dimension insert point. It then repeats the offsets and line placement from Init without
        ''' rebuilding the dimension line groups.
        ''' </summary>
        Public Sub Modify(ByVal changedProperty As String) Implements IGraphicHDBS.Modify
            structuralComponent.Modify(changedProperty)
            structuralComponent.Reset()

            wall.Modify(changedProperty)
            wall.Reset()

            loads.Modify(changedProperty)
            ' Checked again because the slab type can change between calls.
            loads.Visible = Not position.Geometry.Slab.SlabType = SlabTyp.SlabConsole
            loads.Reset()

            shearForcePath.Modify(changedProperty)
            shearForcePath.Reset()

            If position.Geometry.Slab.SlabType.Equals(SlabTyp.Composite) Then
                loads.Move(0, structuralComponent.Bounds.Height)
            ElseIf position.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole) Then
                wall.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)
                loads.Move(0, structuralComponent.Bounds.Height + wall.Bounds.Height)

            End If

            SetLines()
            arrangement.DimensionLineInsertPoint = New PointF(0, IIf(position.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole), -dimLinesWall.Bounds.Height - 10, wall.Bounds.Y))
            shearForcePath.Move(0, -dimLinesWall.Bounds.Height - wall.Bounds.Height - 15 - shearForcePathDistance)
        End Sub

#End Region

#Region "private functions"
        ''' <summary>
        ''' Cover lines sit on the component's right edge, and the height line sits one element
        ''' height further right so the two do not overlap. For console slabs the wall line starts
        ''' at the component top; otherwise it starts one element height above the wall top. Each
        ''' group is Reset after its values are set.
        ''' </summary>
        Private Sub SetLines()
            dimLinesConcreteCover.setValues(structuralComponent.Bounds.Right, structuralComponent.Bounds.Top, ConcreteCoverLineParts, True, True)
            dimLinesStructuralComponent.setValues(structuralComponent.Bounds.Right + dimLinesStructuralComponent.ElementHeigth, structuralComponent.Bounds.Top, StructuralComponentLineParts, True, True)

            dimLinesWall.setValues(wall.Bounds.Left, CDbl(IIf(position.Geometry.Slab.SlabType.Equals(SlabTyp.SlabConsole), structuralComponent.Bounds.Top, wall.Bounds.Top - dimLinesWall.ElementHeigth)), WallLineParts, True, True)

            dimLinesConcreteCover.Reset()
            dimLinesStructuralComponent.Reset()
            dimLinesWall.Reset()
        End Sub


        ''' <summary>
        ''' New groups are needed on each Init because Clear has removed the previous ones from the
        ''' drawing.
        ''' </summary>
        Private Sub InitLines()
            dimLinesConcreteCover = New DimensionLines(MyBase.Viewport, ServiceContainer)
            MyBase.Add(dimLinesConcreteCover)

            dimLinesStructuralComponent = New DimensionLines(MyBase.Viewport, ServiceContainer)
            MyBase.Add(dimLinesStructuralComponent)

            dimLinesWall = New DimensionLines(MyBase.Viewport, ServiceContainer)
            MyBase.Add(dimLinesWall)
        End Sub

        Public Overrides Sub Clear()
            MyBase.Clear()

        End Sub

        ''' <summary>
        ''' Any finished calculation refreshes the whole drawing through Modify.
        ''' </summary>
        Private Sub calculated(ByVal sender As Object, ByVal e As EventArgs)
            Modify("Calculated")
        End Sub

        Private Sub calculationCleared(ByVal sender As Object, ByVal e As EventArgs)

        End Sub
#End Region

#Region "Events and Evenhandling"

        ''' <summary>
        ''' Same as the four-argument overload but records no property name.
        ''' </summary>
        Private Sub HighlightDimensionLine(highlight As Boolean,
                                           item As FentaVan.ViewGraphic.vp_Dimensional_Line,
                                           bringToFrontContainer As FentaVan.ViewGraphic.vp_PartPicture)
            HighlightDimensionLine(highlight, item, bringToFrontContainer, String.Empty)
        End Sub

        ''' <summary>
        ''' Highlighting stores the line's colour and width, draws it blue at triple width with text
        ''' in the same colour, and brings it to the front of its group and the group to the front
        ''' of this drawing. Unhighlighting restores the stored colour and width and sets the text
        ''' to black. Both branches refresh the viewport.
        ''' </summary>
        Private Sub HighlightDimensionLine(highlight As Boolean,
                                           item As FentaVan.ViewGraphic.vp_Dimensional_Line,
                                           bringToFrontContainer As FentaVan.ViewGraphic.vp_PartPicture,
                                           propertyName As String)
            ' Without a viewport cover or a line, the selection is cleared and the line is left as
            ' it is.
            If Me.Viewport.Cover Is Nothing Or item Is Nothing Then
                m_SelectedDimensionLine = String.Empty
                Exit Sub
            End If

            If highlight Then
                m_SelectedDimensionLine = propertyName
                m_OldDimensionLineColor = item.LineColor
                item.LineColor = Color.Blue
                m_dimensionLine_LineWith = item.LineWidth
                item.LineWidth = m_SelectedDimensionLine_LineWith
                item.Text.Color = item.LineColor
                If bringToFrontContainer IsNot Nothing Then
                    bringToFrontContainer.BringToFront(item)
                End If
                MyBase.BringToFront(bringToFrontContainer)
                Me.Viewport.Refresh()
            Else
                m_SelectedDimensionLine = String.Empty
                item.LineColor = m_OldDimensionLineColor
                item.LineWidth = m_dimensionLine_LineWith
                item.Text.Color = Drawing.Color.Black
                If bringToFrontContainer IsNot Nothing Then
                    bringToFrontContainer.BringToFront(item)
                End If
                MyBase.BringToFront(bringToFrontContainer)
                Me.Viewport.Refresh()
            End If

        End Sub

        ''' <summary>
        ''' Acts only when the sender is Nothing and the arguments are PropertyChangedEventArgs. The
        ''' property name selects the group and line ID: Support.T gives the wall "T", Slab.H gives
        ''' the component "h", Slab.Co and Slab.Cu give the cover "co" and "cu". Any other name does
        ''' nothing.
        ''' </summary>
        Private Sub OnGotFocus(ByVal sender As Object, ByVal e As EventArgs)
            If sender Is Nothing AndAlso TypeOf (e) Is System.ComponentModel.PropertyChangedEventArgs Then
                Select Case TryCast(e, System.ComponentModel.PropertyChangedEventArgs).PropertyName
                    Case "Support.T"
                        ' ToList runs the query first, so ForEach highlights every matching line
                        ' in the group.
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesWall.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "T")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(True, n, dimLinesWall, "Support.T")
                            End Sub)
                    Case "Slab.H"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesStructuralComponent.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "h")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(True, n, dimLinesStructuralComponent, "Slab.H")
                            End Sub)
                    Case "Slab.Co"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesConcreteCover.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "co")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(True, n, dimLinesConcreteCover, "Slab.Co")
                            End Sub)
                    Case "Slab.Cu"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesConcreteCover.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "cu")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(True, n, dimLinesConcreteCover, "Slab.Cu")
                            End Sub)

                End Select
            End If
        End Sub

        ''' <summary>
        ''' Mirrors OnGotFocus with the same property-to-line mapping, but restores the matching
        ''' lines instead of highlighting them.
        ''' </summary>
        Private Sub OnLostFocus(ByVal sender As Object, ByVal e As EventArgs)
            If sender Is Nothing AndAlso TypeOf (e) Is System.ComponentModel.PropertyChangedEventArgs Then
                Select Case TryCast(e, System.ComponentModel.PropertyChangedEventArgs).PropertyName
                    Case "Support.T"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesWall.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "T")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(False, n, dimLinesWall, "Support.T")
                            End Sub)
                    Case "Slab.H"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesStructuralComponent.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "h")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(False, n, dimLinesStructuralComponent, "Slab.H")
                            End Sub)
                    Case "Slab.Co"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesConcreteCover.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "co")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(False, n, dimLinesConcreteCover, "Slab.Co")
                            End Sub)
                    Case "Slab.Cu"
                        Dim dimLines = From n As FentaVan.ViewGraphic.vp_Dimensional_Line In dimLinesConcreteCover.Collection.OfType(Of FentaVan.ViewGraphic.vp_Dimensional_Line)()
                                       Where (n.ID = "cu")
                        dimLines.ToList.ForEach(
                            Sub(n)
                                HighlightDimensionLine(False, n, dimLinesConcreteCover, "Slab.Cu")
                            End Sub)
                End Select
            End If
        End Sub

#End Region

    End Class

End Namespace
