/*
 * Works out how much lattice-girder reinforcement falls into each of a series of nested bands
 * drawn around a column footprint, and the ratio of that amount to each band's area. AsProv drives
 * everything. It copies each girder's point list and drops points lying in deduction zones (edge
 * cut-offs for GeoCase 2–4 plus any openings). It then walks the ring widths outward, building
 * each band's sections through the GeoCase dispatch and giving every remaining point to the first
 * band that contains it. Areas reads the sections that AsProv stored, so AsProv must run first,
 * and Rohs divides the two result lists element by element.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Holds the column dimensions, ring widths, girders and openings as settable state. Each
    /// AsProv call rebuilds the per-ring sections, per-ring point lists and deductions from that
    /// state.
    /// </summary>
    class ReinforcementCalculation : IReinforcementCalculation
    {
        #region Members

        /// <summary>
        /// Working copies of each girder's point list, filled by AsProv. Deductions and then each
        /// ring in turn remove the points they claim, so after AsProv this holds only points
        /// outside every ring and every deduction.
        /// </summary>
        List<IList<AsValue>> reinforcementPerGirders = new List<IList<AsValue>>();

        #endregion Members

        #region ctors

        /// <summary>
        /// Creates the two per-ring result lists up front so AsProv can clear them without null
        /// checks. Deductions and the input properties stay null until they are set.
        /// </summary>
        public ReinforcementCalculation()
        {
            SectionsForEachCircularRing = new List<List<ICircularRingSection>>();
            AsValuesForEachCircularRing = new List<List<AsValue>>();
        }

        /// <summary>
        /// Chains to the full constructor with no openings, so CreateDeductionsOpenings contributes
        /// nothing.
        /// </summary>
        public ReinforcementCalculation(IColumnGeometryModel column, IList<double> circularRingWidths, IList<ILatticeGirder> latticeGirders)
            : this(column, circularRingWidths, latticeGirders, null)
        {
        }

        /// <summary>
        /// Copies the scalar dimensions and edge position out of the column model once. Later
        /// changes to the model are not seen here, while the ring width and girder collections are
        /// kept by reference.
        /// </summary>
        public ReinforcementCalculation(IColumnGeometryModel column, IList<double> circularRingWidths, IList<ILatticeGirder> latticeGirders, List<IOpeningModel> openings)
            : this()
        {
            GeoCase = column.GeoCase;
            a = column.a;
            a1 = column.a1;
            b = column.b;
            b1 = column.b1;
            c = column.c;
            e = column.e;
            PositionOfEdge = column.PositionOfEdge;
            CircularRingWidths = circularRingWidths;
            LatticeGirders = latticeGirders;
            Openings = openings;
        }

        #endregion ctors

        #region Properties

        /// <summary>
        /// Source of the reinforcement points. Null or empty makes AsProv return null.
        /// </summary>
        public IList<ILatticeGirder> LatticeGirders { get; set; }

        /// <summary>
        /// One entry per ring width, in the same order as CircularRingWidths, each holding the
        /// sections built for that band.
        /// </summary>
        public List<List<ICircularRingSection>> SectionsForEachCircularRing { get; private set; }

        /// <summary>
        /// Parallel to SectionsForEachCircularRing: the points assigned to each band, whose Value
        /// fields AsProv sums.
        /// </summary>
        public List<List<AsValue>> AsValuesForEachCircularRing { get; private set; }

        /// <summary>
        /// The cut-off and opening sections from the last AsProv call. Points inside them are
        /// removed before any band is considered, and this stays null when the GeoCase has no
        /// cut-off and there are no openings.
        /// </summary>
        public IList<ICircularRingSection> Deductions { get; private set; }

        /// <summary>
        /// Openings supplied to the four-argument constructor. Each becomes one deduction section
        /// reaching out to twice the total ring width.
        /// </summary>
        public List<IOpeningModel> Openings { get; private set; }

        #region Column

        /// <summary>
        /// Selects which of the ten CreatRingsSections variants builds the bands. Any value outside
        /// 1–10 makes AsProv throw NotImplementedException.
        /// </summary>
        public int GeoCase { get; set; }

        public double a { get; set; }

        public double a1 { get; set; }

        public double b { get; set; }

        public double b1 { get; set; }

        public double c { get; set; }

        public double e { get; set; }

        public EPositionOfEdge PositionOfEdge { get; set; }

        /// <summary>
        /// Widths of the consecutive bands, innermost first. Their running sum gives each band's
        /// inner offset, and twice their total sizes the deduction sections.
        /// </summary>
        public IList<double> CircularRingWidths { get; set; }

        #endregion Column

        /// <summary>
        /// When true, AsProv reads each girder's BondProofAsValues instead of its AsValues.
        /// </summary>
        public bool UseBondProofAsValues { get; set; }

        #endregion Properties

        #region ReinforceProceederStuff

        /// <summary>
        /// Returns one summed Value per ring width, or null when there are no girders. With widths
        /// [5, 10, 15] the bands span offsets 0–5, 5–15 and 15–30, and each point is counted in at
        /// most one of them.
        /// </summary>
        public List<double> AsProv()
        {
            // All derived state is reset first, so a repeated call does not append to the previous
            // run's results. The early null return below therefore also leaves Areas returning
            // null.
            AsValuesForEachCircularRing.Clear();
            reinforcementPerGirders.Clear();
            SectionsForEachCircularRing.Clear();
            // Deductions is null before the first call, and it is replaced further down in any
            // case.
            if (Deductions != null)
            {
                Deductions.Clear();
            }

            // Returns before any girder data is copied; the ring sections are not built either.
            if (LatticeGirders == null || LatticeGirders.Count == 0)
            {
                return null;
            }

            List<double> result = new List<double>();

            // Only girders whose chosen list is non-null contribute. Each list is copied, so the
            // removals below never touch the girder's own collection.
            if (UseBondProofAsValues)
            {
                foreach (var latticeGirder in LatticeGirders)
                {
                    if (latticeGirder?.BondProofAsValues != null)
                    {
                        reinforcementPerGirders.Add(new List<AsValue>(latticeGirder.BondProofAsValues));
                    }
                }
            }
            else
            {
                foreach (var latticeGirder in LatticeGirders)
                {
                    if (latticeGirder?.AsValues != null)
                    {
                        reinforcementPerGirders.Add(new List<AsValue>(latticeGirder.AsValues));
                    }
                }
            }

            // Deductions must be applied before the rings are built, so a point in a cut-off zone
            // is never counted in any band.
            Deductions = CreateDeductions();
            // Does nothing when CreateDeductions returned null, that is, for GeoCase outside 2–4
            // with e and c both below 0.1 and no openings.
            RemoveAsValuesByDeductions(Deductions);

            // Running inner offset of the current band: each width starts where the previous one
            // ended.
            double ls = 0;
            foreach (double width in CircularRingWidths)
            {
                // Every CreatRingsSections variant builds a List, so the as-cast yields the list
                // itself rather than null.
                List<ICircularRingSection> sections = CreatRingsSections(ls, width) as List<ICircularRingSection>;
                SectionsForEachCircularRing.Add(sections);
                // Each call consumes the points it assigns from reinforcementPerGirders. The inner
                // band is processed first and gets first claim on points that would also lie in an
                // outer band.
                AsValuesForEachCircularRing.Add(ReinforcementPointsPerCircularRing(sections));

                // Advances the inner offset, for example 0 → 5 → 15 for widths [5, 10, 15].
                ls += width;
            }

            // Sums per band. A band that captured no points contributes 0, so the result always
            // has one entry per width.
            foreach (List<AsValue> value in AsValuesForEachCircularRing)
            {
                result.Add(value.Sum(n => n.Value));
            }

            return result;
        }

        /// <summary>
        /// Gives the total area of each band's sections. It depends on the sections stored by the
        /// last AsProv call and returns null if AsProv has not run or returned early.
        /// </summary>
        public List<double> Areas()
        {
            if (SectionsForEachCircularRing == null || SectionsForEachCircularRing.Count == 0)
            {
                return null;
            }

            // Adds up the Area of every section in a band, in the same order as the AsProv result.
            return SectionsForEachCircularRing.Select(n => n.Sum(m => m.Area)).ToList();
        }

        /// <summary>
        /// Divides the reinforcement sums by the band areas index by index; either list being null
        /// gives null.
        /// </summary>
        public List<double> Rohs(List<double> asProvs, List<double> areas)
        {
            if (asProvs == null || areas == null)
            {
                return null;
            }

            List<double> result = new List<double>();

            // Stops at the shorter list, so asProvs [3, 4, 5] with areas [100, 200] yields [0.03,
            // 0.02] and the third sum is ignored.
            for (int index = 0; index < Math.Min(asProvs.Count, areas.Count); index++)
            {
                result.Add(asProvs[index] / areas[index]);
            }

            return result;
        }

        /// <summary>
        /// Dispatches on GeoCase. ls is the band's inner offset from the footprint and height is
        /// its width, so each section lies between ls and ls + height.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSections(double ls, double height)
        {
            switch (GeoCase)
            {
                case 1:
                    return CreatRingsSectionsCase1(ls, height);
                case 2:
                    return CreatRingsSectionsCase2(ls, height);
                case 3:
                    return CreatRingsSectionsCase3(ls, height);
                case 4:
                    return CreatRingsSectionsCase4(ls, height);
                case 5:
                    return CreatRingsSectionsCase5(ls, height);
                case 6:
                    return CreatRingsSectionsCase6(ls, height);
                case 7:
                    return CreatRingsSectionsCase7(ls, height);
                case 8:
                    return CreatRingsSectionsCase8(ls, height);
                case 9:
                    return CreatRingsSectionsCase9(ls, height);
                case 10:
                    return CreatRingsSectionsCase10(ls, height);
                // GeoCase values outside 1–10 have no layout and abort the whole AsProv call.
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Closed layout: a strip along all four sides plus a corner piece at each of the four
        /// corners, so the band surrounds the whole footprint.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase1(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // Side strips come first because AddRectangleSection may split a side into two strips
            // when a1 or b1 leaves a gap.
            AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
            AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
            AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);
            AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

            // Corner pieces fill the space between adjacent side strips at each footprint corner.
            AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));
            AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));
            AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));
            AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));

            return sections;
        }

        /// <summary>
        /// Layout with one open long side: PositionOfEdge chooses whether the top or the bottom
        /// side is left out, and any other value throws.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase2(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // The missing side gets no strip and no corner pieces. Only the two corners on the
            // opposite side are closed.
            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Top:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));

                    // When e is at least 0.1 the band also wraps around the two corners on the
                    // open side. Those corner pieces are clipped by a polygon that starts e beyond
                    // the footprint edge.
                    if (e >= 0.1)
                    {
                        // The polygon depth is twice the band's outer offset. For ls = 5 and
                        // height = 10 it is 30.
                        float distance = (float)(2d * (ls + height));
                        // The half-width is padded by twice that depth beyond a/2, so the polygon
                        // spans the full width. With depth 30 and a = 40, x = 80.
                        float x = (float)(2f * distance + a / 2d);
                        float y1 = (float)(e + b / 2d);

                        // Rectangle from y1 to y1 + distance across x ± x. With e = 2 and b = 30,
                        // y1 = 17, giving the strip y 17–47 for the example above.
                        PointF[] opening =
                        {
                            new PointF(-x, y1),
                            new PointF(x, y1),
                            new PointF(x, y1 + distance),
                            new PointF(-x, y1 + distance)
                        };

                        // Section anchored at the top-left corner with direction vectors (-1, 1)
                        // and (-1, 0), bounded by ls and ls + height and given the polygon.
                        sections.Add(new CircularSection(
                            new Vector2D(-a / 2d, b / 2d),
                            new Vector2D(-1d, 1d),
                            new Vector2D(-1d, 0d),
                            ls,
                            ls + height,
                            opening));

                        // The mirror section at the top-right corner, with direction vectors (1,
                        // 0) and (1, 1) and the same polygon.
                        sections.Add(new CircularSection(
                            new Vector2D(a / 2d, b / 2d),
                            new Vector2D(1d, 0d),
                            new Vector2D(1d, 1d),
                            ls,
                            ls + height,
                            opening));
                    }

                    break;
                }
                // Mirror image of the top branch: y1 is negated and the polygon extends downward
                // from it, from y1 to y1 − distance.
                case EPositionOfEdge.Bottom:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));

                    // Same 0.1 threshold on e as the top branch; below it the bottom corners get
                    // no extra pieces.
                    if (e >= 0.1)
                    {
                        float distance = (float)(2d * (ls + height));
                        float x = (float)(2f * distance + a / 2d);
                        // Negated, so with e = 2 and b = 30 the polygon begins at y = -17 and
                        // reaches down to -17 − distance.
                        float y1 = -(float)(e + b / 2d);

                        PointF[] opening =
                        {
                            new PointF(-x, y1),
                            new PointF(x, y1),
                            new PointF(x, y1 - distance),
                            new PointF(-x, y1 - distance)
                        };

                        sections.Add(new CircularSection(
                            new Vector2D(-a / 2d, -b / 2d),
                            new Vector2D(-1d, 0d),
                            new Vector2D(-1d, -1d),
                            ls,
                            ls + height,
                            opening));

                        sections.Add(new CircularSection(
                            new Vector2D(a / 2d, -b / 2d),
                            new Vector2D(1d, -1d),
                            new Vector2D(1d, 0d),
                            ls,
                            ls + height,
                            opening));
                    }

                    break;
                }
                // Only Top and Bottom are valid for this layout.
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Counterpart of case 2 for an open left or right side, driven by c instead of e, with x
        /// and y swapped.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase3(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Left:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));

                    // With c at least 0.1 the band wraps the two corners on the open side. The
                    // polygon is a vertical strip starting c beyond the footprint side.
                    if (c >= 0.1)
                    {
                        float distance = (float)(2d * (ls + height));
                        // Inner x of the polygon: c + a/2, for example 2 + 20 = 22 for c = 2 and a
                        // = 40.
                        float x1 = (float)(c + a / 2d);
                        // Half-height padded by twice the polygon depth beyond b/2, so the strip
                        // covers the full height of the band.
                        float y = (float)(2f * distance + b / 2d);

                        PointF[] opening =
                        {
                            new PointF(-x1 - distance, -y),
                            new PointF(-x1, -y),
                            new PointF(-x1, y),
                            new PointF(-x1 - distance, y)
                        };

                        sections.Add(new CircularSection(
                            new Vector2D(-a / 2d, b / 2d),
                            new Vector2D(0d, 1d),
                            new Vector2D(-1d, 1d),
                            ls,
                            ls + height,
                            opening));

                        sections.Add(new CircularSection(
                            new Vector2D(-a / 2d, -b / 2d),
                            new Vector2D(-1d, -1d),
                            new Vector2D(0d, -1d),
                            ls,
                            ls + height,
                            opening));
                    }

                    break;
                }
                // Mirror of the left branch: the polygon lies at positive x, from x1 to x1 +
                // distance.
                case EPositionOfEdge.Right:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));

                    if (c >= 0.1)
                    {
                        float distance = (float)(2d * (ls + height));
                        float x1 = (float)(c + a / 2d);
                        float y = (float)(2f * distance + b / 2d);

                        PointF[] opening =
                        {
                            new PointF(x1, -y),
                            new PointF(x1 + distance, -y),
                            new PointF(x1 + distance, y),
                            new PointF(x1, y)
                        };

                        sections.Add(new CircularSection(
                            new Vector2D(a / 2d, b / 2d),
                            new Vector2D(1d, 1d),
                            new Vector2D(0d, 1d),
                            ls,
                            ls + height,
                            opening));

                        sections.Add(new CircularSection(
                            new Vector2D(a / 2d, -b / 2d),
                            new Vector2D(0d, -1d),
                            new Vector2D(1d, -1d),
                            ls,
                            ls + height,
                            opening));
                    }

                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Corner layout: PositionOfEdge must be exactly one of the four two-flag corners, and the
        /// two sides meeting there are open. Only the opposite two sides and their shared corner
        /// get pieces; anything else throws.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase4(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // Top-left corner. Bottom and right strips plus the bottom-right corner are closed.
            // The optional pieces below wrap the top-right corner (when e ≥ 0.1) and the
            // bottom-left corner (when c ≥ 0.1), each clipped by its own polygon.
            if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));

                // Same top-side polygon as case 2, starting e + b/2 above the centre.
                if (e >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x = (float)(2f * distance + a / 2d);
                    float y1 = (float)(e + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x, y1),
                        new PointF(x, y1),
                        new PointF(x, y1 + distance),
                        new PointF(-x, y1 + distance)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(a / 2d, b / 2d),
                        new Vector2D(1d, 0d),
                        new Vector2D(1d, 1d),
                        ls,
                        ls + height,
                        opening));
                }

                // Same left-side polygon as case 3. Each of e and c is tested on its own, so
                // either, both or neither extra piece can appear.
                if (c >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    float y = (float)(2f * distance + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x1 - distance, -y),
                        new PointF(-x1, -y),
                        new PointF(-x1, y),
                        new PointF(-x1 - distance, y)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(-a / 2d, -b / 2d),
                        new Vector2D(-1d, -1d),
                        new Vector2D(0d, -1d),
                        ls,
                        ls + height,
                        opening));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                // Bottom-left corner: top and right strips plus the top-right corner, with the
                // optional pieces at the bottom-right (e) and top-left (c) corners.
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));

                if (e >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x = (float)(2f * distance + a / 2d);
                    float y1 = -(float)(e + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x, y1),
                        new PointF(x, y1),
                        new PointF(x, y1 - distance),
                        new PointF(-x, y1 - distance)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(a / 2d, -b / 2d),
                        new Vector2D(1d, -1d),
                        new Vector2D(1d, 0d),
                        ls,
                        ls + height,
                        opening));
                }

                if (c >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    float y = (float)(2f * distance + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x1 - distance, -y),
                        new PointF(-x1, -y),
                        new PointF(-x1, y),
                        new PointF(-x1 - distance, y)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(-a / 2d, b / 2d),
                        new Vector2D(0d, 1d),
                        new Vector2D(-1d, 1d),
                        ls,
                        ls + height,
                        opening));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                // Top-right corner: bottom and left strips plus the bottom-left corner, with the
                // optional pieces at the top-left (e) and bottom-right (c) corners.
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));

                if (e >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x = (float)(2f * distance + a / 2d);
                    float y1 = (float)(e + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x, y1),
                        new PointF(x, y1),
                        new PointF(x, y1 + distance),
                        new PointF(-x, y1 + distance)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(-a / 2d, b / 2d),
                        new Vector2D(-1d, 1d),
                        new Vector2D(-1d, 0d),
                        ls,
                        ls + height,
                        opening));
                }

                if (c >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    float y = (float)(2f * distance + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(x1, -y),
                        new PointF(x1 + distance, -y),
                        new PointF(x1 + distance, y),
                        new PointF(x1, y)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(a / 2d, -b / 2d),
                        new Vector2D(0d, -1d),
                        new Vector2D(1d, -1d),
                        ls,
                        ls + height,
                        opening));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                // Bottom-right corner: top and left strips plus the top-left corner, with the
                // optional pieces at the bottom-left (e) and top-right (c) corners.
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));

                if (e >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x = (float)(2f * distance + a / 2d);
                    float y1 = -(float)(e + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x, y1),
                        new PointF(x, y1),
                        new PointF(x, y1 - distance),
                        new PointF(-x, y1 - distance)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(-a / 2d, -b / 2d),
                        new Vector2D(-1d, 0d),
                        new Vector2D(-1d, -1d),
                        ls,
                        ls + height,
                        opening));
                }

                if (c >= 0.1)
                {
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    float y = (float)(2f * distance + b / 2d);

                    PointF[] opening =
                    {
                        new PointF(x1, -y),
                        new PointF(x1 + distance, -y),
                        new PointF(x1 + distance, y),
                        new PointF(x1, y)
                    };

                    sections.Add(new CircularSection(
                        new Vector2D(a / 2d, b / 2d),
                        new Vector2D(1d, 1d),
                        new Vector2D(0d, 1d),
                        ls,
                        ls + height,
                        opening));
                }
            }
            else
            {
                // A single flag, or any combination other than the four corners, is rejected.
                throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Round layout: four sections sharing the origin, bounded by a/2 + ls and a/2 + ls +
        /// height and bounded by the diagonal directions. Together they cover the full circle; b is
        /// not used.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase5(double ls, double height)
        {
            // For a = 40, ls = 5 and height = 10 each section spans 25–35 from the origin.
            return new List<ICircularRingSection>
            {
                new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d), a / 2d + ls, a / 2d + ls + height),
                new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, 1d), new Vector2D(-1d, 1d), a / 2d + ls, a / 2d + ls + height),
                new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d), a / 2d + ls, a / 2d + ls + height),
                new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, -1d), new Vector2D(1d, -1d), a / 2d + ls, a / 2d + ls + height)
            };
        }

        /// <summary>
        /// Round layout with one open direction: three of the four diagonal sections are kept, and
        /// the two next to the open direction are clipped by an edge polygon. PositionOfEdge must
        /// be a single side flag, otherwise it throws.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase6(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Left:
                {
                    // Polygon depth is twice the band's outer offset, as in the rectangular
                    // layouts, even though the sections here are measured from a/2.
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    // The polygon's extent along the edge, used for both its ends, is padded by
                    // twice the depth beyond a/2, since a also serves as the footprint's extent
                    // here.
                    float dim = (float)(2f * distance + a / 2d);

                    PointF[] opening =
                    {
                        new PointF(-x1 - distance, -dim),
                        new PointF(-x1, -dim),
                        new PointF(-x1, dim),
                        new PointF(-x1 - distance, dim)
                    };

                    // Of the three sections kept, the first and third carry the polygon and the
                    // middle one does not.
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, 1d),  new Vector2D(-1d, 1d),  a / 2d + ls, a / 2d + ls + height, opening));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d),   a / 2d + ls, a / 2d + ls + height));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, -1d),new Vector2D(1d, -1d),  a / 2d + ls, a / 2d + ls + height, opening));

                    break;
                }
                // Mirror of the left branch: the polygon lies at positive x, starting c + a/2 from
                // the centre.
                case EPositionOfEdge.Right:
                {
                    float distance = (float)(2d * (ls + height));
                    float x1 = (float)(c + a / 2d);
                    float dim = (float)(2f * distance + a / 2d);

                    PointF[] opening =
                    {
                        new PointF(x1, -dim),
                        new PointF(x1 + distance, -dim),
                        new PointF(x1 + distance, dim),
                        new PointF(x1, dim)
                    };

                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d), a / 2d + ls, a / 2d + ls + height));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, 1d), new Vector2D(-1d, 1d), a / 2d + ls, a / 2d + ls + height, opening));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, -1d), new Vector2D(1d, -1d), a / 2d + ls, a / 2d + ls + height, opening));
                    break;
                }
                // Open top side. The polygon is horizontal, starting e + a/2 above the centre and
                // reaching distance further up.
                case EPositionOfEdge.Top:
                {
                    float distance = (float)(2d * (ls + height));
                    float dim = (float)(2f * distance + a / 2d);
                    // a/2 is used in place of b/2 because this layout treats the footprint as
                    // round with extent a.
                    float y1 = (float)(e + a / 2d);

                    PointF[] opening =
                    {
                        new PointF(-dim, y1),
                        new PointF(dim, y1),
                        new PointF(dim, y1 + distance),
                        new PointF(-dim, y1 + distance)
                    };

                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d), a / 2d + ls, a / 2d + ls + height, opening));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d), a / 2d + ls, a / 2d + ls + height, opening));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, -1d), new Vector2D(1d, -1d), a / 2d + ls, a / 2d + ls + height));
                    break;
                }
                case EPositionOfEdge.Bottom:
                {
                    float distance = (float)(2d * (ls + height));
                    float dim = (float)(2f * distance + a / 2d);
                    float y1 = -(float)(e + a / 2d);

                    PointF[] opening =
                    {
                        new PointF(-dim, y1),
                        new PointF(dim, y1),
                        new PointF(dim, y1 - distance),
                        new PointF(-dim, y1 - distance)
                    };

                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d), a / 2d + ls, a / 2d + ls + height, opening));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, 1d), new Vector2D(-1d, 1d), a / 2d + ls, a / 2d + ls + height));
                    sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d), a / 2d + ls, a / 2d + ls + height, opening));
                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Round corner layout: PositionOfEdge must be one of the four two-flag corners, and two
        /// diagonal sections are built, each with its own polygon. The first polygon uses e and the
        /// second uses c. Any other PositionOfEdge returns an empty list rather than throwing.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase7(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // Top-left: the first section is clipped by a polygon above (e) and the second by one
            // on the left (c).
            if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                float distance = (float)(2d * (ls + height));
                float x = (float)(2f * distance + a / 2d);
                float y1 = (float)(e + a / 2d);

                PointF[] opening =
                {
                    new PointF(-x, y1),
                    new PointF(x, y1),
                    new PointF(x, y1 + distance),
                    new PointF(-x, y1 + distance)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(1d, -1d),
                    new Vector2D(1d, 1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening));

                // The depth is recomputed with the same formula, so it keeps the same value for
                // the second polygon.
                distance = (float)(2d * (ls + height));
                float x1 = (float)(c + a / 2d);
                float y = (float)(2f * distance + a / 2d);

                PointF[] opening1 =
                {
                    new PointF(-x1 - distance, -y),
                    new PointF(-x1, -y),
                    new PointF(-x1, y),
                    new PointF(-x1 - distance, y)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(-1d, -1d),
                    new Vector2D(1d, -1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening1));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                // Bottom-left: the left polygon (c) comes first here and the bottom polygon (e)
                // second, the reverse of the top-left order.
                float distance = (float)(2d * (ls + height));
                float x1 = (float)(c + a / 2d);
                float y = (float)(2f * distance + a / 2d);

                PointF[] opening = {
                    new PointF(-x1 - distance, -y),
                    new PointF(-x1, -y),
                    new PointF(-x1, y),
                    new PointF(-x1 - distance, y)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(1d, 1d),
                    new Vector2D(-1d, 1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening));

                distance = (float)(2d * (ls + height));
                // x1 and y are reused for the second polygon: x1 becomes the padded half-width and
                // y the negated start e + a/2 below the centre.
                x1 =  (float)(2f * distance + a / 2d);
                y = -(float)(e + a / 2d);

                PointF[] opening1 =
                {
                    new PointF(-x1, y),
                    new PointF(x1, y),
                    new PointF(x1, y - distance),
                    new PointF(-x1, y - distance)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(1d, -1d),
                    new Vector2D(1d, 1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening1));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                // Top-right: the top polygon (e) is first and the right-side polygon (c) second.
                float distance = (float)(2d * (ls + height));
                float x = (float)(2f * distance + a / 2d);
                float y1 = (float)(e + a / 2d);

                PointF[] opening =
                {
                    new PointF(-x, y1),
                    new PointF(x, y1),
                    new PointF(x, y1 + distance),
                    new PointF(-x, y1 + distance)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(-1d, 1d),
                    new Vector2D(-1d, -1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening));

                distance = (float)(2d * (ls + height));
                float x1 = (float)(c + a / 2d);
                y1 = (float)(2f * distance + a / 2d);

                PointF[] opening1 =
                {
                    new PointF(x1, -y1),
                    new PointF(x1 + distance, -y1),
                    new PointF(x1 + distance, y1),
                    new PointF(x1, y1)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(-1d, -1d),
                    new Vector2D(1d, -1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening1));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                // Bottom-right: the bottom polygon (e) is first and the right-side polygon (c)
                // second.
                float distance = (float)(2d * (ls + height));
                float x1 = (float)(2f * distance + a / 2d);
                float y = -(float)(e + a / 2d);

                PointF[] opening = {
                    new PointF(-x1, y),
                    new PointF(x1,  y),
                    new PointF(x1, y - distance),
                    new PointF(-x1, y - distance)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(-1d, 1d),
                    new Vector2D(-1d, -1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening));

                distance = (float)(2d * (ls + height));
                x1 = (float)(c + a / 2d);
                y = (float)(2f * distance + a / 2d);

                PointF[] opening1 =
                {
                    new PointF(x1,  -y),
                    new PointF(x1 + distance,  -y),
                    new PointF(x1 + distance, y),
                    new PointF(x1, y)
                };

                sections.Add(new CircularSection(
                    new Vector2D(0d, 0d),
                    new Vector2D(1d, 1d),
                    new Vector2D(-1d, 1d),
                    a / 2d + ls,
                    a / 2d + ls + height,
                    opening1));
            }

            // The list stays empty when PositionOfEdge is not one of the four corners handled
            // above.
            return sections;
        }

        /// <summary>
        /// Corner layout drawn with a and a1 in both directions. For the duration of the call b and
        /// b1 are overwritten with a and a1, so the shared helpers build a footprint a wide and a
        /// high.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase8(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // The originals are saved because AddRectangleSection and AddCircularRingSection read
            // b and b1 from the instance rather than from parameters.
            double bRes = b;
            double b1Res = b1;
            // From here until the restore below, every helper call sees b = a and b1 = a1.
            b = a;
            b1 = a1;

            // Same two strips plus opposite corner as case 4, but with no e or c wrap-around
            // pieces. A PositionOfEdge other than the four corners leaves the list empty.
            if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);

                AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));
            }

            // Puts b and b1 back so later rings, Deductions and other callers see the real values.
            b = bRes;
            b1 = b1Res;

            return sections;
        }

        /// <summary>
        /// Open-side layout like case 2 without the e-dependent corner pieces: three strips and two
        /// corners, with Top or Bottom choosing the missing side and anything else throwing.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase9(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Top:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Bottom);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Left));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Bottom | EPositionOfEdge.Right));
                    break;
                }
                case EPositionOfEdge.Bottom:
                {
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Top);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Left);
                    AddRectangleSection(sections, ls, height, EPositionOfEdge.Right);

                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Left));
                    AddCircularRingSection(sections, ls, height, (EPositionOfEdge.Top | EPositionOfEdge.Right));
                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Elongated round layout: half-circles at the two ends of the longer dimension, joined by
        /// straight strips along both long sides.
        /// </summary>
        private IList<ICircularRingSection> CreatRingsSectionsCase10(double ls, double height)
        {
            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            // Dimensions within 0.1 of each other count as equal and give the same four-section
            // circle as case 5.
            if (Math.Abs(a - b) < 0.1)
            {
                sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d),  a / 2d + ls,a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(1d, 1d),  new Vector2D(-1d, 1d),  a / 2d + ls,a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d), a / 2d + ls,a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, 0d), new Vector2D(-1d, -1d),new Vector2D(1d, -1d),  a / 2d + ls,a / 2d + ls + height));
            }
            else if (a > b)
            {
                // When a > b the ends are centred at ±(a − b)/2 on the x axis and use b/2 as base
                // offset. For a = 60 and b = 40 the centres are at x = ±10 and the band spans 20 +
                // ls to 20 + ls + height.
                sections.Add(new CircularSection(new Vector2D((a - b) / 2d, 0d), new Vector2D(0d, -1d), new Vector2D(1d, -1d), b / 2d + ls, b / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D((a - b) / 2d, 0d), new Vector2D(1d, -1d), new Vector2D(1d, 1d),  b / 2d + ls, b / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D((a - b) / 2d, 0d), new Vector2D(1d, 1d),  new Vector2D(0d, 1d),  b / 2d + ls, b / 2d + ls + height));

                sections.Add(new CircularSection(new Vector2D(-(a - b) / 2d, 0d), new Vector2D(0d, 1d),  new Vector2D(-1d, 1d), b / 2d + ls, b / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(-(a - b) / 2d, 0d), new Vector2D(-1d, 1d), new Vector2D(-1d, -1d),b / 2d + ls, b / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(-(a - b) / 2d, 0d), new Vector2D(-1d, -1d),new Vector2D(0d, -1d), b / 2d + ls, b / 2d + ls + height));

                // Straight strips above and below the footprint join the two end centres.
                RectangleSection section = null;

                // When a exceeds a1 by 1 or more, each long side is split into two strips;
                // otherwise a single strip spans x from -(a − b)/2 to (a − b)/2.
                if (a - a1 >= 1d)
                {
                    section = new RectangleSection(new Vector2D(-(a - b) / 2d, b / 2d + ls), new Vector2D(-a / 2d + a1 / 2d, b / 2d + ls + height));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(a / 2d - a1 / 2d, b / 2d + ls), new Vector2D((a - b) / 2d, b / 2d + ls + height));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(-(a - b) / 2d, -b / 2d - ls), new Vector2D(-a / 2d + a1 / 2d, -b / 2d - ls - height));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(a / 2d - a1 / 2d, -b / 2d - ls), new Vector2D((a - b) / 2d, -b / 2d - ls - height));
                    sections.Add(section);
                }
                else
                {
                    // One strip above and one below, each running between the two end centres.
                    section = new RectangleSection(new Vector2D(-(a - b) / 2d, b / 2d + ls), new Vector2D((a - b) / 2d, b / 2d + ls + height));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(-(a - b) / 2d, -b / 2d - ls), new Vector2D((a - b) / 2d, -b / 2d - ls - height));
                    sections.Add(section);
                }
            }
            else
            {
                // When b > a the layout is rotated: the ends are centred at y = ±(b − a)/2 with
                // base offset a/2, and the strips run along the left and right sides.
                sections.Add(new CircularSection(new Vector2D(0d, (b - a) / 2d), new Vector2D(1d, 0d), new Vector2D(1d, 1d),  a / 2d + ls, a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, (b - a) / 2d), new Vector2D(1d, 1d), new Vector2D(-1d, 1d),  a / 2d + ls, a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, (b - a) / 2d), new Vector2D(-1d, 1d),new Vector2D(-1d, 0d),  a / 2d + ls, a / 2d + ls + height));

                sections.Add(new CircularSection(new Vector2D(0d, -(b - a) / 2d), new Vector2D(-1d, 0d), new Vector2D(-1d, -1d), a / 2d + ls, a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, -(b - a) / 2d), new Vector2D(-1d, -1d),new Vector2D(1d, -1d),  a / 2d + ls, a / 2d + ls + height));
                sections.Add(new CircularSection(new Vector2D(0d, -(b - a) / 2d), new Vector2D(1d, -1d), new Vector2D(1d, 0d),   a / 2d + ls, a / 2d + ls + height));

                RectangleSection section = null;
                // Here the split test uses b and b1, mirroring the a/a1 test of the other branch.
                if (b - b1 >= 1d)
                {
                    section = new RectangleSection(new Vector2D(-a / 2d - ls, -(b - a) / 2d), new Vector2D(-a / 2d - ls - height, -b / 2d + b1 / 2d));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(-a / 2d - ls, b / 2d - b1 / 2d), new Vector2D(-a / 2d - ls - height, (b - a) / 2d));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(a / 2d + ls, -(b - a) / 2d), new Vector2D(a / 2d + ls + height, -b / 2d + b1 / 2d));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(a / 2d + ls, b / 2d - b1 / 2d), new Vector2D(a / 2d + ls + height, (b - a) / 2d));
                    sections.Add(section);
                }
                else
                {
                    section = new RectangleSection(new Vector2D(-a / 2d - ls, -(b - a) / 2d), new Vector2D(-a / 2d - ls - height, (b - a) / 2d));
                    sections.Add(section);

                    section = new RectangleSection(new Vector2D(a / 2d + ls, -(b - a) / 2d), new Vector2D(a / 2d + ls + height, (b - a) / 2d));
                    sections.Add(section);
                }
            }

            return sections;
        }

        /// <summary>
        /// Appends the strip for one side, between offsets ls and ls + height outside the
        /// footprint. Only a single side flag is accepted; anything else throws.
        /// </summary>
        private void AddRectangleSection(List<ICircularRingSection> sections, double ls, double height, EPositionOfEdge position)
        {
            RectangleSection section;

            switch (position)
            {
                case EPositionOfEdge.Left:
                {
                    // When b exceeds b1 by 1 or more, the side is split into two strips leaving a
                    // gap of b − b1 in the middle. For b = 30 and b1 = 10 the strips cover y −15
                    // to −10 and 10 to 15.
                    if (b - b1 >= 1d)
                    {
                        section = new RectangleSection(new Vector2D(-a / 2d - ls, -b / 2d), new Vector2D(-a / 2d - ls - height, -b / 2d + b1 / 2d));
                        sections.Add(section);
                        section = new RectangleSection(new Vector2D(-a / 2d - ls, b / 2d - b1 / 2d), new Vector2D(-a / 2d - ls - height, b / 2d));
                        sections.Add(section);
                    }
                    else
                    {
                        // Otherwise one strip covers the whole side from y = -b/2 to b/2.
                        section = new RectangleSection(new Vector2D(-a / 2d - ls, -b / 2d), new Vector2D(-a / 2d - ls - height, b / 2d));
                        sections.Add(section);
                    }

                    break;
                }
                case EPositionOfEdge.Right:
                {
                    if (b - b1 >= 1d)
                    {
                        section = new RectangleSection(new Vector2D(a / 2d + ls, -b / 2d), new Vector2D(a / 2d + ls + height, -b / 2d + b1 / 2d));
                        sections.Add(section);
                        section = new RectangleSection(new Vector2D(a / 2d + ls, b / 2d - b1 / 2d), new Vector2D(a / 2d + ls + height, b / 2d));
                        sections.Add(section);
                    }
                    else
                    {
                        section = new RectangleSection(new Vector2D(a / 2d + ls, -b / 2d), new Vector2D(a / 2d + ls + height, b / 2d));
                        sections.Add(section);
                    }

                    break;
                }
                // Top and bottom use a and a1 in the same way that left and right use b and b1.
                case EPositionOfEdge.Top:
                {
                    // Split when a − a1 ≥ 1. For a = 40 and a1 = 20 the strips cover x −20 to −10
                    // and 10 to 20.
                    if (a - a1 >= 1d)
                    {
                        section = new RectangleSection(new Vector2D(-a / 2d, b / 2d + ls), new Vector2D(-a / 2d + a1 / 2d, b / 2d + ls + height));
                        sections.Add(section);
                        section = new RectangleSection(new Vector2D(a / 2d - a1 / 2d, b / 2d + ls), new Vector2D(a / 2d, b / 2d + ls + height));
                        sections.Add(section);
                    }
                    else
                    {
                        section = new RectangleSection(new Vector2D(-a / 2d, b / 2d + ls), new Vector2D(a / 2d, b / 2d + ls + height));
                        sections.Add(section);
                    }

                    break;
                }
                case EPositionOfEdge.Bottom:
                {
                    if (a - a1 >= 1d)
                    {
                        section = new RectangleSection(new Vector2D(-a / 2d, -b / 2d - ls), new Vector2D(-a / 2d + a1 / 2d, -b / 2d - ls - height));
                        sections.Add(section);
                        section = new RectangleSection(new Vector2D(a / 2d - a1 / 2d, -b / 2d - ls), new Vector2D(a / 2d, -b / 2d - ls - height));
                        sections.Add(section);
                    }
                    else
                    {
                        section = new RectangleSection(new Vector2D(-a / 2d, -b / 2d - ls), new Vector2D(a / 2d, -b / 2d - ls - height));
                        sections.Add(section);
                    }

                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }
        }

        /// <summary>
        /// Appends the corner piece at one footprint corner, anchored at (±a/2, ±b/2) with the two
        /// axis directions that point away from the footprint there. It is bounded by ls and ls +
        /// height.
        /// </summary>
        private void AddCircularRingSection(List<ICircularRingSection> sections, double ls, double height, EPositionOfEdge position)
        {
            CircularSection section = null;
            // Position must be exactly one of the four two-flag combinations; single flags match
            // none of these branches.
            if (position == (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                section = new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(0d, 1d), new Vector2D(-1d, 0d), ls, ls + height);
            }
            else if (position == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                section = new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, 0d), new Vector2D(0d, -1d), ls, ls + height);
            }
            else if (position == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                section = new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 0d), new Vector2D(0d, 1d), ls, ls + height);
            }
            else if (position == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                section = new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(0d, -1d), new Vector2D(1d, 0d), ls, ls + height);
            }

            // The section built by the matching branch is appended even when the list already
            // holds others, so repeated calls for one corner add repeated sections.
            sections.Add(section);
        }

        /// <summary>
        /// Collects the zones whose points are discarded before banding: the edge cut-off for
        /// GeoCase 2–4 plus one section per opening. It returns null only when neither source
        /// produces anything.
        /// </summary>
        private IList<ICircularRingSection> CreateDeductions()
        {
            IList<ICircularRingSection> sections = null;

            // Other GeoCase values have no edge cut-off, so only openings can contribute for them.
            switch (GeoCase)
            {
                case 2:
                    sections = CreateDeductionsCase2();
                    break;
                case 3:
                    sections = CreateDeductionsCase3();
                    break;
                case 4:
                    sections = CreateDeductionsCase4();
                    break;
            }

            // Built regardless of GeoCase.
            IList<ICircularRingSection> openings = CreateDeductionsOpenings();

            // With no edge cut-off, the openings list (possibly null) is returned as is.
            if (sections == null)
            {
                sections = openings;
            }
            else if (openings != null)
            {
                // Union drops entries that compare equal and yields a new list, so neither source
                // list is changed.
                sections = sections.Union(openings).ToList();
            }

            return sections;
        }

        /// <summary>
        /// Edge cut-off for the open-side layout: a strip e deep along the open side plus two
        /// pieces at its corners. It returns null when e is below 0.1, matching the threshold
        /// CreatRingsSectionsCase2 uses.
        /// </summary>
        private IList<ICircularRingSection> CreateDeductionsCase2()
        {
            // Below 0.1 the open side gets no cut-off at all.
            if (e < 0.1)
            {
                return null;
            }

            List<ICircularRingSection> sections = new List<ICircularRingSection>();


            // Twice the total ring width, for example 2 × (5 + 10 + 15) = 60, so the corner pieces
            // reach past the outermost band.
            double distance = 2d * CircularRingWidths.Sum();

            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Top:
                {
                    // Offset 0 with height e places the strip directly against the open side,
                    // covering offsets 0 to e.
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Top);

                    // Corner pieces on both top corners, bounded by 0 and distance, covering the
                    // directions between the diagonal and straight up.
                    sections.Add(new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(-1d, 1d), new Vector2D(0d, 1d), 0d, distance));
                    sections.Add(new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 1d), new Vector2D(0d, 1d), 0d, distance));

                    break;
                }
                case EPositionOfEdge.Bottom:
                {
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Bottom);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, -1d), new Vector2D(0d, -1d), 0d, distance));
                    sections.Add(new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(1d, -1d), new Vector2D(0d, -1d), 0d, distance));

                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Counterpart of CreateDeductionsCase2 for a left or right open side, driven by c, with
        /// the same 0.1 threshold.
        /// </summary>
        private IList<ICircularRingSection> CreateDeductionsCase3()
        {
            if (c < 0.1)
            {
                return null;
            }

            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            double distance = 2d * CircularRingWidths.Sum();

            switch (PositionOfEdge)
            {
                case EPositionOfEdge.Left:
                {
                    // A strip c deep against the left side, then corner pieces at both left
                    // corners, bounded by 0 and distance.
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Left);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(-1d, 1d), new Vector2D(-1d, 0d), 0d, distance));
                    sections.Add(new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, -1d), new Vector2D(-1d, 0d), 0d, distance));

                    break;
                }
                case EPositionOfEdge.Right:
                {
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Right);

                    sections.Add(new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 1d), new Vector2D(1d, 0d), 0d, distance));
                    sections.Add(new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(1d, -1d), new Vector2D(1d, 0d), 0d, distance));

                    break;
                }
                default:
                    throw new NotImplementedException(MethodBase.GetCurrentMethod().Name);
            }

            return sections;
        }

        /// <summary>
        /// Corner cut-off: e controls the cut-off on the top or bottom side and c controls the one
        /// on the left or right side. When both apply, an extra piece covers the shared corner. It
        /// returns null only when both are below 0.1.
        /// </summary>
        private IList<ICircularRingSection> CreateDeductionsCase4()
        {
            // The list is built only when at least one of the two sides gets a cut-off.
            if (c < 0.1 && e < 0.1)
            {
                return null;
            }

            List<ICircularRingSection> sections = new List<ICircularRingSection>();

            double distance = 2d * CircularRingWidths.Sum();

            if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Left))
            {
                // Strip against the open top side, plus a piece at the far top corner. Only that
                // corner needs one, because the near corner is shared with the other open side.
                if (e >= 0.1)
                {
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Top);

                    sections.Add(new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 1d), new Vector2D(0d, 1d), 0d, distance));
                }

                if (c >= 0.1)
                {
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Left);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, -1d), new Vector2D(-1d, 0d), 0d, distance));
                }

                // The shared corner is cut off only when both neighbouring sides are open, using
                // the quarter between the two axis directions.
                if (c >= 0.1 && e >= 0.1)
                {
                    sections.Add(new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(-1d, 0d), new Vector2D(0d, 1d), 0d, distance));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Left))
            {
                if (e >= 0.1)
                {
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Bottom);

                    sections.Add(new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(1d, -1d), new Vector2D(0d, -1d), 0d, distance));
                }

                if (c >= 0.1)
                {
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Left);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(-1d, 1d), new Vector2D(-1d, 0d), 0d, distance));
                }

                if (c >= 0.1 && e >= 0.1)
                {
                    sections.Add(new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, 0d), new Vector2D(0d, -1d), 0d, distance));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Top | EPositionOfEdge.Right))
            {
                if (e >= 0.1)
                {
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Top);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, b / 2d), new Vector2D(-1d, 1d), new Vector2D(0d, 1d), 0d, distance));
                }

                if (c >= 0.1)
                {
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Right);

                    sections.Add(new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(1d, -1d), new Vector2D(1d, 0d), 0d, distance));
                }

                if (c >= 0.1 && e >= 0.1)
                {
                    sections.Add(new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 0d), new Vector2D(0d, 1d), 0d, distance));
                }
            }
            else if (PositionOfEdge == (EPositionOfEdge.Bottom | EPositionOfEdge.Right))
            {
                if (e >= 0.1)
                {
                    AddRectangleSection(sections, 0d, e, EPositionOfEdge.Bottom);

                    sections.Add(new CircularSection(new Vector2D(-a / 2d, -b / 2d), new Vector2D(-1d, -1d), new Vector2D(0d, -1d), 0d, distance));
                }

                if (c >= 0.1)
                {
                    AddRectangleSection(sections, 0d, c, EPositionOfEdge.Right);

                    sections.Add(new CircularSection(new Vector2D(a / 2d, b / 2d), new Vector2D(1d, 1d), new Vector2D(1d, 0d), 0d, distance));
                }

                if (c >= 0.1 && e >= 0.1)
                {
                    sections.Add(new CircularSection(new Vector2D(a / 2d, -b / 2d), new Vector2D(1d, 0d), new Vector2D(0d, -1d), 0d, distance));
                }
            }

            return sections;
        }

        /// <summary>
        /// One deduction per opening, anchored at a default-constructed Vector2D and bounded by the
        /// opening's two tangents, bounded by 0 and twice the total ring width.
        /// </summary>
        private IList<ICircularRingSection> CreateDeductionsOpenings()
        {
            if (Openings == null || Openings.Count == 0)
            {
                return null;
            }

            IList<ICircularRingSection> sections = new List<ICircularRingSection>();

            // Same reach as the edge cut-offs: 2 × the sum of the widths.
            double distance = 2d * CircularRingWidths.Sum();

            foreach (IOpeningModel opening in Openings)
            {
                // Each opening's Tangent1 and Tangent2 become the section's two direction vectors.
                sections.Add(new CircularSection(new Vector2D(), new Vector2D(opening.Tangent1), new Vector2D(opening.Tangent2), 0d, distance));
            }

            return sections;
        }

        /// <summary>
        /// Removes from every girder copy the points lying in any deduction section. The girders'
        /// own collections are untouched because the lists are copies.
        /// </summary>
        private void RemoveAsValuesByDeductions(IList<ICircularRingSection> sections)
        {
            if(sections == null)
            {
                return;
            }

            // Matches are gathered first and removed afterwards, because removing from values
            // while iterating it would throw.
            foreach (List<AsValue> values in reinforcementPerGirders)
            {
                List<AsValue> intersections = new List<AsValue>();

                foreach (ICircularRingSection section in sections)
                {
                    foreach (AsValue value in values)
                    {
                        // AsValue is converted to Vector2D for the point test, so only the
                        // position matters here.
                        if (section.CheckIsPointInSection((Vector2D)value))
                        {
                            intersections.Add(value);
                        }
                    }
                }

                // A point lying in several deduction sections was collected once per section, so
                // Remove is called once per match.
                foreach (AsValue value in intersections)
                {
                    values.Remove(value);
                }
            }
        }

        /// <summary>
        /// Returns the points of all girders that lie in any of this band's sections and removes
        /// them from the working copies. A point can therefore be counted by only one band, the
        /// first one that contains it.
        /// </summary>
        private List<AsValue> ReinforcementPointsPerCircularRing(IList<ICircularRingSection> sections)
        {
            List<AsValue> result = new List<AsValue>();

            // Girders are handled separately, so identical points coming from two different
            // girders are both counted.
            foreach (List<AsValue> values in reinforcementPerGirders)
            {
                List<AsValue> intersections = new List<AsValue>();

                foreach (ICircularRingSection section in sections)
                {
                    foreach (AsValue value in values)
                    {
                        // The Contains check keeps a point that lies in two overlapping sections
                        // of the same band, such as a strip and its adjacent corner piece, from
                        // being added twice.
                        if (section.CheckIsPointInSection((Vector2D)value) && !intersections.Contains(value))
                        {
                            result.Add(value);
                            intersections.Add(value);
                        }
                    }
                }

                // Removal after the scan is what stops the outer bands that AsProv builds later
                // from counting these points again.
                foreach (AsValue value in intersections)
                {
                    values.Remove(value);
                }
            }

            // Points from all girders are concatenated in girder order; AsProv only sums their
            // Value fields.
            return result;
        }

        #endregion ReinforceProceederStuff
    }
}
