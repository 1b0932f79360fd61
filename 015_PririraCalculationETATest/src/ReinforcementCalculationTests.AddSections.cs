/*
 * Unit tests that call the private section-building methods of ReinforcementCalculation through
 * MSTest's PrivateObject. They check the coordinates of the sections produced around a rectangular
 * column centred at the origin, with side a along X and side b along Y. Each test sets up a 500 ×
 * 300 column and passes a distance t from the face and a band thickness s, then reads back the
 * sections added to a list of ICircularRingSection. The rectangle tests check one band per face,
 * split in two when a1 or b1 is smaller than a or b, and the circular test checks a quarter ring
 * at each corner. The last test checks that the case-1 builder combines both kinds into eight
 * sections in a fixed order; because the methods are named by string, renaming them breaks these
 * tests only at run time.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA.Test
{
    public partial class ReinforcementCalculationTests
    {
        /// <summary>
        /// Dans cette unit test, on cherche à vérifier la section rectangulaire 
        /// dans chaque direction ( - les faces du poteau)
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void AddRectangleSectionTest1()
        {
            // The same column setup is repeated in every test, and only a1 and b1 differ in the
            // blade-column test. Here a1 = a and b1 = b, and each face gives a single rectangle
            // spanning the whole face.
            var calculation = new ReinforcementCalculation();
            calculation.GeoCase = 1;
            calculation.a = 500;
            calculation.a1 = calculation.a;
            calculation.b = 300;
            calculation.b1 = calculation.b;
            calculation.c = 0;
            calculation.e = 0;

            // PrivateObject wraps the instance so that the private method can be invoked by name.
            // The call fills ringSections instead of returning a list.
            var ReinforcementCalculationPrivate = new PrivateObject(calculation);
            var ringSections = new List<ICircularRingSection>();
            // t is the distance from the column face to the band and s is the band thickness. The
            // blade-column test calls them height and width.
            double t = 100;
            double s = 200;
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 t, s, EPositionOfEdge.Top);
            // In every assertion below, p1 is the corner with the smaller X and Y and p2 the
            // corner with the larger X and Y.
            var rectSection = ringSections[0] as RectangleSection;

            // For Top with a = 500, b = 300, t = 100 and s = 200, the band spans the full face
            // width: p1 = (-250, 250) and p2 = (250, 450).
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + t, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + t + s, rectSection.p2.Y, 0.0001);

            // The method adds to the list it receives, so the list is cleared first to keep the
            // new section at index 0.
            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 t, s, EPositionOfEdge.Bottom);
            rectSection = ringSections[0] as RectangleSection;
            // Bottom mirrors Top across the X axis: p1 = (-250, -450) and p2 = (250, -250).
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - t - s, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - t, rectSection.p2.Y, 0.0001);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 t, s, EPositionOfEdge.Left);
            rectSection = ringSections[0] as RectangleSection;
            // Left and Right bands span the face height b instead of a: Left gives p1 = (-550,
            // -150) and p2 = (-350, 150).
            Assert.AreEqual(-calculation.a / 2 - t - s, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(-calculation.a / 2 - t, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 t, s, EPositionOfEdge.Right);
            rectSection = ringSections[0] as RectangleSection;
            // Right mirrors Left across the Y axis: p1 = (350, -150) and p2 = (550, 150).
            Assert.AreEqual(calculation.a / 2 + t, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2 + t + s, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);
        }

        /// <summary>
        /// Dans cette unit test, on cherche à vérifier la section rectangulaire 
        /// dans chaque direction (+ les faces du Lame Column)
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void AddRectangleSectionTestBladeColumn()
        {
            var calculation = new ReinforcementCalculation();
            calculation.GeoCase = 1;
            // Here a1 < a and b1 < b, so each face band is split into two rectangles with a gap in
            // the middle.
            calculation.a = 500;
            calculation.a1 = calculation.a - 100;// lame column
            calculation.b = 300;
            calculation.b1 = calculation.b - 50;// lame column
            calculation.c = 0;
            calculation.e = 0;

            var ReinforcementCalculationPrivate = new PrivateObject(calculation);
            var ringSections = new List<ICircularRingSection>();
            double height = 100;
            double width = 200;
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 height, width, EPositionOfEdge.Top);

            // Unlike the first test, this one also checks the count, since a split face must give
            // exactly two sections.
            Assert.AreEqual(2, ringSections.Count);
            var rectSection = ringSections[0] as RectangleSection;
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + height, rectSection.p1.Y, 0.0001);
            // On Top and Bottom the gap runs from -50 to 50, which is ±(a - a1)/2 = ±(500 - 400)/2
            // for these inputs. The first rectangle covers X from -250 to -50.
            Assert.AreEqual(-50, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + height + width, rectSection.p2.Y, 0.0001);
            // The piece on the positive-X side comes second and covers X from 50 to 250. Both
            // pieces keep the full band range in Y, from 250 to 450.
            rectSection = ringSections[1] as RectangleSection;
            Assert.AreEqual(50, rectSection.p1.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + height, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + height + width, rectSection.p2.Y, 0.0001);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 height, width, EPositionOfEdge.Bottom);

            Assert.AreEqual(2, ringSections.Count);
            rectSection = ringSections[0] as RectangleSection;
            // Bottom keeps the same X split as Top, with Y running from -450 to -250.
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - height - width, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(-50, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - height, rectSection.p2.Y, 0.0001);
            rectSection = ringSections[1] as RectangleSection;
            Assert.AreEqual(50, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - height - width, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - height, rectSection.p2.Y, 0.0001);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 height, width, EPositionOfEdge.Left);

            Assert.AreEqual(2, ringSections.Count);
            rectSection = ringSections[0] as RectangleSection;
            // Both Left pieces share the X range -550 to -350. Only their Y range is split.
            Assert.AreEqual(-calculation.a / 2 - height - width, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(-calculation.a / 2 - height, rectSection.p2.X, 0.0001);
            // On Left and Right the gap is ±25 = ±(300 - 250)/2, taken from b and b1. The lower
            // piece comes first, from -150 to -25, then the upper piece from 25 to 150.
            Assert.AreEqual(-25, rectSection.p2.Y, 0.0001);
            rectSection = ringSections[1] as RectangleSection;
            Assert.AreEqual(-calculation.a / 2 - height - width, rectSection.p1.X, 0.0001);
            Assert.AreEqual(+25, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(-calculation.a / 2 - height, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddRectangleSection", ringSections,
                 height, width, EPositionOfEdge.Right);

            Assert.AreEqual(2, ringSections.Count);
            rectSection = ringSections[0] as RectangleSection;
            // Both Right pieces share the X range 350 to 550, mirroring Left.
            Assert.AreEqual(calculation.a / 2 + height, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2 + height + width, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-25, rectSection.p2.Y, 0.0001);
            rectSection = ringSections[1] as RectangleSection;
            Assert.AreEqual(calculation.a / 2 + height, rectSection.p1.X, 0.0001);
            Assert.AreEqual(25, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2 + height + width, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);
        }

        /// <summary>
        /// Par cette unit test, on cherche à vérifier les sections Circulaires 
        /// (normalisés) dans chaque direction ( - les faces du Poteau)
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void AddCircularRingSectionTest()
        {
            // EPositionOfEdge is used as a set of bit flags, and a corner is named by OR-ing its
            // two faces. These checks confirm that each face is a separate bit and that a
            // combination compares equal only with the same pair.
            EPositionOfEdge nn = EPositionOfEdge.Top | EPositionOfEdge.Left;
            Assert.IsTrue((nn & EPositionOfEdge.Top) != 0);
            Assert.IsTrue((nn & EPositionOfEdge.Left) != 0);
            Assert.IsFalse((nn & EPositionOfEdge.Right) != 0);
            Assert.IsFalse((nn & EPositionOfEdge.Bottom) != 0);
            Assert.IsTrue(nn == (EPositionOfEdge.Top | EPositionOfEdge.Left));
            Assert.IsFalse(nn == (EPositionOfEdge.Top | EPositionOfEdge.Right));

            var calculation = new ReinforcementCalculation();
            calculation.GeoCase = 1;
            calculation.a = 500;
            calculation.a1 = calculation.a;
            calculation.b = 300;
            calculation.b1 = calculation.b;
            calculation.c = 0;
            calculation.e = 0;

            var ReinforcementCalculationPrivate = new PrivateObject(calculation);
            var ringSections = new List<ICircularRingSection>();
            double t = 100;
            double s = 200;
            // A corner section is requested by passing its two adjacent faces. Here the corner is
            // Top-Right.
            ReinforcementCalculationPrivate.Invoke("AddCircularRingSection", ringSections,
                 t, s, EPositionOfEdge.Top | EPositionOfEdge.Right);
            var circSection = ringSections[0] as CircularSection;
            // The centre M sits on the column corner, here (250, 150). v1E and v2E are points one
            // unit from M along the two straight edges of the quarter ring. Going counterclockwise
            // from v1E to v2E sweeps the outward quadrant, here from +X to +Y.
            Assert.AreEqual(calculation.a / 2, circSection.M.X);
            Assert.AreEqual(calculation.b / 2, circSection.M.Y);
            // These Assert.AreEqual calls have no tolerance, so the computed values must match
            // exactly.
            Assert.AreEqual(calculation.a / 2 + 1, circSection.v1E.X);
            Assert.AreEqual(calculation.b / 2, circSection.v1E.Y);
            Assert.AreEqual(calculation.a / 2, circSection.v2E.X);
            Assert.AreEqual(calculation.b / 2 + 1, circSection.v2E.Y);
            // r1 = t = 100 is the inner radius and r2 = t + s = 300 the outer one. The ring
            // therefore covers the same distance range from the corner as the rectangle bands do
            // from the faces.
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddCircularRingSection", ringSections,
                 t, s, EPositionOfEdge.Bottom | EPositionOfEdge.Right);
            circSection = ringSections[0] as CircularSection;
            Assert.AreEqual(calculation.a / 2, circSection.M.X);
            Assert.AreEqual(-calculation.b / 2, circSection.M.Y);
            // For Bottom-Right, M = (250, -150). v1E points along -Y and v2E along +X, again
            // counterclockwise around the outward quadrant.
            Assert.AreEqual(calculation.a / 2, circSection.v1E.X);
            Assert.AreEqual(-calculation.b / 2 - 1, circSection.v1E.Y);
            Assert.AreEqual(calculation.a / 2 + 1, circSection.v2E.X);
            Assert.AreEqual(-calculation.b / 2, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddCircularRingSection", ringSections,
                 t, s, EPositionOfEdge.Bottom | EPositionOfEdge.Left);
            circSection = ringSections[0] as CircularSection;
            Assert.AreEqual(-calculation.a / 2, circSection.M.X);
            Assert.AreEqual(-calculation.b / 2, circSection.M.Y);
            // For Bottom-Left, M = (-250, -150). v1E points along -X and v2E along -Y.
            Assert.AreEqual(-calculation.a / 2 - 1, circSection.v1E.X);
            Assert.AreEqual(-calculation.b / 2, circSection.v1E.Y);
            Assert.AreEqual(-calculation.a / 2, circSection.v2E.X);
            Assert.AreEqual(-calculation.b / 2 - 1, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);

            ringSections.Clear();
            ReinforcementCalculationPrivate.Invoke("AddCircularRingSection", ringSections,
                 t, s, EPositionOfEdge.Top | EPositionOfEdge.Left);
            circSection = ringSections[0] as CircularSection;
            Assert.AreEqual(-calculation.a / 2, circSection.M.X);
            Assert.AreEqual(calculation.b / 2, circSection.M.Y);
            // For Top-Left, M = (-250, 150). v1E points along +Y and v2E along -X.
            Assert.AreEqual(-calculation.a / 2, circSection.v1E.X);
            Assert.AreEqual(calculation.b / 2 + 1, circSection.v1E.Y);
            Assert.AreEqual(-calculation.a / 2 - 1, circSection.v2E.X);
            Assert.AreEqual(calculation.b / 2, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);
        }

        /// <summary>
        /// On pratiquant le groupe d'équation 5.13 on définit les sections rectangles 
        /// et circulaires dans chaque direction (+ les faces du Poteau)
        /// </summary>
        [TestMethod]
        [TestCategory("FDB II")]
        public void SectionTestCase1()
        {
            // This uses the same setup as AddRectangleSectionTest1. The expected coordinates below
            // are the ones already checked face by face and corner by corner above.
            var calculation = new ReinforcementCalculation();
            calculation.GeoCase = 1;
            calculation.a = 500;
            calculation.a1 = calculation.a;
            calculation.b = 300;
            calculation.b1 = calculation.b;
            calculation.c = 0;
            calculation.e = 0;

            var ReinforcementCalculationPrivate = new PrivateObject(calculation);
            List<ICircularRingSection> circularRingSections;
            double t = 100;
            double s = 200;
            // CreatRingsSectionsCase1 returns its own list instead of filling one passed in. The
            // as cast gives null if the result is not a List<ICircularRingSection>.
            circularRingSections = ReinforcementCalculationPrivate.Invoke("CreatRingsSectionsCase1", t, s)
                                                     as List<ICircularRingSection>;
            // The eight sections are four face bands and four corner rings.
            Assert.AreEqual(8, circularRingSections.Count);

            // Rectanlge Sections
            List<RectangleSection> rectangles = circularRingSections.OfType<RectangleSection>().ToList();
            // OfType keeps the list order, so these indexes also check the order in which the
            // builder adds rectangles: Top, Bottom, Left, then Right.
            Assert.AreEqual(4, rectangles.Count);
            var rectSection = rectangles[0];
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + t, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2 + t + s, rectSection.p2.Y, 0.0001);
            rectSection = rectangles[1];
            Assert.AreEqual(-calculation.a / 2, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - t - s, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2, rectSection.p2.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2 - t, rectSection.p2.Y, 0.0001);
            rectSection = rectangles[2];
            Assert.AreEqual(-calculation.a / 2 - t - s, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(-calculation.a / 2 - t, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);
            rectSection = rectangles[3];
            Assert.AreEqual(calculation.a / 2 + t, rectSection.p1.X, 0.0001);
            Assert.AreEqual(-calculation.b / 2, rectSection.p1.Y, 0.0001);
            Assert.AreEqual(calculation.a / 2 + t + s, rectSection.p2.X, 0.0001);
            Assert.AreEqual(calculation.b / 2, rectSection.p2.Y, 0.0001);


            List<CircularSection> circulars = circularRingSections.OfType<CircularSection>().ToList();
            Assert.AreEqual(4, circulars.Count);
            // Corner rings come in the order Top-Left, Bottom-Left, Top-Right, Bottom-Right, which
            // differs from the order of the rectangles. The first one, at (-250, 150), matches the
            // Top-Left case of the circular test.
            var circSection = circulars[0];
            Assert.AreEqual(-calculation.a / 2, circSection.M.X);
            Assert.AreEqual(calculation.b / 2, circSection.M.Y);
            Assert.AreEqual(-calculation.a / 2, circSection.v1E.X);
            Assert.AreEqual(calculation.b / 2 + 1, circSection.v1E.Y);
            Assert.AreEqual(-calculation.a / 2 - 1, circSection.v2E.X);
            Assert.AreEqual(calculation.b / 2, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);
            // The second ring is Bottom-Left, centred at (-250, -150), with v1E along -X and v2E
            // along -Y.
            circSection = circulars[1];
            Assert.AreEqual(-calculation.a / 2, circSection.M.X);
            Assert.AreEqual(-calculation.b / 2, circSection.M.Y);
            Assert.AreEqual(-calculation.a / 2 - 1, circSection.v1E.X);
            Assert.AreEqual(-calculation.b / 2, circSection.v1E.Y);
            Assert.AreEqual(-calculation.a / 2, circSection.v2E.X);
            Assert.AreEqual(-calculation.b / 2 - 1, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);
            // The third ring is Top-Right, centred at (250, 150), with v1E along +X and v2E along
            // +Y.
            circSection = circulars[2];
            Assert.AreEqual(calculation.a / 2, circSection.M.X);
            Assert.AreEqual(calculation.b / 2, circSection.M.Y);
            Assert.AreEqual(calculation.a / 2 + 1, circSection.v1E.X);
            Assert.AreEqual(calculation.b / 2, circSection.v1E.Y);
            Assert.AreEqual(calculation.a / 2, circSection.v2E.X);
            Assert.AreEqual(calculation.b / 2 + 1, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);
            // The last ring is Bottom-Right, centred at (250, -150), with v1E along -Y and v2E
            // along +X. All four rings use r1 = 100 and r2 = 300.
            circSection = circulars[3];
            Assert.AreEqual(calculation.a / 2, circSection.M.X);
            Assert.AreEqual(-calculation.b / 2, circSection.M.Y);
            Assert.AreEqual(calculation.a / 2, circSection.v1E.X);
            Assert.AreEqual(-calculation.b / 2 - 1, circSection.v1E.Y);
            Assert.AreEqual(calculation.a / 2 + 1, circSection.v2E.X);
            Assert.AreEqual(-calculation.b / 2, circSection.v2E.Y);
            Assert.AreEqual(t, circSection.r1);
            Assert.AreEqual(t + s, circSection.r2);
        }
    }
}
