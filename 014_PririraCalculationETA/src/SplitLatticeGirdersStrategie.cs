/*
 * Splits one lattice girder into consecutive pieces whose lengths are whole 200 steps within the
 * configured minimum and maximum. The two property setters convert the limits into step counts
 * once; the constructor sets both, so they are ready before any split. SplitLatticeGirderList
 * rounds the girder length to steps and gets the piece sizes from GetSegmentCounts. It then lays
 * the pieces end to end from the base point, copying height, zone and length flags.
 */
using System;
using System.Collections.Generic;

using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Stellt Methoden zum Splitten von Gitterträgeren bereit
    /// </summary>
    internal class SplitLatticeGirdersStrategie
    {
        /// <summary>
        /// The step-count fields are derived only by the setters and are what the splitting
        /// actually uses.
        /// </summary>
        private double maxLatticeGirderLength;
        private double minLatticeGirderLength;
        private int maxLatticeGirderLengthMultiplesOf200;
        private int minLatticeGirderLengthMultiplesOf200;
        public SplitLatticeGirdersStrategie(double minLatticeGirderLength, double maxLatticeGirderLength)
        {
            this.MinLatticeGirderLength = minLatticeGirderLength;
            this.MaxLatticeGirderLength = maxLatticeGirderLength;
        }

        public double MaxLatticeGirderLength
        {
            get { return maxLatticeGirderLength; }
            set
            {
                maxLatticeGirderLength = value;
                // Converts the length into a count of 200 steps, truncated so that no segment
                // exceeds the maximum. Example: 1050 gives 5.
                maxLatticeGirderLengthMultiplesOf200 = (int)(maxLatticeGirderLength / 200);
                if ((maxLatticeGirderLengthMultiplesOf200 * 200 - maxLatticeGirderLength) > 1)
                {
                    maxLatticeGirderLengthMultiplesOf200++;
                }
            }
        }

        public double MinLatticeGirderLength
        {
            get { return minLatticeGirderLength; }
            set
            {
                minLatticeGirderLength = value;
                minLatticeGirderLengthMultiplesOf200 = (int)(minLatticeGirderLength / 200);
                // Rounds the minimum up to the next step unless it is within 1 of a multiple: 450
                // gives 3 and 400.5 gives 2.
                if ((minLatticeGirderLength - minLatticeGirderLengthMultiplesOf200 * 200) > 1)
                {
                    minLatticeGirderLengthMultiplesOf200++;
                }
            }
        }

        /// <summary>
        /// Teilt einen Gitterträger je nach Länge in neue Träger auf
        /// </summary>
        /// <param name="latticeGirder">Ein Gitterträger</param>
        /// <returns>Eine Liste von Gitterträgern</returns>
        public List<ILatticeGirder> SplitLatticeGirderList(ILatticeGirder latticeGirder)
        {
            var retval = new List<ILatticeGirder>();

            var currentLatticeGirder = latticeGirder as LatticeGirderBase;
            // Math.Round without a mode rounds halves to even: 1100 gives 6 steps, and 1300 also
            // gives 6.
            var segmentCounts = GetSegmentCounts((int)Math.Round((currentLatticeGirder.Length / 200), 0), minLatticeGirderLengthMultiplesOf200, maxLatticeGirderLengthMultiplesOf200);
            Vector2D start = new Vector2D(currentLatticeGirder.BasePoint);

            // A unit direction makes each start advance by exactly one piece length.
            latticeGirder.Direction.Normalize(); //Wegen Rechenungenauigkeit wegen offsetX0
            foreach (var segmentCount in segmentCounts)
            {
                var newGirder = new LatticeGirderFDBII(new Vector2D(start), new Vector2D(currentLatticeGirder.Direction), segmentCount * 200, currentLatticeGirder.Height, currentLatticeGirder.UpperLoopOfDiagonals, currentLatticeGirder.IsIncludingDiagonals);
                newGirder.IsInZoneC = currentLatticeGirder.IsInZoneC;//Angleichung der Zonenzuweisung
                newGirder.MinLength = currentLatticeGirder.MinLength;
                newGirder.IsFrontOfColumn = currentLatticeGirder.IsFrontOfColumn;
                newGirder.IsShortenCentrally = currentLatticeGirder.IsShortenCentrally;
                                
                retval.Add(newGirder);
                // Each piece starts where the previous one ends.
                start = start + currentLatticeGirder.Direction * newGirder.Length;
            }

            return retval;
        }

    

        /// <summary>
        /// Ermittelt die Anzahl Segmente 
        /// </summary>
        /// <param name="req_nSeg">Länge des Ausgangsträgers durch 200</param>
        /// <param name="min_nSeg">Mindestlänge eines Segments durch 200</param>
        /// <param name="max_nSeg">Höchstlänge eines Segments durch 200</param>
        private List<int> GetSegmentCounts(int req_nSeg, int min_nSeg, int max_nSeg)
        {
            List<int> lst = new List<int>();
            // Forces the maximum to be at least the minimum.
            max_nSeg = Math.Max(max_nSeg, min_nSeg);

            int n1 = (int)(req_nSeg / max_nSeg);
            int n2 = (int)(req_nSeg - n1 * max_nSeg);

            // With no remainder, the result is all full-size pieces; a length of 0 steps yields an
            // empty list and therefore no girders.
            if (n2 == 0)
            {
                for (int i = 0; i < n1; i++)
                {
                    lst.Add(max_nSeg);
                }
                return lst;
            }
            
            // A remainder of at least the minimum becomes its own last piece.
            if ((n2 > 0) && (n2 >= min_nSeg))
            {
                for (int i = 0; i < n1; i++)
                {
                    lst.Add(max_nSeg);
                }
                lst.Add(n2);
                return lst;
            }

            int delta_max = n1 * (max_nSeg - min_nSeg);
            // If shrinking all full pieces to the minimum still leaves the remainder too short,
            // the total is raised. Req 2 with min 3 and max 6 becomes 3 and returns a single piece
            // of 3.
            if (n2 + delta_max < min_nSeg) req_nSeg = req_nSeg + (min_nSeg - n2);
            // Otherwise lengths are rebalanced: req 14 with min 3 and max 6 gives seg 4, n1 2 and
            // a last piece of 6, returned as 6, 4, 4.
            int seg = (int)(req_nSeg / (n1 + 1));
            if ((req_nSeg - n1 * seg) < min_nSeg)
            {
                seg = (int)((req_nSeg - min_nSeg) / n1);
            }
            else
            {
                n1 = (int)req_nSeg / seg - 1;
            }
            for (int i = 0; i < n1; i++)
            {
                lst.Add(seg);
            }
            lst.Add(req_nSeg - n1 * seg);

            // Descending order puts the longest pieces first, starting at the base point.
            lst.Sort();
            lst.Reverse();
            return lst;
        }
    }

}
