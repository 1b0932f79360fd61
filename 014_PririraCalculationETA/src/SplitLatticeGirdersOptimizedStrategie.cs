/*
 * Cuts one lattice girder into consecutive pieces whose lengths are whole multiples of 200 between
 * a minimum and a maximum. The two length properties turn their limits into counts of 200 steps
 * when they are set. SplitLatticeGirderList rounds the girder length to steps, gets a list of
 * piece counts from one of two strategies, and lays new LatticeGirderFDBII pieces end to end from
 * the original base point, copying its height, diagonals and flags. The counts can add up to more
 * than the rounded length, so the pieces may extend past the original girder.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal class SplitLatticeGirdersOptimizedStrategie
    {
        private double maxLatticeGirderLength;
        private double minLatticeGirderLength;
        private int maxLatticeGirderLengthMultiplesOf200;
        private int minLatticeGirderLengthMultiplesOf200;

        public SplitLatticeGirdersOptimizedStrategie(double minLatticeGirderLength, double maxLatticeGirderLength)
        {
            MinLatticeGirderLength = minLatticeGirderLength;
            MaxLatticeGirderLength = maxLatticeGirderLength;
        }

        public double MaxLatticeGirderLength
        {
            get { return maxLatticeGirderLength; }
            set
            {
                maxLatticeGirderLength = value;
                // For positive lengths the count is the truncated quotient: 800 and 900 both give
                // 4, and 0 gives 0.
                maxLatticeGirderLengthMultiplesOf200 = (int)(maxLatticeGirderLength / 200);
                if (maxLatticeGirderLengthMultiplesOf200 * 200 - maxLatticeGirderLength > 1)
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
                // The minimum is rounded up unless the remainder is within 1, so no piece is
                // shorter than it. Example: 400 gives 2, 500 gives 3.
                minLatticeGirderLengthMultiplesOf200 = (int)(minLatticeGirderLength / 200);
                if (minLatticeGirderLength - minLatticeGirderLengthMultiplesOf200 * 200 > 1)
                {
                    minLatticeGirderLengthMultiplesOf200++;
                }
            }
        }

        public List<ILatticeGirder> SplitLatticeGirderList(ILatticeGirder latticeGirder)
        {
            List<ILatticeGirder> latticeGirders = new List<ILatticeGirder>();
            LatticeGirderBase latticeGirderBase = latticeGirder as LatticeGirderBase;
            // Math.Round rounds halves to even: 1300 (6.5 steps) gives 6 and 1500 (7.5) gives 8,
            // while 100 or less gives 0 steps and an empty list from both strategies.
            int N = (int)Math.Round(latticeGirderBase.Length / 200, 0);

            List<int> anz;

            // The 2-to-4-step setup (400 to 800, or a maximum of 0) uses the balanced split; every
            // other pair uses the split into maximum and minimum pieces only.
            if (minLatticeGirderLengthMultiplesOf200 == 2 && (maxLatticeGirderLengthMultiplesOf200 == 4 || maxLatticeGirderLengthMultiplesOf200 == 0))
            {
                anz = GetSegmentCountsDefault(N, minLatticeGirderLengthMultiplesOf200, maxLatticeGirderLengthMultiplesOf200);
            }
            else
            {
                anz = GetSegmentCountsSpecial(N, minLatticeGirderLengthMultiplesOf200, maxLatticeGirderLengthMultiplesOf200);
            }

            Vector2D basePoint = new Vector2D(latticeGirderBase.BasePoint);
            latticeGirder.Direction.Normalize();

            foreach (var l in anz)
            {

                // Each piece copies the source's height, diagonal settings and its zone, front and
                // shortening flags; its length is its step count times 200.
                LatticeGirderFDBII g = new LatticeGirderFDBII(new Vector2D(basePoint), new Vector2D(latticeGirderBase.Direction), l * 200, latticeGirderBase.Height, latticeGirderBase.UpperLoopOfDiagonals, latticeGirderBase.IsIncludingDiagonals)
                {
                    IsInZoneC = latticeGirderBase.IsInZoneC,
                    MinLength = latticeGirderBase.MinLength,
                    IsFrontOfColumn = latticeGirderBase.IsFrontOfColumn,
                    IsShortenCentrally = latticeGirderBase.IsShortenCentrally
                };
                latticeGirders.Add(g);

                // Moving by Direction times the piece length lays the pieces end to end when
                // Direction has unit length.
                basePoint = basePoint + latticeGirderBase.Direction * g.Length;
            }

            return latticeGirders;
        }

        private List<int> GetSegmentCountsDefault(int req_nSeg, int min_nSeg, int max_nSeg)
        {
            List<int> anz = new List<int>();

            // A maximum below the minimum, 0 included, is raised to the minimum, so a maximum of 0
            // makes every piece the minimum size.
            max_nSeg = Math.Max(max_nSeg, min_nSeg);

            int nLong = req_nSeg / max_nSeg;
            int length1 = req_nSeg - nLong * max_nSeg;
            // Exact fit: only maximum pieces are used, so 8 steps with a maximum of 4 gives [4,
            // 4].
            if (length1 == 0)
            {
                for (int j = 0; j < nLong; j++)
                {
                    anz.Add(max_nSeg);
                }
                return anz;
            }

            // The remainder is long enough to stand on its own: 10 steps with 2 to 4 gives [4, 4,
            // 2].
            if (length1  > 0 && length1 >= min_nSeg)
            {
                for (int j = 0; j < nLong; j++)
                {
                    anz.Add(max_nSeg);
                }
                anz.Add(length1);
                return anz;
            }

            // rest is how many steps the long pieces could give up while staying at the minimum.
            // If even that cannot lift the remainder to the minimum, req_nSeg grows and the pieces
            // cover more than was asked: 1 step with 2 to 4 becomes [2].
            int rest = nLong * (max_nSeg - min_nSeg);
            if (length1 + rest < min_nSeg)
            {
                req_nSeg = req_nSeg + (min_nSeg - length1);
            }


            // The total is spread over nLong + 1 near-equal pieces: 9 steps with 2 to 4 gives nSeg
            // 3 and a leftover of 3, so [3, 3, 3], and 5 steps gives [3, 2].
            int nSeg = req_nSeg / (nLong + 1);
            if (req_nSeg - nLong * nSeg < min_nSeg)
            {
                nSeg = (req_nSeg - min_nSeg) / nLong;
            }
            else
            {
                nLong = req_nSeg / nSeg - 1;
            }

            for (int j = 0; j < nLong; j++)
            {
                anz.Add(nSeg);
            }
            anz.Add(req_nSeg - nLong * nSeg);
            // Sort followed by Reverse leaves the list in descending order, longest piece first.
            anz.Sort();
            anz.Reverse();
            return anz;
        }

        private List<int> GetSegmentCountsSpecial(int req_nSeg, int min_nSeg, int max_nSeg)
        {
            List<int> anz = new List<int>();

            max_nSeg = Math.Max(max_nSeg, min_nSeg);
            // The checks below work in lengths rather than steps for their modulo tests.
            int length = req_nSeg * 200;
            int minL = min_nSeg * 200;
            int maxL = max_nSeg * 200;
            int nLong =  maxLengthCount(length, minL, maxL);
            int nRest = minLengthCount(length, minL, maxL, nLong);

            // Only two sizes appear: nLong maximum pieces followed by nRest minimum pieces.
            for (int j = 0; j < nLong; j++)
            {
                anz.Add(max_nSeg);
            }
            for (int j = 0; j < nRest; j++)
            {
                anz.Add(min_nSeg);
            }
            anz.Sort();
            anz.Reverse();

            return anz;
        }

        private int maxLengthCount(int length, int minL, int maxL)
        {
            int lm = 0;
            // This counts whole maximum pieces; the branches below keep that count, or drop one or
            // two when minimum pieces cannot fill the leftover exactly.
            int lm_min = (int)Math.Round(Math.Truncate((double)length / maxL), 0);
            if (length % maxL == 0)
            {
                lm = lm_min;
            }
            else
            {
                if (length % maxL == minL)
                {
                    lm = lm_min;
                }
                else
                {
                    // One fewer long piece is tried first; if minimum pieces still cannot fill the
                    // rest exactly, two fewer are used without a further check. Example with 600
                    // and 1000: 2200 gives lm_min 2 and 1200 % 600 = 0, so the count is 1.
                    if ((length - (lm_min - 1) * maxL) % minL == 0)
                    {
                        lm = lm_min - 1;
                    }
                    else
                    {
                        lm = lm_min - 2;
                    }
                }
            }

            // The clamp is needed because lm_min − 1 or lm_min − 2 drops below zero for short
            // lengths.
            if (lm < 0)
                lm = 0;

            return lm;
        }

        private int minLengthCount(int length, int minL, int maxL, int nLong)
        {

            // This is the number of minimum pieces that covers what the long pieces leave, rounded
            // up: after one 1000 piece, 1200 needs two pieces of 600, and 800 on its own needs
            // two, giving [3, 3] for 1200 against 800 requested.
            int lm_min = (int)Math.Round(Math.Truncate((double)(length - nLong * maxL) / minL), 0);
            if (length > nLong * maxL + lm_min * minL)
                lm_min++;
            return lm_min;
        }
    }
}
