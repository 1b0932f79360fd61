/*
 * Tests validation, the test writer and data exchange on the shared static services. Input makes a
 * position with one 4 m load area the view controller's model, without calculating it. The
 * exchange test writes FiMo and ProFi files from a generator and reads them into one position and
 * project through the private DoExchange of ExchangeHandler.
 */
using System;
using System.IO;
using System.Linq;
using BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Exchange;
using Pririra.FiMo;
using Pririra.ProFi;
using SellaVia.Measurement;
using SellaVia.TestWriter.Contracts;

namespace BrariTorServicesTests
{
    [TestClass]
    public class ServicesTests
    {
        private static IServiceProvider Services => ServiceManager.Services;

        private static IPosition Input()
        {
            var position = new Position();
            position.Slab.Concrete = "C30/37";
            position.Slab.ConcreteCover[Linear.mm] = 20;
            position.Slab.Height[Linear.mm] = 200;
            position.Slab.StaticHeight[Linear.mm] = 170;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.EQ;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm] = 160;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm] = 5;
            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = 625;
            var area = position.LoadAreas.AddNew();
            area.Length[Linear.m] = 4;
            area.ShearForceLeft[Lineload.kN_m] = 150;
            area.ShearForceRight[Lineload.kN_m] = 120;
            area.BendingReinforcementLeft[Surface.mm2] = area.BendingReinforcementRight[Surface.mm2] = 300;
            var viewController = Services.GetService<IViewController>();
            viewController.Enabled = true;
            viewController.Model = position;
            return position;
        }

        [TestMethod]
        public void StaticHeightAboveSlabHeightGivesTheMessage()
        {
            var position = Input();
            var validator = Services.GetService<IValidationService>().GetValidator<IPosition>();
            // The input passes first. Then 250 mm exceeds the 200 mm slab less 20 mm cover, which
            // is 180 mm, and Single demands that this be the only error.
            Assert.IsTrue(validator.Validate(position).IsValid);
            position.Slab.StaticHeight[Linear.mm] = 250;
            Assert.AreEqual("Die statische Höhe ist größer als Deckenstärke abzüglich Betondeckung!", validator.Validate(position).Errors.Single().ErrorMessage);
        }

        [TestMethod]
        public void GeneratedTestHoldsTheCalculatedValues()
        {
            Input();
            // The generated test must hold an assert on the first left row's VRd with the value
            // just calculated. The value is formatted invariantly, so the decimal separator is a
            // point in any culture.
            var calculation = Services.GetService<ICalculationService>();
            calculation.Start();
            var vrd = calculation.Results.Left.Rows[0].Static.VRd[Lineload.kN_m];
            StringAssert.Contains(Services.GetService<ITestWriterService>().GetTest(),
                FormattableString.Invariant($"Assert.AreEqual({vrd}, calculation.Results.Left.Rows[0].Static.VRd[Lineload.kN_m], 0.0001);"));
        }

        /// <summary>
        /// Supplies the data of both source programs. Both use the same FDBII girder of 0.16 height
        /// and 0.007 diameter, and a project whose name has surrounding spaces, which the import
        /// must trim to "Neubau".
        /// </summary>
        private class Generator : DataGenerator
        {
            private static Pririra.LatticeGirder Girder => new Pririra.LatticeGirder { Type = "FDBII", Height = 0.16, Dia = 0.007 };
            private static Pririra.Project Project => new Pririra.Project { Name = " Neubau ", Company = "Bau GmbH" };

            public override FiMoToBrariTor CreateFiMoToBrariTor() =>
                new FiMoToBrariTor { SlabThickness = 0.22, AssemblingGirderDistance = 0.5, AssemblingLatticeGirder = Girder, Project = Project };

            public override ProFiToBrariTor CreateProFiToBrariTor() =>
                new ProFiToBrariTor { SlabThickness = 0.24, StaticHeight = 0.2, Concrete = "C35/45", ConcreteCoverTop = 0.025, SurfaceRoughness = "smooth",
                    AssemblingGirderDistance = 0.6, AssemblingLatticeGirder = Girder, AdditionalLatticeGirder = Girder, Project = Project };
        }

        /// <summary>
        /// Saves an exchange file from the given source to BrariTor in a temporary file and loads
        /// it back. Its data then goes into the private static DoExchange, and the file is deleted
        /// afterwards.
        /// </summary>
        private static void Read(EApplication source, IPosition position, IProject project)
        {
            var file = Path.GetTempFileName();
            DataExchange.Create(source, EApplication.BrariTor, new Generator()).Save(file);
            new PrivateType(typeof(ExchangeHandler)).InvokeStatic("DoExchange", position, project, DataExchange.Load(file).Data);
            File.Delete(file);
        }

        [TestMethod]
        public void ExchangeReadsFiMoAndProFiFiles()
        {
            var position = new Position();
            var project = new BrariTor.Project.Project();
            // Both reads go into the same position and project, ProFi after FiMo. Each value
            // checked was set by the file just read and keeps the plain number written into it:
            // 0.5, 0.2 and 0.007.
            Read(EApplication.FiMo, position, project);
            Assert.AreEqual(0.5, position.LatticeGirder.AssemblingGirderDistance.Value);
            Assert.AreEqual("Neubau", project.BuildingProject);
            Read(EApplication.ProFi, position, project);
            Assert.AreEqual(0.2, position.Slab.StaticHeight.Value);
            Assert.AreEqual(ESurfaceRoughness.smooth, position.Slab.JointRoughness);
            Assert.AreEqual(0.007, position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal.Value);
        }
    }
}
