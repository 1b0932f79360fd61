Imports System.IO
Imports ExcelDataReader
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Arrangement
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Measurement

''' <summary>
''' Options, Plus options, the reinforcement ratio and the parts list as ProFi.exe.config joins them.
''' </summary>
<TestClass> Public Class OptionsTests
    Private Shared ReadOnly Services As ApplicationServices = ApplicationServices.GetInstance()
    Private Shared ReadOnly Controller As IViewController = Services.GetService(Of IViewController)()
    ''' <summary>
    ''' Base path for the files these tests write; each test adds its own extension.
    ''' </summary>
    Private Shared ReadOnly FileName As String = Path.Combine(Path.GetTempPath(), "OptionsTests")

    <TestMethod> Public Sub OptionsOfTheSectionAndTheirChangesReachTheirReaders()
        Dim options = Services.GetService(Of IOptionsService)()
        ' Checks the defaults first, since the options service is shared and the test below
        ' changes and restores one of them.
        Assert.AreEqual(800, options.OptionsPririra.MaxLatticeGirderLength.Value)
        Assert.IsTrue(options.OptionsPririra.IsGradingOfGirdersAllowed.Value)
        Assert.IsFalse(options.OptionsPririra.ConcreteCoverZeroForCADExport.Value)
        Assert.AreEqual(ECreatePositionsWith.Default, options.CreatePositions.Value)
        ' A new position takes its maximum girder length from the options, 800 mm here.
        Assert.AreEqual(800.0, New HDBPosition().Pririra.MaxLatticeGirderLength.Value(Linear.mm), 0.001)
        Dim changed As String = Nothing
        AddHandler options.PropertyChanged, Sub(s, e) changed = e.PropertyName
        ' The change must raise PropertyChanged with the option's name and reach positions created
        ' afterwards: 1200 mm reads as 120 cm.
        options.SetValue(options.OptionsPririra.MaxLatticeGirderLength, 1200)
        Try
            Assert.AreEqual("MaxLatticeGirderLength", changed)
            Assert.AreEqual(120.0, New HDBPosition().Pririra.MaxLatticeGirderLength.Value(Linear.cm), 0.001)
        Finally
            ' Restores the default in Finally so a failed assertion cannot leave 1200 mm for other
            ' tests.
            options.SetValue(options.OptionsPririra.MaxLatticeGirderLength, 800)
        End Try
    End Sub

    <TestMethod> Public Sub WrongPasswordLeavesPlusLocked()
        Dim plus = Services.GetService(Of IPlusService)()
        Assert.IsFalse(plus.WillUnlock("1234-5678"))
        Assert.IsFalse(plus.WillUnlock("12345678"))
        ' While Plus is locked, setting Enabled to True must not take effect.
        plus.Enabled = True
        Assert.IsFalse(plus.IsUnlock)
        Assert.IsFalse(plus.Enabled)
    End Sub

    <TestMethod> Public Sub PlusOnlyFieldsAreSavedAndLoaded()
        ' The root is cleared first so that the file holds only P1 and Single after loading finds
        ' it.
        Controller.Root.Clear()
        Dim p As New HDBPosition With {.Text = "P1"}
        p.Geometry.Slab.IsScaleFactorManually = True
        p.Geometry.Slab.ScaleFactorManually = 1.25
        Controller.Add(p, True)
        Controller.Root.Save(FileName & ".ProFi")
        ' Loading the saved file replaces the tree. The scale-factor fields must come back from
        ' the file.
        Controller.Root.Load(FileName & ".ProFi")
        Dim q = DirectCast(Controller.Root.RootComponent.List.Single(), HDBPosition)
        Assert.IsTrue(q.Geometry.Slab.IsScaleFactorManually)
        Assert.AreEqual(1.25, q.Geometry.Slab.ScaleFactorManually, 0.0001)
    End Sub

    ''' <summary>The shown position, with its bars given by count and Ø over dm and dmY [mm].</summary>
    Private Shared Function ShownWithBars(designCode As String, dm As Double, dmY As Double, count As Integer, diameterX As Double, diameterY As Double) As HDBPosition
        Dim p As New HDBPosition
        p.Common.DesignCode = designCode
        p.Geometry.Slab.dm.Value(Linear.mm) = dm
        p.Geometry.Slab.DmY.Value(Linear.mm) = dmY
        p.Geometry.Slab.ReinforcementInputOptionIndex = EInputOptionsReinforcement.BarCountAndDiameter
        Dim bars = CType(p.Geometry.Slab.RhoProvider, BarCountAndDiameter)
        bars.BarCountX = count
        bars.BarcountY = count
        bars.DiameterX(Linear.mm) = diameterX
        bars.DiameterY(Linear.mm) = diameterY
        Controller.Model = p
        Return p
    End Function

    <TestMethod> Public Sub RatioFollowsTheEffectiveDepth()
        Dim p = ShownWithBars("ETAD", 200, 200, 5, 16, 16)
        Dim bars = CType(p.Geometry.Slab.RhoProvider, BarCountAndDiameter)
        ' GetRoh uses the effective depth current at the time of the call, so changing dm alone
        ' changes the result below.
        Assert.AreEqual(0.503, bars.GetRoh(), 0.00001) ' 5·π/4·16² mm² / 200 mm / 10
        p.Geometry.Slab.dm.Value(Linear.mm) = 160
        Assert.AreEqual(0.628, bars.GetRoh(), 0.00001) ' over 160 mm
    End Sub

    <TestMethod> Public Sub SiaRatioInYKeepsItsDepthWhenDmChanges()
        ' For SIA 262 the X ratio is taken over dm and the Y ratio over DmY.
        Dim p = ShownWithBars("SIA 262", 220, 200, 8, 14, 12)
        Dim bars = CType(p.Geometry.Slab.RhoProvider, BarCountAndDiameter)
        Assert.AreEqual(0.56, bars.GetRohX(), 0.00001) ' 8·π/4·14² mm² / 220 mm / 10
        Assert.AreEqual(0.452, bars.GetRohY(), 0.00001) ' 8·π/4·12² mm² / 200 mm / 10
        p.Geometry.Slab.dm.Value(Linear.mm) = 210
        ' Changing dm from 220 to 210 mm leaves the Y ratio unchanged because it is still taken
        ' over DmY.
        Assert.AreEqual(0.452, bars.GetRohY(), 0.00001) ' still over dy = 200 mm
    End Sub

    <TestMethod> Public Sub PartsListTakesTheGirdersOfCalculatedEtaPositions()
        Controller.Root.Clear()
        For Each vEd In {600.0, 900.0}
            Dim p As New HDBPosition With {.Text = "P" & vEd}
            p.Common.DesignCode = "ETAD"
            p.Common.Product = EProduct.Pririra
            p.Geometry.Slab.h.Value(Linear.cm) = 24
            p.Geometry.Slab.dm.Value(Linear.cm) = 20
            p.Geometry.Column.a.Value(Linear.cm) = 40
            p.Geometry.Column.b.Value(Linear.cm) = 40
            p.Loads.StaticLoad.VEd.Value(Pointload.kN) = vEd
            Controller.Model = p
            ' Each position is calculated while it is the model and then added to the tree; the
            ' parts list is built from the tree.
            Services.GetService(Of ICalculationService)().Start()
            Controller.Add(p, True)
        Next
        Dim manager As Object = Services.GetService(Of IPartsListManager)()
        Dim partsList = GetType(ProFi.PartsList.Factories.PartsListManagerFactory).Assembly
        ' Only the constructor is needed here; the instance itself is not used afterwards.
        Activator.CreateInstance(partsList.GetType("ProFi.PartsList.ViewModel.TreeViewViewModel"), New Object() {Nothing}) ' hands the checked positions on
        Dim list = DirectCast(Activator.CreateInstance(partsList.GetType("ProFi.PartsList.PartsList.PartsList"), New Object() {manager.Positions}), IPartsLists)
        Assert.AreEqual("P600 FDB 19 / 5 - 40 8|P600 FDB 19 / 5 - 60 8|P600 FDB 19 / 5 - 80 4|P900 FDB 19 / 5 - 40 24|P900 FDB 19 / 5 - 60 12|P900 FDB 19 / 5 - 80 8",
                        String.Join("|", list.PartsListSinglePositionsList.Select(Function(r) String.Join(" ", r.Position, r.Description, r.CombinationsPerPosition))))
        ' The sums add the per-position rows by description: 8 + 24 = 32, 8 + 12 = 20 and 4 + 8 =
        ' 12.
        Assert.AreEqual("FDB 19 / 5 - 40 32|FDB 19 / 5 - 60 20|FDB 19 / 5 - 80 12", String.Join("|", list.PartsListSumOfPositionsList.Select(Function(r) r.Description & " " & r.CombinationsSumTotal)))
    End Sub

    ''' <summary>
    ''' Each string in markings is one rail, and each comma-separated marking in it becomes one
    ''' element of that rail.
    ''' </summary>
    Private Shared Function RailPosition(text As String, count As Integer, ParamArray markings As String()) As HDBPosition
        Dim p As New HDBPosition With {.Text = text}
        p.Common.Count = count
        p.RailList = New StudrailList(Services)
        For Each rail In markings
            Dim studrail As New Studrail()
            For Each marking In rail.Split(","c)
                Dim element As New StudrailElement()
                element.Create(0, 0, marking, EnumDictionary.HDBArt.HDB20)
                studrail.Elements.Add(element)
            Next
            p.RailList.Add(studrail)
        Next
        Return p
    End Function

    <TestMethod> Public Sub RailElementsReadTheirMarkingAndSpacingSeries()
        Dim element As New StudrailElement()
        element.Create(0, 0, "HDB-N 10/130-5/1000(50/2x100/2x300/150)", EnumDictionary.HDBArt.HDB20)
        ' The bracketed series gives the anchor distances, and "2x" repeats a value, so five
        ' anchors are expected.
        Assert.AreEqual("50 100 100 300 300", String.Join(" ", element.Anchors.Select(Function(a) a.Distance)))
        element.Create(0, 0, "33HDB-F-24-2-125-380", EnumDictionary.HDBArt.HDB20) ' F-n-t-length after the type
        Assert.AreEqual("2 380 60", String.Join(" ", element.Anchors.Count, element.Length, element.StripWidth))
    End Sub

    <TestMethod> Public Sub RailListCountsItsAreasAnewAfterAnAdd()
        Dim list As New StudrailList(Services)
        list.Add(New Studrail(New SellaVia.Math.Vector2D(100, 0), New SellaVia.Math.Vector2D(1, 0)))
        Assert.AreEqual(0, list.IntermediateAreaCount)
        list.Add(New Studrail(New SellaVia.Math.Vector2D(0, 100), New SellaVia.Math.Vector2D(0, 1)))
        ' One rail leaves no intermediate area. Adding a second, perpendicular rail must recount
        ' the areas to 2.
        Assert.AreEqual(2, list.IntermediateAreaCount)
    End Sub

    <TestMethod> Public Sub RailTurnsItsInsertPointAboutThePivot()
        Dim rail As New Studrail(New SellaVia.Math.Vector2D(100, 0), New SellaVia.Math.Vector2D(1, 0))
        ' The insert point (100, 0) turned 90° about the origin becomes (0, 100), and the shift of
        ' 10 in x is added unturned to give (10, 100).
        rail.MoveDrive(10, 0, 90, New SellaVia.Math.Vector2D(0, 0))
        Assert.AreEqual(10, rail.InsertPoint.X, 0.001)
        Assert.AreEqual(100, rail.InsertPoint.Y, 0.001)
        Assert.AreEqual(90, rail.Direction.Angle, 0.001)
    End Sub

    <TestMethod> Public Sub PartsListOfTheCheckedPositionsAndItsExport()
        Controller.Root.Clear()
        ' P1 has count 2 and two rails: one with two equal elements and one with one element. That
        ' gives 3 per position and 6 in total.
        Controller.Add(RailPosition("P1", 2, "HDB-N 10/130-2/250,HDB-N 10/130-2/250", "HDB-N 10/130-2/250"), True)
        Dim p2 = RailPosition("P2", 1, "HDB-N 10/130-2/250,HDB-N 12/160-3/300")
        p2.StealShearHead.Marking = "SSH 1"
        p2.StealShearHead.c(Linear.mm) = 0
        Controller.Add(p2, True)
        Controller.Add(RailPosition("P3", 1, "HDB-N 14/200-2/400"), True)
        Dim manager As Object = Services.GetService(Of IPartsListManager)()
        Dim partsList = GetType(ProFi.PartsList.Factories.PartsListManagerFactory).Assembly
        Dim tree As Object = Activator.CreateInstance(partsList.GetType("ProFi.PartsList.ViewModel.TreeViewViewModel"), New Object() {Nothing})
        Assert.AreEqual(3, manager.Positions.Count)
        ' The third child under the root is P3. Unchecking it must drop it from the manager's
        ' positions.
        tree.Items(0).Items(2).IsChecked = False ' P3 left out
        CollectionAssert.AreEqual({"P1", "P2"}, DirectCast(manager.Positions, List(Of IPosition)).Select(Function(n) n.Name).ToArray())
        ' As the summary page builds it when it is shown (its Loaded handler needs WPF).
        Call New PrivateObject(manager).SetProperty("PartsListy", Activator.CreateInstance(partsList.GetType("ProFi.PartsList.PartsList.PartsList"), New Object() {manager.Positions}))

        Dim rows = DirectCast(manager.PartsListy, IPartsLists).PartsListSinglePositionsList
        ' P2's rows each count once, and its steel shear head appears as its own row.
        Assert.AreEqual("P1 HDB-N 10/130-2/250 3 6|P2 HDB-N 10/130-2/250 1 1|P2 HDB-N 12/160-3/300 1 1|P2 SSH 1 with anticorrosive coating 1 1",
                        String.Join("|", rows.Select(Function(r) String.Join(" ", r.Position, r.Description, r.CombinationsPerPosition, r.CombinationsPerPositionTotal))))
        Dim sums = DirectCast(manager.PartsListy, IPartsLists).PartsListSumOfPositionsList
        ' The first marking sums to 6 from P1 plus 1 from P2, which is 7.
        Assert.AreEqual("HDB-N 10/130-2/250 7|HDB-N 12/160-3/300 1|SSH 1 with anticorrosive coating 1", String.Join("|", sums.Select(Function(r) r.Description & " " & r.CombinationsSumTotal)))

        Services.GetService(Of IExportService)().GetExporter(DirectCast(manager, IPartsListManager)).ExportTo(FileName & ".xlsx")
        Using reader = ExcelReaderFactory.CreateReader(File.OpenRead(FileName & ".xlsx"))
            Dim cells As New List(Of String)
            ' Reads every row of every sheet, joining the cells with ";". NextResult moves to the
            ' next sheet, so the single rows and the sums follow one another in cells.
            Do
                While reader.Read()
                    cells.Add(String.Join(";", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i))))
                End While
            Loop While reader.NextResult()
            CollectionAssert.AreEqual({"No.;Position;Count;Comb./Location.;Marking;No. of comb./Total", "1;P1;2;3;HDB-N 10/130-2/250;6", "2;P2;1;1;HDB-N 10/130-2/250;1",
                                       "3;P2;1;1;HDB-N 12/160-3/300;1", "4;P2;1;1;SSH 1 with anticorrosive coating;1", "No.;Marking;No. of comb./Total",
                                       "1;HDB-N 10/130-2/250;7", "2;HDB-N 12/160-3/300;1", "3;SSH 1 with anticorrosive coating;1"}, cells)
        End Using
        ' The summary page: checking the separator box again announces the restored "." to the field bound to Separator.
        Dim summary As Object = Activator.CreateInstance(partsList.GetType("ProFi.PartsList.ViewModel.SummaryPageViewModel"))
        summary.Separator_IsChecked = True
        ' The box is checked and then unchecked before the handler is attached, so only the final
        ' check is recorded.
        summary.Separator_IsChecked = False
        Dim raised As New List(Of String)
        AddHandler DirectCast(summary, ComponentModel.INotifyPropertyChanged).PropertyChanged, Sub(s, e) raised.Add(e.PropertyName)
        summary.Separator_IsChecked = True
        CollectionAssert.Contains(raised, "Separator")
    End Sub
End Class
