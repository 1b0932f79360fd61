/*
 * Tests how SplitLatticeGirdersOptimizedStrategie divides a total length into short pieces of its
 * minimum length and long pieces of its maximum length. The first two tests call the private
 * maxLengthCount and then minLengthCount through PrivateObject, passing the long-piece count into
 * the short-piece call, and compare both counts against a table keyed by total length. The last
 * test goes through the public SplitLatticeGirderList and checks only the lengths of the pieces it
 * returns.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Collections.Generic;

namespace Pririra.Calculation.ETA.Test
{
    [TestClass]
    public class SplitLatticeGirdersOptimizedStrategieTests
    {

        [TestMethod]
        public void SplitLatticeGirdersTest_400_600()
        {
            SplitLatticeGirdersOptimizedStrategie LatticeSplitter = new SplitLatticeGirdersOptimizedStrategie(400, 600);
            PrivateObject target = new PrivateObject(LatticeSplitter);

            // The limits are cast to int, dropping any fractional part, before they are passed to
            // the private methods.
            int MinLength = (int)LatticeSplitter.MinLatticeGirderLength;
            int MaxLength = (int)LatticeSplitter.MaxLatticeGirderLength;

            // Each entry maps a total length to (short count, long count). Where 400s and 600s can
            // make the total exactly, the entry uses the fewest pieces: 1200 becomes two 600s, not
            // three 400s. A total of 200 still gets one short piece.
            Dictionary<int, (int, int)> Case = new Dictionary<int, (int, int)>();
            Case.Add(200, (1, 0));
            Case.Add(400, (1, 0));
            Case.Add(600, (0, 1));
            Case.Add(800, (2, 0));
            Case.Add(1000, (1, 1));
            Case.Add(1200, (0, 2));
            Case.Add(1400, (2, 1));
            Case.Add(1600, (1, 2));
            Case.Add(1800, (0, 3));
            Case.Add(2000, (2, 2));
            Case.Add(2200, (1, 3));
            Case.Add(2400, (0, 4));
            Case.Add(2600, (2, 3));
            Case.Add(2800, (1, 4));
            Case.Add(3000, (0, 5));
            Case.Add(3200, (2, 4));

            foreach (var item in Case)
            {
                int MaxLengthCount = (int)target.Invoke("maxLengthCount", item.Key, MinLength, MaxLength);
                // This call takes the long count just computed, so it has to run after
                // maxLengthCount.
                int MinLengthCount = (int)target.Invoke("minLengthCount", item.Key, MinLength, MaxLength, MaxLengthCount);

                Assert.AreEqual(item.Value.Item1, MinLengthCount, $"Fehler bei der Anzahl der Kurzstücke mit der Länge {item.Key} mm");
                Assert.AreEqual(item.Value.Item2, MaxLengthCount, $"Fehler bei der Anzahl der Langstücke mit der Länge {item.Key} mm");
            }
        }

        [TestMethod]
        public void SplitLatticeGirdersTest_600_800()
        {
            SplitLatticeGirdersOptimizedStrategie LatticeSplitter = new SplitLatticeGirdersOptimizedStrategie(600, 800);
            PrivateObject target = new PrivateObject(LatticeSplitter);

            int MinLength = (int)LatticeSplitter.MinLatticeGirderLength;
            int MaxLength = (int)LatticeSplitter.MaxLatticeGirderLength;

            Dictionary<int, (int, int)> Case = new Dictionary<int, (int, int)>();
            // With 600 and 800, some totals cannot be made exactly. 200 and 400 each get one 600,
            // and 1000 gets two 600s (1200) rather than 600 + 800 (1400).
            Case.Add(200, (1, 0));
            Case.Add(400, (1, 0));
            Case.Add(600, (1, 0));
            Case.Add(800, (0, 1));
            Case.Add(1000, (2, 0));
            Case.Add(1200, (2, 0));
            Case.Add(1400, (1, 1));
            Case.Add(1600, (0, 2));
            Case.Add(1800, (3, 0));
            Case.Add(2000, (2, 1));
            Case.Add(2200, (1, 2));
            Case.Add(2400, (0, 3));
            Case.Add(2600, (3, 1));
            Case.Add(2800, (2, 2));
            Case.Add(3000, (1, 3));
            Case.Add(3200, (0, 4));

            foreach (var item in Case)
            {
                int MaxLengthCount = (int)target.Invoke("maxLengthCount", item.Key, MinLength, MaxLength);
                int MinLengthCount = (int)target.Invoke("minLengthCount", item.Key, MinLength, MaxLength, MaxLengthCount);

                Assert.AreEqual(item.Value.Item1, MinLengthCount, $"Fehler bei der Anzahl der Kurzstücke mit der Länge {item.Key} mm");
                Assert.AreEqual(item.Value.Item2, MaxLengthCount, $"Fehler bei der Anzahl der Langstücke mit der Länge {item.Key} mm");
            }
        }

        [TestMethod]
        public void SplitLatticeGirdersTest_LimitsOffTheGrid()
        {
            // No maximum (0) beside a minimum other than 400 mm, and a minimum between two multiples of 200.
            var girder = new Pririra.Calculation.Contracts.LatticeGirderFDBII(new SellaVia.Math.Vector2D(0, 0), new SellaVia.Math.Vector2D(1, 0), 1200, 210);
            // TrueForAll returns true for an empty list, so these assertions constrain only the
            // pieces that are actually returned.
            Assert.IsTrue(new SplitLatticeGirdersOptimizedStrategie(600, 0).SplitLatticeGirderList(girder).TrueForAll(n => n.Length == 600));
            Assert.IsTrue(new SplitLatticeGirdersOptimizedStrategie(500, 800).SplitLatticeGirderList(girder).TrueForAll(n => n.Length >= 500));
        }
    }
}
