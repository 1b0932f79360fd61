/*
 * Adds SIA 262:2013 plausibility checks to the inherited validation kernel. It posts or withdraws
 * warnings and errors about the shared Position through the base Add and Remove calls.
 * getAllCheckings appends six extra check actions to the base list for unit cases below 100.
 * Several protected overrides replace base rules for particular unit cases and hand the other
 * cases back to the base. Most checks compare column or slab dimensions with getDV, a
 * reinforcement-weighted mean of the two slab depths minus the column penetration depth. A passing
 * check removes its message ID, so re-running the checks clears messages that no longer apply.
 */
using System;
using System.Collections.Generic;
using ProFi.Project;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace ProFi.Validation.SIA2622013
{
    /// <summary>
    /// Implementation of the validation service for the order compliant to the standard SIA 262:2013
    /// </summary>
    internal class ValidationKernel : SIA262.ValidationKernel
    {
        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        /// <summary>
        /// Returns the base's own list object with actions appended, so the base must return a
        /// List&lt;Action&gt;; any other collection type makes the cast throw InvalidCastException.
        /// </summary>
        protected override IEnumerable<Action> getAllCheckings()
        {
            var Lres = ((List<Action>)base.getAllCheckings());
            // The six 2013-specific checks run only for unit cases below 100; higher unit cases
            // keep just the base checks.
            if(Position.Common.UnitCase < 100)
            {
                Lres.Add(setMessageDV);
                Lres.Add(setMessageABgreaterD);
                Lres.Add(setMessageSpanRatio);
                Lres.Add(setMessageDVAnchorDiameter);
                Lres.Add(setMessageSingleFoundationLambda1_25);
                Lres.Add(setMessageSingleFoundationLambda4_5);
            }            
            return Lres;
        }

        /// <summary>
        /// For the two rho properties, the base range check is skipped when the current option is a
        /// SIA262_2013Option at approximation level 1. A change of
        /// "Options.Current.ApproximationLevel" first drops both rho range errors. It then re-runs
        /// this method for each rho property, so those errors come back only if the new level
        /// allows, and finally lets the base check the level property itself. The recursive calls
        /// pass rho names, so they land in the first branch and do not recurse again.
        /// </summary>
        protected override void setMessageValueRange(string propertyName)
        {
            if (propertyName.Equals("rhoSimple.Rho") || propertyName.Equals("rhoSimple.RhoY"))
            {
                if (Position.Options.Current != null)
                {
                    if (Position.Options.Current is SIA262_2013Option)
                    {
                        if (((SIA262_2013Option)Position.Options.Current).ApproximationLevel == 1)
                        {
                            return;
                        }
                    }
                }
            }
            else if (propertyName.Equals("Options.Current.ApproximationLevel"))
            {
                Remove(EValidationMessageID.ERR_Range_rhoSimple_Rho);
                Remove(EValidationMessageID.ERR_Range_rhoSimple_RhoY);
                setMessageValueRange("rhoSimple.Rho");
                setMessageValueRange("rhoSimple.RhoY");
            }
            
            base.setMessageValueRange(propertyName);
        }

        /// <summary>
        /// Weights the x and y slab depths by rho times depth, then subtracts the column
        /// penetration depth, all in millimetres. Example: rhox = rhoy = 0.01, dx = 200, dy = 180
        /// and u = 10 give weights 2 and 1.8, and (2·200 + 1.8·180) / 3.8 ≈ 190.5, minus 10 ≈
        /// 180.5. If both rho values are zero the division is 0/0 and the result is NaN. Every
        /// ordered comparison against NaN is false.
        /// </summary>
        private double getDV()
        {
            double rhox = Position.Geometry.Slab.RhoProvider.GetRohX();
            double rhoy = Position.Geometry.Slab.RhoProvider.GetRohY();
            double dx = Position.Geometry.Slab.dm.get_Value(Linear.mm);
            double dy = Position.Geometry.Slab.DmY.get_Value(Linear.mm);
            double u = Position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm);

            double rohxTimesDx = rhox * dx;
            double rohyTimesDy = rhoy * dy;
            return (rohxTimesDx * dx + rohyTimesDy * dy) / (rohxTimesDx + rohyTimesDy) - u;
        }

        /// <summary>
        /// whatnow receives the offending property name from checkSIA262DV (a cover or the
        /// penetration depth). The warning links that property with "Slab.dm".
        /// </summary>
        private void setMessageDV()
        {
            Remove(EValidationMessageID.WAR_SIA262_2013_DV);
            var whatnow = "";
            if (checkSIA262DV(Position, out whatnow))
            {
                Add(EValidationType.WARNING, EValidationMessageID.WAR_SIA262_2013_DV, whatnow, "Slab.dm",
                    ProFi.Validation.Ressource.ValueRangeRessource.ValueGreater16DvVRdWillBeReduced);
                
            }
            else
                Remove(EValidationMessageID.WAR_SIA262_2013_DV);
        }

        /// <summary>
        /// When checkSIA2013SpanRatio reports LX/LY outside 0.5 to 2, the error is raised on both
        /// span properties; the same bounds are formatted into the message text.
        /// </summary>
        private void setMessageSpanRatio()
        {
         
            if (checkSIA2013SpanRatio(Position))
            {
                
                Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_LxLyRatio, "Slab.LX", "Slab.LY",
                    string.Format(ProFi.Validation.Ressource.DepencyRessource.SIA2013_SPANRATIO_ERROR_FORMAT, 0.5, 2)); 
            }
            else
                Remove(EValidationMessageID.ERR_SIA262_2013_LxLyRatio);
        }

        /// <summary>
        /// Replaces the base rule for unit cases 8 and 9 only. Case 8 compares column side a with
        /// 1.5·dv and case 9 compares side b, each with a 0.00001 tolerance. The base result X only
        /// decides whether that comparison is made. Example: dv = 200 gives 300, so a = 320 posts
        /// ERR_DgreaterSOI_A while a = 300 does not.
        /// </summary>
        protected override void setMessageDgreaterSpreadOfInfluence()
        {
            var X = checkDgreaterSpreadOfInfluence(Position);
            if (Position.Common.UnitCase == 8)
            {
                double a = Position.Geometry.Column.a.get_Value(Linear.mm);
                double b = Position.Geometry.Column.b.get_Value(Linear.mm);
                var dv = getDV();


                // Drops the a-greater-than-b error once 1.5·dv reaches twice b, tolerance
                // included; this branch only removes it and never adds it.
                if (1.5 * dv - 2 * b > -0.00001)
                    Remove(EValidationMessageID.ERR_AgreaterB);

                if(X == ValidationKernel.EResultSpreadOfInfluence.NoError)
                    Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                else
                {
                    var prop = "Slab.dm";
                    var code = Position.Common.DesignCode;
                    // Under the two 2013 code strings the error points at the larger slab depth
                    // field, DmY when dm is smaller. Ties and other codes keep "Slab.dm".
                    if (code == "SIA 262:2013" || code == "SIA 262:2013 03")
                    {
                        if (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) < Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit))
                        {
                            prop = "Slab.DmY";
                        }
                    }

                    // Removing before the comparison lets a side within the limit clear a message
                    // left by an earlier run.
                    Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                    if(1.5 * dv + 0.00001 < a)
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A,
                            "Column.a", prop, getMaxDOnSpreadOfInfluenceText(Position, X).ToString());
                    }
                }
                // Case 8 handles only the A variant, so any B message is cleared here.
                Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            }
            else if (Position.Common.UnitCase == 9)
            {
                double a = Position.Geometry.Column.a.get_Value(Linear.mm);
                double b = Position.Geometry.Column.b.get_Value(Linear.mm);
                var dv = getDV();

                if (1.5 * dv - 2 * a > -0.00001)
                    Remove(EValidationMessageID.ERR_BgreaterA);

                // Mirrors case 8 with a and b swapped: the A message is cleared and side b is
                // checked against 1.5·dv.
                Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                if (X == ValidationKernel.EResultSpreadOfInfluence.NoError)
                    Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                else
                {
                    var prop = "Slab.dm";
                    var code = Position.Common.DesignCode;
                    if (code == "SIA 262:2013" || code == "SIA 262:2013 03")
                    {
                        if (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) < Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit))
                        {
                            prop = "Slab.DmY";
                        }
                    }
                    Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                    if (1.5 * dv + 0.00001 < b)
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B,
                            "Column.a", prop, getMaxDOnSpreadOfInfluenceText(Position, X).ToString());
                    }
                }
            }

            else
                base.setMessageDgreaterSpreadOfInfluence();
        }

        /// <summary>
        /// The factor is printed with format "0.0#", so 3.5 shows as "3.5" and 6.0 as "6.0". Since
        /// checkABgreaterDV can only return true for unit case 10, a posted message carries 3.5.
        /// </summary>
        protected override void setMessageABgreaterD()
        {
            Remove(EValidationMessageID.ERR_ABgreaterDV);
            string prop = "";
            var check = checkABgreaterDV(this.Position, out prop);
            var factor = getDFactorRound(Position.Common.UnitCase);
            
                if (check)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_ABgreaterDV, prop, "Slab.dm",
                    ProFi.Validation.Ressource.ValueRangeRessource.IsGreaterThan + " dv * " + factor.ToString("0.0#"));
                }
                else
                    Remove(EValidationMessageID.ERR_ABgreaterDV);
        }

        /// <summary>
        /// True only for unit case 10, and not when the option is a SIA262_2013Option at
        /// approximation level 1. Example: dv = 200 gives a limit of 3.5·200 = 700, so a = 800 and
        /// b = 750 trip it with property "Column.b"; equal sides also name "Column.b". The property
        /// is picked in the main linear unit, while the comparison uses millimetres.
        /// </summary>
        private bool checkABgreaterDV(HDBPosition position, out string property)
        {
            int uc = position.Common.UnitCase;
            property = "";

            if(position.Options.Current != null && position.Options.Current is SIA262_2013Option)
            {
                if (((SIA262_2013Option)position.Options.Current).ApproximationLevel == 1)
                    return false;
            }
            
            if (uc != 10)
                return false;

            var dv = getDV();
            var minAB = Math.Min(Position.Geometry.Column.a.get_Value(Linear.mm), Position.Geometry.Column.b.get_Value(Linear.mm));
            property = Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit) < Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit) ? "Column.a" : "Column.b";
            if (minAB > getDFactorRound(uc) * dv)
                return true;
            return false;
        }

        protected override void setMessageSIA262AtoDM()
        {
            if(Position.Options.Current != null && Position.Options.Current is SIA262_2013Option)
            {
                if (((SIA262_2013Option)Position.Options.Current).ApproximationLevel == 1)
                    Remove(EValidationMessageID.ERR_SIA262_AtoDM);
            }
            if (Position.Common.UnitCase == 4)
            {
                double a = Position.Geometry.Column.a.get_Value(Linear.mm);
                var dv = getDV();

                // Example: dv = 180 gives a limit of 540 mm, so a = 560 raises the error and a =
                // 540 clears it.
                if (a > 3 * dv)
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_AtoDM,
                        "Column.a", string.Empty,
                        string.Format(ProFi.Validation.Ressource.DepencyRessource.TheMaximumColumnDimensionShouldNotExceed,
                        3.ToString(), " x dv"));
                else
                    Remove(EValidationMessageID.ERR_SIA262_AtoDM);
            }
            else
                base.setMessageSIA262AtoDM();
        }

        /// <summary>
        /// Applies the same fixed 3·dv limit to side b for unit case 4; other unit cases use the
        /// base rule.
        /// </summary>
        protected override void setMessageSIA262BtoDM()
        {
            if (Position.Common.UnitCase == 4)
            {
                double b = Position.Geometry.Column.b.get_Value(Linear.mm);
                var dv = getDV();

                if (b > 3 * dv)
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_BtoDM,
                        "Column.b", string.Empty,
                        string.Format(ProFi.Validation.Ressource.DepencyRessource.TheMaximumColumnDimensionShouldNotExceed,
                        3.ToString(), " x dv"));
                else
                    Remove(EValidationMessageID.ERR_SIA262_BtoDM);
            }
            else
                base.setMessageSIA262BtoDM();
        }

        /// <summary>
        /// Only the four listed SIA 262 code strings are checked, and any other code returns false.
        /// The code is read from this kernel's Position, while the dimension comes from the
        /// argument. Example: unit case 2 gives factor 6, so with dv = 150 side a trips above 900
        /// mm. Unlisted unit cases get factor 0, so any positive a exceeds a finite dv limit.
        /// </summary>
        protected override bool checkSIA262AtoDM(HDBPosition position)
        {
            var code = Position.Common.DesignCode;
            if (code ==  "SIA 262" || code == "SIA 262 03" || code == "SIA 262:2013" || code == "SIA 262:2013 03")
            {
                double a = position.Geometry.Column.a.get_Value(Linear.mm);
                var dv = getDV();
                if (a > getSIADmAFactor(position) * dv)
                    return true;
            }
            return false;
        }

        protected override bool checkSIA262BtoDM(HDBPosition position)
        {
            var code = Position.Common.DesignCode;
            if (code == "SIA 262" || code == "SIA 262 03" || code == "SIA 262:2013" || code == "SIA 262:2013 03")
            {
                double b = position.Geometry.Column.b.get_Value(Linear.mm);
                int uc = Position.Common.UnitCase;
                // For unit cases 5 to 7, side b is replaced by 1.0 mm, so the check trips only if
                // 6·dv is below 1 mm.
                if (uc == 5 || uc == 6 || uc == 7)
                {
                    b = 1.0;
                }
                var dv = getDV();

                if (b > getSIADmBFactor(position) * dv)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Factor used by checkABgreaterDV and by the ERR_ABgreaterDV message text; unit cases
        /// outside 5–7 and 10 get 0.
        /// </summary>
        protected override double getDFactorRound(int unitCase)
        {
            if (unitCase >= 5 && unitCase <= 7)
                return 6.0;
            else if (unitCase == 10)
                return 3.5;
            else
                return 0.0;
        }

        /// <summary>
        /// Multiplier of dv that bounds column side a per unit case. Unlisted unit cases return 0.
        /// </summary>
        protected override int getSIADmAFactor(HDBPosition position)
        {
            switch (position.Common.UnitCase)
            {
                case 1:
                case 10:
                    return 12;
                case 2:
                    return 6;
                case 3:
                    return 3;
                case 4:
                    return 3;
                case 5:
                case 6:
                case 7:
                    return 6;
                case 8:
                case 9:
                    return 6;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Multiplier of dv for side b. Cases 2 and 3 swap side a's values (3 and 6 here), and case
        /// 9 gets 3 instead of 6.
        /// </summary>
        protected override int getSIADmBFactor(HDBPosition position)
        {
            switch (position.Common.UnitCase)
            {
                case 1:
                case 10:
                    return 12;
                case 2:
                    return 3;
                case 3:
                    return 6;
                case 4:
                    return 3;
                case 5:
                case 6:
                case 7:
                    return 6;
                case 8:
                    return 6;
                case 9:
                    return 3;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Tests the relevant cover and then the penetration depth against dv/6, and reports the
        /// first one that exceeds it. Approximation level 1 of a SIA262_2013Option skips the check.
        /// Example: dv = 180 gives a limit of 30 mm, so Cu = 35 returns "Slab.cu" before the
        /// penetration depth is examined.
        /// </summary>
        protected virtual bool checkSIA262DV(HDBPosition position, out string property)
        {
            property = "";
            if (position.Options.Current != null)
            {
                if (position.Options.Current is SIA262_2013Option)
                {
                    if (((SIA262_2013Option)position.Options.Current).ApproximationLevel == 1)
                        return false;
                }
            }
            double dv = getDV();
            var ST = position.Geometry.Slab.SlabType;
            // Slab types 2 and 3 test the cover Co; every other slab type tests Cu.
            if (ST == ProFi.Contracts.EnumDictionary.SlabTyp.Type2 || ST == ProFi.Contracts.EnumDictionary.SlabTyp.Type3)
            {
                if (position.Geometry.Slab.Co.get_Value(Linear.mm) > dv * 1.0 / 6.0)
                {
                    property = "Slab.co";
                    return true;
                }
            }
            else
            {
                if (position.Geometry.Slab.Cu.get_Value(Linear.mm) > dv * 1.0 / 6.0)
                {
                    property = "Slab.cu";
                    return true;
                }
            }
                

            // Reached only when the cover passes. getDV has already subtracted this same depth
            // from dv.
            if (position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm) > dv * 1.0 / 6.0)
            {
                property = "Column.PenetrationDepth";
                return true;
            }
            return false;
        }

        /// <summary>
        /// Applies only with a SIA262_2013Option; approximation level 3 and slab type 3 are exempt.
        /// Example: LX = 6000 and LY = 2500 give 2.4, outside 0.5 to 2, so it returns true;
        /// 6000/4000 = 1.5 passes.
        /// </summary>
        protected virtual bool checkSIA2013SpanRatio(HDBPosition position)
        {
            var x = position.Options.Current as SIA262_2013Option;
            if (x != null)
            {
                if (x.ApproximationLevel == 3)
                    return false;
                if (position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Type3)
                    return false;
                
                // LX is read through the slab's indexer in millimetres, LY through get_LY.
                double lx = position.Geometry.Slab[Linear.mm];
                double ly = position.Geometry.Slab.get_LY(Linear.mm);

                double ratio = lx / ly;

                // Both spans zero give 0/0 = NaN, which counts as no error. A positive LX with LY
                // zero gives infinity, which does trip the check.
                if (double.IsNaN(ratio))
                    return false;

                if ((0.5 > ratio) || (ratio > 2.0))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Severity comes from checkMaxAnchorDiameter. An automatic choice gives INFORMATION with
        /// the note format, and a typed diameter above the limit gives ERROR with the error format;
        /// both show the limit in millimetres.
        /// </summary>
        private void setMessageDVAnchorDiameter()
        {
            Remove(EValidationMessageID.WAR_SIA262_2013_DVAnchorDiameter);            
            EValidationType type;
            Linear d;
            string x = string.Empty;
            if (checkMaxAnchorDiameter(Position, out type, out d))
            {
                switch (type)
                {
                    case EValidationType.INFORMATION:
                        x = string.Format(ProFi.Validation.Ressource.ValueRangeRessource.MaximalAnchorDiameterSIA2013NoteFormat, d.get_Value(Linear.mm));
                        break;
                    case EValidationType.ERROR:
                        x = string.Format(ProFi.Validation.Ressource.ValueRangeRessource.MaximalAnchorDiameterSIA2013ErrorFormat, d.get_Value(Linear.mm));
                        break;
                }
                Add(type, EValidationMessageID.WAR_SIA262_2013_DVAnchorDiameter, "Arrangement.AnchorChoice", "Slab.dm",
                       x);
                
            }
            else
                Remove(EValidationMessageID.WAR_SIA262_2013_DVAnchorDiameter);
        }

        /// <summary>
        /// Returns null unless the design code is exactly "SIA 262:2013"; the "03" variant gets
        /// null. Otherwise the mean of dm and DmY in millimetres picks a diameter from the step
        /// table, and the first bound it lies under wins. Example: dm = 200 and DmY = 180 give 190,
        /// under 220.99 but not 180.99, so 16 mm.
        /// </summary>
        protected Linear getMaxAnchorDiameter(HDBPosition position)
        {
            Linear x = null;

            if(string.Equals(position.Common.DesignCode, "SIA 262:2013"))
            {
                double d = (position.Geometry.Slab.dm.get_Value(Linear.mm) + position.Geometry.Slab.DmY.get_Value(Linear.mm)) / 2.0;
                if (d < 139.98)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(0, Linear.mm);
                else if (d < 160.99)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(12, Linear.mm);
                else if (d < 180.99)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(14, Linear.mm);
                else if (d < 220.99)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(16, Linear.mm);
                else if (d < 260.99)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(18, Linear.mm);
                else if (d < 340.99)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(20, Linear.mm);
                else if (d <= 600.01)
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(26, Linear.mm);
                else
                    x = MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(30, Linear.mm);
            }
            return x;
        }

        /// <summary>
        /// A null limit returns false, and "auto" returns true with INFORMATION severity. A choice
        /// that Double.TryParse reads as a number switches the severity to ERROR and returns
        /// whether it exceeds the limit in millimetres. Example: limit 16 mm and choice "18" give
        /// true with ERROR. Any other text returns false.
        /// </summary>
        protected bool checkMaxAnchorDiameter(HDBPosition position, out EValidationType validationType, out Linear max)
        {
            max = this.getMaxAnchorDiameter(position);
            validationType = EValidationType.INFORMATION;
            if (max == null)
                return false;

            if (string.Equals(position.Arrangement.AnchorChoice, "auto"))
                return true;
            else
            {
                double Ls = 0.0;
                if (Double.TryParse(position.Arrangement.AnchorChoice, out Ls))
                {
                    validationType = EValidationType.ERROR;
                    return Ls > max.get_Value(Linear.mm);
                }
            }

            return false;
        }

        protected virtual bool checkSIA262DVAnchorDiameter(HDBPosition position, out string d, out string diameters)
        {
            double d2 = (position.Geometry.Slab.dm.get_Value(Linear.mm) + position.Geometry.Slab.DmY.get_Value(Linear.mm)) / 2;
            double ls = 0.0;
            diameters = "";
            // d is formatted from the mean slab depth before the design code test, so it is filled
            // even when false is returned; diameters then stays empty.
            d = string.Format("{0} {1}", MeasurementBase<Linear, MeasurementUnit<Linear>>.Convert(d2, Linear.mm, MeasurementService.MainLinearUnit), MeasurementService.MainLinearUnit.Symbol);                       

            if (position.Common.DesignCode != "SIA 262:2013")
                return false;

            if (d2 < 341)
            {
                // The thresholds run from largest to smallest bound, so the last one that holds
                // leaves its value in ls. Example: d2 = 190 sets 20, then 18, then 16, and 14 no
                // longer matches, so ls = 16. A d2 from 340.99 up to 341 matches none and leaves
                // ls at 0.
                if (d2 < 340.99) ls = 20;
                if (d2 < 260.99) ls = 18;
                if (d2 < 220.99) ls = 16;
                if (d2 < 180.99) ls = 14;
                if (d2 < 160.99) ls = 12;
                if (d2 < 139.98) ls = 0;

                // Candidates are 10 to 20 mm in steps of 2, plus 25 mm. Those above ls are
                // converted to the main linear unit and joined by ", "; with ls = 16 the list is
                // 18, 20, 25.
                List<double> all = new List<double>();
                for (int i = 10; i <= 20; i += 2)
                    all.Add(i);
                all.Add(25);

                foreach(var item in all)
                {
                    if (item > ls)
                        diameters = string.Format("{0}{1}", diameters, MeasurementBase<Linear, MeasurementUnit<Linear>>.Convert(item, Linear.mm, MeasurementService.MainLinearUnit).ToString() + ", ");
                }
                // The trailing separator is trimmed before the unit symbol is appended.
                diameters = diameters.TrimEnd(new char[] { ' ', ',' });
                diameters = string.Format("{0} {1}", diameters, MeasurementService.MainLinearUnit.Symbol);                
                return true;
            }

            return false;
        }       

        /// <summary>
        /// Acts only for slab type 3 with unit case 1 or 5; other unit cases leave right after the
        /// removal. c is half the smaller footing overhang: (LX − a)/2 against (LY − b)/2 for case
        /// 1, and against (LY − a)/2 for case 5. c and d use the same main linear unit, so c/d has
        /// no unit.
        /// </summary>
        private void setMessageSingleFoundationLambda1_25()
        {
            if(Position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Type3)
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25);
                double c = (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2;
                switch(Position.Common.UnitCase)
                {
                    case 1:
                        c = Math.Min(c, (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;
                    case 5:
                        c = Math.Min(c, (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;
                    default:
                        return;
                }

                var d = (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) + Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit)) / 2;
                
                // Example: LX = 2000, a = 400, LY = 1800 and b = 400 give c = min(800, 700) = 700.
                // dm = 600 and DmY = 580 give d = 590, and 700/590 ≈ 1.19 is below 1.25, so the
                // error is posted.
                if((c / d) < 1.25 - 0.000001)
                {
                    // The error is attached to the span with the smaller overhang, LX on a tie.
                    // This comparison uses b on the y side even for unit case 5. With the numbers
                    // above, the x overhang 1600 exceeds 1400, so "Slab.LY" is named.
                    if (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit) <= Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit))
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25, "Slab.LX", "", 
                            string.Format(Validation.Ressource.DepencyRessource.TheFootingIsTooCompactPunchingShearDesignI, 1.25));
                    else
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25, "Slab.LY", "",
                            string.Format(Validation.Ressource.DepencyRessource.TheFootingIsTooCompactPunchingShearDesignI, 1.25));

                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaLittle1_25);
            }
        }

        /// <summary>
        /// Mirrors the 1.25 check using the larger half overhang and an upper bound of 4.5 with a
        /// 0.0001 tolerance.
        /// </summary>
        private void setMessageSingleFoundationLambda4_5()
        {
            

            if (Position.Geometry.Slab.SlabType == ProFi.Contracts.EnumDictionary.SlabTyp.Type3)
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5);
                var c = (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2;
                switch (Position.Common.UnitCase)
                {
                    case 1:
                        c = Math.Max(c, (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;
                    case 5:
                        c = Math.Max(c, (Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit)) / 2);
                        break;
                    default:
                        return;
                }
                var d = (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) + Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit)) / 2;

                    
                // Example: c = 1400 and d = 300 give about 4.67, above 4.5, so the error is
                // posted; c = 1350 gives exactly 4.5 and passes.
                if ((c / d) > 4.5 + 0.0001)
                {
                    // The span with the larger overhang is named, LY on a tie.
                    if (Position.Geometry.Slab.get_SingleFoundationLX(MeasurementService.MainLinearUnit) - Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit) > Position.Geometry.Slab.get_SingleFoundationLY(MeasurementService.MainLinearUnit) - Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit))
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5, "Slab.LX", "", 
                            string.Format(Validation.Ressource.DepencyRessource.TheShearSlendernessOfTheFootingIsVeryLarge, 4.5));
                    else
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5, "Slab.LY", "", 
                            string.Format(Validation.Ressource.DepencyRessource.TheShearSlendernessOfTheFootingIsVeryLarge, 4.5));

                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_SingleFoundationLambdaGreater4_5);
            }

        }
    }
}
