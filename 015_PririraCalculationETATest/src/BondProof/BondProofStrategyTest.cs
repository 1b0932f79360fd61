/*
 * Unit tests for bond proof calculations. The first test builds a slab geometry, a set of lattice
 * girders mirrored about x = 0, a load and a material, and wires them into a BondProofStrategy. It
 * also binds the strategy's Calculation_u delegate to a non-public method of the geometry object,
 * runs Calculation_reqRoh15d and checks three results. The second test cuts one straight girder at
 * a single opening and checks where the kept piece lies.
 */
using Pririra.Calculation.Contracts;
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Pririra.Contracts;
using System.Reflection;
using SellaVia.Math;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test.BondProof
{
    [TestClass]
    public class BondProofStrategyTest
    {
        /// <summary>
        /// Scenario with GeoCase 1, fck 20, fyk 500 and a smooth surface, checked against fixed
        /// reference values.
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        [TestCategory("FDB II")]

        public void TestMethod1()
        {

            //生成测试目标bondProof
            BondProofStrategy target = new BondProofStrategy();

            //创建测试目标的Model内部属性测试数据
            CalculationEU parent = new CalculationEU();
            parent.GeoCase = 1;    //1是Case a

            // These dimensions are the source for the slab geometry model built further down, so
            // changing them changes the inputs to the proof.
            parent.h = 250.0;
            parent.d = 200.0;
            parent.co = 20.0;
            parent.cu = 20.0;
            parent.a = 250;
            parent.b = 250;
            parent.a1 = 250;
            parent.b1 = 250;


            //为受测目标的model属性赋值
            BondProofStrategyModel model = new BondProofStrategyModel();
            // The model is attached first and filled afterwards; the strategy reads the filled
            // values through this same reference.
            target.Model = model;

            //为受测目标的直接属性赋值
            target.fyk_FDBII = 500.0;



            //设置Model的直接值
            model.DesignCode = "ETAD";

            LatticeGirderArrangement latticeArr = new LatticeGirderArrangement();
            model.Arrangement = latticeArr;

            // The list is attached to the arrangement before it is filled; because List is a
            // reference type, the girders added below are still seen by the arrangement.
            List<ILatticeGirder> girderList = new List<ILatticeGirder>();
            latticeArr.LatticeGirders = girderList;
            // Girders come in pairs: each one at +x has a partner at the same y, at -x, with the
            // opposite direction. The rows sit at y = ±670.00001, ±565, ±415, ±265 and ±165, with
            // lengths 400, 800, 400, 1000 and 600.
            girderList.Add( new LatticeGirderFDBII(new Vector2D(20,670.00001),new Vector2D(1,0),400,210,false));
            girderList.Add( new LatticeGirderFDBII(new Vector2D(-20,670.00001),new Vector2D(-1,0),400,210,false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));

            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));

            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            // This is the only pair placed on y = 0, at x = ±125, and the only one whose last
            // argument is true.
            girderList.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));

            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));

            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));

            girderList.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            girderList.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));

            model.SurfaceRoughness = ESurfaceRoughness.smooth;

            // d_crit takes the same value as d, 200.
            ISlabGeometryModel slab = new SlabGeometryModel
            {
                h = parent.h,
                d = parent.d,
                d_crit = parent.d,
                co = parent.co,
                cu = parent.cu
            };

            model.Slab = slab;

            LoadModel model_FDBII_ULS = new LoadModel();
            // 500*1000 is integer arithmetic and gives 500000.
            model_FDBII_ULS.VEd = 500*1000;
            model_FDBII_ULS.Beta = 1.1;
            
            model.Load = model_FDBII_ULS;


            MaterialModel model_Material = new MaterialModel ();
            model_Material.fck = 20.0;
            model.Material = model_Material;


            //为受测目标的直接方法指定返回值
            /************这里测试的目标对象是受测目标的属性，直接对目标对象做set/get  ***********************/


            PrivateObject privateParent = new PrivateObject(parent); //创建对象的类对象

            // BindingFlags.NonPublic | Instance lets reflection find a method that is not public
            // and is declared on the instance type.
            MethodInfo method = parent.GetType().GetMethod("Calculation_u", System.Reflection.BindingFlags.NonPublic | BindingFlags.Instance);
            // The delegate is bound to the parent instance. Because throwOnBindFailure is false, a
            // signature mismatch assigns null here instead of throwing.
            target.Calculation_u = (BondProofStrategy.Calculation_u_delegate)Delegate.CreateDelegate(typeof(BondProofStrategy.Calculation_u_delegate), parent, method, false);



            /**************测试目标对象调用对象的方法**********************/
            target.Calculation_reqRoh15d();
            // Every assertion uses an absolute tolerance of 1e-5.
            Assert.AreEqual(0.953220911780788, target.Tau_DIN, 0.00001);
            Assert.AreEqual(0.17, target.vRdc, 0.00001);
            Assert.AreEqual(0.00250195569041085, target.reqRoh15d, 0.00001);
        }




        [TestMethod]
        public void CutAtOpeningKeepsTheGirderOutOfTheOpening()
        {
            // The girder 0..1100 leaves the opening (with its margin, -50..210) at 210; the piece kept starts at 400.
            var opening = new OpeningModel(new ProFi.Project.Opening()) { xs = 80, ys = 0, dx = 220, dy = 200 };
            // The girder starts at (0,0) and runs along +x, so it spans x from 0 to 1100.
            var girder = new SimpleLatticeGirder(new Vector2D(0, 0), new Vector2D(1, 0), 1100, ProFi.Contracts.ELatticeGirderType.FDB, 120, 0);
            var cut = new BondProofCutGirdersAtOpeningsStrategy(new List<IOpeningModel> { opening }, 400, double.MaxValue).CutGirdersAtOpenings(new List<ISimpleLatticeGirder> { girder });
            // Only the first returned piece is checked: it must start at or after the opening's
            // end (210) and must not run past the girder's original end (1100).
            Assert.IsTrue(cut[0].BasePoint.X >= 210 && cut[0].BasePoint.X + cut[0].Length <= 1100);
        }
    }
}
