/*
 * Generates candidate lattice girder layouts around a column, one for each allowed pair of
 * side-girder count and front-girder count. InitializeCase must run first, because it fills the
 * column dimension fields and the direction that BuildArrangements reads. For vertical girders it
 * swaps the X and Y dimensions so that all placement happens with girders running along ±X. The
 * matching rotation at the end of BuildArrangements turns every girder back. Each arrangement gets
 * front girders at both X faces, girders beside the column, and outer girders stepping outward in
 * +Y and −Y until they pass ls_req. The girders are then sorted by Y and, if grading is allowed,
 * every second pair is shortened.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using System;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Spezifische Implementierung des Gitterträgeranordnungsverfahrens für eckige Stützen ohne vertikalen Stützenkopf
    /// </summary>
    internal class LatticeGirderArrangementStrategyCase1 : LatticeGirderArrangementStrategyCaseBase
    {
        public LatticeGirderArrangementStrategyCase1()
        {
        }

        /// <summary>
        /// Initialisiert ein spezifischer Anordnungsfall
        /// Dabei werden die für die Anordnungserzeugung unerlässlichen Systemparameter mit Hilfe des zugrunde liegenden Anordnungsmodell bestimmt 
        /// </summary>
        /// <param name="model">Das zugrunde liegende Anordnungsmodell</param>
        protected override void InitializeCase(ILatticeGirderArrangementStrategyModel model)
        {
            // Default mapping for girders along X: b is the column extent across the girders (Y)
            // and a the extent along them (X); the a1 and b1 variants only enter girderBasePointUX
            // later.
            columnDimensionY = model.Column.b;
            columnDimensionY1 = model.Column.b1;
            columnDimensionX = model.Column.a;
            columnDimensionX1 = model.Column.a1;
            // Every girder is built along +X or −X with this vector; vertical cases are rotated
            // afterwards instead of being built in another direction.
            direktion = new Vector2D(1, 0);
            // After the swap below, columnDimensionY equals columnFrontWidth in both cases: b for
            // horizontal and a for vertical.
            columnFrontWidth = columnDimensionY;

            if (model.LatticeGirder.Direction == ProFi.Contracts.ELatticeGirderDirection.Vertical)
            {
                columnFrontWidth = columnDimensionX;
            }

            //Bei transverser Richtung (senkrecht zum FT) swappen 
            if (model.LatticeGirder.Direction == ProFi.Contracts.ELatticeGirderDirection.Vertical)
            {
                // Swapping here keeps all of BuildArrangements in the X-aligned frame; the −90°
                // rotation at the end of BuildArrangements undoes it.
                columnDimensionY = model.Column.a;
                columnDimensionY1 = model.Column.a1;
                columnDimensionX = model.Column.b;
                columnDimensionX1 = model.Column.b1;
            }
        }

        /// <summary>
        /// Für den vorliegenden Anordnungsfall werden sämtliche Gitterträgeranordnungen erzeugt
        /// </summary>
        /// <param name="model">Das zugrunde liegende Anordnungsmodell</param>
        protected override void BuildArrangements(ILatticeGirderArrangementStrategyModel model)
        {
            // All three helpers clamp to minGirderLength. This one subtracts
            // girderDiagonalDistance, rounds up to a 200 step and adds one more step; with ls 950
            // and a diagonal distance of 100: 850/200 = 4.25 → 5, +1 → 1200.
            Func<double, double> NextMultipleOf200Mindestlänge = (ls) => Math.Max(minGirderLength, (MathPlus.RoundUp<int>((ls - girderDiagonalDistance) / 200) + 1) * 200.0); //Nächstes Vielfaches von 200 nach Abzug des Diagonalabstands
            // Like the helper above but without subtracting the diagonal distance: 950 → 5 + 1
            // steps → 1200, and 1000 also gets the extra step beyond its rounding.
            Func<double, double> NextMultipleOf200Up = (ls) => Math.Max(minGirderLength, (MathPlus.RoundUp<int>(ls / 200) + 1) * 200.0);  //Nächstes Vielfaches von 200
            // Plain round-up with no extra step: 950 → 1000.
            Func<double, double> RoundUpToMultipleOf200 = (x) => Math.Max(minGirderLength, MathPlus.RoundUp<int>(x / 200) * 200.0); // Auf Vielfaches von 200 aufrunden

            // Girder height is the slab depth minus top and bottom cover, minus any excess of the
            // transverse bar diameter over 9. For example, h 250, covers 25 and 25, and bar 12
            // give 250 − 50 − 3 = 197.
            var eckstuetzenkopf = model.Slab.h - model.Slab.co - model.Slab.cu - Math.Max(0, model.DiameterTransverseReinforcement - 9);//Höhe der Gitterträger
            // Rounds to a multiple of 10, halves away from zero, so 197 becomes 200.
            eckstuetzenkopf = SellaVia.Math.MathPlus.Round(eckstuetzenkopf, -1, MidpointRounding.AwayFromZero);

            // The number of arrangements is the product of the two count ranges; all of them are
            // appended to the shared Arrangements list.
            for (int nGird = minGirdBesidesCount; nGird <= maxGirdBesidesCount; nGird++)      //Für jede zulässige Anzahl seitlicher Gitterträger und jede zulässige Anzahl nZ0 von Gitterträgern vor der Stütze wird eine Variante von Gitterträgeranordnung erzeugt
            {
                for (int nZ0 = minGirdFrontCount; nZ0 <= maxGirdFrontCount; nZ0++)
                {
                    // The arrangement is added before it is filled; girders are added to the same
                    // instance below.
                    LatticeGirderArrangement arrangement = new LatticeGirderArrangement();
                    Arrangements.Add(arrangement);

                    // Front girders sit this far from the column face, capped at 0.35·d_crit: a
                    // distance of 100 with d_crit 200 gives 70.
                    double e = Math.Min(model.LatticeGirder.DistanceToFaceOfColumn, 0.35 * model.Slab.d_crit); //Laut EN 1992-1-1:2004/A1:2014 Abs. 6.4.5 (3)
                    // Spreads nZ0 girders evenly over the column width plus the side clearance on
                    // both edges, with none on the edges themselves. For example, width 300,
                    // clearance 50 and nZ0 3 give 400/4 = 100, and with ysp −200 the girders sit
                    // at −100, 0 and 100.
                    double dst = (2 * model.LatticeGirder.DistanceBesideColumn + columnDimensionY) / (nZ0 + 1);
                    double ysp = -(columnDimensionY / 2 + model.LatticeGirder.DistanceBesideColumn);

                    // Front length is the larger of the rounded ls_req and the rounded
                    // 1.125·d_crit; the latter is also kept as each front girder's MinLength.
                    var frontLength = NextMultipleOf200Mindestlänge(model.ls_req);
                    var frontMinLength = NextMultipleOf200Mindestlänge(model.Slab.d_crit * 1.125);
                    frontLength = Math.Max(frontLength, frontMinLength);

                    //Gitterträger vor der Stütze
                    for (int j = 0; j < nZ0; j++)
                    {
                        {
                            // Each front position yields a mirrored pair at the +X and −X faces
                            // with the same Y, each pointing away from the column. The last
                            // argument is true only for compressive load.
                            var girder = new LatticeGirderFDBII(new Vector2D(columnDimensionX / 2 + e, ysp + (j + 1) * dst), new Vector2D(direktion), frontLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == ProFi.Contracts.EDirectionOfLoad.Compression);
                            girder.IsInZoneC = true; //Zonenzuweisung
                            girder.MinLength = frontMinLength;
                            girder.IsFrontOfColumn = true;
                            arrangement.LatticeGirders.Add(girder);
                        }
                        {
                            var girder = new LatticeGirderFDBII(new Vector2D(-columnDimensionX / 2 - e, ysp + (j + 1) * dst), new Vector2D(direktion * -1), frontLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, model.LatticeGirder.DirectionOfLoad == ProFi.Contracts.EDirectionOfLoad.Compression);
                            girder.IsInZoneC = true;
                            girder.MinLength = frontMinLength;
                            girder.IsFrontOfColumn = true;
                            arrangement.LatticeGirders.Add(girder);
                        }
                    }

                    var newMinLength = 0.0;
                    // offsetX0 shifts every side girder in X, so the +X girders get a shorter
                    // minimum and the −X girders a longer one by the same amount.
                    var minGirdLengthY = NextMultipleOf200Up(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                    var minGirdLengthZ0 = NextMultipleOf200Up(model.Slab.d_crit + (columnDimensionX - defaultJointWidth) / 2 + offsetX0);

                    var girderAxisDistanceZ0 = 0.0;
                    // Y of the first side girder on the positive side; the second loop below
                    // restarts from the same value for the negative side.
                    var girderAxisDistanceY0 = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, nGird);
                    // X where side girders start: half the joint width plus half the difference
                    // between the two X dimensions.
                    var girderBasePointUX = defaultJointWidth / 2 + (columnDimensionX - columnDimensionX1) / 2;
                    for (int i = 0; i < nGird; i++)
                    {
                        // Keeps the Y of the last side girder as the start for the outer loop;
                        // with nGird 0 it stays 0.
                        girderAxisDistanceZ0 = girderAxisDistanceY0;

                        // The length argument uses the girder's own X distance: +offset for the +X
                        // girder and −offset for the −X one, whose base point mirrors that
                        // distance.
                        newMinLength = Math.Max(minGirdLengthY, BesidesGirderLength(girderBasePointUX + offsetX0, girderAxisDistanceY0, model.ls_req));
                        var girder1 = new LatticeGirderFDBII(new Vector2D(girderBasePointUX + offsetX0, girderAxisDistanceY0), new Vector2D(direktion), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.IsInZoneC = true;
                        girder1.MinLength = minGirdLengthY;
                        arrangement.LatticeGirders.Add(girder1);
                        newMinLength = Math.Max(minGirdLengthZ0, BesidesGirderLength(girderBasePointUX - offsetX0, girderAxisDistanceY0, model.ls_req));
                        var girder2 = new LatticeGirderFDBII(new Vector2D(-girderBasePointUX + offsetX0, girderAxisDistanceY0), new Vector2D(direktion * -1), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.IsInZoneC = true;
                        girder2.MinLength = minGirdLengthZ0;
                        arrangement.LatticeGirders.Add(girder2);

                        // After the first side girder the step is half of d_crit when nGird is at
                        // most 2, otherwise axisDistance; later steps are always axisDistance.
                        if (i == 0)
                        {
                            girderAxisDistanceY0 += nGird <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                        else
                        {
                            girderAxisDistanceY0 += axisDistance;
                        }
                    }
                    // Mirror of the loop above for negative Y; newMinZ0 ends at the last
                    // negative-side Y and seeds the negative outer loop.
                    var newMinZ0 = 0.0;
                    girderAxisDistanceY0 = columnDimensionY / 2 + DistanceBesideOfFirstGirder(model, nGird);
                    for (int i = 0; i < nGird; i++)
                    {
                        newMinZ0 = girderAxisDistanceY0;

                        newMinLength = Math.Max(minGirdLengthY, BesidesGirderLength(girderBasePointUX + offsetX0, girderAxisDistanceY0, model.ls_req));
                        var girder1 = new LatticeGirderFDBII(new Vector2D(girderBasePointUX + offsetX0, -girderAxisDistanceY0), new Vector2D(direktion), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.IsInZoneC = true;
                        girder1.MinLength = minGirdLengthY;
                        arrangement.LatticeGirders.Add(girder1);
                        newMinLength = Math.Max(minGirdLengthZ0, BesidesGirderLength(girderBasePointUX - offsetX0, girderAxisDistanceY0, model.ls_req));
                        var girder2 = new LatticeGirderFDBII(new Vector2D(-girderBasePointUX + offsetX0, -girderAxisDistanceY0), new Vector2D(direktion * -1), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.IsInZoneC = true;
                        girder2.MinLength = minGirdLengthZ0;
                        arrangement.LatticeGirders.Add(girder2);

                        if (i == 0)
                        {
                            girderAxisDistanceY0 += nGird <= 2 ? 0.5 * model.Slab.d_crit : axisDistance;
                        }
                        else
                        {
                            girderAxisDistanceY0 += axisDistance;
                        }
                    }

                    // Spacing between outer girders.
                    double y = 0.75 * model.Slab.d_crit; //AchsabstandZ% 
                    bool extraFlag = false;
                    bool isOutermostGirder = false;

                    // These minimums replace the ones used above and apply only to the outer
                    // girders. With a noticeable X offset they come from half the column depth
                    // beyond the joint, per side; otherwise from minGirderLength.
                    if (Math.Abs(offsetX0) > 1)
                    {
                        minGirdLengthY = RoundUpToMultipleOf200((columnDimensionX - defaultJointWidth) / 2 - offsetX0);
                        minGirdLengthZ0 = RoundUpToMultipleOf200((columnDimensionX - defaultJointWidth) / 2 + offsetX0);
                    }
                    else
                    {
                        minGirdLengthY = minGirderLength;
                        minGirdLengthZ0 = minGirderLength;
                    }

                    //Gitterträger außerhalb der Stütze in positiver Richtung
                    while (girderAxisDistanceZ0 + axisDistance - columnDimensionY / 2 <= model.ls_req || !isOutermostGirder)
                    {
                        if (girderAxisDistanceZ0 + y + girderWidth / 4 - columnDimensionY / 2 > model.ls_req) //Nur, wenn die Lattenpartie in den Randbereich fällt
                        {
                            var yCurrentValue = girderAxisDistanceZ0;
                            //0.5 * Stützenbreite + ls bzw AxisStuetzeKopf + ls als neuer Wert
                            girderAxisDistanceZ0 = columnDimensionY / 2 + model.ls_req - girderWidth / 4;
                            // In the example, 725 − 600 = 125 < 150, so the flag is set and the
                            // last pair falls back to minGirderLength below. The gap is still
                            // raised to at least axisDistance.
                            extraFlag = girderAxisDistanceZ0 - yCurrentValue < y;
                            if (girderAxisDistanceZ0 - yCurrentValue < axisDistance)
                            {
                                girderAxisDistanceZ0 = yCurrentValue + axisDistance;
                            }

                            isOutermostGirder = true;
                        }
                        else
                        {
                            girderAxisDistanceZ0 += y;
                        }
                        newMinLength = BesidesGirderLength(girderBasePointUX + offsetX0, girderAxisDistanceZ0, model.ls_req);
                        // The fallback applies to the +X girder unless the offset is clearly
                        // negative, and to the −X girder unless it is clearly positive.
                        if (extraFlag && offsetX0 > -1) newMinLength = minGirderLength;
                        var girder1 = new LatticeGirderFDBII(new Vector2D(girderBasePointUX + offsetX0, girderAxisDistanceZ0), new Vector2D(direktion), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        // Outer girders get no zone C flag, unlike front and side girders.
                        girder1.MinLength = minGirdLengthY;
                        girder1.IsOutermostGirder = isOutermostGirder;
                        arrangement.LatticeGirders.Add(girder1);
                        newMinLength = BesidesGirderLength(girderBasePointUX - offsetX0, girderAxisDistanceZ0, model.ls_req);
                        if (extraFlag && offsetX0 < 1) newMinLength = minGirderLength;
                        var girder2 = new LatticeGirderFDBII(new Vector2D(-girderBasePointUX + offsetX0, girderAxisDistanceZ0), new Vector2D(direktion * -1), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.MinLength = minGirdLengthZ0;
                        girder2.IsOutermostGirder = isOutermostGirder;
                        arrangement.LatticeGirders.Add(girder2);
                    }

                    // Flags are reset so the negative side computes its own outermost girder.
                    extraFlag = false;
                    isOutermostGirder = false;
                    //Gitterträger außerhalb der Stütze in negativer Richtung
                    while (newMinZ0 + axisDistance - columnDimensionY / 2 <= model.ls_req || !isOutermostGirder)
                    {
                        if (newMinZ0 + y + girderWidth / 4 - columnDimensionY / 2 > model.ls_req) //Nur, wenn die Lattenpartie in den Randbereich fällt
                        {
                            var newMin1Current = newMinZ0;
                            newMinZ0 = columnDimensionY / 2 + model.ls_req - girderWidth / 4; //0.5 * Stützenbreite + ls bzw AxisStuetzeKopf + ls als neuer Wert
                            extraFlag = newMinZ0 - newMin1Current < y;
                            if (newMinZ0 - newMin1Current < axisDistance)
                            {
                                newMinZ0 = newMin1Current + axisDistance;
                            }
                            isOutermostGirder = true;
                        }
                        else
                        {
                            newMinZ0 += y; //Anordnung nicht im Randbereich, also Gitterspieß Abstand in y Richtung

                        }

                        newMinLength = BesidesGirderLength(girderBasePointUX + offsetX0, newMinZ0, model.ls_req);
                        if (extraFlag && offsetX0 > -1) newMinLength = minGirderLength;
                        var girder1 = new LatticeGirderFDBII(new Vector2D(girderBasePointUX + offsetX0, -newMinZ0), new Vector2D(direktion), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder1.MinLength = minGirdLengthY;
                        girder1.IsOutermostGirder = isOutermostGirder;
                        arrangement.LatticeGirders.Add(girder1);
                        newMinLength = BesidesGirderLength(girderBasePointUX - offsetX0, newMinZ0, model.ls_req);
                        if (extraFlag && offsetX0 < 1) newMinLength = minGirderLength;
                        var girder2 = new LatticeGirderFDBII(new Vector2D(-girderBasePointUX + offsetX0, -newMinZ0), new Vector2D(direktion * -1), newMinLength, eckstuetzenkopf, model.LatticeGirder.UpperLoopOfDiagonals, false);
                        girder2.MinLength = minGirdLengthZ0;
                        girder2.IsOutermostGirder = isOutermostGirder;
                        arrangement.LatticeGirders.Add(girder2);

                    }
                    // OrderBy is stable, so girders with equal Y keep their insertion order; the
                    // grading below relies on this when it treats indices i and i+1 as one pair.
                    arrangement.LatticeGirders = arrangement.LatticeGirders.OrderBy(n => n.BasePoint.Y).ToList();

                    if (IsGradingOfGirdersAllowed && arrangement.LatticeGirders.Count > 0)
                    {
                        // Picks the lowest +X-side girder at or above the centre line; First
                        // throws if no girder matches.
                        var girder1 = arrangement.LatticeGirders.Where(n => n.BasePoint.X >= offsetX0 && n.BasePoint.Y >= -0.999 + offsetY0).First(); //-0.999 wegen Rundungenfehler
                        var minGridOfChangedIndex = arrangement.LatticeGirders.IndexOf(girder1);
                        // If that girder lies more than 10 above the centre, the downward pass
                        // starts one pair lower, so the pairs either side of the centre stay
                        // unshortened.
                        var maxGridOfChangedIndex = girder1.BasePoint.Y > 10 + offsetY0 ? minGridOfChangedIndex - 2 : minGridOfChangedIndex;


                        // With a joint parallel to the girders and a girder on the centre line,
                        // both starting points move one pair further out.
                        if (model.LatticeGirder.JointParallelToFDB && girder1.BasePoint.Y <= 10 + offsetY0)
                        {
                            minGridOfChangedIndex += 2;
                            maxGridOfChangedIndex = minGridOfChangedIndex - 4;
                        }
                        // Shortens every second pair: with start index 10, the pairs at 12, 16, 20
                        // and so on going up and at 8, 4 and 0 going down.
                        for (int i = minGridOfChangedIndex + 2; i < arrangement.LatticeGirders.Count; i += 4)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                            (arrangement.LatticeGirders[i + 1] as LatticeGirderBase).Shorten();
                        }
                        for (int i = maxGridOfChangedIndex - 2; i >=0; i -= 4)
                        {
                            (arrangement.LatticeGirders[i] as LatticeGirderBase).Shorten();
                            (arrangement.LatticeGirders[i + 1] as LatticeGirderBase).Shorten();

                        }
                    }
                }
            }


            //Bei transverser Richtung (senkrecht zum FT) im Uhrzeiger um 90° rotieren 
            if (model.LatticeGirder.Direction == ProFi.Contracts.ELatticeGirderDirection.Vertical)
            {
                // Rotation about the origin by −90° undoes the dimension swap made for vertical
                // girders.
                var position = new Vector2D();
                foreach (var currentArrangement in Arrangements)
                {
                    foreach (var girder in currentArrangement.LatticeGirders)
                    {
                        (girder as LatticeGirderBase).RotateAt(-90, position);
                    }
                }
            }
        }
    }
}
