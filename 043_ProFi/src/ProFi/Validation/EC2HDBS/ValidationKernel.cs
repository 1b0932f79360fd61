/*
 * Validates an HDBS punching position against EC2 limits by extending the SIA262HDBS kernel. It
 * adds checks for reinforcement ratio, strut angle and column side versus depth to the inherited
 * check list, and replaces the anchor diameter and anchor spacing checks. Each check reads the
 * shared Position, decides pass or fail, and then either Adds or Removes one message ID, so
 * running a check again clears its message once the input is corrected. Each spacing check runs a
 * maximum test first and runs the minimum test only after that passes; both tests write to the
 * same message ID.
 */
using HDBS.Db;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Contracts.HDBS;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Linq;
using SellaVia.Measurement;
using SellaVia.Math;
using ProFi.Validation.Default;

namespace ProFi.Validation.EC2HDBS
{
    internal class ValidationKernel : SIA262HDBS.ValidationKernel
    {
        /// <summary>
        /// Candidate anchor diameters in mm. checkAnchorDa takes the largest entry not above the
        /// depth-based limit, so the order of the list does not matter.
        /// </summary>
        private List<int> anchorDaList = new List<int>() {10, 12, 14, 16, 18, 20, 25};

        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        protected override IEnumerable<Action> getAllCheckings()
        {
            // Copies the inherited check list and appends the three EC2 checks after the base
            // ones.
            return new List<Action>(base.getAllCheckings())
                   {
                       setMessageRhoMax,
                       setMessageCotThetaRange,
                       setMessageABgreaterD
                   };
        }

        protected void setMessageRhoMax()
        {
            // The limit on RhoL is a plain 2.0, which the message shows as 2%. A value of exactly
            // 2.0 passes.
            if (((IPositionHDBS)Position).Material.RhoL > 2.0)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_EC2_ReinforcementRatio, "rhoSimple.Rho",
                    string.Empty, Ressource.ValueRangeRessource.IsGreaterThan + " 2%.");
            }
            else
            {
                Remove(EValidationMessageID.ERR_EC2_ReinforcementRatio);
            }
        }

        protected virtual void setMessageCotThetaRange()
        {
            // The strut angle is only range-checked when cot θ is entered freely or the design
            // code is ETA. In every other case any existing range message is removed.
            if (((IPositionHDBS)Position).Material.CotThetaOption == EMaterialCotOption.freeInput ||
                Position.Common.DesignCode == "ETA")
            {
                double data = ((IPositionHDBS)Position).Material.CotTheta;
                if (data < 1.2)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_EC2_CotTheta_Range, "HDBS.Material.CotTheta",
                        string.Empty, Ressource.ValueRangeRessource.IsLowerThan + " 1.2 (39.8°).");
                }
                else
                {
                    // ETA caps cot θ at 2.5 and other codes cap it at 3.0. The cap is also shown
                    // as an angle, atan(1/cot) in degrees: 2.5 gives 21.8° and 3.0 gives 18.4°.
                    double maxCotTheta = Position.Common.DesignCode == "ETA" ? 2.5 : 3.0;
                    double dataMax = Math.Atan(1.0 / maxCotTheta) * 180.0 / System.Math.PI;
                    if (data > maxCotTheta)
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_EC2_CotTheta_Range,
                            "HDBS.Material.CotTheta",
                            string.Empty,
                            Ressource.ValueRangeRessource.IsGreaterThan + string.Format(" {0:0.#} ({1:0.0}°).",
                                maxCotTheta, dataMax));
                    }
                    else
                    {
                        Remove(EValidationMessageID.ERR_EC2_CotTheta_Range);
                    }
                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_EC2_CotTheta_Range);
            }
        }

        protected override void setMessageAnchorDA()
        {
            // The message shows the slab depth rounded to 0.01 mm and converted to the main unit,
            // and the limit rounded up to whole mm.
            double h, maxDa;
            bool checkResult = checkAnchorDa(out h, out maxDa);

            if (!checkResult)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDiameter, 
                    "HDBS.AnchorConfig.Da", "HDBS.Slab.H",
                    String.Format(Ressource.DepencyRessource.MaxAnchorDiameterForH0Is1, 
                    ConvertLinear(Math.Round(h, 2)).Value(MeasurementService.MainLinearUnit), 
                    ConvertLinear(MathPlus.RoundUp(maxDa, 0)).Value(Linear.mm),
                    MeasurementService.MainLinearUnit.Symbol, Linear.mm.Symbol));
            }
            else
            {
                Remove(EValidationMessageID.ERR_AnchorDiameter);
            }
        }

        protected override bool checkAnchorDa(out double h, out double maxDa)
        {
            // All values here are in mm. A NaN diameter means none is set yet; that case passes
            // with maxDa left at 0.
            h = Position.GeometryS.Slab.H.get_Value(Linear.mm);            
            double da = 0;
            maxDa = 0;
            if (double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm)))
            {
                return true;
            }

            // The limit grows with the square root of depth. h = 250 mm gives 4·√25 = 20, so maxDa
            // = 20; h = 300 mm gives about 21.9, which still yields 20. The 0.001 slack lets an
            // exact hit on a list value count.
            double max_da = 4.0 * Math.Sqrt(h / 10);
            // If no list value fits (h below about 62.5 mm), maxDa is 0 and any set diameter fails.
            maxDa = anchorDaList.Where(n => n < max_da + 0.001).DefaultIfEmpty(0).Max();
            double AnchorDa = Position.AnchorConfigS.Da.get_Value(Linear.mm);
            // da stays 0, so the lower bound only rejects negative diameters.
            return (AnchorDa >= da) && (AnchorDa <= maxDa);
        }

        protected override void setMessageAnchorSx()
        {
            double maxSx = 0;
            string slabThickness = "";
            bool checkResult1 = checkAnchorSa1(out maxSx, out slabThickness);

            // The maximum test decides first. If it fails, its message stays, because the minimum
            // test below is then skipped.
            if (!checkResult1)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_A1, 
                "HDBS.AnchorConfig.Sa", "HDBS.Slab.H",
                String.Format(Ressource.DepencyRessource.TheMaximumAnchorDistanceForSlabHeight0Is1, 
                    slabThickness, 
                    ConvertLinear(maxSx).Value(MeasurementService.MainLinearUnit), 
                    MeasurementService.MainLinearUnit.Symbol));
            }
            else
            {
                Remove(EValidationMessageID.ERR_AnchorDistance_A1);
            }

            // Both tests share ERR_AnchorDistance_A1. Once the maximum passes, the minimum test
            // either replaces the message with the 6·Da text or removes it.
            if(checkResult1)
            {
                bool checkResult2 = checkAnchorMinSa1();
                if (!checkResult2)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_A1, 
                    "HDBS.AnchorConfig.Sa", "HDBS.Slab.Da",
                    Ressource.DepencyRessource.TheAnchorDistanceMayNotBeSmallerThan6Da);
                }
                else
                {
                    Remove(EValidationMessageID.ERR_AnchorDistance_A1);
                }
            }
        }

        protected bool checkAnchorSa1(out double maxSx, out string slabThickness)
        {
            maxSx = 0;
            slabThickness = "";
            // The limit only applies when InputOptions carries the WidthAnchorPlate flag.
            // Otherwise the test passes with maxSx 0 and an empty label.
            if ((Position.AnchorConfigS.InputOptions & COptionsAC.WidthAnchorPlate) == COptionsAC.WidthAnchorPlate)
            {
                double h = Position.GeometryS.Slab.H.get_Value(Linear.mm);
                bool hSmaller40 = Position.GeometryS.Slab.H.get_Value(Linear.mm) <= 400;
                slabThickness = hSmaller40 ? "h <= 40" : "h > 40";
                // Up to 400 mm depth the limit is 0.8·h, so h = 300 gives 240 mm. Deeper slabs
                // allow 0.7·h capped at 300, so h = 500 gives min(350, 300) = 300.
                maxSx = hSmaller40 ? 0.8 * h : Math.Min(0.7 * h, 300);
                return Position.AnchorConfigS.Sa.get_Value(Linear.mm) <= maxSx;
            }

            return true;
        }

        protected bool checkAnchorMinSa1()
        {
            if ((Position.AnchorConfigS.InputOptions & COptionsAC.WidthAnchorPlate) == COptionsAC.WidthAnchorPlate)
            {
                // The minimum is six anchor diameters; for example, Da = 12 mm needs Sa ≥ 72 mm.
                // With no diameter set, a fixed 60 mm is used.
                double minSa = !double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm))
                    ? 6.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm)
                    : 60;
                return Position.AnchorConfigS.Sa.get_Value(Linear.mm) >= minSa;
            }

            return true;
        }

        protected override void setMessageAnchorSy()
        {
            double maxSy = 0;
            string slabThickness = "";
            // Same two-stage pattern as setMessageAnchorSx, applied to Sb and message
            // ERR_AnchorDistance_B.
            bool checkResult1 = checkAnchorSb1(out maxSy, out slabThickness);
            
            if (!checkResult1)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_B, 
                "HDBS.AnchorConfig.Sb", "HDBS.Slab.H", 
                String.Format(Ressource.DepencyRessource.TheMaximumAnchorDistanceForSlabHeight0Is1, 
                    slabThickness, 
                    ConvertLinear(maxSy).Value(MeasurementService.MainLinearUnit),
                    MeasurementService.MainLinearUnit.Symbol));
            }
            else
            {
                Remove(EValidationMessageID.ERR_AnchorDistance_B);
            }

            if(checkResult1 )
            {
                bool checkResult2 = checkAnchorMinSb1();
                if (!checkResult2)
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_AnchorDistance_B, 
                    "HDBS.AnchorConfig.Sb", "HDBS.Slab.Da",
                    Ressource.DepencyRessource.TheAnchorDistanceMayNotBeSmallerThan6Da);
                }
                else
                {
                    Remove(EValidationMessageID.ERR_AnchorDistance_B);
                }
            }
        }

        protected bool checkAnchorSb1(out double maxSy, out string slabThickness)
        {
            maxSy = 0;
            slabThickness = "";
            // Gated by the LengthAnchorPlate flag instead of WidthAnchorPlate.
            if ((Position.AnchorConfigS.InputOptions & COptionsAC.LengthAnchorPlate) == COptionsAC.LengthAnchorPlate)
            {
                double h = Position.GeometryS.Slab.H.get_Value(Linear.mm);
                bool hSmaller40 = Position.GeometryS.Slab.H.get_Value(Linear.mm) <= 400;
                slabThickness = hSmaller40 ? "h <= 40" : "h > 40";
                // Up to 400 mm the limit is 1.5·h, so h = 300 gives 450 mm. Above that the limit
                // is h capped at 800: h = 600 gives 600 and h = 900 gives 800.
                maxSy = hSmaller40 ? 1.5 * h : Math.Min(h, 800);
                return Position.AnchorConfigS.Sb.get_Value(Linear.mm) <= maxSy;
            }

            return true;
        }

        protected bool checkAnchorMinSb1()
        {
            if ((Position.AnchorConfigS.InputOptions & COptionsAC.LengthAnchorPlate) == COptionsAC.LengthAnchorPlate)
            {
                // Same minimum of 6·Da, or 60 mm without a diameter, applied to Sb.
                double minSb = !double.IsNaN(Position.AnchorConfigS.Da.get_Value(Linear.mm))
                    ? 6.0 * Position.AnchorConfigS.Da.get_Value(Linear.mm)
                    : 60;
                return Position.AnchorConfigS.Sb.get_Value(Linear.mm) >= minSb;
            }

            return true;
        }

        private void setMessageABgreaterD()
        {
            // Passes the smaller column side in the main unit. The message field points at that
            // side, and when both sides are equal it names Column.a.
            bool result = checkABgreaterD(Position, Math.Min(Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit), Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)));
            double factor = getDFactorRound(Position.Common.UnitCase);
            string name = ((Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit) > Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)) ? "Column.b" : "Column.a");
            if (result)
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_ABgreaterD, name, "Slab.dm", Ressource.ValueRangeRessource.IsGreaterThan + " Slab.dm * " + factor.ToString("0.0#"));
            }
            else
            {
                Remove(EValidationMessageID.ERR_ABgreaterD);
            }
        }

        protected bool checkABgreaterD(HDBPosition position, double ab)
        {
            int unitCase = position.Common.UnitCase;
            double dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            // Only unit case 10 is checked; every other case passes. The factor from
            // getDFactorRound multiplies dm, which is read in the same unit as ab.
            return unitCase == 10 && ab > getDFactorRound(unitCase) * dm;
        }
    }
}
