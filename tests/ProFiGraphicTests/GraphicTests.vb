Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports FentaVan.ViewGraphic
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Graphic2D
Imports ProFi.Project
Imports SellaVia.Measurement

''' <summary>
''' The 2D drawing as the program joins it: the graphic service from ProFi.exe.config, its view
''' frmHDBViewEdit hosted in a window (run under Xvfb).
''' </summary>
<TestClass> Public Class GraphicTests
    ''' <summary>
    ''' One service set is shared by every test in the class, so the model, the view and its
    ''' settings carry over from test to test.
    ''' </summary>
    Private Shared ReadOnly Services As ApplicationServices = ApplicationServices.GetInstance()
    Private Shared graphic As IGraphicService
    ''' <summary>
    ''' Set once in Init and reused by every test. Anything one test changes on the view, such as
    ''' layers, unit or zoom, is what the next test starts with.
    ''' </summary>
    Private Shared view As frmHDBViewEdit
    Private Shared host As Form

    ''' <summary>An inner column with two openings, FDB II lattice girders, calculated under ETA.</summary>
    Private Shared Function CalculatedPosition() As HDBPosition
        Dim p As New HDBPosition
        p.Common.DesignCode = "ETAD"
        p.Common.UnitCase = 1
        p.Common.Product = EProduct.Pririra
        p.Geometry.OpeningsList.Add(New Opening(Linear.Create(200, Linear.mm), Linear.Create(200, Linear.mm), Linear.Create(600, Linear.mm), Linear.Create(0, Linear.mm)))
        p.Geometry.OpeningsList.Add(New Opening(Linear.Create(300, Linear.mm), Linear.Create(200, Linear.mm), Linear.Create(-700, Linear.mm), Linear.Create(100, Linear.mm)))
        Services.GetService(Of IViewController)().Model = p
        Services.GetService(Of ICalculationService)().Start()
        Return p
    End Function

    ''' <summary>
    ''' Hosts the view that the graphic service owns in a 900 × 700 form and shows both, so that
    ''' painting, GetImage and mouse handling work as they do on screen.
    ''' </summary>
    <ClassInitialize> Public Shared Sub Init(context As TestContext)
        graphic = Services.GetService(Of IGraphicService)()
        view = DirectCast(graphic.Graphic2D.MainControl, frmHDBViewEdit)
        host = New Form With {.ClientSize = New Size(900, 700)}
        host.Controls.Add(view)
        view.Show()
        host.Show()
    End Sub

    <ClassCleanup> Public Shared Sub Cleanup()
        ' Disposing the host form also disposes the view, which was added to its controls.
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the view's current image as one ARGB integer per pixel, row by row. DoEvents first
    ''' lets pending paint messages run, so the image reflects the latest model and zoom. Rendering
    ''' also brings the viewport mapping up to date, which is why the drag and mouse tests call this
    ''' before converting to device coordinates.
    ''' </summary>
    Private Shared Function Pixels() As Integer()
        Application.DoEvents()
        Using bmp As Bitmap = view.GetImage()
            Dim data(bmp.Width * bmp.Height - 1) As Integer
            ' With Format32bppArgb each row is exactly Width × 4 bytes, so the whole buffer copies
            ' straight into an array of Width × Height integers.
            Dim r = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Runtime.InteropServices.Marshal.Copy(r.Scan0, data, 0, data.Length)
            bmp.UnlockBits(r)
            Return data
        End Using
    End Function

    ''' <summary>
    ''' Collects every item of type T in a picture, descending depth-first into nested part
    ''' pictures. A part picture that is itself a T is added and also searched.
    ''' </summary>
    Private Shared Function Items(Of T As vp_ViewBase)(part As vp_PartPicture) As List(Of T)
        Dim found As New List(Of T)
        For Each item In part.Collection
            If TypeOf item Is T Then found.Add(DirectCast(item, T))
            If TypeOf item Is vp_PartPicture Then found.AddRange(Items(Of T)(DirectCast(item, vp_PartPicture)))
        Next
        Return found
    End Function

    Private Shared ReadOnly Property Picture As vp_Picture
        Get
            ' Picture exists only on the concrete Graphic2D class, so the interface is cast to
            ' reach it.
            Return DirectCast(graphic.Graphic2D, ProFi.Graphic2D.Graphic2D).Picture
        End Get
    End Property

    ''' <summary>
    ''' Calls the protected Control handler named by name, such as OnMouseDown, on the view's
    ''' picture box with a single-click event. CInt rounds the device point to whole pixels.
    ''' </summary>
    Private Shared Sub Mouse(name As String, button As MouseButtons, p As PointF)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view.PictureBox, {New MouseEventArgs(button, 1, CInt(p.X), CInt(p.Y), 0)})
    End Sub

    ''' <summary>
    ''' Default position with two openings. The "a = 50" label is column side a in the view's cm
    ''' unit; the unit test below shows it as 500 in mm.
    ''' </summary>
    <TestMethod> Public Sub DrawsTheCalculatedPositionWithGirdersOpeningsAndDimensions()
        Dim p = CalculatedPosition()
        graphic.ZoomAll()
        Assert.IsTrue(Services.GetService(Of ICalculationService)().Status.OK)
        Assert.IsTrue(Items(Of vp_Line)(Picture).Count > 100)
        Assert.AreEqual(2, Items(Of OpeningGraphic)(Picture).Count)
        Assert.IsTrue(Items(Of vp_Dimensional_Line)(Picture).Any(Function(d) d.Text.Text = "a = 50"))
        ' Counts the pixels that are not white to confirm the drawing actually reached the screen
        ' image, not only the item tree.
        Assert.IsTrue(Pixels().Count(Function(c) c <> Color.White.ToArgb()) > 20000)
    End Sub

    <TestMethod> Public Sub LayersAndTransformationsChangeThePixels()
        CalculatedPosition()
        graphic.ZoomAll()
        Dim before = Pixels()
        ' Each command must change the image compared with the state just before it, because
        ' before moves on after every step.
        For Each cmd As String In {"Perimeter", "CircleRing", "MirrorOn_X_Axis", "MirrorOn_Y_Axis", "Rotation_Plus90", "Rotation_Minus90", "SetBaseTransformation", "Cut", "Plan"}
            view.Execute(cmd)
            Dim after = Pixels()
            Assert.IsFalse(after.SequenceEqual(before), cmd)
            before = after
        Next
        ' Runs the four layer commands a second time. Because the view is shared, whatever state
        ' they leave is what later tests start with.
        For Each cmd In {"Perimeter", "CircleRing", "Cut", "Plan"}
            view.Execute(cmd)
        Next
    End Sub

    ''' <summary>
    ''' With no reinforcement-grid service registered, the command must return without throwing;
    ''' that is the whole test.
    ''' </summary>
    <TestMethod> Public Sub GridOptionsWithoutAGridServiceDoNothing()
        Assert.IsNull(Services.GetService(GetType(IReinforcementGridService)))
        view.Execute("ReinforcementGridOptions")
    End Sub

    <TestMethod> Public Sub LengthUnitOfTheLabelsFollowsTheView()
        CalculatedPosition()
        ' The unit set on the view relabels the dimensions. The same side reads 500 in mm and 50
        ' in cm. Switching back to cm leaves the view as the other tests expect it.
        DirectCast(view, IGraphic2D).LinearUnit = Linear.mm
        Assert.IsTrue(Items(Of vp_Dimensional_Line)(Picture).Any(Function(d) d.Text.Text = "a = 500"))
        DirectCast(view, IGraphic2D).LinearUnit = Linear.cm
        Assert.IsTrue(Items(Of vp_Dimensional_Line)(Picture).Any(Function(d) d.Text.Text = "a = 50"))
    End Sub

    <TestMethod> Public Sub DrawnGirdersAndSpacingLinesFollowAColourChange()
        Dim p = CalculatedPosition()
        Dim results = DirectCast(p.Results, Pririra.Contracts.IETAMultipleResults).StaticResults
        ' Builds the arrangement into a standalone part picture with its own colour controller and
        ' binding list, apart from the view, so only this test's colour changes act on it.
        Dim colors As New Pririra.Graphic2D.ColorProxyController(Nothing)
        Dim part As New vp_PartPicture(New vp_Viewport())
        Pririra.Graphic2D.Factories.PlanFactory.AddArrangement(p, results.Arrangement, part, New List(Of Hardcodet.Util.Dependencies.LambdaBinding), colors)
        colors.LatticeGirdersFDBIIColor = Color.Orange
        colors.DimensionLineColor = Color.Magenta
        ' Unbound and so left in the old colour: the doubled start mark of each girder and the
        ' column-face line of the chain.
        Assert.AreEqual(results.Arrangement.LatticeGirders.Count, Items(Of vp_Line)(part).Where(Function(l) l.LineColor = Color.DarkGreen).Count())
        Assert.AreEqual(1, Items(Of vp_Dimensional_Line)(part).Where(Function(d) d.LineColor = Color.Blue).Count())
    End Sub

    <TestMethod> Public Sub EditingADimensionWritesThePosition()
        Dim p = CalculatedPosition()
        Dim a = Items(Of vp_Dimensional_Line)(Picture).First(Function(d) d.ID = "a" AndAlso d.allowEdit)
        ' Opens the editor on the first editable dimension named a. The point is only where the
        ' editor appears.
        view.BeginEdit(a, New Point(10, 10))
        ' Text that does not parse is refused, and the reason is written to the status text, which
        ' the next line compares.
        Assert.IsFalse(view.CommitEdit("4x"))
        Assert.AreEqual("Falsches Zahlenformat", view.StatusText)
        Assert.IsTrue(view.CommitEdit("40"))
        ' The value 40 is read in the view's unit, cm, so side a becomes 400 mm.
        Assert.AreEqual(400, p.Geometry.Column.a.Value(Linear.mm), 0.001)
    End Sub

    <TestMethod> Public Sub DraggingAnOpeningMovesItInThePosition()
        Dim p = CalculatedPosition()
        graphic.ZoomAll()
        ' Paints once so the viewport's world-to-device mapping is current before DeviceX, DeviceY
        ' and DeviceLength are used.
        Pixels()
        Dim opening = Items(Of OpeningGraphic)(Picture)(0)
        Dim xs = opening.Opening.xs(Linear.mm)
        Dim vp = Picture.Viewport
        Dim b = opening.Bounds
        Dim start As New PointF(vp.DeviceX(b.X + b.Width / 2), vp.DeviceY(b.Y + b.Height / 2))
        ' Moves 20 world units to the right. The assertion expects xs to grow by 200 mm, so one
        ' unit here is 1 cm. The 10 mm tolerance absorbs rounding to whole pixels.
        Dim target As New PointF(start.X + vp.DeviceLength(20), start.Y)
        Mouse("OnMouseDown", MouseButtons.Left, start)
        Mouse("OnMouseMove", MouseButtons.Left, target)
        Mouse("OnMouseUp", MouseButtons.Left, target)
        Assert.AreEqual(xs + 200, opening.Opening.xs(Linear.mm), 10)
    End Sub

    <TestMethod> Public Sub DxfExportHoldsTheLayersAndEntities()
        CalculatedPosition()
        ' Turns the perimeter on only for the export, so that the FDB_Perimeter layer has
        ' entities, and turns it off again afterwards.
        graphic.HDB2DGraphicController.PerimeterVisibility = True
        Dim file = Path.Combine(Path.GetTempPath(), "profi-graphic-test.dxf")
        graphic.DXFExport(file)
        graphic.HDB2DGraphicController.PerimeterVisibility = False
        ' Read as group code / value pairs: the layer table and the layer of each entity.
        Dim lines = IO.File.ReadAllLines(file)
        ' A DXF file alternates a group-code line and a value line. Integer division drops a
        ' trailing odd line.
        Dim pairs = Enumerable.Range(0, lines.Length \ 2).Select(Function(i) Tuple.Create(CInt(lines(2 * i).Trim()), lines(2 * i + 1).Trim())).ToList()
        Assert.AreEqual("EOF", pairs.Last().Item2)
        ' Group code 2 right after the 0/LAYER pair is the name of a layer-table entry.
        Dim tableLayers = pairs.Where(Function(q, i) q.Item1 = 2 AndAlso i > 0 AndAlso pairs(i - 1).Item2 = "LAYER").Select(Function(q) q.Item2).ToList()
        ' Takes everything from the ENTITIES marker to the end of the file. Code 8 in that range
        ' is the layer of an entity, and code 0 is the type of an entity.
        Dim entitySection = pairs.SkipWhile(Function(q) q.Item2 <> "ENTITIES").ToList()
        Dim entityLayers = entitySection.Where(Function(q) q.Item1 = 8).Select(Function(q) q.Item2).Distinct().ToList()
        For Each layer In {"FDB", "FDB_Perimeter"}
            CollectionAssert.Contains(tableLayers, layer)
            CollectionAssert.Contains(entityLayers, layer)
        Next
        Assert.IsTrue(entitySection.Where(Function(q) q.Item1 = 0 AndAlso q.Item2 = "LINE").Count() > 50)
    End Sub

    ''' <summary>The pixels of a bitmap (96 dpi) that are not white inside a rectangle given in millimetres.</summary>
    Private Shared Function Inked(bmp As Bitmap, x0 As Double, y0 As Double, x1 As Double, y1 As Double) As Integer
        ' Counts non-white pixels with coordinates converted at 96 dpi: x0 = 20 mm gives
        ' CInt(75.59) = 76, and x1 = 120 mm gives CInt(453.54) = 454, so columns 76 to 453 are
        ' checked. The upper ends are clamped to the bitmap; the lower ends are not.
        Dim n As Integer
        For x = CInt(x0 * 96 / 25.4) To Math.Min(bmp.Width, CInt(x1 * 96 / 25.4)) - 1
            For y = CInt(y0 * 96 / 25.4) To Math.Min(bmp.Height, CInt(y1 * 96 / 25.4)) - 1
                If bmp.GetPixel(x, y).ToArgb() <> Color.White.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    <TestMethod> Public Sub PlanAndCutPrintIntoMillimetres()
        CalculatedPosition()
        Using bmp As New Bitmap(800, 800), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            ' With the page unit in millimetres, the viewport sizes below are millimetres on the
            ' bitmap.
            g.PageUnit = GraphicsUnit.Millimeter
            Dim vp As New vp_Viewport With {.PrinterMeasure = vp_Viewport.eLongMeasure.millimeter, .TextPortrayal = vp_Viewport.eTextPortrayal.H5}
            Dim plan As New GeoPlan(vp, Services, False)
            plan.Viewport.SetMargin(1, 1)
            plan.Viewport.Font = New Font("Arial", 7)
            plan.InitPrinting("")
            ' The plan gets a 100 mm square starting at 20 mm from the left and top; its viewport
            ' and the plan are then reset in that order before printing.
            plan.Viewport.Size(20, 20, 100, 100, False)
            plan.Viewport.Reset()
            plan.Reset()
            plan.Print(g)
            Dim cut As New GeoCut(New vp_Viewport(), Services, False)
            cut.InitPrinting("")
            ' The cut is reset before it is sized because its height is derived from its bounds.
            ' It takes 100 mm of width and keeps its aspect ratio.
            cut.Reset()
            cut.Viewport.Size(20, 130, 100, 100 * cut.Bounds.Height / cut.Bounds.Width, False)
            cut.Viewport.Reset()
            cut.Print(g)
            ' 96 dpi: 20 mm are 75.6 pixels; the drawings stay in their rectangles.
            Assert.IsTrue(Inked(bmp, 20, 20, 120, 120) > 2000)
            Assert.IsTrue(Inked(bmp, 20, 130, 120, 130 + 100 * cut.Bounds.Height / cut.Bounds.Width) > 200)
            ' Nothing may be drawn left of 19 mm or right of 125 mm over the top 200 mm (756
            ' pixels), so both drawings stay inside their rectangles.
            Assert.AreEqual(0, Inked(bmp, 0, 0, 19, 200) + Inked(bmp, 125, 0, 200, 200))
        End Using
    End Sub

    <TestMethod> Public Sub ZoomAllMeasuringAndTheCompositeWindow()
        CalculatedPosition()
        graphic.ZoomAll()
        Dim all = Picture.Viewport.View
        view.Execute("ZoomPlus")
        ' ZoomPlus must narrow the visible world rectangle, and ZoomAll must restore exactly the
        ' rectangle it gave before.
        Assert.IsTrue(Picture.Viewport.View.Width < all.Width)
        graphic.ZoomAll()
        Assert.AreEqual(all, Picture.Viewport.View)
        Pixels()
        Dim vp = Picture.Viewport
        view.Execute("Measuring")
        Mouse("OnMouseDown", MouseButtons.Left, New PointF(vp.DeviceX(0), vp.DeviceY(100)))
        ' In measuring mode two clicks span the world points (0, 100) and (30, 140), whose
        ' distance is √(30² + 40²) = 50. The first word of the status text must show that within
        ' 1.
        Mouse("OnMouseDown", MouseButtons.Left, New PointF(vp.DeviceX(30), vp.DeviceY(140)))
        Assert.AreEqual(50, Double.Parse(view.StatusText.Split(" "c)(0)), 1)
        ' The composite button is a non-public property of the view, so it is read by reflection.
        Dim composite = DirectCast(view.GetType().GetProperty("CompositeToolStripButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), ToolStripButton)
        composite.PerformClick()
        Dim window = Application.OpenForms.OfType(Of CompositeView)().Single()
        ' The composite window must show the same picture object as the view, not a copy of it.
        Assert.AreSame(Picture, window.Picture)
        window.Close()
    End Sub

    <TestMethod> Public Sub DrawsAnEdgeColumnAndAWall()
        Dim edge As New HDBPosition
        edge.Common.DesignCode = "ETAD"
        ' Unit case 9 is calculated under ETAD. The plan must contain exactly one arrangement
        ' plan, with over 100 lines in it.
        edge.Common.UnitCase = 9
        edge.Common.Product = EProduct.Pririra
        Services.GetService(Of IViewController)().Model = edge
        Services.GetService(Of ICalculationService)().Start()
        Assert.IsTrue(Items(Of vp_Line)(Items(Of ArrangementPlan)(Picture).Single()).Count > 100)
        Dim wall As New HDBPosition
        ' The wall (unit case 101) is shown without a calculation. Its drawing must start with a
        ' cut and carry the "t = 25" dimension.
        wall.Common.UnitCase = 101
        Services.GetService(Of IViewController)().Model = wall
        graphic.ZoomAll()
        Assert.IsInstanceOfType(Picture.Collection(0), GetType(ProFi.Graphic2D.HDBS.GeoCut))
        Assert.IsTrue(Items(Of vp_Dimensional_Line)(Picture).Any(Function(d) d.Text.Text = "t = 25"))
        Assert.IsTrue(Pixels().Count(Function(c) c <> Color.White.ToArgb()) > 20000)
    End Sub

    <TestMethod> Public Sub ANegativeShearForceOfAWallIsDrawnBelowTheAxis()
        Dim wall As New HDBPosition
        wall.Common.UnitCase = 101
        wall.LoadsS.Right.VEd.Value(Lineload.kN_m) = -125
        ' Builds the right-hand shear-force path on its own viewport straight from the position,
        ' without the view.
        Dim path As New ProFi.Graphic2D.HDBS.ShearForcePathCutRight(New vp_Viewport(), Services, False)
        path.Init(wall)
        ' Red stands for a negative value.
        Dim negative = Items(Of vp_Line)(path).Where(Function(l) l.LineColor = Color.Red).ToList()
        ' Every red line must end below the axis (Y < 0), and there must be at least one red line.
        Assert.IsTrue(negative.Count > 0 AndAlso negative.All(Function(l) l.EndPoint.Y < 0))
    End Sub

    <TestMethod> Public Sub ARemovedRailOfAWallNoLongerAnswersTheMouse()
        Dim wall As New HDBPosition
        wall.Common.UnitCase = 101
        wall.RailList = New ProFi.Arrangement.StudrailList(Services)
        Services.GetService(Of IViewController)().Model = wall
        ' The width option is set after the wall has become the model.
        wall.GeometryS.Slab.SlabWidthOption = ESlabWidthOption.ActualWidth
        Dim rail As New ProFi.Arrangement.Studrail(New SellaVia.Math.Vector2D(500, 0), New SellaVia.Math.Vector2D(1, 0)) With {.Marking = "HDB-N 10/130-2/250"}
        Dim element As New ProFi.Arrangement.StudrailElement()
        element.Create(0, 0, rail.Marking, EnumDictionary.HDBArt.HDB20)
        rail.Elements.Add(element)
        wall.RailList.Add(rail)
        graphic.ZoomAll()
        Pixels()
        Dim plan = Items(Of ProFi.Graphic2D.HDBS.ArrangementPlan)(Picture).Single()
        ' The plan is rebuilt by hand after each change to the rail list, and each mouse check
        ' follows a rebuild.
        plan.CreateArrangement()
        Dim b = Items(Of ProFi.Graphic2D.HDBS.StudRailPlan)(plan).Single().Bounds
        Dim vp = Picture.Viewport
        ' A hover event, with no button and no clicks, at the device point under the middle of the
        ' rail's bounds.
        Dim over As New MouseEventArgs(MouseButtons.None, 0, CInt(vp.DeviceX(b.X + b.Width / 2)), CInt(vp.DeviceY(b.Y + b.Height / 2)), 0)
        Assert.IsNotNull(vp.FindMouseOver(over))
        wall.RailList.Remove(rail)
        plan.CreateArrangement()
        ' After the rail is removed and the plan rebuilt, nothing may answer at the same point.
        Assert.IsNull(vp.FindMouseOver(over))
    End Sub

    Private Shared Function Member(Of T)(name As String) As T
        ' Reads a non-public property of the shared view by name. DirectCast throws if the value
        ' is not a T.
        Return DirectCast(GetType(frmHDBViewEdit).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), T)
    End Function

    ''' <summary>A click on an item of the open stud-rail menu (Mono's PerformClick skips ItemClicked).</summary>
    Private Shared Sub Click(item As String)
        ' Raises the protected OnItemClicked of the view's edit context menu with the named item,
        ' as a real click would.
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Member(Of ContextMenuStrip)("EditContextMenuStrip"), {New ToolStripItemClickedEventArgs(Member(Of ToolStripItem)(item))})
    End Sub

    <TestMethod> Public Sub StudRailsDragRotateAndTheirContextMenu()
        Dim p As New HDBPosition
        p.Common.DesignCode = "EC2D"
        p.Common.UnitCase = 1
        p.Common.Product = EProduct.ProFi
        ' The position is calculated as EC2D with the ProFi product and holds one hand-placed rail
        ' at (500, 0) mm pointing along +x.
        p.Arrangement.IsSafeArrangement = True
        p.RailList = New ProFi.Arrangement.StudrailList(Services)
        Dim rail As New ProFi.Arrangement.Studrail(New SellaVia.Math.Vector2D(500, 0), New SellaVia.Math.Vector2D(1, 0)) With {.Marking = "HDB-N 10/130-2/250"}
        Dim element As New ProFi.Arrangement.StudrailElement()
        element.Create(0, 0, rail.Marking, EnumDictionary.HDBArt.HDB20)
        rail.Elements.Add(element)
        p.RailList.Add(rail)
        Services.GetService(Of IViewController)().Model = p
        Services.GetService(Of ICalculationService)().Start()
        graphic.ZoomAll()
        Pixels()
        Dim off = Items(Of ArrangementPlan)(Picture).Single().OffSet
        Dim vp = Picture.Viewport
        ' Converts arrangement-local world coordinates to device pixels through the arrangement
        ' plan's offset. One unit is 1 cm, matching the rail's 500 mm insert point.
        Dim at = Function(x As Double, y As Double) New PointF(vp.DeviceX(off.X + x), vp.DeviceY(off.Y + y))
        ' Tooltip over the rail.
        Mouse("OnMouseMove", MouseButtons.None, at(52, 0))
        Assert.AreEqual(rail.Marking, Member(Of ToolTip)("ToolTip1").GetToolTip(view.PictureBox))
        ' Dragging: the insert point follows the mouse on a 5 cm grid.
        Mouse("OnMouseDown", MouseButtons.Left, at(52, 0))
        Mouse("OnMouseMove", MouseButtons.Left, at(70, 30))
        Mouse("OnMouseUp", MouseButtons.Left, at(70, 30))
        ' The mouse is released at (70, 30) world units, and the insert point must end at (700,
        ' 300) mm, a point on the 5 cm grid.
        Assert.AreEqual(700, rail.InsertPoint.X, 1)
        Assert.AreEqual(300, rail.InsertPoint.Y, 1)
        ' With Ctrl held (Mono's X11 key state) the rail turns towards the mouse in 5 degree steps.
        Dim keys = DirectCast(GetType(Control).Assembly.GetType("System.Windows.Forms.X11Keyboard").GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(
            GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)), Byte())
        ' Index 17 is the Control key's virtual-key code, and the high bit marks it as down. It is
        ' cleared right after the drag so later mouse events are not read as Ctrl drags.
        keys(17) = &H80
        Mouse("OnMouseDown", MouseButtons.Left, at(72, 30))
        Mouse("OnMouseMove", MouseButtons.Left, at(70, 60))
        Mouse("OnMouseUp", MouseButtons.Left, at(70, 60))
        keys(17) = 0
        ' The mouse ends straight above the insert point (70, 30), at (70, 60), so the rail must
        ' face 90°.
        Assert.AreEqual(90, rail.Direction.Angle, 0.001)
        ' Context menu: copy, insert, delete.
        Dim start = at(70, 32)
        ' A right-button release over the rail opens its menu. It is reopened before each item
        ' because a click closes the menu.
        Mouse("OnMouseUp", MouseButtons.Right, start)
        Click("CopyToolStripMenuItem")
        Mouse("OnMouseUp", MouseButtons.Right, start)
        Click("InsertToolStripMenuItem")
        ' Copy and then Insert must add a second rail to the position and a second stud-rail plan
        ' to the picture.
        Assert.AreEqual(2, p.RailList.Count)
        Assert.AreEqual(2, Items(Of StudRailPlan)(Picture).Count)
        Mouse("OnMouseUp", MouseButtons.Right, start)
        ' The delete asks for confirmation in a modal dialog, which would block. This timer runs
        ' on the UI thread inside the dialog's message loop and answers Yes on every modal form,
        ' which closes the dialog.
        Dim yes As New Timer With {.Interval = 200}
        AddHandler yes.Tick, Sub()
                                 For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(w) w.Modal).ToList()
                                     f.DialogResult = DialogResult.Yes
                                 Next
                             End Sub
        yes.Start()
        Click("DeleteToolStripMenuItem")
        ' The timer is disposed as soon as the delete returns, so it cannot answer a dialog in a
        ' later test.
        yes.Dispose()
        Assert.AreEqual(1, p.RailList.Count)
    End Sub
End Class
