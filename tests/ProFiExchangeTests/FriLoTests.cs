/*
 * Tests of the FriLo service reading FriLo ASCII files into an HDBPosition. Import writes the
 * given lines to a temp file, gives the view controller a fresh HDBPosition, passes "/FriLo" and
 * the file path to Init, and calls Load. It returns the view controller's model afterwards. Two
 * tests check the fields filled from an inner and an edge column. The third checks which lines end
 * the import with an IOException, that the current culture survives a failed import, and that a
 * short line still reads.
 */
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Measurement;

namespace ProFi.Exchange.Tests
{
    /// <summary>
    /// FriLo ASCII files read by the FriLo service as ProFi registers it (ProFi.exe.config): Init with the
    /// arguments after the exe path, then Load into the view controller's model.
    /// </summary>
    [TestClass]
    public class FriLoTests
    {
        /// <summary>
        /// The file is deleted and the controller set to enabled in every case, so a Load that
        /// throws does not leave a temp file behind or the controller disabled for the next test.
        /// </summary>
        private static HDBPosition Import(params string[] lines)
        {
            var file = Path.GetTempFileName();
            File.WriteAllLines(file, lines);
            var services = ApplicationServices.Instance;
            var controller = services.GetService<IViewController>();
            controller.Model = new HDBPosition();
            var friLo = services.GetService<IFriLoService>();
            // Init gets the arguments as they would follow the exe path on the command line: the
            // switch, then the file.
            friLo.Init(new[] { "/FriLo", file });
            try
            {
                friLo.Load();
            }
            finally
            {
                File.Delete(file);
                controller.Enabled = true;
            }
            return (HDBPosition)controller.Model;
        }

        [TestMethod]
        public void InnerColumnWithOpeningsFillsThePosition()
        {
            // Besides the lines the asserts check, this file holds a comment line starting with
            // "@", a version line, and BEM_B6 and XYZ_B6 lines. The import has to get through all
            // of them and still fill the position.
            var position = Import(
                "@ inner column, two openings", "VER 3", "POS D1-01", "PRO Neubau Halle 3",
                "SYSTEM_B6 1, 40, 45, 24, 20, 0, 0, 0, 0", "MAT_B6 1441, 30, 5, 0",
                "LOAD_B6 400, 1.15, 0, 1.35, 0, 0, 0, 1200, -800", "BEM_B6 0 0 0 0 0 0 6 0 0",
                "AS1_B6 0, 24, 1.2, 0, 0", "HOLES_B6 60, 0, 20, 30", "HOLES_B6 -50, 40, 10, 10",
                "FILI_B6 1, 2, 1, 3, 1", "BETOND_B6 2.5, 3", "XYZ_B6 7 7 7");
            var slab = position.Geometry.Slab;
            var column = position.Geometry.Column;
            var load = position.Loads.StaticLoad;
            Assert.AreEqual("D1-01", position.Text);
            Assert.AreEqual("Neubau Halle 3", ((ProjectData)ApplicationServices.Instance.GetService<IDataElementService>().Root.Project).get_BP(0));
            Assert.AreEqual(EProduct.Pririra, position.Common.Product);
            // SYSTEM_B6 starts with 1 here and 2 in the edge-column test, matching UnitCase 1 and
            // 2.
            Assert.AreEqual(1, position.Common.UnitCase);
            Assert.AreEqual("ETAD", position.Common.DesignCode);
            Assert.AreEqual(40, column.a.get_Value(Linear.cm), 1e-9);
            Assert.AreEqual(45, column.b.get_Value(Linear.cm), 1e-9);
            Assert.AreEqual(24, slab.h.get_Value(Linear.cm), 1e-9);
            Assert.AreEqual(20, slab.dm.get_Value(Linear.cm), 1e-9);
            Assert.IsTrue(position.Pririra.ColumnEdgeTransformation.IsIdentity);
            Assert.AreEqual("C30/37", slab.Concrete);
            Assert.AreEqual(550, position.Pririra.YieldStrengthFyk.get_Value(Distributedload.N_mm2), 1e-9);
            Assert.AreEqual(600, position.Pririra.YieldStrengthFykFDBII.get_Value(Distributedload.N_mm2), 1e-9);
            Assert.AreEqual(EInputOptionsReinforcement.Ratio, slab.ReinforcementInputOptionIndex);
            Assert.AreEqual(1.2, ((rhoSimple)slab.RhoProvider).Rho, 1e-9);
            // The asserts expect 540 kN = 400 × 1.35 from LOAD_B6, with the 1.15 factor giving a
            // 15 percent load increase. The entered factor then selects InputLoadIncreaseFactor.
            Assert.AreEqual(540, load.VEd.get_Value(Pointload.kN), 1e-9);
            Assert.AreEqual(15, load.LoadIncreasePercent, 1e-9);
            Assert.AreEqual(EC2CalcOption.InnerPerimeterOptions.InputLoadIncreaseFactor, load.CalcOptions.GetCalcOption<ETACalcOption>().InnerOptions);
            // The last two LOAD_B6 values, 1200 and -800, are expected back as 12 and -8 kNm.
            Assert.AreEqual(12, load.get_Mx(PointMoment.kNm), 1e-9);
            Assert.AreEqual(-8, load.get_M_Y(PointMoment.kNm), 1e-9);
            Assert.AreEqual(2, position.Geometry.OpeningsList.Count);
            // The second HOLES_B6 line gives -50 and 40, which are kept unchanged because the
            // inner column has no mirror.
            var opening = position.Geometry.OpeningsList[1];
            Assert.AreEqual(-50, opening[Linear.cm], 1e-9);
            Assert.AreEqual(40, opening.get_ys(Linear.cm), 1e-9);
            Assert.AreEqual(ELatticeGirderDirection.Vertical, position.Pririra.DirectionOfFDB);
            Assert.AreEqual(EArrangementStrategy.Crosswise, position.Pririra.ArrangementStrategy);
            Assert.AreEqual(400, position.Pririra.MinLatticeGirderLength.get_Value(Linear.mm), 1e-9);
            Assert.AreEqual(800, position.Pririra.MaxLatticeGirderLength.get_Value(Linear.mm), 1e-9);
            Assert.AreEqual(2.5, slab.Co.get_Value(Linear.cm), 1e-9);
            Assert.AreEqual(3, slab.Cu.get_Value(Linear.cm), 1e-9);
        }

        [TestMethod]
        public void EdgeColumnMirrorsItsOpeningAndTakesBars()
        {
            var position = Import(
                "POS R2", "SYSTEM_B6 2, 30, 45, 22, 18, 0, 15, 0, 0", "MAT_B6 1200, 35, 6, 1",
                "LOAD_B6 250, 1.4, 0, 1.5, 0, 0, -1, 0, 0", "AS3_B6 3, 22, 0, 12, 10, 0, 0, 15, 20, 0, 0",
                "HOLES_B6 50, 60, 20, 10", "FILI_B6 0, 0, 2, 2, 0");
            var slab = position.Geometry.Slab;
            Assert.AreEqual(2, position.Common.UnitCase);
            Assert.AreEqual(15, position.Geometry.Column.e.get_Value(Linear.cm), 1e-9);
            // The mirror; the 2D drawing re-anchors the offset of the stored matrix (GeoPlan.SetTransformBoundsToBasePoint).
            CollectionAssert.AreEqual(new float[] { 1, 0, 0, -1 }, position.Pririra.ColumnEdgeTransformation.Elements.Take(4).ToArray());
            Assert.AreEqual("ETAA", position.Common.DesignCode);
            Assert.AreEqual("C35/45", slab.Concrete);
            Assert.AreEqual(600, position.Pririra.YieldStrengthFyk.get_Value(Distributedload.N_mm2), 1e-9);
            // The same reading as the inner column: 375 = 250 × 1.5, and 1.4 gives 40 percent.
            // Because the third value here is -1 rather than 0, the default load-increase option
            // is chosen instead of the entered one.
            Assert.AreEqual(375, position.Loads.StaticLoad.VEd.get_Value(Pointload.kN), 1e-9);
            Assert.AreEqual(40, position.Loads.StaticLoad.LoadIncreasePercent, 1e-9);
            Assert.AreEqual(EC2CalcOption.InnerPerimeterOptions.DefaultLoadIncreaseFactor, position.Loads.StaticLoad.CalcOptions.GetCalcOption<ETACalcOption>().InnerOptions);
            // An AS3_B6 line switches the reinforcement input from a ratio to bar diameters and
            // distances.
            Assert.AreEqual(EInputOptionsReinforcement.BarDistanceAndDiameter, slab.ReinforcementInputOptionIndex);
            var bars = (BarDistanceAndDiameter)slab.RhoProvider;
            Assert.AreEqual(12, bars[Linear.mm], 1e-9);
            Assert.AreEqual(10, bars.get_DiameterY(Linear.mm), 1e-9);
            Assert.AreEqual(20, bars.get_BarDistanceY(Linear.cm), 1e-9);
            Assert.AreEqual(1, position.Geometry.OpeningsList.Count);
            var opening = position.Geometry.OpeningsList[0];
            Assert.AreEqual(50, opening[Linear.cm], 1e-9);
            Assert.AreEqual(-60, opening.get_ys(Linear.cm), 1e-9);
            Assert.AreEqual(10, opening.get_dy(Linear.cm), 1e-9);
            Assert.AreEqual(ELatticeGirderDirection.Horizontal, position.Pririra.DirectionOfFDB);
            Assert.AreEqual(EArrangementStrategy.Standard, position.Pririra.ArrangementStrategy);
            Assert.AreEqual(600, position.Pririra.MaxLatticeGirderLength.get_Value(Linear.mm), 1e-9);
        }

        [TestMethod]
        public void LineItCannotReadEndsTheImport()
        {
            // A negative ratio is refused; a quoted text reads as 0, which a version line refuses.
            var culture = Thread.CurrentThread.CurrentCulture;
            // The culture is set to German to check that the failing import gives the caller's
            // culture back unchanged.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            // A negative ratio in AS1_B6 is refused, and the import ends with an IOException.
            Assert.ThrowsException<IOException>(() => Import("POS X", "AS1_B6 0, 24, -1, 0, 0"));
            Assert.AreEqual("de-DE", Thread.CurrentThread.CurrentCulture.Name); // the import gives its culture back
            Thread.CurrentThread.CurrentCulture = culture;
            Assert.ThrowsException<IOException>(() => Import("VER 'x' 3"));
            // A line that ends early reads its missing values as 0.
            Assert.AreEqual(540, Import("LOAD_B6 400, 1.15, 0, 1.35").Loads.StaticLoad.VEd.get_Value(Pointload.kN), 1e-9);
        }
    }
}
