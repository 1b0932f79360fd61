/*
 * Round-trips transfer files between ProFi, FiMo and BrariTor. Each exchange is saved to a
 * temporary file and loaded back before a handler reads it. The first test fills a position and
 * the shared project, then checks what FiMo and BrariTor receive, including FiMo's scaling by 100.
 * The second test feeds FiMo and BrariTor data into one position and project in turn and checks
 * the converted, trimmed and mapped fields.
 */
using System.IO;
using FiMo.External;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.BrariTor;
using Pririra.Contracts;
using Pririra.Exchange;
using Pririra.FiMo;
using Pririra.ProFi;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;

namespace ProFi.Exchange.Tests
{
    /// <summary>
    /// Transfer files between ProFi, BrariTor and FiMo: written by the generators through DataExchange, read
    /// back from the file by the handlers (the part of DoExchange after the command line is read).
    /// </summary>
    [TestClass]
    public class TransferFileTests
    {
        /// <summary>FiMo's model, whose lengths are 100 times the exchange values; FiMo itself is not in the suite.</summary>
        private class FiMoModel : IDataModel
        {
            public double AssemblingGirderDistance { get; set; }
            public Pririra.LatticeGirder AssemblingLatticeGirder { get; set; }
            public Pririra.Project Project { get; set; }
            public double SlabThickness { get; set; }
        }

        /// <summary>
        /// Every check goes through the written file format rather than the object in memory, and
        /// the temporary file is deleted before returning.
        /// </summary>
        private static DataExchange ThroughFile(DataExchange exchange)
        {
            var file = Path.GetTempFileName();
            exchange.Save(file);
            var read = DataExchange.Load(file);
            File.Delete(file);
            return read;
        }

        /// <summary>
        /// A fresh position is installed as the model and returned together with the project of the
        /// shared data root, which is the same object in both tests.
        /// </summary>
        private static (HDBPosition, ProjectData) Current()
        {
            var services = ApplicationServices.Instance;
            var position = new HDBPosition();
            services.GetService<IViewController>().Model = position;
            return (position, (ProjectData)services.GetService<IDataElementService>().Root.Project);
        }

        [TestMethod]
        public void ProFiWritesTheSlabGirdersAndProjectForFiMoAndBrariTor()
        {
            var (position, project) = Current();
            // Values are SI metres: h 0.24 should reach FiMo as 24, and the girder distance 0.625
            // as 62.5.
            position.Geometry.Slab.h.ValueSI = 0.24;
            position.Geometry.Slab.dm.ValueSI = 0.2;
            position.Geometry.Slab.Co.ValueSI = 0.03;
            position.Pririra.SurfaceRoughness = ESurfaceRoughness.indented;
            position.Pririra.BondProof.AssemblingGirderDistance.ValueSI = 0.625;
            position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.EQ;
            position.Pririra.BondProof.AssemblingLatticeGirderProperties.Height.ValueSI = 0.16;
            position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.ValueSI = 0.007;
            // The three BP parts are joined with spaces into FiMo's project name, giving "Halle
            // Bauteil 3".
            project.set_BP(0, "Halle");
            project.set_BP(1, "Bauteil");
            project.set_BP(2, "3");
            project.Company = "Bau GmbH";
            var generator = new ProFi.Windows.ViewModels.ExchangeGenerator(ApplicationServices.Instance);

            var toFiMo = ThroughFile(DataExchange.Create(EApplication.ProFi, EApplication.FiMo, generator));
            var fiMo = new FiMoModel();
            // DoExchange is not public, so PrivateType calls it with the model and the typed data.
            new PrivateType(typeof(FiMo.External.ExchangeHandler)).InvokeStatic("DoExchange", fiMo, (ProFiToFiMo)toFiMo.Data);
            Assert.AreEqual(24, fiMo.SlabThickness, 1e-9);
            Assert.AreEqual(62.5, fiMo.AssemblingGirderDistance, 1e-9);
            Assert.AreEqual("EQ", fiMo.AssemblingLatticeGirder.Type);
            Assert.AreEqual("Halle Bauteil 3", fiMo.Project.Name);
            Assert.AreEqual("Bau GmbH", fiMo.Project.Company);

            // BrariTor takes SI values unscaled: dm 0.2, Co 0.03, girder height 0.16, and the
            // additional girder's diagonal 0.007 as Dia.
            var toBrariTor = (ProFiToBrariTor)ThroughFile(DataExchange.Create(EApplication.ProFi, EApplication.BrariTor, generator)).Data;
            Assert.AreEqual(0.2, toBrariTor.StaticHeight, 1e-9);
            Assert.AreEqual(0.03, toBrariTor.ConcreteCoverTop, 1e-9);
            // The roughness travels as the enum member's name.
            Assert.AreEqual("indented", toBrariTor.SurfaceRoughness);
            Assert.AreEqual(0.16, toBrariTor.AssemblingLatticeGirder.Height, 1e-9);
            Assert.AreEqual(0.007, toBrariTor.AdditionalLatticeGirder.Dia, 1e-9);
        }

        [TestMethod]
        public void FiMoAndBrariTorFilesFillThePositionAndProject()
        {
            var (position, project) = Current();
            // ProFi's handler DoExchange is static and not public, with overloads for FiMo and
            // BrariTor data.
            var handler = new PrivateType(typeof(ProFi.Windows.ViewModels.ExchangeHandler));
            var girder = new Pririra.LatticeGirder { Type = "D", Height = 0.12, Dia = 0.006, OG = 0.008, UG = 0.005 };
            // These are in FiMo's scale, so thickness 22 and distance 50 must return as 0.22 and
            // 0.5 m. The padded company and street check that spaces are trimmed.
            var fiMo = new FiMoModel { SlabThickness = 22, AssemblingGirderDistance = 50, AssemblingLatticeGirder = girder,
                Project = new Pririra.Project { Name = "Neubau", Company = " Plan AG ", Address = new Pririra.Address { StreetAndNumber = "Weg 1 " } } };

            var fromFiMo = ThroughFile(DataExchange.Create(EApplication.FiMo, EApplication.ProFi, new FiMo.External.ExchangeGenerator(fiMo)));
            handler.InvokeStatic("DoExchange", position, project, (FiMoToProFi)fromFiMo.Data);
            Assert.AreEqual(0.22, position.Geometry.Slab.h.ValueSI, 1e-9);
            Assert.AreEqual(0.5, position.Pririra.BondProof.AssemblingGirderDistance.ValueSI, 1e-9);
            // The girder type string "D" maps to the enum member of the same name, and OG 0.008
            // becomes the top chord.
            Assert.AreEqual(ELatticeGirderType.D, position.Pririra.BondProof.AssemblingLatticeGirderProperties.Type);
            Assert.AreEqual(0.008, position.Pririra.BondProof.AssemblingLatticeGirderProperties.TopChord.ValueSI, 1e-9);
            // FiMo's project name lands in BP 0.
            Assert.AreEqual("Neubau", project.get_BP(0));
            Assert.AreEqual("Plan AG", project.Company);
            Assert.AreEqual("Weg 1", project.Street);

            // This file is built directly with no generator, and one girder serves as both lattice
            // girders.
            var fromBrariTor = ThroughFile(new DataExchange { Source = EApplication.BrariTor, Destination = EApplication.ProFi, Data = new BrariTorToProFi {
                SlabThickness = 0.25, StaticHeight = 0.21, Concrete = "C35/45", ConcreteCoverTop = 0.025, SurfaceRoughness = "smooth",
                AssemblingGirderDistance = 0.6, AssemblingLatticeGirder = girder, AdditionalLatticeGirder = girder, Project = fiMo.Project } });
            handler.InvokeStatic("DoExchange", position, project, (BrariTorToProFi)fromBrariTor.Data);
            // The same position receives the BrariTor data after the FiMo data, so these values
            // overwrite it. The girder's Dia 0.006 reaches the additional girder's diagonal.
            Assert.AreEqual(0.21, position.Geometry.Slab.dm.ValueSI, 1e-9);
            Assert.AreEqual("C35/45", position.Geometry.Slab.Concrete);
            Assert.AreEqual(0.025, position.Geometry.Slab.Cu.ValueSI, 1e-9);
            Assert.AreEqual(ProFi.Contracts.EnumDictionary.SlabTyp.Composite, position.Geometry.Slab.SlabType);
            Assert.AreEqual(ESurfaceRoughness.smooth, position.Pririra.SurfaceRoughness);
            Assert.AreEqual(0.006, position.Pririra.BondProof.AdditionalLatticeGirderProperties.Diagonal.ValueSI, 1e-9);
        }
    }
}
