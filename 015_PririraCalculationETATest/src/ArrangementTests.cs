/*
 * Runs one arrangement check for a 250 × 250 column under a 250 slab. The test fills the column,
 * slab, girder and strategy models and builds one arrangement of 22 lattice girders by hand. It
 * passes both to LatticeGirderArrangementStrategyCase1.ReinforcementDetermined and then asserts
 * the ls_prov read from that arrangement. SVGHelper registers itself as the base class's static
 * Instance and clears old .html output from the test assembly's folder. It writes drawings only
 * when doGenerateOutputFile is on, naming each file after a method found a fixed number of stack
 * frames up.
 */
namespace Pririra.Calculation.ETA.Test
{
    using System;
    using System.Collections.Generic;
    using Microsoft.VisualStudio.TestTools.UnitTesting;
    using Pririra.Calculation.Contracts;
    using ProFi.Contracts;
    using System.Diagnostics;
    using Pririra.Contracts;
    using SellaVia.Math;
    using System.Xml.Linq;
    using System.Reflection;
    using System.IO;
    using Pririra.GraphicSVG;
    using System.Runtime.CompilerServices;
    using SellaVia.Measurement;

    [TestClass]
    public class ArrangementTests
    {
        [TestMethod]
        [TestCategory("FDB II")]
        public void TestReinforcementDetermined()
        {
            IColumnGeometryModel column = new ColumnGeometryModel();
            column.GeoCase = 1;
            column.a = 250;
            column.a1 = 250;
            column.b = 250;
            column.b1 = 250;
            column.c = 0;
            column.e = 0;
            column.PositionOfEdge = EPositionOfEdge.None;

            ISlabGeometryModel slab = new SlabGeometryModel();
            slab.h = 250;
            slab.d = 200;
            slab.co = 20;
            slab.cu = 20;

            ILatticeGirderModel girder = new LatticeGirderModel();
            girder.Direction = ELatticeGirderDirection.Horizontal;           
            girder.JointParallelToFDB = false;
            girder.JointPerpendicularToFDB = false;
            girder.DistanceBesideColumn = 40;
            girder.DistanceToFaceOfColumn = 0;
            girder.DirectionOfLoad = EDirectionOfLoad.Tension;

            ILatticeGirderArrangementStrategyModel strategy = new LatticeGirderArrangementStrategyModel();
            strategy.Column = column;
            strategy.Slab = slab;
            strategy.LatticeGirder = girder;
            strategy.ls_req = 530;
            // Entries two and three are each half of 1265. The fourth, 18.78…, equals 632.5 ×
            // 4.45466 / 150, the same formula the loop below uses. 4.45466 is also the last
            // CircularRingWidths entry.
            var asReq = new List<double> { 1265, 632.5, 632.5, 18.7838180859884 };
            strategy.AsReq = asReq;
            strategy.AsReqUaDelta1cm = new List<double> { 18.7838180859884 };
            // Extends AsReqUaDelta1cm in steps of 10 in a, adding asReq[0] / 2 × a / (0.75 × d) =
            // 632.5 × a / 150 while a + 10 stays under 150. From 4.4547 it runs 14 times, adding
            // about 60.95 (a = 14.45) up to about 609.12 (a = 144.45). A start of 0 or below adds
            // nothing.
            double a = 4.454660415649414;
            while (a > 0.0 && a + 10 < 0.75 * slab.d)
            {
                a += 10;
                strategy.AsReqUaDelta1cm.Add(asReq[0] / 2 * a / (0.75 * slab.d));
            }
            strategy.CircularRingWidths = new List<double> { 225, 150, 150, 4.454660415649414 };

            var falseArrangements = new List<ILatticeGirderArrangement>();
            var arrangement = new LatticeGirderArrangement();
            falseArrangements.Add(arrangement);
            var tmp = new List<ILatticeGirder>();
            arrangement.LatticeGirders = tmp;
            // Each y level holds a pair at x = ±20 with opposite x directions, and the levels
            // mirror about y = 0. Only the y = 0 pair sits at x = ±125, half of column.a, and
            // passes true as its last argument.
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, 670.00001), new Vector2D(1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, 670.00001), new Vector2D(-1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, 565), new Vector2D(1, 0), 800, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, 565), new Vector2D(-1, 0), 800, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, 415), new Vector2D(1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, 415), new Vector2D(-1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, 265), new Vector2D(1, 0), 1000, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, 265), new Vector2D(-1, 0), 1000, 210, false));      
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, 165), new Vector2D(1, 0), 600, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, 165), new Vector2D(-1, 0), 600, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(125, 0), new Vector2D(1, 0), 800, 210, true));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-125, 0), new Vector2D(-1, 0), 800, 210, true));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, -165), new Vector2D(1, 0), 600, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, -165), new Vector2D(-1, 0), 600, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, -265), new Vector2D(1, 0), 1000, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, -265), new Vector2D(-1, 0), 1000, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, -415), new Vector2D(1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, -415), new Vector2D(-1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, -565), new Vector2D(1, 0), 800, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, -565), new Vector2D(-1, 0), 800, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(20, -670.00001), new Vector2D(1, 0), 400, 210, false));
            tmp.Add(new LatticeGirderFDBII(new Vector2D(-20, -670.00001), new Vector2D(-1, 0), 400, 210, false));
            
            // After the call, the first arrangement's ls_prov in millimetres must be 540, 10 above
            // ls_req = 530, within 1e-4.
            new LatticeGirderArrangementStrategyCase1().ReinforcementDetermined(strategy, falseArrangements);
            Assert.AreEqual(540, falseArrangements[0].ls_prov[Linear.mm], 1E-4);        
        }
    }    

    class SVGHelper : Pririra.GraphicSVG.SVGHelper
    {
        /// <summary>
        /// Runs before the first use of any SVGHelper static member, including CreateSVG. It
        /// therefore deletes every *.html in the assembly folder even while doGenerateOutputFile is
        /// false.
        /// </summary>
        static SVGHelper()
        {
            Pririra.GraphicSVG.SVGHelper.Instance = new SVGHelper();

            foreach (string file in Directory.GetFiles(PathName, "*.html"))
                File.Delete(file);
        }

        /// <summary>
        /// The test assembly's directory, taken from its CodeBase URI as a local path. The cleanup
        /// and both Save overrides work there.
        /// </summary>
        static string PathName
        {
            get
            {
                var assemblyPath = new Uri(typeof(SVGHelper).Assembly.CodeBase);
                FileInfo assemblyFileInfo = new System.IO.FileInfo(assemblyPath.LocalPath);
                return assemblyFileInfo.DirectoryName;
            }
        }

        /// <summary>
        /// While false, both CreateSVG overloads return before calling the base class, so nothing
        /// is drawn or saved.
        /// </summary>
        static bool doGenerateOutputFile = false;

        public static void CreateSVG(IColumnGeometryModel column, ISlabGeometryModel slab, ILatticeGirderModel girder, ILatticeGirderArrangement arragement, double ls, int no)
        {
            if (!doGenerateOutputFile)
                return;

            Pririra.GraphicSVG.SVGHelper.CreateSVG(column, slab, girder, arragement, ls, no);
        }

        protected override void SaveArrangement(XDocument doc, int no)
        {
            // Frame index 4 is fixed, so the file name carries whichever method sits four calls
            // above this override. Adding or removing a call in between changes that name. A
            // repeated number and method overwrite the earlier file.
            StackFrame caller = new StackTrace().GetFrame(4);
            doc.Save(string.Format("{0}\\Arrangement {1} - ({2}).html", PathName, no, caller.GetMethod().Name));
        }

        public static void CreateSVG(IColumnGeometryModel column, ISlabGeometryModel slab, ILatticeGirderModel girder, ILatticeGirderArrangement arragement, double ls, int no, IList<ICircularRingSection> sections, List<AsValue> values)
        {
            if (!doGenerateOutputFile)
                return;

            Pririra.GraphicSVG.SVGHelper.CreateSVG(column, slab, girder, arragement, ls, no, sections, values);
        }

        protected override void SaveSection(XDocument doc, int no)
        {
            // Same frame-4 naming as SaveArrangement, with a Section prefix.
            StackFrame caller = new StackTrace().GetFrame(4);
            doc.Save(string.Format("{0}\\Section {1} - ({2}).html", PathName, no, caller.GetMethod().Name));
        }
    }
}
