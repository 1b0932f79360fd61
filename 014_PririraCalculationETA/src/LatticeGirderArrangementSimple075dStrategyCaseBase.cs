/*
 * Abstract base for the Simple075d cases that narrows the general case base: at most three girders
 * beside the first one, and a beside distance fixed by the slab.
 */
using Pririra.Calculation.Contracts;
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System;
using System.Drawing.Drawing2D;
using System.ComponentModel.Composition;
using System.Linq;

namespace Pririra.Calculation.ETA
{
    internal abstract class LatticeGirderArrangementSimple075dStrategyCaseBase : LatticeGirderArrangementStrategyCaseBase
    {
        public LatticeGirderArrangementSimple075dStrategyCaseBase()
        {
        }

        protected override void Init(ILatticeGirderArrangementStrategyModel model)
        {
            base.Init(model);

            // The cap comes after base.Init, so a larger value from there is lowered to 3 and a
            // smaller one is kept.
            maxGirdBesidesCount = Math.Min(maxGirdBesidesCount, 3);
        }

        protected override double DistanceBesideOfFirstGirder(ILatticeGirderArrangementStrategyModel model, int n)
        {

            // n is ignored; example: d_crit 250 gives 87.5, which RoundDown with 0 digits turns
            // into 87.
            return MathPlus.RoundDown(0.35 * model.Slab.d_crit, 0);
        }


    }
}
