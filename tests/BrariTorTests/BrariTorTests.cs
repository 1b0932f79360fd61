/*
 * Unit tests for the BrariTor service container as the application configures it, using the one
 * container that ServiceManager.Services holds. The first test checks that the core services
 * resolve and that the plug-in service lists exactly one plug-in, the TestPlugIn declared here.
 * The second drives the BrariTor view controller's commands to build a position, save it, start a
 * new document, load the file back and copy the result, comparing XML snapshots at each step. The
 * third builds the licence service straight from its factory. Because every test reads the same
 * static container, the view controller's model carries over from one test to the next.
 */
using System;
using System.IO;
using System.Linq;
using BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Common;
using SellaVia.Measurement;

namespace BrariTorTests
{
    /// <summary>
    /// The plug-in service is expected to list this class and nothing else, matched by the name in
    /// its PlugInName attribute and by its type. Activate and DeActivate do nothing, so loading it
    /// has no side effects.
    /// </summary>
    [PlugInName("Test plug-in")]
    public class TestPlugIn : IPlugIn
    {
        public void Activate(IApplicationServices applicationServices) { }
        public void DeActivate() { }
    }

    [TestClass]
    public class BrariTorTests
    {
#pragma warning disable CS0618
        /// <summary>
        /// Each access returns the shared container. CS0618, the compiler warning for obsolete
        /// members, is turned off only around this property.
        /// </summary>
        private static IServiceProvider Services => ServiceManager.Services;
#pragma warning restore CS0618

        [TestMethod]
        public void ServiceContainerIsBuiltFromAppConfig()
        {
            Assert.IsNotNull(Services.GetService<IDataElementService>());
            Assert.IsNotNull(Services.GetService<IXmlCompareService>());
            Assert.IsNotNull(Services.GetService<ILicenseService>());
            Assert.IsNotNull(Services.GetService<IApplicationServices>());
            // This IViewController comes from SellaVia.Common. The command-bearing one used in the
            // next test is a different type from BrariTor.Services.
            Assert.IsNotNull(Services.GetService<SellaVia.Common.IViewController>());
            // The view controller's delay-load call adds the position provider and starts a new document.
            Assert.AreEqual("1", Services.GetService<PositionProvider>().Model.Name);
            var plugIn = Services.GetService<IPlugInService>().List.Single();
            Assert.AreEqual("Test plug-in", plugIn.Name);
            Assert.IsInstanceOfType(plugIn.PlugIn, typeof(TestPlugIn));
        }

        [TestMethod]
        public void PositionIsSavedOpenedAndCopied()
        {
            var viewController = Services.GetService<BrariTor.Services.IViewController>();
            viewController.NewModelCommand.Execute(null);
            var position = (Position)viewController.Model;
            position.Name = "Pos A";
            position.Slab.Height[Linear.cm] = 22;
            position.Slab.StaticHeight[Linear.cm] = 19;
            position.Slab.IsFatigue = true;
            position.LatticeGirder.AssemblingGirderDistance[Linear.cm] = 62.5;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.EQ;
            // Builds two load areas so the saved file holds indexed lists. For i = 1 and 2 this
            // sets shear force 10000 and 20000, length 1 m and 2 m, and one point load each with
            // distance 0.25 and 0.5, value 3000 and 6000, and fatigue bounds 500/900 and
            // 1000/1800.
            for (var i = 1; i <= 2; i++)
            {
                var loadArea = position.LoadAreas.AddNew();
                loadArea.ShearForceLeft.Value = 10000 * i;
                loadArea.Length[Linear.m] = i;
                loadArea.Pointload = true;
                var pointLoad = loadArea.PointLoads.AddNew();
                pointLoad.Distance.Value = 0.25 * i;
                pointLoad.Value.Value = 3000 * i;
                pointLoad.VEd_fat_min.Value = 500 * i;
                pointLoad.VEd_fat_max.Value = 900 * i;
            }
            // The XML snapshot taken before saving is the reference for the reopened position, the
            // copied position and the copy-constructed one.
            var expected = position.GetXMLValues();

            var fileName = Path.Combine(Path.GetTempPath(), "PositionIsSavedOpenedAndCopied.BrariTor");
            viewController.SaveModelCommand.Execute(fileName);
            // A new model goes in between save and load, so the asserts below can only pass if
            // loading really replaced the model rather than leaving the original in place.
            viewController.NewModelCommand.Execute(null);
            viewController.LoadModelCommand.Execute(fileName);
            File.Delete(fileName);

            var opened = (Position)viewController.Model;
            Assert.AreNotSame(position, opened);
            Assert.AreEqual("Pos A", opened.Name);
            Assert.AreEqual(expected, opened.GetXMLValues());
            // The second area's point load was given a raw VEd_fat_max of 900 × 2 = 1800, which
            // reads back as 1.8 in kN/m.
            Assert.AreEqual(1.8, opened.LoadAreas[1].PointLoads[0].VEd_fat_max[Lineload.kN_m], 1e-9);

            // The copy becomes the view controller's model. It gets the next free suffix on its
            // name, " (1)", while its content stays equal to the original.
            Services.GetService<IDataElementService>().CopyDataElement();
            var copy = (Position)viewController.Model;
            Assert.AreNotSame(opened, copy);
            Assert.AreEqual("Pos A (1)", copy.Name);
            Assert.AreEqual(expected, copy.GetXMLValues());
            Assert.AreEqual(expected, new Position(opened).GetXMLValues());
            // A save into a missing folder fails, and the command reports it to its caller.
            Assert.ThrowsException<InvalidOperationException>(() => viewController.SaveModelCommand.Execute(Path.Combine(fileName, "x.BrariTor")));
        }

        [TestMethod]
        public void LicenceHasExpiredAndRefusesAnUnknownKey()
        {
            // The factory is called directly rather than through the container. The asserted
            // expiration lies in the past, so RemainingTime comes out negative.
            var licence = (ILicenseService)new LicenseServiceFactory().CreateService();
            Assert.AreEqual(new DateTime(2025, 2, 28), licence.Expiration);
            Assert.IsTrue(licence.RemainingTime < 0);
            // A key the service does not accept yields null rather than an exception.
            Assert.IsNull(licence.CheckKey("0000-0000-0000-0000"));
        }
    }
}
