/*
 * Validates positions for ETA design codes on top of the EC2HDBS kernel. It replaces the
 * spread-of-influence limits and their explanatory text with ETA coefficients: code ETAA uses 5.6
 * and 2.8, other codes use 6.0 and 3.0. The depth dm is reduced by the column penetration depth
 * for every code except ETAD. For unit cases below 100 it appends two footing shear-slenderness
 * checks, a shear check, and a warning that lists openings further than 6·dm from the column. Each
 * check Adds or Removes its own message ID on the shared Position.
 */
using HDBS.Db;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Project;
using System;
using System.Linq;

namespace ProFi.Validation.ETA
{
    internal class ValidationKernel : EC2HDBS.ValidationKernel
    {
        protected override double getMaxSpreadOfInfluenceDIN(HDBPosition position)
        {
            double dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            double columna = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            double columnb = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
            // n multiplies dm and v caps the column side. ETAA uses 5.6 and 2.8; any other code
            // uses 6.0 and 3.0.
            double n = position.Common.DesignCode == "ETAA" ? 5.6 : 6.0;
            double v = position.Common.DesignCode == "ETAA" ? 2.8 : 3.0;
            // Penetration depth is subtracted for every code except ETAD, so all formulas below
            // use the reduced depth.
            if (position.Common.DesignCode != "ETAD")
            {
                dm -= position.Geometry.Column.PenetrationDepth.get_Value(MeasurementService.MainLinearUnit);
            }

            // Example with dm 200 and penetration 20, which gives dm 180, and column a 300. Case 2
            // gives 6·180 − min(300, 540) = 780, case 9 gives half of that, 390, and case 8 gives
            // 1.5·180 = 270. Unit cases not listed return 0.
            switch (position.Common.UnitCase)
            {
                case 3:
                    return n * dm - Math.Min(columnb, v * dm);
                case 4:
                    // Case 4 has one limit per direction, computed by
                    // getMaxSpreadOfInfluenceDINCase4, so no single value exists for it here.
                    throw new InvalidOperationException("getMaxSpreadOfInfluenceDINCase4");
                case 8:
                    return v / 2.0 * dm;
                case 2:
                    return n * dm - Math.Min(columna, v * dm);
                case 9:
                    return (n * dm - Math.Min(columna, v * dm)) / 2.0;
                default:
                    return 0.0;
            }
        }

        protected override void getMaxSpreadOfInfluenceDINCase4(HDBPosition position, out double maxA,
            out double maxB)
        {
            double dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            double columna = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            double columnb = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
            // Both limits stay NaN unless the unit case is 4.
            maxA = double.NaN;
            maxB = double.NaN;
            double n = position.Common.DesignCode == "ETAA" ? 5.6 : 6.0;
            double v = position.Common.DesignCode == "ETAA" ? 2.8 : 3.0;
            if (position.Common.DesignCode != "ETAD")
            {
                dm -= position.Geometry.Column.PenetrationDepth.get_Value(MeasurementService.MainLinearUnit);
            }

            if (position.Common.UnitCase == 4)
            {
                // maxA subtracts column b and maxB subtracts column a, each capped at v·dm. Both
                // use the same reduced dm as the single-value method.
                maxA = n * dm - Math.Min(columnb, v * dm);
                maxB = n * dm - Math.Min(columna, v * dm);
            }
        }

        protected override string getMaxDOnSpreadOfInfluenceText(HDBPosition position,
            EResultSpreadOfInfluence result)
        {
            if (result == EResultSpreadOfInfluence.NoError)
            {
                return string.Empty;
            }
            // The numeric limit comes first and the formula that produced it is appended. The
            // whole string is prefixed with the IsGreaterThan resource text.
            string maxD = getMaxDOnSpreadOfInfluence(position).ToString();
            double n = position.Common.DesignCode == "ETAA" ? 5.6 : 6.0;
            double v = position.Common.DesignCode == "ETAA" ? 2.8 : 3.0;
            switch (result)
            {
                case EResultSpreadOfInfluence.Case2:
                    // The formula text uses the code's coefficients; for example, ETAA shows 5.6
                    // and 2.8.
                    maxD += string.Format(" (({0:0.0} * Slab.dm - [Min(Column.a, {1:0.0} * Slab.dm)]))", n, v);
                    break;
                case EResultSpreadOfInfluence.Case3:
                    maxD += string.Format(" (({0:0.0} * Slab.dm - [Min(Column.b, {1:0.0} * Slab.dm)]))", n, v);
                    break;
                case EResultSpreadOfInfluence.Case4:
                    // Case4 has no single formula text and throws, in line with the single-value
                    // method.
                    throw new InvalidOperationException();
                // Dm28 and Case9DINAOrDM print fixed 3.0 and 6.0 coefficients for every code. Dm14
                // prints v/2, which is 1.4 for ETAA and 1.5 otherwise.
                case EResultSpreadOfInfluence.Dm28:
                    maxD += " (3.0 * Slab.dm)";
                    break;
                case EResultSpreadOfInfluence.Dm14:
                    maxD += string.Format(" ({0:0.0} * Slab.dm)", v / 2);
                    break;
                case EResultSpreadOfInfluence.Dm15:
                    maxD += " (1.5 * Slab.dm)";
                    break;
                case EResultSpreadOfInfluence.H2:
                    maxD += " (2 * Slab.h)";
                    break;
                case EResultSpreadOfInfluence.W2:
                    // W2 only adds text for unit cases 8 and 9; for any other case just the number
                    // is shown.
                    if (position.Common.UnitCase == 8)
                    {
                        maxD += " (2 * Column.b)";
                    }
                    else if (position.Common.UnitCase == 9)
                    {
                        maxD += " (2 * Column.a)";
                    }
                    break;
                case EResultSpreadOfInfluence.Case9DINAOrDM:
                    maxD +=
                        " ((6.0 * Slab.dm - [Min(Column.a, 3.0 * Slab.dm)]) /2)";
                    break;
                case EResultSpreadOfInfluence.Case9DINA:
                    maxD += " (Column.a)";
                    break;
            }
            return Ressource.ValueRangeRessource.IsGreaterThan + " " + maxD;
        }

        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        protected override System.Collections.Generic.IEnumerable<Action> getAllCheckings()
        {
            // The EC2HDBS base returns a List<Action>, so the cast holds and the extra checks are
            // appended to that same list.
            var data = (System.Collections.Generic.List<Action>) base.getAllCheckings();
            // Unit cases of 100 and above get only the inherited checks.
            if (Position.Common.UnitCase < 100)
            {
                data.Add(setMessageSingleFoundationLambda1_25);
                data.Add(setMessageSingleFoundationLambda4_5);
                data.Add(setMessagesVdE_Greater_Vd);
                data.Add(setMessageOpeningDistanceGreater6d);
            }
            return data;
        }

        private void setMessageOpeningDistanceGreater6d()
        {
            int[] data = checkOpeningDistance(Position);
            if (data != null && data.Length > 0)
            {
                // Joins the 1-based opening numbers as "1, 3" by adding ", " after each and then
                // cutting the last two characters. The non-empty test above prevents a negative
                // length in Remove.
                string dataString1 = string.Concat(data.Select(x => x + ", "));
                dataString1 = dataString1.Remove(dataString1.Length - 2);
                Add(EValidationType.WARNING, EValidationMessageID.WAR_OpeningDistanceGreater6d, "Slab.dm",
                    string.Empty,
                    string.Format(Ressource.ValueRangeRessource.OpeningsNumberOfOpeningsFurtherAwayThan6dCanBeNeglected,
                        dataString1));
            }
            else
            {
                Remove(EValidationMessageID.WAR_OpeningDistanceGreater6d);
            }
        }

        protected virtual int[] checkOpeningDistance(HDBPosition position)
        {
            // Returns null when there are no openings and an empty array when none lies far enough
            // away. The caller treats both as no warning.
            if (position.Geometry.OpeningsList.Count == 0)
            {
                return null;
            }
            double dm = position.Geometry.Slab.dm.get_Value(Linear.mm);
            var result = new System.Collections.Generic.List<int>();
            var distanceStrategy = new DistanceFromColumnStrategy();
            for (int i = 0; i < position.Geometry.OpeningsList.Count; i++)
            {
                // The comparison is in mm: with dm 200 mm, an opening counts when its distance
                // from the column exceeds 1200 mm. The reported number is its index plus one.
                if (distanceStrategy.GetDistanceFromColumn(position, position.Geometry.OpeningsList[i]) > 6 * dm)
                {
                    result.Add(i + 1);
                }
            }
            return result.ToArray();
        }

        private void setMessageSingleFoundationLambda1_25()
        {
            if (Position.Geometry.Slab.SlabType == SlabTyp.FootingCompact)
            {
                // Cleared first so that every exit, including the early return for other unit
                // cases, leaves no stale message.
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25);
                // a is the footing overhang in x: half of the footing length minus column a.
                double a = (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) -
                    Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2;
                // Case 1 takes the smaller overhang of the two directions, using column b in y;
                // case 5 uses column a in both directions. Example: LX 2000 and a 400 give 800, LY
                // 1600 and b 400 give 600, so a = 600. With dm 500, 600/500 = 1.2 < 1.25 raises
                // the error.
                switch (Position.Common.UnitCase)
                {
                    case 1:
                        a = Math.Min(a,
                            (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) -
                            Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;

                    case 5:
                        a = Math.Min(a,
                            (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) -
                            Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;

                    default:
                        return;
                }
                double dm = Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                // The 1e-6 slack lets a ratio of exactly 1.25 pass despite rounding.
                if (a / dm < 1.25 - 1e-6)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25, "Slab.dm", "",
                        string.Format(Ressource.DepencyRessource.TheFootingIsTooCompactPunchingShearDesignI, 1.25));
                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25);
            }
        }

        private void setMessageSingleFoundationLambda4_5()
        {
            if (Position.Geometry.Slab.SlabType == SlabTyp.FootingCompact)
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5);
                double a = (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) -
                    Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2;
                // Mirror of the 1.25 check, using the larger overhang. For example, overhangs 800
                // and 600 with dm 150 give 800/150 ≈ 5.33 > 4.5, which is an error.
                switch (Position.Common.UnitCase)
                {
                    case 1:
                        a = Math.Max(a,
                            (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) -
                            Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;

                    case 5:
                        a = Math.Max(a,
                            (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) -
                            Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;

                    default:
                        return;
                }
                double dm = Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                // The slack in 4.5001 lets a ratio of exactly 4.5 pass despite rounding.
                if (a / dm > 4.5001)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5, "Slab.dm", "",
                        string.Format(Ressource.DepencyRessource.TheShearSlendernessOfTheFootingIsVeryLarge, 4.5));
                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5);
            }
        }

        protected override void setMessageDmHa120()
        {
            // An error is raised only when the penetration depth exceeds dm; equal values pass.
            if (Position.Geometry.Slab.dm.get_Value(Linear.mm) - Position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm) < 0)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmHa120, "Slab.dm",
                    "Column.PenetrationDepth",
                    string.Format("{0} - {1} {2} {3}", "Slab.dm", "Column.PenetrationDepth",
                        Ressource.ValueRangeRessource.IsLowerThan, "0 mm"));
            }
            else
            {
                Remove(EValidationMessageID.ERR_DmHa120);
            }

            // The _Y variant is removed on every call, so this override never leaves that message
            // set.
            Remove(EValidationMessageID.ERR_DmHa120_Y);
        }

        private void setMessageFDBII_SlabThicknessIsTooHigh()
        {
            // Fires only for the Pririra product when h minus both covers, Co and Cu, exceeds 300
            // mm. The small slack lets exactly 300 pass.
            if (Position.Common.Product == EProduct.Pririra &&
                Position.Geometry.Slab.h.get_Value(Linear.mm) - Position.Geometry.Slab.Co.get_Value(Linear.mm) -
                Position.Geometry.Slab.Cu.get_Value(Linear.mm) > 300.00001)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_SlabThicknessIsTooHigh, "Slab.h",
                    "Slab.co",
                    "Die Höhe der FDB II - Gitterträger ist größer als 300 mm!");
            }
            else
            {
                Remove(EValidationMessageID.ERR_FDBII_SlabThicknessIsTooHigh);
            }
        }
    }
}
