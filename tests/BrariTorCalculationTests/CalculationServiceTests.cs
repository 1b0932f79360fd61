/*
 * Runs the calculation service without any UI. Each test builds a service container holding a view
 * controller, hands the container to the service with OnContainerLoadFinished, and fills a
 * Position with slab, lattice girder and load area data. It then enables the view controller, sets
 * the position as its model and calls Start. The results are read per side as rows, one row per
 * load area, and each expected value must be met to 0.001 in the stated unit.
 */
using System.ComponentModel.Design;
using BrariTor;
using BrariTor.Project;
using BrariTor.Services;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using SellaVia.Measurement;

namespace BrariTorCalculationTests
{
    [TestClass]
    public class CalculationServiceTests
    {
        /// <summary>
        /// The peak shear forces equal the design ones and the minima are a tenth of them. One
        /// point load sits at a third of the length and carries a quarter of the left force. For
        /// length 4 and left 150 this gives minima of 15, and a point load at 1.333 m of 37.5 kN/m
        /// with a fatigue minimum of 3.75.
        /// </summary>
        private static void SetLoadArea(ILoadArea area, double length, double left, double right, bool across)
        {
            area.Length[Linear.m] = length;
            area.ShearForceLeft[Lineload.kN_m] = area.ShearForceLeftMax[Lineload.kN_m] = left;
            area.ShearForceRight[Lineload.kN_m] = area.ShearForceRightMax[Lineload.kN_m] = right;
            area.ShearForceLeftMin[Lineload.kN_m] = left / 10;
            area.ShearForceRightMin[Lineload.kN_m] = right / 10;
            area.BendingReinforcementLeft[Surface.mm2] = area.BendingReinforcementRight[Surface.mm2] = 300;
            area.ShearLoadAcrossToLatticeGirderLengthways = across;
            area.Pointload = true;
            var pointLoad = area.PointLoads.AddNew();
            pointLoad.Distance[Linear.m] = length / 3;
            pointLoad.Value[Lineload.kN_m] = pointLoad.VEd_fat_max[Lineload.kN_m] = left / 4;
            pointLoad.VEd_fat_min[Lineload.kN_m] = left / 40;
        }

        /// <summary>
        /// The same input runs without and with fatigue. VRdc stays 92.177 kN/m, while the required
        /// spacing and length, the base resistance along the girder and the success flag change
        /// with fatigue.
        /// </summary>
        [DataTestMethod]
        [DataRow(false)]
        [DataRow(true)]
        public void StartCalculatesEachLoadAreaOfTheCurrentPosition(bool isFatigue)
        {
            var container = new ServiceContainer();
            var viewController = (IViewController)new ViewControllerFactory().CreateService();
            var service = (ICalculationService)new CalculationServiceFactory().CreateService();
            container.AddService(typeof(IViewController), viewController);
            container.AddService(typeof(ICalculationService), service);
            // Start later works on the model set on this view controller, and the container is the
            // only link between the two.
            service.OnContainerLoadFinished(container);

            var position = new Position();
            position.Slab.Concrete = "C30/37";
            position.Slab.ConcreteCover[Linear.mm] = 20;
            position.Slab.Height[Linear.mm] = 200;
            position.Slab.StaticHeight[Linear.mm] = 170;
            position.Slab.IsFatigue = isFatigue;
            position.Slab.NumberOfLoadCycles = 2000000;
            var assembling = position.LatticeGirder.AssemblingLatticeGirderProperties;
            assembling.Type = ELatticeGirderType.EQ;
            assembling.Height[Linear.mm] = 160;
            assembling.Diagonal[Linear.mm] = 5;
            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = 625;
            var additional = position.LatticeGirder.AdditionalLatticeGirderProperties;
            additional.Type = ELatticeGirderType.FDBII;
            additional.Height[Linear.mm] = 160;
            additional.Diagonal[Linear.mm] = 7;
            // Two load areas give two rows on each side. The first carries 150 kN/m with shear
            // across, above the VRdc of 92.177, and gets the across notice checked below. The
            // second carries 60 kN/m without shear across and has no notice.
            SetLoadArea(position.LoadAreas.AddNew(), 4, 150, 120, true);
            SetLoadArea(position.LoadAreas.AddNew(), 3, 60, 40, false);
            viewController.Enabled = true;
            viewController.Model = position;

            service.Start();

            var left = service.Results.Left.Rows;
            Assert.AreEqual(2, left.Count);
            Assert.AreEqual(2, service.Results.Right.Rows.Count);
            Assert.AreEqual(!isFatigue, service.Results.IsSuccessful);
            Assert.AreEqual(92.177, left[0].Static.VRdc[Lineload.kN_m], 0.001);
            Assert.AreEqual(isFatigue ? 90.909 : 294.118, left[0].Static.sG_req[Linear.mm], 0.001);
            Assert.AreEqual(isFatigue ? 2000 : 1400, left[0].Static.l_req[Linear.mm], 0.001);
            Assert.AreEqual(isFatigue ? 37.548 : 92.177, service.VRdBase_Along[Lineload.kN_m], 0.001);
            CollectionAssert.Contains(left[0].Static.Notices, ENoticesID.Shearforce_Across_AND_VEd_GT_VRdc);
            Assert.AreEqual(0, left[1].Static.Notices.Count);
            // The null-conditional check lets a row without fatigue results count as having no
            // footnote, so the run without fatigue expects false.
            Assert.AreEqual(isFatigue, left[1].Fatigue?.Footnotes.Contains(ENoticesID.VEd_GT_VRdc_AND_VEd_LE_05VRdmax) ?? false);
        }

        /// <summary>
        /// Calculates a position with one 4 m load area carrying the same shear force on both
        /// sides; only the assembling girder type, its spacing and the load vary. Only the view
        /// controller goes into the container. The change callback may alter slab and area before
        /// the model is set, so its edits take part in the calculation. Returns the started service
        /// so the tests can read its results.
        /// </summary>
        private static ICalculationService Calculate(ELatticeGirderType type, double distance, double load, System.Action<ISlab, ILoadArea> change = null)
        {
            var container = new ServiceContainer();
            var viewController = (IViewController)new ViewControllerFactory().CreateService();
            var service = (ICalculationService)new CalculationServiceFactory().CreateService();
            container.AddService(typeof(IViewController), viewController);
            service.OnContainerLoadFinished(container);
            var position = new Position();
            position.Slab.Concrete = "C30/37";
            position.Slab.ConcreteCover[Linear.mm] = 20;
            position.Slab.Height[Linear.mm] = 200;
            position.Slab.StaticHeight[Linear.mm] = 170;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Type = type;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.mm] = 160;
            position.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm] = 5;
            position.LatticeGirder.AssemblingGirderDistance[Linear.mm] = distance;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.EQ;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.mm] = 160;
            position.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm] = 7;
            var area = position.LoadAreas.AddNew();
            area.Length[Linear.m] = 4;
            area.ShearForceLeft[Lineload.kN_m] = area.ShearForceRight[Lineload.kN_m] = load;
            area.BendingReinforcementLeft[Surface.mm2] = area.BendingReinforcementRight[Surface.mm2] = 300;
            change?.Invoke(position.Slab, area);
            viewController.Enabled = true;
            viewController.Model = position;
            service.Start();
            return service;
        }

        [TestMethod]
        public void AssemblingGirderWithoutSpacingNeedsExtraGirdersForShear()
        {
            // With a spacing of 0 and 150 kN/m, the required length is 1070 mm, shorter than the
            // 4000 mm of the area.
            var row = Calculate(ELatticeGirderType.EQ, 0, 150).Results.Left.Rows[0].Static;
            Assert.AreEqual(1070, row.l_req[Linear.mm], 0.001);
        }

        [TestMethod]
        public void AssemblingGirderWithoutSpacingAddsNoBondResistance()
        {
            var e = Calculate(ELatticeGirderType.E, 0, 60).Results.Left.Rows[0].Static;
            var eq = Calculate(ELatticeGirderType.EQ, 0, 60).Results.Left.Rows[0].Static;
            Assert.AreEqual(eq.VRd[Lineload.kN_m], e.VRd[Lineload.kN_m], 0.001);
        }

        [DataTestMethod]
        [DataRow(false)]
        [DataRow(true)]
        public void FatigueBondWithoutDistributedLoadNeedsGirdersOverTheWholeLength(bool across)
        {
            // The left side gets 150 kN/m as peak and 15 as minimum, the right side 15 for its
            // shear force and peak, and there is no point load. The fatigue bond must then need
            // girders over the whole 4 m, that is 4000 mm, both with and without shear across.
            var service = Calculate(ELatticeGirderType.EQ, 625, 150, (slab, area) =>
            {
                slab.IsFatigue = true;
                area.ShearForceLeftMax[Lineload.kN_m] = area.ShearForceRightMin[Lineload.kN_m] = 150;
                area.ShearForceLeftMin[Lineload.kN_m] = area.ShearForceRight[Lineload.kN_m] = area.ShearForceRightMax[Lineload.kN_m] = 15;
                area.ShearLoadAcrossToLatticeGirderLengthways = across;
            });
            Assert.AreEqual(4000, service.Results.Left.Rows[0].Fatigue.l_req[Linear.mm], 0.001);
        }
    }
}
