/*
 * Tests of the Windows-side view models and services, running on the container that
 * ServiceManager.Services builds from BrariTor.exe.config. The assembly initializer runs before
 * every test. It records the position the position provider serves and the first position in the
 * document root, and the first test checks that these are the same object, so that edits made
 * through the provider reach the saved file. The other tests set a fresh Position as the view
 * controller's model through NewPosition. They then exercise the load-area commands, the exchange
 * file written for FiMo, and the product-key dialog.
 */
using System;
using System.IO;
using System.Linq;
using BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using BrariTor.Windows.ViewModels;
using BrariTor.Windows.ViewModels.License;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.BrariTor;
using Pririra.Exchange;
using SellaVia.Measurement;

namespace BrariTorWindowsTests
{
    [TestClass]
    public class WindowsTests
    {
        private static IServiceProvider Services => ServiceManager.Services;

        /// <summary>
        /// Filled once in Start and read only by NameTypedAfterStartIsSaved. Later tests replace
        /// the model but not these references.
        /// </summary>
        private static IPosition s_startPosition;
        private static IPosition s_documentPosition;

        /// <summary>
        /// The services start as the program starts them, from BrariTor.exe.config; what the
        /// position provider serves at that moment is kept for the start test.
        /// </summary>
        [AssemblyInitialize]
        public static void Start(TestContext context)
        {
            s_startPosition = Services.GetService<PositionProvider>().Model;
            var root = Services.GetService<IDataElementService>().Root;
            // Null when the document root holds no position, which the first assert of the start
            // test catches.
            s_documentPosition = root.RootComponent.List.OfType<IPosition>().FirstOrDefault();
        }

        [TestMethod]
        public void NameTypedAfterStartIsSaved()
        {
            Assert.IsNotNull(s_documentPosition);
            // Only the same object guarantees that a name typed into the provider's position is
            // the one the save command writes.
            Assert.AreSame(s_documentPosition, s_startPosition);

            s_startPosition.Name = "Decke über EG";
            // The Guid keeps the file name unique in the shared temp folder. The assert then
            // checks that the non-ASCII name appears in the file text.
            var file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".BrariTor");
            Services.GetService<IViewController>().SaveModelCommand.Execute(file);
            StringAssert.Contains(File.ReadAllText(file), "Decke über EG");
            File.Delete(file);
        }

        /// <summary>
        /// Makes a position named "2" the view controller's model, so services that read the
        /// current model, such as the exchange generator, work on it.
        /// </summary>
        private static IPosition NewPosition()
        {
            var position = new Position { Name = "2" };
            Services.GetService<IViewController>().Model = position;
            return position;
        }

        /// <summary>
        /// The load-area list's commands on the areas of the current position, which the binding
        /// storage hands them.
        /// </summary>
        [TestMethod]
        public void LoadAreaCommandsWorkOnThePositionsAreas()
        {
            var position = NewPosition();
            var list = new LoadAreaListViewModel();
            // All four commands share the position's own LoadAreas list, so every change shows up
            // directly on position.LoadAreas.
            list.AddArea.Source = list.RemoveArea.Source = list.InsertArea.Source = list.ClearArea.Source = position.LoadAreas;
            Assert.IsTrue(list.AddArea.CanExecute(null));
            list.AddArea.Execute(null);
            list.AddArea.Execute(null);
            var first = position.LoadAreas.First();
            // With no area given, RemoveArea cannot run. InsertArea and RemoveArea take the target
            // area as their command parameter.
            Assert.IsFalse(list.RemoveArea.CanExecute(null));
            list.InsertArea.Execute(first);
            // Two added areas plus one inserted at the first area give 3.
            Assert.AreEqual(3, position.LoadAreas.Count);
            list.RemoveArea.Execute(first);
            Assert.IsFalse(position.LoadAreas.Contains(first));
            list.ClearArea.Execute(null);
            Assert.AreEqual(0, position.LoadAreas.Count);
        }

        [TestMethod]
        public void ExchangeButtonWritesTheTransferFileOfItsProgram()
        {
            var position = NewPosition();
            position.Slab.Height[Linear.cm] = 24;
            // What the FiMo button (its image needs WPF) writes with its generator before it starts FiMo.
            var file = Path.GetTempFileName();
            // The generator reads the current model through the services. The file is written and
            // read back, so the test covers the saved form, not just the object in memory.
            DataExchange.Create(EApplication.BrariTor, EApplication.FiMo, new ExchangeGenerator(Services)).Save(file);
            var transfer = DataExchange.Load(file);
            File.Delete(file);
            Assert.AreEqual(EApplication.FiMo, transfer.Destination);
            // The 24 cm slab height set above comes back as 0.24, that is, in metres.
            Assert.AreEqual(0.24, ((BrariTorToFiMo)transfer.Data).SlabThickness, 1e-9);
        }

        [TestMethod]
        public void InventedProductKeyIsRefused()
        {
            // Setting Passwort is enough to update the validity flag, the OK button state and
            // License. No explicit check call is made.
            var viewModel = new ProductKeyViewModel { Passwort = "ABCD-1234-EFGH-5678" };
            Assert.IsFalse(viewModel.PasswortValid);
            Assert.IsFalse(viewModel.OK_IsEnabled);
            Assert.IsNull(viewModel.License);
        }
    }
}
