Imports System.IO
Imports System.Xml
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports SellaVia.Data
Imports SellaVia.Measurement

''' <summary>
''' Tests ProFi's project layer through the shared application services: the view controller, its
''' root structure, the design code service, the settings of positions, and saving and loading
''' files. The shared fields are read once from the one service instance, so every test works on the
''' same controller and root. Tests that call Root.Clear or Root.Load replace what earlier tests
''' left there. All files share the FileName base in the temp folder with different extensions, so a
''' later test overwrites an earlier test's file.
''' OldHdbLoadSplitIsConvertedOnAMachineWithADecimalComma runs OldHdbFileOpensConverted first,
''' because it edits the .hdb file that test writes.
''' </summary>
<TestClass> Public Class ProjectTests
    Private Shared ReadOnly Services As ApplicationServices = ApplicationServices.GetInstance()
    Private Shared ReadOnly Controller As IViewController = Services.GetService(Of IViewController)()
    Private Shared ReadOnly Root As StructureData = Controller.Root
    ''' <summary>
    ''' The base path has no extension; each test adds ".config", ".ProFi" or ".hdb" itself.
    ''' </summary>
    Private Shared ReadOnly FileName As String = Path.Combine(Path.GetTempPath(), "ProjectTests")

    <TestMethod> Public Sub RegistryLoadsConfiguredAndOwnServices()
        Dim codes = Services.GetService(Of IDesignCodeService)()
        Assert.IsInstanceOfType(Controller, GetType(ViewController))
        Assert.IsNotNull(Services.GetService(Of IMapService)())
        ' The model the controller holds at start has to carry the code service's current code ID.
        Assert.AreEqual(codes.Code.ID, DirectCast(Controller.Model, HDBPosition).Common.DesignCode)
        Assert.AreSame(DirectCast(codes.Code, DesignCode).MainLinearUnit, Services.GetService(Of AppMeasureUnit)().MainLinearUnit)
    End Sub

    <TestMethod> Public Sub ServicesAfterOneThatCannotBeLoadedStillLoad()
        Dim config = FileName & ".config"
        ' The first service names an assembly that cannot be loaded, and the second is the real
        ' map service. Both lines must still yield services for the test to pass.
        File.WriteAllText(config, "<configuration><configSections><section name=""Services"" type=""ProFi.Project.ServicesConfigHandler, ProFi.Project"" /></configSections><Services>" &
            "<service type=""ProFi.Contracts.IMapService"" assembly=""ProFi.Missing"" implementationType=""ProFi.Missing.MapServiceFactory"" id=""Missing"" />" &
            "<service type=""ProFi.Contracts.IMapService"" assembly=""ProFi.Project"" implementationType=""ProFi.Project.MapServiceFactory"" id=""Map"" /></Services></configuration>")
        ' A new AppDomain reads this config file as its own, so GetInstance builds a fresh
        ' registry from it and not from the test runner's config.
        Dim domain = AppDomain.CreateDomain("Services", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
        Try
            domain.DoCallBack(Sub()
                                  Dim loaded = ApplicationServices.GetInstance()
                                  ' The result crosses the domain boundary as a plain string
                                  ' through SetData. "True|True" means the map service came from
                                  ' the second entry and the view controller still loaded.
                                  AppDomain.CurrentDomain.SetData("Loaded", (loaded.GetService(Of IMapService)() IsNot Nothing) & "|" & (loaded.GetService(Of IViewController)() IsNot Nothing))
                              End Sub)
            Assert.AreEqual("True|True", domain.GetData("Loaded"))
        Finally
            ' Unloading in Finally keeps the extra domain and its config from outliving a failed
            ' assertion.
            AppDomain.Unload(domain)
        End Try
    End Sub

    <TestMethod> Public Sub ChangesOfUnitCaseAndDesignCodeRefillThePosition()
        Dim p As New HDBPosition
        Controller.Model = p
        Dim etaOption = p.Loads.StaticLoad.CalcOptions.CalcOptions.OfType(Of ETACalcOption).Single()
        etaOption.InnerOptions = EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease
        ' Changing the unit case builds new calculation options, so the ETA option is a new object
        ' that must still carry the inner-perimeter choice.
        p.Common.UnitCase = 2
        Dim refilled = p.Loads.StaticLoad.CalcOptions.CalcOptions.OfType(Of ETACalcOption).Single()
        Assert.AreNotSame(etaOption, refilled)
        Assert.AreEqual(EC2CalcOption.InnerPerimeterOptions.PlasticLoadIncrease, refilled.InnerOptions)
        p.Common.DesignCode = "SIA 262:2013"
        Assert.IsInstanceOfType(p.Options.Current, GetType(SIA262_2013Option))
    End Sub

    <TestMethod> Public Sub ChosenArrangementStaysWhenTheDesignCodeChanges()
        Dim p As New HDBPosition
        p.Arrangement.Combinations.ElementsArrangement = "A 12"
        p.Common.DesignCode = "SIA 262:2013"
        Assert.AreEqual("A 12", p.Arrangement.Combinations.ElementsArrangement)
    End Sub

    <TestMethod> Public Sub LatticeGirderKeepsTheEnteredHeightWithItsTableAngle()
        Dim g As New LatticeGrider
        ' Without a set height, the girder's angle is 46°. After 240 mm is set, the height reads
        ' back unchanged and the angle becomes 71°.
        Assert.AreEqual(46, g.Alfa(Degree.DEG), 0.001, "the angle of the default 90 mm")
        g.Height(Linear.mm) = 240
        Assert.AreEqual(240, g.Height(Linear.mm), 0.001)
        Assert.AreEqual(71, g.Alfa(Degree.DEG), 0.001)
    End Sub

    <TestMethod> Public Sub SavedPositionOpensWithTheSameValues()
        ' Clearing first makes Single() below find only P1 after the reload.
        Root.Clear()
        Dim p As New HDBPosition With {.Text = "P1"}
        ' The openings sit at (300, −300) and (900, −900) mm, so the second one's ys of −900
        ' checks both the order and the sign after the round trip.
        For Each x In {300, 900}
            p.Geometry.OpeningsList.Add(New Opening(Linear.Create(200, Linear.mm), Linear.Create(100, Linear.mm), Linear.Create(x, Linear.mm), Linear.Create(-x, Linear.mm)))
        Next
        p.Loads.StaticLoad.VEd.Value(Pointload.kN) = 850
        p.Loads.StaticLoad.Mx(PointMoment.kNm) = 40
        Controller.Add(p, True)
        Root.Save(FileName & ".ProFi")
        Root.Load(FileName & ".ProFi")
        Dim q = DirectCast(Root.RootComponent.List.Single(), HDBPosition)
        Assert.AreEqual(2, q.Geometry.OpeningsList.Count)
        Assert.AreEqual(-900, q.Geometry.OpeningsList(1).ys(Linear.mm), 0.001)
        Assert.AreEqual(850, q.Loads.StaticLoad.VEd.Value(Pointload.kN), 0.001)
        Assert.AreEqual(40, q.Loads.StaticLoad.Mx(PointMoment.kNm), 0.001)
    End Sub

    <TestMethod> Public Sub OldHdbFileOpensConverted()
        ' A legacy .hdb file. The asserts below expect the slab thickness d0=25 to become 250 mm,
        ' the column d=40 to become a=400 mm, Q=500 to become 500000 N, Case "Fall2" to become
        ' unit case 2, and BP1 to BP3 to fill Project.BP(0) to BP(2).
        File.WriteAllText(FileName & ".hdb", "<DOCUMENT><HEADER><Version HDB=""8.1""/><Building_Project BP1=""Hall 4"" BP2=""Slab 2"" BP3=""Axis C""/><Address A1="""" A2=""""/><Project_Number PN=""""/></HEADER>" &
            "<HDB_CALCULATION><POSITION Label=""P7"" Basis=""6"" Case=""Fall2"" Note="""" Count=""1""/><SLAB><Edge e=""----""/><Thickness d0=""25""/><Effective_height hm=""21""/>" &
            "<Reinforcement_ratio mue=""1"" mue_y=""1"" mue_erf=""0"" as_x=""5"" as_y=""5""/><Reinforcement Value=""0""/><Cover co=""2"" cu=""2""/><Span_lengths lx=""6"" ly=""6""/><Concrete Bk=""C 30/37""/>" &
            "<K1K2 k=""0""/><Art Value=""0""/><syma s=""0""/><Steel AlfaS=""1.3""/><AngleF9 alfa=""0""/><Membrane_effect m=""False""/><Soil_pressure Sigma0=""0""/></SLAB>" &
            "<COLUMN><Dimension d=""40"" b=""30""/><Distance rd="""" rb=""""/><Load Q=""500""/><Load_dyn Qdyn=""""/><Load_increase LEF=""15""/><Load_pg gp=""0""/><Load_increase_BS l=""1""/></COLUMN>" &
            "<OPENINGS><OPENING_LIST/></OPENINGS><ARRANGEMENT><Arrangement_combination Combi_cell="""" Combination="""" Combi_spez=""0"" Num_of_Elements=""0"" Combi_Pos=""0""/>" &
            "<Designation Inside="""" Outside="""" Between="""" Num_Between=""0""/><Art_of_Elements Art=""0""/><Save_Arrangement a=""0""/><Anchor_diameter choice=""automat.""/></ARRANGEMENT></HDB_CALCULATION></DOCUMENT>")
        ' As LoadModelCommand opens a .hdb file (its cursor and message box need WPF).
        StructurePosition.PositionTag = "HDB_CALCULATION"
        ' The position tag is set before the load and put back in Finally, so later .ProFi loads
        ' look for "CALCULATION" again even if this load throws.
        Try
            Root.Load(FileName & ".hdb")
        Finally
            StructurePosition.PositionTag = "CALCULATION"
        End Try
        Dim q = DirectCast(Root.RootComponent.List.Single(), HDBPosition)
        Assert.AreEqual("P7", q.Text)
        Assert.AreEqual("DIN 1045-1", q.Common.DesignCode)
        Assert.AreEqual(2, q.Common.UnitCase)
        Assert.AreEqual(250, q.Geometry.Slab.h.Value(Linear.mm), 0.001)
        Assert.AreEqual(400, q.Geometry.Column.a.Value(Linear.mm), 0.001)
        Assert.AreEqual(500000, q.Loads.StaticLoad.VEd.Value(Pointload.N), 0.001)
        Assert.AreEqual("Hall 4|Slab 2|Axis C", String.Join("|", Root.Project.BP(0), Root.Project.BP(1), Root.Project.BP(2)))
    End Sub

    <TestMethod> Public Sub FileThatIsNoXmlIsRefused()
        ' This overwrites the .ProFi file of the save test, so the load meets plain text and has
        ' to raise an XmlException.
        File.WriteAllText(FileName & ".ProFi", "no XML")
        Assert.ThrowsException(Of XmlException)(Sub() Root.Load(FileName & ".ProFi"))
    End Sub

    <TestMethod> Public Sub LicenceAtTodayWithoutAnUpdateCheckThatReachedTheServerHasExpired()
        Dim licence = Services.GetService(Of ILicenseService)()
        Assert.IsNotNull(licence, "the licence service comes with ProFi.Project")
        ' The test expects a negative remaining time, which means the licence counts as expired.
        Assert.IsTrue(licence.RemainingTime < 0)
    End Sub

    <TestMethod> Public Sub OldHdbLoadSplitIsConvertedOnAMachineWithADecimalComma()
        OldHdbFileOpensConverted()
        ' The permanent load share becomes "1;60;40" with semicolons. Under de-DE the comma is the
        ' decimal separator, so the split must not depend on it.
        File.WriteAllText(FileName & ".hdb", File.ReadAllText(FileName & ".hdb").Replace("gp=""0""", "gp=""1;60;40"""))
        Dim culture = Globalization.CultureInfo.CurrentCulture
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo("de-DE")
        StructurePosition.PositionTag = "HDB_CALCULATION"
        Try
            Root.Load(FileName & ".hdb")
        Finally
            StructurePosition.PositionTag = "CALCULATION"
            ' The culture is restored in Finally so later tests format and parse numbers as
            ' before.
            Globalization.CultureInfo.CurrentCulture = culture
        End Try
        Dim q = DirectCast(Root.RootComponent.List.Single(), HDBPosition)
        ' With Q=500 kN, 60% gives Vg = 300 kN and 40% gives Vq = 200 kN.
        Assert.AreEqual(300, q.Loads.StaticLoad.Vg(Pointload.kN), 0.001)
        Assert.AreEqual(200, q.Loads.StaticLoad.Vq(Pointload.kN), 0.001)
    End Sub

    <TestMethod> Public Sub CopiedPositionLeavesListenersBehindAndReportsItsYieldStrength()
        Dim p As New HDBPosition
        Dim seen As New List(Of String)
        ' This handler is attached to the original's yield strength, before the clone.
        AddHandler p.Pririra.YieldStrengthFyk.PropertyChanged, Sub(s, e) seen.Add(e.PropertyName)
        Dim copy = DirectCast(p.Clone(), HDBPosition)
        AddHandler copy.Pririra.PropertyChanged, Sub(s, e) seen.Add(e.PropertyName)
        copy.Pririra.YieldStrengthFyk.Value(Distributedload.N_mm2) = 550
        ' Exactly these two names are expected, in this order, after one change on the copy.
        Assert.AreEqual("Pririra.Value|Pririra.YieldStrengthFyk", String.Join("|", seen))
    End Sub

    <TestMethod> Public Sub StudRailsReadBackReplaceTheRailsHeld()
        Dim saved As New CAD With {.StudRailList = New ProFi.Arrangement.StudrailList(Services)}
        saved.StudRailList.Add(New ProFi.Arrangement.Studrail(New SellaVia.Math.Vector2D(150, 0), New SellaVia.Math.Vector2D(1, 0)))
        Dim doc As New XmlDocument
        doc.LoadXml("<Position>" & saved.GetXMLValues() & "</Position>")
        Dim loaded As New CAD With {.StudRailList = New ProFi.Arrangement.StudrailList(Services)}
        ' The two empty rails make the test show that reading replaces the rails held instead of
        ' appending to them.
        loaded.StudRailList.Add(New ProFi.Arrangement.Studrail())
        loaded.StudRailList.Add(New ProFi.Arrangement.Studrail())
        loaded.SetXMLValues(doc.DocumentElement)
        Assert.AreEqual(1, loaded.StudRailList.Count)
        Assert.AreEqual(150, loaded.StudRailList(0).InsertPoint.X, 0.001)
    End Sub

    <TestMethod> Public Sub OpeningsSortByTheirAngleAroundTheColumn()
        Dim list As New OpeningList
        ' The openings lie at angles of 270°, 90° and 0° around the column's centre.
        For Each xy In {({0, -500}), ({0, 500}), ({500, 0})}
            list.Add(New Opening(Linear.Create(100, Linear.mm), Linear.Create(100, Linear.mm), Linear.Create(xy(0), Linear.mm), Linear.Create(xy(1), Linear.mm)))
        Next
        list.Sort()
        ' After sorting, the order runs by increasing angle: (500, 0) at 0°, then (0, 500) at 90°,
        ' then (0, −500) at 270°. Each opening is written as xs|ys.
        Assert.AreEqual("500|0 0|500 0|-500", String.Join(" ", Enumerable.Range(0, 3).Select(Function(i) list(i).xs(Linear.mm) & "|" & list(i).ys(Linear.mm))))
    End Sub
End Class
