/*
 * Applies ETAA HDBS limits on top of the EC2HDBS kernel. It keeps the inherited check list
 * unchanged and replaces only the cot θ range check.
 */
using System;
using System.Collections.Generic;
using HDBS.Db;
using ProFi.Contracts;
using ProFi.Contracts.EnumDictionary;
using ProFi.Contracts.HDBS;
using ProFi.Project;
using ProFi.Validation.Default;

namespace ProFi.Validation.ETAAHDBS
{
    internal class ValidationKernel : EC2HDBS.ValidationKernel
    {
        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        protected override IEnumerable<Action> getAllCheckings()
        {
            // Returns a fresh copy of the base list with no checks added.
            return new List<Action>(base.getAllCheckings());
        }

        protected override void setMessageCotThetaRange()
        {
            HDBPosition position = Position;
            // Tiered reinforcement caps cot θ at 1.667, otherwise at 2.5. Unlike EC2HDBS, the
            // range is checked for every material option and design code.
            double maxCotTheta = ((IPositionHDBS)position).Material.IsTieredReinforcement
                ? 1.667
                : 2.5;
            double cotTheta = ((IPositionHDBS)position).Material.CotTheta;
            if (cotTheta < 1.0)
            {
                // The lower bound, cot θ = 1.0, is shown as 45.0°.
                double dataMin = Math.Atan(1.0) * 180.0 / Math.PI;
                Add(
                    EValidationType.ERROR,
                    EValidationMessageID.ERR_EC2_CotTheta_Range,
                    "HDBS.Material.CotTheta",
                    string.Empty,
                    Ressource.ValueRangeRessource.IsLowerThan + $" {1.0:0.###} ({dataMin:0.0}°).");
            }
            else if (cotTheta > maxCotTheta)
            {
                // The upper bound shown as an angle: 2.5 gives 21.8° and 1.667 gives about 31.0°.
                double dataMax = Math.Atan(1.0 / maxCotTheta) * 180.0 / Math.PI;
                Add(
                    EValidationType.ERROR,
                    EValidationMessageID.ERR_EC2_CotTheta_Range,
                    "HDBS.Material.CotTheta",
                    string.Empty,
                    Ressource.ValueRangeRessource.IsGreaterThan + $" {maxCotTheta:0.###} ({dataMax:0.0}°).");
            }
            else
            {
                Remove(EValidationMessageID.ERR_EC2_CotTheta_Range);
            }
        }
    }
}
