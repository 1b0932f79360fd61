Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS
Imports ProFi.Project
Imports SellaVia.Measurement

''' <summary>
''' The validation service as ProFi.exe.config registers it: the position set as the view controller's
''' model is checked by the kernel of its design code. Message IDs are those of EValidationMessageID.
''' </summary>
<TestClass> Public Class ValidationTests
    Private Shared ReadOnly Services As ApplicationServices = ApplicationServices.GetInstance()

    Private Shared Function NewPosition(designCode As String, Optional unitCase As Integer = 1) As HDBPosition
        Dim p As New HDBPosition
        p.Common.DesignCode = designCode
        p.Common.UnitCase = unitCase
        Return p
    End Function

    Private Shared Function Validate(p As HDBPosition) As IValidationService
        Services.GetService(Of IViewController)().Model = p
        Return Services.GetService(Of IValidationService)()
    End Function

    Private Shared Function Ids(v As IValidationService) As String
        Return String.Join(",", v.Messages.Select(Function(m) m.ID))
    End Function

    <TestMethod> Public Sub MessagesFollowTheEditsOfThePosition()
        Dim p = NewPosition("ETAD")
        Dim v = Validate(p)
        Assert.AreEqual("", Ids(v)) ' a valid ETA position
        Assert.IsTrue(v.IsSuccess)
        Dim dm = p.Geometry.Slab.dm.Value(Linear.mm)
        p.Geometry.Slab.dm.Value(Linear.mm) = p.Geometry.Slab.h.Value(Linear.mm) ' dm above h - co
        Assert.AreEqual("42,44", Ids(v)) ' ERR_DmHC, ERR_DmHC_CO
        Assert.IsFalse(v.IsSuccess)
        p.Geometry.Slab.dm.Value(Linear.mm) = dm
        Assert.AreEqual("", Ids(v))
    End Sub

    <TestMethod> Public Sub RefreshChecksThePositionAgain()
        Dim p = NewPosition("ETAD")
        p.Pririra.DistanceToFaceOfColumn.Value(Linear.mm) = p.Geometry.Slab.dm.Value(Linear.mm) ' above 0.35 * dx
        Dim v = Validate(p)
        Dim units = Services.GetService(Of IMeasurementService)()
        Dim unit = units.MainLinearUnit
        units.MainLinearUnit = If(unit Is Linear.mm, Linear.cm, Linear.mm) ' the position does not change
        Try
            v.refresh()
            StringAssert.EndsWith(v.Messages.Single(Function(m) m.ID = 114).Text, " " & units.MainLinearUnit.Symbol & ")") ' ERR_FDBII_Dm_DistanceToFaceOfColumn
        Finally
            units.MainLinearUnit = unit
        End Try
    End Sub

    <TestMethod> Public Sub EachFaultOfAnEtaPositionGivesItsOwnMessage()
        Dim opening = NewPosition("ETAD") ' an opening inside the column: a warning
        opening.Geometry.OpeningsList.Add(New Opening(Linear.Create(50, Linear.mm), Linear.Create(0, Linear.mm), Linear.Create(100, Linear.mm), Linear.Create(100, Linear.mm)))
        Dim v = Validate(opening)
        Assert.AreEqual("48", Ids(v)) ' ERR_OpeningInsideColumn
        Assert.IsTrue(v.IsSuccess AndAlso v.HasWarnings)

        Dim loads = NewPosition("ETAD")
        loads.Loads.DynamicLoad.VEdMin(Pointload.kN) = loads.Loads.DynamicLoad.VEdMax(Pointload.kN) + 100
        Assert.AreEqual("108", Ids(Validate(loads))) ' ERR_VEdMin_Greater_VEdMax

        Dim pointColumn = NewPosition("ETAD") ' an inner column with side a = 0 cm
        pointColumn.Geometry.Column.a.Value(Linear.cm) = 0
        v = Validate(pointColumn)
        Assert.AreEqual("29", Ids(v)) ' ERR_BgreaterA
        Assert.IsFalse(v.IsSuccess)

        Dim wide = NewPosition("PL", 4) ' the larger column side above 2.8 * dm
        wide.Geometry.Column.a.Value(Linear.mm) = 3 * wide.Geometry.Slab.dm.Value(Linear.mm)
        Assert.IsTrue(Validate(wide).Messages.Any(Function(m) m.ID = 34)) ' ERR_DgreaterSOI_A
    End Sub

    <TestMethod> Public Sub SiaAnchorDiameterAndColumnPenetrationAreCheckedWithTheirTexts()
        Dim p = NewPosition("SIA 262:2013") ' anchors "auto": the note text holds braces of its formula
        Dim v = Validate(p)
        Dim note = v.Messages.Single(Function(m) m.ID = 100) ' WAR_SIA262_2013_DVAnchorDiameter
        Assert.AreEqual(EValidationType.INFORMATION, note.Type)
        StringAssert.Contains(note.Text, "c_{bu})/7")
        p.Arrangement.AnchorChoice = "30" ' a chosen diameter above the maximum: the error, its text with braces too
        Assert.AreEqual(EValidationType.ERROR, v.Messages.Single(Function(m) m.ID = 100).Type)

        Dim column = NewPosition("SIA 262")
        column.Arrangement.Art = EnumDictionary.HDBArt.SingleHead
        column.Geometry.Column.PenetrationDepth.Value(Linear.mm) = column.Geometry.Slab.Cu.Value(Linear.mm) + 10
        Dim deep = Validate(column).Messages.Single(Function(m) m.ID = 51) ' ERR_SIA262_hacRISS
        StringAssert.Contains(deep.Text, "(" & column.Geometry.Column.PenetrationDepth.Value(Linear.mm) & " mm)")
    End Sub

    <TestMethod> Public Sub StudRailsAreCheckedAgainstRulesAndStoredRanges()
        Dim spacing = NewPosition("SIA 262", EUnitCase.SI) ' the stud-rail case: the SIA 262 HDBS kernel
        Assert.IsTrue(spacing.IsHDBS)
        Dim v = Validate(spacing)
        Assert.AreEqual("76", Ids(v)) ' HINT_AnchorDiameter only
        spacing.AnchorConfigS.InputOptions = EAnchorInputOption.InputA
        spacing.AnchorConfigS.Sa.Value(Linear.mm) = 2000 ' wider than d / tan(α)
        v = Validate(spacing)
        Assert.AreEqual("64,76", Ids(v)) ' ERR_AnchorDistance_A1
        Assert.IsFalse(v.IsSuccess)
        Dim thin = NewPosition("ETAD", EUnitCase.SI) ' the EC2 stud-rail kernel: a slab too thin for any listed diameter
        thin.AnchorConfigS.Da.Value(Linear.mm) = 10
        thin.GeometryS.Slab.H.Value(Linear.mm) = 50
        Assert.IsTrue(Validate(thin).Messages.Any(Function(m) m.ID = 75)) ' ERR_AnchorDiameter

        Dim load = NewPosition("SIA 262", EUnitCase.SI)
        load.LoadsS.Right.PointA.Value(Linear.mm) = 200000 ' DataBase.xml: PointA 0 to 100000 mm
        v = Validate(load)
        Dim range = v.Messages.Single(Function(m) m.ID = 63) ' ERR_Range_Loads_A
        Assert.AreEqual("HDBS.Loads.PointA", range.PropertyName)
        StringAssert.EndsWith(range.Text, "10000 cm")
        Assert.AreEqual(EValidationType.ERROR, range.Type) ' no Plus service turns errors into warnings
        load.LoadsS.Right.DistributedGdQd.Value(Distributedload.kN_m2) = 2000 ' gd+qd: 0 to 1000 kN/m²
        StringAssert.Matches(v.Messages.Single(Function(m) m.ID = 69).Text, New Text.RegularExpressions.Regex("1000 kN/m².* 0 kN/m²")) ' ERR_DistributedLoad: max, min, unit
    End Sub
End Class
