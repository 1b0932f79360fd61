/*
 * Checks the anchor, load, lever-arm and slab-width inputs of a position and keeps a matching set
 * of error, warning and hint messages. getAllCheckings adds the setMessage methods to the base
 * class's list, and only when the unit case is SI. Each setMessage method calls one or more check
 * methods that read Position in fixed units: mm, kN/m, kN/m² or kN. It then adds a message keyed
 * by an EValidationMessageID when a check fails and removes that ID when it passes. The anchor
 * spacing methods chain their checks, so a later check runs only if the earlier one passed. Bounds
 * returned through out parameters are turned into the display unit with the MeasurementService
 * units before they go into the message text.
 */
using FentaVan.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Contracts.HDBS;
using ProFi.Validation.Default;
using ProFi.Validation.Ressource;
using System;
using System.Collections.Generic;
using System.Data;

namespace ProFi.Validation.SIA262HDBS
{
    /// <summary>
    /// Builds on the default validation kernel by adding checks for this module. No fields are
    /// declared here, so every check reads its data directly from Position each time it runs.
    /// </summary>
    internal class ValidationKernel : Default.ValidationKernel
    {
        #region Message2

        /// <summary>
        /// Validates spacing Sa in three stages: the geometric limit, then the diameter-ratio
        /// limit, then the two diameter warnings. Each stage runs only if the one before it passed.
        /// When a stage fails, the IDs of all later stages are removed, so they cannot stay visible
        /// from an earlier run.
        /// </summary>
        protected virtual void setMessageAnchorSx()
        {
            // checkResult is reused down the whole method, so it carries the outcome of the last
            // executed check into the next stage.
            var checkResult = checkAnchorSa1();
            if (!checkResult)
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_A1, "HDBS.AnchorConfig.Sa", "HDBS.Slab.D", String.Format(DepencyRessource.TheAnchorDistanceMayNotBeGreaterThanDmdivTanAlpha));
            }
            else
                this.Remove(EValidationMessageID.ERR_AnchorDistance_A1);

            // The 6·dA to 25·dA check runs only once Sa is within D / tan(alpha). If Sa is outside
            // that limit, only the first error is reported.
            if (checkResult)
            {

                checkResult = checkAnchorSa2();
                if (!checkResult)
                    this.Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_A2, "HDBS.AnchorConfig.Sa", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.TheAnchorDistanceMayNotBeGreaterThan25dA));
                else
                    this.Remove(EValidationMessageID.ERR_AnchorDistance_A2);
            }
            else
                this.Remove(EValidationMessageID.ERR_AnchorDistance_A2);

            // Both warnings below run whenever the error checks passed. Neither one depends on the
            // other's result, because checkResult is simply overwritten.
            if (checkResult)
            {

                // maxDa and sx come back in mm and are converted to the main linear unit only for
                // the message text.
                checkResult = checkAnchorSaWarning(out double maxDa, out double sx);
                if (!checkResult)
                    this.Add(EValidationType.WARNING, EValidationMessageID.WAR_AnchorDistance_A, "HDBS.AnchorConfig.Sa", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.AnchorDiameterLessThanDAreNotValidForAnchorDistanceSa, ConvertLinear(maxDa).Value(MeasurementService.MainLinearUnit), ConvertLinear(sx).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
                else
                    this.Remove(EValidationMessageID.WAR_AnchorDistance_A);

                // The same out variable sx is reused here, so the second message shows the spacing
                // reported by the minimum check.
                checkResult = checkAnchorMinSaWarning(out double minDa, out sx);
                if (!checkResult)
                    this.Add(EValidationType.WARNING, EValidationMessageID.WAR_AnchorDistance_AMin, "HDBS.AnchorConfig.Sa", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.AnchorDiameterLessThanDAreNotValidForAnchorDistanceSa, ConvertLinear(minDa).Value(MeasurementService.MainLinearUnit), ConvertLinear(sx).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
                else
                    this.Remove(EValidationMessageID.WAR_AnchorDistance_AMin);
            }
            else
            {
                // Both warning IDs are cleared together because their stage was skipped.
                this.Remove(EValidationMessageID.WAR_AnchorDistance_A);
                this.Remove(EValidationMessageID.WAR_AnchorDistance_AMin);
            }


        }

        /// <summary>
        /// Returns true when input option A is not selected. Otherwise it returns true only if Sa
        /// lies in [0, D / tan(alpha)], with D and Sa in mm and alpha in radians. For example, D =
        /// 200 mm and alpha = 45° give tan = 1, so Sa must be between 0 and 200 mm.
        /// </summary>
        protected virtual bool checkAnchorSa1()
        {
            // x == (x | flag) is true exactly when the flag bit is already set in x, so this tests
            // whether InputA is among the selected options.
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputA))
            {
                var min = 0d;
                // Alpha is read in radians because Math.Tan expects radians. A small alpha makes
                // tan small and therefore raises the allowed Sa sharply.
                var max = Position.GeometryS.Slab.D.get_Value(Linear.mm) / Math.Tan(Position.MaterialS.Alpha.get_Value(Degree.RAD));

                var value = Position.AnchorConfigS.Sa.get_Value(Linear.mm);
                return value >= min && value <= max;
            }
            else
                return true;
        }

        /// <summary>
        /// Checks that Sa lies in [6·dA, 25·dA] whenever a diameter dA is entered, or whenever Sa
        /// exceeds 625 mm. For example, dA = 20 mm allows Sa from 120 to 500 mm.
        /// </summary>
        protected virtual bool checkAnchorSa2()
        {
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputA))
            {
                // dA is NaN when no diameter is entered. In that case the range is checked only
                // above 625 mm, which is 25 times 25 mm. There min and max are NaN, every
                // comparison is false, and the method returns false.
                if (!double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)) || Position.AnchorConfigS.Sa.get_Value(Linear.mm) > 625.0001)
                {
                    var min = 6.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm);
                    var max = 25.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm);
                    var value = Position.AnchorConfigS.Sa.get_Value(Linear.mm);
                    return value >= min && value <= max;
                }
                else
                    return true;
            }
            else
                return true;
        }

        /// <summary>
        /// Applies only when option A is selected and no diameter is entered. The spacing is
        /// divided by 25 and rounded up to the next listed bar size. Example: Sa = 400 mm gives 400
        /// / 25 = 16, which maps to 16 and triggers the warning with 16 and 400. Sa = 700 mm gives
        /// 28, which is above every entry, so maxDa stays 28 and the check passes.
        /// </summary>
        protected virtual bool checkAnchorSaWarning(out double maxDa, out double sx)
        {
            // The out values are zero whenever the check passes early, and the caller uses them
            // only when the result is false.
            maxDa = 0;
            sx = 0;
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputA) && double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)))
            {
                // Spacings up to 250 mm (25 × 10 mm, the smallest listed size) never produce this
                // warning. The 0.001 absorbs rounding from unit conversion.
                if (Position.AnchorConfigS.Sa.get_Value(Linear.mm) <= 250.001)
                    return true;

                // Ascending list of diameters in mm. The loop below takes the first entry not
                // below Sa / 25, so the result is Sa / 25 rounded up to a listed size.
                var possibleDaList = new List<double>() { 10, 12, 14, 16, 18, 20, 25 };

                maxDa = Position.AnchorConfigS.Sa.get_Value(Linear.mm) / 25;
                foreach (var row in possibleDaList)
                    if (maxDa <= row)
                    {
                        maxDa = row;
                        break;
                    }

                sx = Position.AnchorConfigS.Sa.get_Value(Linear.mm);

                // Fails when the rounded diameter is 25 mm or less. It passes only when Sa / 25
                // exceeded the whole list and maxDa kept its unrounded value above 25.
                return !(maxDa < 25.0001);
            }
            else
                return true;

        }

        /// <summary>
        /// Works the same way as checkAnchorSaWarning, but for spacing Sb under option B. Example:
        /// Sb = 300 mm gives 12, which triggers the warning with 12 and 300. The pass threshold
        /// uses a tolerance of 0.00001 instead of 0.0001.
        /// </summary>
        protected virtual bool checkAnchorSbWarning(out double maxDa, out double sy)
        {
            maxDa = 0;
            sy = 0;
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputB) && double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)))
            {
                if (Position.AnchorConfigS.Sb.get_Value(Linear.mm) <= 250.001)
                    return true;

                var possibleDaList = new List<double>() { 10, 12, 14, 16, 18, 20, 25 };

                maxDa = Position.AnchorConfigS.Sb.get_Value(Linear.mm) / 25;
                foreach (var row in possibleDaList)
                    if (maxDa <= row)
                    {
                        maxDa = row;
                        break;
                    }

                sy = Position.AnchorConfigS.Sb.get_Value(Linear.mm);

                return !(maxDa < 25.00001);
            }
            else
                return true;

        }

        /// <summary>
        /// Applies when option A is selected, no diameter is entered and Sa is below about 150 mm
        /// (25 × 6). The candidate is Sa / 6, matched against the list below. The check returns
        /// false when the chosen value is above 10.0001 mm, and that value then goes into the
        /// message together with Sa.
        /// </summary>
        protected virtual bool checkAnchorMinSaWarning(out double minDa, out double sx)
        {
            minDa = 0;
            sx = 0;
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputA) && double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)))
            {
                // At 150.001 mm or more the lower spacing limit cannot be the deciding one, so the
                // check passes without computing anything.
                if (Position.AnchorConfigS.Sa.get_Value(Linear.mm) >= 150.001)
                    return true;

                // This list runs from 25 down to 10 mm. The loop takes the first entry, counted
                // from the top, that is not below Sa / 6.
                var possibleDaList = new List<double>() { 25, 20, 18, 16, 14, 12, 10 };

                minDa = Position.AnchorConfigS.Sa.get_Value(Linear.mm) / 6;
                foreach (var row in possibleDaList)
                    if (minDa <= row)
                    {
                        minDa = row;
                        break;
                    }

                sx = Position.AnchorConfigS.Sa.get_Value(Linear.mm);

                // True only when the chosen diameter is at most 10.0001 mm.
                return !(minDa > 10.0001);
            }
            else
                return true;

        }

        /// <summary>
        /// Works like checkAnchorMinSaWarning, but reads Sb under input option B. It reports the
        /// chosen diameter and Sb through the out parameters.
        /// </summary>
        protected virtual bool checkAnchorMinSbWarning(out double minDa, out double sy)
        {
            minDa = 0;
            sy = 0;
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputB) && double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)))
            {
                if (Position.AnchorConfigS.Sb.get_Value(Linear.mm) >= 150.001)
                    return true;

                var possibleDaList = new List<double>() { 25, 20, 18, 16, 14, 12, 10 };

                minDa = Position.AnchorConfigS.Sb.get_Value(Linear.mm) / 6;
                foreach (var row in possibleDaList)
                    if (minDa <= row)
                    {
                        minDa = row;
                        break;
                    }

                sy = Position.AnchorConfigS.Sb.get_Value(Linear.mm);

                return !(minDa > 10.0001);
            }
            else
                return true;

        }

        /// <summary>
        /// Validates spacing Sb with the same staging as setMessageAnchorSx. First comes the
        /// absolute 400 mm limit, then the 6·dA to 25·dA range, then the two diameter warnings.
        /// Later-stage IDs are removed whenever an earlier stage fails.
        /// </summary>
        protected virtual void setMessageAnchorSy()
        {
            var checkResult = this.checkAnchorSy(out double max);
            if (!checkResult)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_B, "HDBS.AnchorConfig.Sb",
                    "HDBS.Slab.H",
                    String.Format(DepencyRessource.TheAnchorDistanceMayNotBeGreaterThan0, ConvertLinear(max).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_AnchorDistance_B);


            // Only after Sb passes the 400 mm limit is it compared against multiples of the anchor
            // diameter.
            if (checkResult)
            {
                checkResult = checkAnchorSy2();
                if (!checkResult)
                    this.Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_B2, "HDBS.AnchorConfig.Sb", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.TheAnchorDistanceMayNotBeGreaterThan25dA));
                else
                    this.Remove(EValidationMessageID.ERR_AnchorDistance_B2);
            }
            else
                this.Remove(EValidationMessageID.ERR_AnchorDistance_B2);

            if (checkResult)
            {

                checkResult = checkAnchorSbWarning(out double maxDa, out double sy);
                if (!checkResult)
                    this.Add(EValidationType.WARNING, EValidationMessageID.WAR_AnchorDistance_B, "HDBS.AnchorConfig.Sb", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.AnchorDiameterLessThanDAreNotValidForAnchorDistanceSa, ConvertLinear(maxDa).Value(MeasurementService.MainLinearUnit), ConvertLinear(sy).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
                else
                    this.Remove(EValidationMessageID.WAR_AnchorDistance_B);

                checkResult = checkAnchorMinSbWarning(out double minDa, out sy);
                if (!checkResult)
                    this.Add(EValidationType.WARNING, EValidationMessageID.WAR_AnchorDistance_BMin, "HDBS.AnchorConfig.Sb", "HDBS.AnchorConfig.Da", String.Format(DepencyRessource.AnchorDiameterLessThanDAreNotValidForAnchorDistanceSa, ConvertLinear(minDa).Value(MeasurementService.MainLinearUnit), ConvertLinear(sy).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
                else
                    this.Remove(EValidationMessageID.WAR_AnchorDistance_BMin);
            }
            else
            {
                this.Remove(EValidationMessageID.WAR_AnchorDistance_B);
                this.Remove(EValidationMessageID.WAR_AnchorDistance_BMin);
            }




        }

        /// <summary>
        /// Returns true unless option B is selected. In that case Sb must lie in [0, 400] mm. max
        /// is also returned so the message can show the 400 mm limit in the display unit.
        /// </summary>
        protected virtual bool checkAnchorSy(out double max)
        {
            max = 0;
            // Flag test as in checkAnchorSa1. Any option set that contains InputB is handled by
            // this branch.
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputB))
            {
                var min = 0d;
                max = 400d;
                var value = Position.AnchorConfigS.Sb.get_Value(Linear.mm);
                return value >= min && value <= max;
            }
            else if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | (EAnchorInputOption.InputA | EAnchorInputOption.InputB)))
            {
                var min = 0d;
                max = 400d;
                var value = Position.AnchorConfigS.Sa.get_Value(Linear.mm);
                return value >= min && value <= max;
            }
            else
                return true;
        }

        /// <summary>
        /// Same as checkAnchorSa2 but for Sb under option B. Example: dA = 16 mm allows Sb from 96
        /// to 400 mm. With no diameter entered, an Sb above 625 mm fails because the NaN bounds
        /// never compare true.
        /// </summary>
        protected virtual bool checkAnchorSy2()
        {
            if (Position.AnchorConfigS.InputOptions == (Position.AnchorConfigS.InputOptions | EAnchorInputOption.InputB))
            {
                if (!double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)) || Position.AnchorConfigS.Sb.get_Value(Linear.mm) > 625.0001)
                {
                    var min = 6.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm);
                    var max = 25.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm);
                    var value = Position.AnchorConfigS.Sb.get_Value(Linear.mm);
                    return value >= min && value <= max;
                }
                else
                    return true;
            }
            else
                return true;
        }


        /// <summary>
        /// Raises an error when the entered diameter exceeds the band limit for the slab thickness
        /// D. It separately shows an information hint when no diameter is entered for thinner
        /// slabs. Both messages use the same text with D and the band's maximum diameter.
        /// </summary>
        protected virtual void setMessageAnchorDA()
        {
            if (!this.checkAnchorDa(out double dm, out double maxDa))
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDiameter, "HDBS.AnchorConfig.Da", "HDBS.Slab.D", String.Format(DepencyRessource.MaxAnchorDiameterForDm0Is1, ConvertLinear(dm).Value(MeasurementService.MainLinearUnit), ConvertLinear(maxDa).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            else
                this.Remove(EValidationMessageID.ERR_AnchorDiameter);


            // dm and maxDa are recomputed by the note check, so the hint shows values from its own
            // table.
            if (!this.checkAnchorDaNote(out dm, out maxDa))
                this.Add(EValidationType.INFORMATION, EValidationMessageID.HINT_AnchorDiameter, "HDBS.AnchorConfig.Da", "HDBS.Slab.D", String.Format(DepencyRessource.MaxAnchorDiameterForDm0Is1, ConvertLinear(dm).Value(MeasurementService.MainLinearUnit), ConvertLinear(maxDa).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            else
                this.Remove(EValidationMessageID.HINT_AnchorDiameter);
        }

        /// <summary>
        /// Maps slab thickness D (mm) to a maximum anchor diameter and checks the entered diameter
        /// against it. Example: D = 250 mm falls in the 219.99–259.99 band, so maxDa = 18 and an
        /// entered dA of 20 fails.
        /// </summary>
        protected virtual bool checkAnchorDa(out double dm, out double maxDa)
        {
            dm = Position.GeometryS.Slab.D.get_Value(Linear.mm);

            var min = 0d;
            maxDa = 0d;
            // Each band is half-open, and its bounds sit 0.01 mm below the nominal values so that
            // converted inputs such as 159.999 still count as 160. The bands cannot overlap, so at
            // most one assignment happens.
            if (dm >= 159.99 && dm < 179.99)
                maxDa = 14;
            if (dm >= 179.99 && dm < 219.99)
                maxDa = 16;
            if (dm >= 219.99 && dm < 259.99)
                maxDa = 18;
            if (dm >= 259.99 && dm < 339.99)
                maxDa = 20;
            if (dm >= 339.99 && dm < 599.99)
                maxDa = 25;
            if (dm >= 599.99)
                maxDa = 30;

            var value = Position.AnchorConfigS.Da.get_Value(Linear.mm);

            // D below 159.99 mm always fails, and maxDa stays 0 in the message. Otherwise an empty
            // diameter (NaN) passes, and an entered one must lie in [0, maxDa].
            if (dm < 159.99)
                return false;
            else
                return double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)) || (value >= min && value <= maxDa);
        }

        /// <summary>
        /// Returns false, and so produces the hint, only when no diameter is entered and D lies in
        /// [159.99, 339.99). That range covers the bands with a maximum of 14 to 20 mm. Thicker
        /// slabs and entered diameters always pass.
        /// </summary>
        protected virtual bool checkAnchorDaNote(out double dm, out double maxDa)
        {
            dm = Position.GeometryS.Slab.D.get_Value(Linear.mm);
            maxDa = 0d;
            if (dm >= 159.99 && dm < 179.99)
                maxDa = 14;
            if (dm >= 179.99 && dm < 219.99)
                maxDa = 16;
            if (dm >= 219.99 && dm < 259.99)
                maxDa = 18;
            if (dm >= 259.99 && dm < 339.99)
                maxDa = 20;
            if (dm >= 339.99 && dm < 599.99)
                maxDa = 25;
            if (dm >= 599.99)
                maxDa = 30;
            // Example: D = 200 mm with no diameter gives false, and the hint shows maxDa = 16.
            if (double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)) && (dm < 339.99 && dm >= 159.99))
                return false;
            else
                return true;
        }

        #endregion

        /// <summary>
        /// Passes the application service straight to the base kernel and adds no state of its own.
        /// </summary>
        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        /// <summary>
        /// Extends the base list of check actions. The order added here is the order the actions
        /// appear in the returned list.
        /// </summary>
        protected override IEnumerable<Action> getAllCheckings()
        {
            // The cast requires the base method to return a List<Action>. Any other enumerable
            // type makes this line throw InvalidCastException.
            var result = (List<System.Action>)base.getAllCheckings();

            // Under any other unit case, only the base checks are returned and none of the checks
            // in this class run.
            if (Position.Common.UnitCase == (int)EUnitCase.SI)
            {
                result.Add(this.setMessageAnchorSx);
                result.Add(this.setMessageAnchorSy);
                result.Add(this.setMessageInnerLeverArm);
                result.Add(this.setMessageDistributedLoad);
                result.Add(this.setMessageLineLoad);
                result.Add(this.setMessagePointLoad);
                result.Add(this.setMessageDmHC);
                result.Add(this.setMessageSupportingReaction);
                result.Add(this.setMessageLineA);
                result.Add(this.setMessagePointA);
                result.Add(this.setMessagePointB);
                result.Add(this.setMessageAnchorDA);
                result.Add(this.setMessageBDivH);
                result.Add(this.setMessageNoVd);
                result.Add(this.setMessageNoExposure);
            }

            return result;
        }

        /// <summary>
        /// Wraps a value in mm as a Linear so that callers can read it back in
        /// MeasurementService.MainLinearUnit for message text.
        /// </summary>
        protected Linear ConvertLinear(double arg)
            => Linear.Create(arg, Linear.mm);
        #region Message4

        /// <summary>
        /// Reports LineA outside its range. isSimplely is true when the support type is EndSupport,
        /// and the check then looks at the left side as well as the right.
        /// </summary>
        private void setMessageLineA()
        {
            // The same isSimplely flag is passed to the intermediateSupport parameter of every
            // load check in this region.
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkLineA(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_Range_Loads_LineA, "HDBS.Loads.LineA",
                    "HDBS.Loads.LineA",
                    String.Format(DepencyRessource.LineAMayNotBeGreaterThan0OrLessThan1, ConvertLinear(max).Value(MeasurementService.MainLinearUnit), ConvertLinear(min).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_Range_Loads_LineA);
        }

        /// <summary>
        /// Checks LineA (mm) in [0, 100000] only on sides whose load option is Line. Sides with any
        /// other option are ignored, and if no relevant side uses Line the result is true.
        /// </summary>
        protected virtual bool checkLineA(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 100000d;
            var valueRight = Position.LoadsS.Right.LineA.get_Value(Linear.mm);
            var valueLeft = Position.LoadsS.Left.LineA.get_Value(Linear.mm);

            // With the flag false, only the right side exists for the check.
            if (!intermediateSupport)
            {
                if (!Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return true;
                else
                    return valueRight >= min && valueRight <= max;
            }
            else
            {

                // With the flag true, each combination is tested: only right is Line, only left is
                // Line, or both are. Both must be in range in the last case.
                if (Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line) && !Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line))
                    return valueRight >= min && valueRight <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line) && !Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return valueLeft >= min && valueLeft <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line) && Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return valueRight >= min && valueRight <= max && valueLeft >= min && valueLeft <= max;

                // Neither side uses a line load, so there is nothing to check.
                return true;
            }
        }

        /// <summary>
        /// Same pattern as setMessageLineA, applied to the PointA position of point loads.
        /// </summary>
        private void setMessagePointA()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkPointA(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_Range_Loads_PointA, "HDBS.Loads.PointA",
                    "HDBS.Loads.PointA",
                    String.Format(DepencyRessource.PointAMayNotBeGreaterThan0OrLessThan1, ConvertLinear(max).Value(MeasurementService.MainLinearUnit), ConvertLinear(min).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_Range_Loads_PointA);
        }

        /// <summary>
        /// Checks PointA (mm) in [0, 100000] on sides whose load option is Point. The side
        /// selection works as in checkLineA.
        /// </summary>
        protected virtual bool checkPointA(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 100000d;
            var valueRight = Position.LoadsS.Right.PointA.get_Value(Linear.mm);
            var valueLeft = Position.LoadsS.Left.PointA.get_Value(Linear.mm);

            if (!intermediateSupport)
            {
                if (!Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return true;
                else
                    return valueRight >= min && valueRight <= max;
            }
            else
            {

                if (Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueLeft >= min && valueLeft <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max && valueLeft >= min && valueLeft <= max;

                return true;
            }
        }

        /// <summary>
        /// Reports PointB outside the range from 100 mm up to the effective slab width Beff. Only
        /// the lower bound is passed into the message text.
        /// </summary>
        private void setMessagePointB()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkPointB(isSimplely, out double min))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_Range_Loads_PointB, "HDBS.Loads.PointB",
                    "HDBS.Loads.PointB",
                    String.Format(DepencyRessource.PointBMayNotBeGreaterThanBeffOrLessThan0, ConvertLinear(min).Value(MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_Range_Loads_PointB);
        }

        /// <summary>
        /// Checks PointB (mm) on sides using a point load, with the same side selection as
        /// checkPointA. Example: Beff = 1000 mm allows PointB from 100 to 1000 mm. If Beff is below
        /// 100 mm, no value passes.
        /// </summary>
        protected virtual bool checkPointB(bool intermediateSupport, out double min)
        {
            // min is fixed at 100 mm. max is not returned, because it depends on Beff.
            min = 100d;
            var max = Position.GeometryS.Slab.Beff.get_Value(Linear.mm);
            var valueRight = Position.LoadsS.Right.PointB.get_Value(Linear.mm);
            var valueLeft = Position.LoadsS.Left.PointB.get_Value(Linear.mm);

            if (!intermediateSupport)
            {
                if (!Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return true;
                else
                    return valueRight >= min && valueRight <= max;
            }
            else
            {

                if (Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueLeft >= min && valueLeft <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max && valueLeft >= min && valueLeft <= max;

                return true;
            }
        }

        /// <summary>
        /// Reports a support reaction VEd outside [0, 10000] kN/m. The bounds are converted to
        /// MeasurementService.LineloadUnit for the text.
        /// </summary>
        private void setMessageSupportingReaction()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkSupportingReaction(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_Range_Loads_VEd, "HDBS.Loads.VEd",
                    "HDBS.Loads.VEd",
                    String.Format(DepencyRessource.SupportingReactionMayNotBeGreaterThan0OrLessThan1, Lineload.Create(max, Lineload.kN_m).Value(MeasurementService.LineloadUnit), Lineload.Create(min, Lineload.kN_m).Value(MeasurementService.LineloadUnit), MeasurementService.LineloadUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_Range_Loads_VEd);
        }

        /// <summary>
        /// Unlike the line and point checks, this one does not look at the load option. The right
        /// VEd is always checked, and the left one too when the flag is true.
        /// </summary>
        protected virtual bool checkSupportingReaction(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 10000d;
            var valueRight = Position.LoadsS.Right.VEd.get_Value(Lineload.kN_m);
            var valueLeft = Position.LoadsS.Left.VEd.get_Value(Lineload.kN_m);

            if (!intermediateSupport)
                return valueRight >= min && valueRight <= max;

            return valueRight >= min && valueRight <= max
                && valueLeft >= min && valueLeft <= max;
        }

        /// <summary>
        /// Reports a distributed load outside its range. The message is tied to both the Gd and Qd
        /// field names.
        /// </summary>
        private void setMessageDistributedLoad()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkDistributedLoad(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_DistributedLoad, "HDBS.Loads.DistributedGd",
                    "HDBS.Loads.DistributedQd",
                    String.Format(DepencyRessource.DistributedGdQdMayNotBeGreaterThan0OrLessThan1, Distributedload.Create(max, Distributedload.kN_m2).Value(MeasurementService.DistributedloadUnit), Distributedload.Create(min, Distributedload.kN_m2).Value(MeasurementService.DistributedloadUnit), MeasurementService.DistributedloadUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_DistributedLoad);
        }

        /// <summary>
        /// Checks DistributedGdQd in [0, 1000] kN/m² on the right side, and also on the left when
        /// the flag is true, regardless of the load option.
        /// </summary>
        protected virtual bool checkDistributedLoad(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 1000d;
            var valueRight = Position.LoadsS.Right.DistributedGdQd.get_Value(Distributedload.kN_m2);
            var valueLeft = Position.LoadsS.Left.DistributedGdQd.get_Value(Distributedload.kN_m2);



            if (!intermediateSupport)
                return valueRight >= min && valueRight <= max;

            return valueRight >= min && valueRight <= max
                && valueLeft >= min && valueLeft <= max;
        }

        /// <summary>
        /// Reports a line load outside its range. The bounds are converted from kN/m to the display
        /// line-load unit.
        /// </summary>
        private void setMessageLineLoad()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkLineLoad(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_LineLoad, "HDBS.Loads.LineGd",
                    "HDBS.Loads.LineQd",
                    String.Format(DepencyRessource.LineGdQdMayNotBeGreaterThan0OrLessThan1, Lineload.Create(max, Lineload.kN_m).Value(MeasurementService.LineloadUnit), Lineload.Create(min, Lineload.kN_m).Value(MeasurementService.LineloadUnit), MeasurementService.LineloadUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_LineLoad);
        }

        /// <summary>
        /// Checks LineGdQd in [0, 1000] kN/m only on sides whose load option is Line, with the same
        /// side logic as checkLineA.
        /// </summary>
        protected virtual bool checkLineLoad(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 1000d;
            var valueRight = Position.LoadsS.Right.LineGdQd.get_Value(Lineload.kN_m);
            var valueLeft = Position.LoadsS.Left.LineGdQd.get_Value(Lineload.kN_m);

            if (!intermediateSupport)
            {
                if (!Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return true;
                else
                    return valueRight >= min && valueRight <= max;
            }
            else
            {

                if (Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line) && !Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line))
                    return valueRight >= min && valueRight <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line) && !Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return valueLeft >= min && valueLeft <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Line) && Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Line))
                    return valueRight >= min && valueRight <= max && valueLeft >= min && valueLeft <= max;

                return true;
            }
        }

        /// <summary>
        /// Reports a point load outside its range. The bounds are converted from kN to the display
        /// point-load unit.
        /// </summary>
        private void setMessagePointLoad()
        {
            var isSimplely = Position.Common.SupportType.Equals(ESupportType.EndSupport);
            if (!checkPointLoad(isSimplely, out double min, out double max))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_PointLoad, "HDBS.Loads.PointGd",
                    "HDBS.Loads.PointQd",
                    String.Format(DepencyRessource.PointGdQdMayNotBeGreaterThan0OrLessThan1, Pointload.Create(max, Pointload.kN).Value(MeasurementService.PointloadUnit), Pointload.Create(min, Pointload.kN).Value(MeasurementService.PointloadUnit), MeasurementService.PointloadUnit.Symbol));
            }
            else
                this.Remove(EValidationMessageID.ERR_PointLoad);
        }

        /// <summary>
        /// Checks PointGdQd in [0, 1000] kN only on sides whose load option is Point, with the same
        /// side logic as checkPointA.
        /// </summary>
        protected virtual bool checkPointLoad(bool intermediateSupport, out double min, out double max)
        {
            min = 0d;
            max = 1000d;
            var valueRight = Position.LoadsS.Right.PointGdQd.get_Value(Pointload.kN);
            var valueLeft = Position.LoadsS.Left.PointGdQd.get_Value(Pointload.kN);

            if (!intermediateSupport)
            {
                if (!Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return true;
                else
                    return valueRight >= min && valueRight <= max;
            }
            else
            {

                if (Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && !Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueLeft >= min && valueLeft <= max;

                if (Position.LoadsS.Left.LoadOption.Equals(ELoadOption.Point) && Position.LoadsS.Right.LoadOption.Equals(ELoadOption.Point))
                    return valueRight >= min && valueRight <= max && valueLeft >= min && valueLeft <= max;

                return true;
            }
        }
        #endregion

        #region Hinweis1
        /// <summary>
        /// Raises an error when the support reaction VEd is zero or negative, but only while shear
        /// reinforcement is calculated. For EndSupport both sides are tested and the text names the
        /// affected sides. Otherwise only the right side is tested and the side text is empty.
        /// </summary>
        protected void setMessageNoVd()
        {
            var position = Position;
            var id = EValidationMessageID.WAR_HDBS_NoVd;
            var message = DepencyRessource.NoShearForce_Format;
            if (position.Common.ShearReinforcementInputType == EShearReinforcementInputType.Calculation)
            {
                if (Position.Common.SupportType == ESupportType.EndSupport)
                {
                    var needed = new[]
                    {
                        checkNoVd(position.LoadsS.Left),
                        checkNoVd(position.LoadsS.Right),
                    };
                    var side = string.Empty;
                    // The non-short-circuit & evaluates both flags. Both true gives "(Left,
                    // Right)", and a single true gives that side alone.
                    if (needed[0] & needed[1])
                        side = $"({DepencyRessource.Left}, {DepencyRessource.Right})";
                    else if (needed[0])
                        side = $"({DepencyRessource.Left})";
                    else if (needed[1])
                        side = $"({DepencyRessource.Right})";

                    // An empty side string means neither side failed, so the message is cleared.
                    if (string.IsNullOrEmpty(side))
                        Remove(id);
                    else
                        Add(EValidationType.ERROR, id, string.Empty, string.Empty, string.Format(message, side));
                }
                else
                {
                    // Only the right load values are checked for other support types.
                    if (checkNoVd(position.LoadsS.Right))
                        Add(EValidationType.ERROR, id, string.Empty, string.Empty, string.Format(message, string.Empty));
                    else
                        Remove(id);
                }
            }
            else
            {
                Remove(EValidationMessageID.WAR_HDBS_NoVd);
            }
        }

        /// <summary>
        /// Returns true when VEd, read in the display line-load unit, is zero or below. A null load
        /// set counts as no failure.
        /// </summary>
        protected bool checkNoVd(ILoadValues values)
        {
            // A missing side, for example when only one side is populated, must not raise the
            // message.
            if (values == null)
                return false;

            return values.VEd.get_Value(MeasurementService.LineloadUnit) <= 0;
        }

        /// <summary>
        /// Raises an error per side when that side carries no load at all, but only while shear
        /// reinforcement is calculated. Left and right use separate IDs. For EndSupport both sides
        /// get their own message. Otherwise the left ID is cleared and the right is checked without
        /// a side prefix.
        /// </summary>
        protected void setMessageNoExposure()
        {
            var position = Position;
            var id = EValidationMessageID.WAR_HDBS_NoExposure_Right;
            var message = string.Empty;
            if (position.Common.ShearReinforcementInputType == EShearReinforcementInputType.Calculation)
            {
                if (Position.Common.SupportType == ESupportType.EndSupport)
                {
                    // The local id starts as the right-side ID and is switched to the left one
                    // below, so the order of these two blocks matters.
                    if (checkNoExposure(position.LoadsS.Right, false, out message))
                        Add(EValidationType.ERROR, id, string.Empty, string.Empty, string.Format(message));
                    else
                        Remove(id);

                    // From here on, id refers to the left-side message.
                    id = EValidationMessageID.WAR_HDBS_NoExposure_Left;
                    if (checkNoExposure(position.LoadsS.Left, true, out message))
                        Add(EValidationType.ERROR, id, string.Empty, string.Empty, string.Format(message));
                    else
                        Remove(id);
                }
                else
                {
                    // For other support types there is no left side, so any left-side message from
                    // an earlier run is removed.
                    Remove(EValidationMessageID.WAR_HDBS_NoExposure_Left);
                    if (checkNoExposure(position.LoadsS.Right, false, out message, hideSide: true))
                        Add(EValidationType.ERROR, id, string.Empty, string.Empty, string.Format(message, string.Empty));
                    else
                        Remove(id);
                }
            }
            else
            {
                Remove(EValidationMessageID.WAR_HDBS_NoExposure_Left);
                Remove(EValidationMessageID.WAR_HDBS_NoExposure_Right);
            }
        }

        /// <summary>
        /// True when the distributed load is zero or less and, in addition, the load of the side's
        /// active option is zero or less. The message always describes the active option, even when
        /// the result is false.
        /// </summary>
        protected bool checkNoExposure(ILoadValues values, bool isleft, out string message, bool hideSide = false)
        {
            var result = values.DistributedGdQd.get_Value(MeasurementService.DistributedloadUnit) <= 0;
            // The prefix is the localized side name followed by a colon. hideSide empties it,
            // leaving the message text after a single space.
            var side = $"{(isleft ? DepencyRessource.Left : DepencyRessource.Right)}:";
            if (hideSide)
                side = string.Empty;
            // Every option other than Line is treated as a point load here.
            if (values.LoadOption == ELoadOption.Line)
            {
                message = $"{side} {DepencyRessource.NoExposure_Line}";
                // The &= keeps the result true only if the distributed load was already zero or
                // less.
                result &= values.LineGdQd.get_Value(MeasurementService.LineloadUnit) <= 0;
            }
            else
            {
                message = $"{side} {DepencyRessource.NoExposure_Point}";
                result &= values.PointGdQd.get_Value(MeasurementService.PointloadUnit) <= 0;
            }

            return result;
        }
        #endregion

        #region HINW2

        /// <summary>
        /// Reports an inner lever arm Z that does not fit the slab thickness D. The message is tied
        /// to fields Z and D.
        /// </summary>
        private void setMessageInnerLeverArm()
        {
            var checkResult = checkInnerLeverArm();
            if (!checkResult)
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_InnerLeverArm, "HDBS.Slab.Z", "HDBS.Slab.D", String.Format(DepencyRessource.TheInnerLeverArmMayNotBeGreaterThanDmOrSmaller05Dm));
            }
            else
                this.Remove(EValidationMessageID.ERR_InnerLeverArm);
        }

        /// <summary>
        /// Only doubly reinforced slabs are checked, and every other input option passes. Z must
        /// lie in [0.5·D, 0.95·D]. Example: D = 200 mm allows Z from 100 to 190 mm.
        /// </summary>
        protected virtual bool checkInnerLeverArm()
        {
            if (Position.GeometryS.Slab.InputOptions.Equals(ESlabInputOption.DoublyReinforced))
            {
                // Both bounds scale with D, so a D of zero or less leaves no positive Z that
                // passes.
                var min = 0.5 * Position.GeometryS.Slab.D.get_Value(Linear.mm);
                var max = 0.95 * Position.GeometryS.Slab.D.get_Value(Linear.mm);
                var value = Position.GeometryS.Slab.Z.get_Value(Linear.mm);
                return value >= min && value <= max;
            }
            else
                return true;
        }
        #endregion

        #region HINW3
        /// <summary>
        /// When the check on Position reports true, this raises a general error plus a
        /// side-specific one on the cover field chosen by slab position. It removes the other
        /// side's ID, so only one side-specific message remains. Otherwise all three IDs are
        /// cleared.
        /// </summary>
        private void setMessageDmHC()
        {
            if (this.checkDmHC(Position))
            {
                // Selects either the Co or the Cu field name according to the slab position. That
                // name goes into both the field reference and the message text.
                var Co = Position.GetValueBySlabPosition("HDBS.Slab.Co", "HDBS.Slab.Cu");


                // errID and remID take opposite choices, so one cover ID is raised while the other
                // is removed.
                var errID = Position.GetValueBySlabPosition(EValidationMessageID.ERR_DmHC_CO, EValidationMessageID.ERR_DmHC_CU);
                var remID = Position.GetValueBySlabPosition(EValidationMessageID.ERR_DmHC_CU, EValidationMessageID.ERR_DmHC_CO);

                // The text is built from the localized "is greater than" phrase and the field
                // names, not from numeric values.
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmHC, "HDBS.Slab.D", "HDBS.Slab.H", ValueRangeRessource.IsGreaterThan + " HDBS.Slab.H - " + Co);
                Add(EValidationType.ERROR, errID, "HDBS.Slab.D", Co, ValueRangeRessource.IsGreaterThan + " HDBS.Slab.H - " + Co);

                // This removes the opposite cover's error, which stops a change of slab position
                // from leaving it visible.
                Remove(remID);
            }
            else
            {
                Remove(EValidationMessageID.ERR_DmHC);
                Remove(EValidationMessageID.ERR_DmHC_CO);
                Remove(EValidationMessageID.ERR_DmHC_CU);
            }

        }

        /// <summary>
        /// Unlike the range checks above, true here means the condition holds: D reaches or exceeds
        /// H minus the cover for the current slab position. Example: H = 250 mm and a cover of 30
        /// mm give true for any D of 220 mm or more.
        /// </summary>
        protected virtual bool checkDmHC()
        {
            var d = Position.GeometryS.Slab.D.get_Value(Linear.mm);
            var h = Position.GeometryS.Slab.H.get_Value(Linear.mm);
            // The cover is taken from GetCo or GetCu, depending on the slab position, and read in
            // mm like D and H.
            var c = Position.GetValueBySlabPosition(Position.GetCo(), Position.GetCu()).get_Value(Linear.mm);

            // The comparison includes equality, so D exactly equal to H − c already counts.
            return d >= h - c;
        }

        /// <summary>
        /// Checks the ratio Beff / H according to the slab width option. An actual width must give
        /// at least 4 and raises an error. An effective width must give at least 2 and raises only
        /// a warning. The ID for the option not in use is removed.
        /// </summary>
        private void setMessageBDivH()
        {
            // This branch and the one below are independent tests, so exactly one of the two IDs
            // can be checked per run while the other is cleared.
            if (Position.GeometryS.Slab.SlabWidthOption.Equals(ESlabWidthOption.ActualWidth))
            {
                if (!checkBDivH_RealSlabWidth(out double min))
                    this.Add(EValidationType.ERROR, EValidationMessageID.ERR_SlabWidth_ActualWidth, "HDBS.Slab.B", "HDBS.Slab.H", String.Format(DepencyRessource.RatioOfBToHMayNotBeSmallerThan0, min));
                else
                    this.Remove(EValidationMessageID.ERR_SlabWidth_ActualWidth);
            }
            else
                this.Remove(EValidationMessageID.ERR_SlabWidth_ActualWidth);




            // Same ratio as the actual-width branch, but with a lower minimum and warning
            // severity.
            if (Position.GeometryS.Slab.SlabWidthOption.Equals(ESlabWidthOption.EffectiveWidth))
            {
                if (!checkBDivH_effectiveSlabWidth(out double min))
                    this.Add(EValidationType.WARNING, EValidationMessageID.WAR_SlabWidth_Beff, "HDBS.Slab.B", "HDBS.Slab.H", String.Format(DepencyRessource.RatioOfBToHMayNotBeSmallerThan0, min));
                else
                    this.Remove(EValidationMessageID.WAR_SlabWidth_Beff);
            }
            else
                this.Remove(EValidationMessageID.WAR_SlabWidth_Beff);
        }

        /// <summary>
        /// Requires Beff / H ≥ 4. Example: Beff = 1000 mm and H = 250 mm give exactly 4, which
        /// passes. The max of double.MaxValue only excludes infinity and NaN.
        /// </summary>
        protected virtual bool checkBDivH_RealSlabWidth(out double min)
        {
            min = 4d;
            var max = double.MaxValue;
            // Both values are read in mm, so the ratio has no unit.
            var value = Position.GeometryS.Slab.Beff.get_Value(Linear.mm) / Position.GeometryS.Slab.H.get_Value(Linear.mm);
            return value >= min && value <= max;
        }

        /// <summary>
        /// Same ratio as checkBDivH_RealSlabWidth, but the minimum is 2. Example: Beff = 400 mm and
        /// H = 250 mm give 1.6, which fails.
        /// </summary>
        protected virtual bool checkBDivH_effectiveSlabWidth(out double min)
        {
            min = 2d;
            var max = double.MaxValue;
            var value = Position.GeometryS.Slab.Beff.get_Value(Linear.mm) / Position.GeometryS.Slab.H.get_Value(Linear.mm);
            return value >= min && value <= max;
        }



        #endregion
    }
}
