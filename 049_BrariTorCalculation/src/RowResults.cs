/*
 * Carries the outcome of one row: a success flag, VEd, sG_req, l_req, the resistances VRd, VRdc
 * and VRdBase, static and fatigue detail results, notices, footnotes and an error code. The
 * constructor creates only the six measurements; the caller sets the detail objects, both lists
 * and the flags.
 */
using SellaVia.Measurement;
using System.Collections.Generic;

namespace BrariTor.Calculation
{
    internal class RowResults : IRowResults
    {
        #region Konstruktor
        /// <summary>
        /// DetailResults, FatigueDetailResults, Footnotes and Notices are not created here and stay
        /// null until assigned, so code that adds a notice must assign a list first.
        /// </summary>
        public RowResults()
        {
            this.VEd = MeasurementFactory.Create<Lineload>();
            this.sG_req = MeasurementFactory.Create<Linear>();
            this.l_req = MeasurementFactory.Create<Linear>();
            this.VRd = MeasurementFactory.Create<Lineload>();
            this.VRdc = MeasurementFactory.Create<Lineload>();
            this.VRdBase = MeasurementFactory.Create<Lineload>();
        }
        #endregion
        /// <inheritdoc/>
        public bool IsSuccessful { get; set; }

        /// <inheritdoc/>
        public Lineload VEd { get; private set; }

        /// ID:D&B_343 :: 2
        /// <inheritdoc/>
        public Linear sG_req { get; private set; }

        /// ID:D&B_343 :: 2
        /// <inheritdoc/>
        public Linear l_req { get; private set; }

        /// <inheritdoc/>
        public Lineload VRd { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdc { get; private set; }

        /// <inheritdoc/>
        public Lineload VRdBase { get; private set; }

        /// <inheritdoc/>
        public IDetailResults DetailResults { get; set; }

        /// <inheritdoc/>
        public IFatigueDetailResults FatigueDetailResults { get; set; }

        /// ID:Diss_290_0_5_Meter_Rule (2/2)
        /// <inheritdoc/>
        public bool IsConstructiveReinforcement_necessary { get; set; }

        /// <inheritdoc/>
        public List<ENoticesID> Footnotes { get; set; }

        /// <inheritdoc/>
        public List<ENoticesID> Notices { get; set; }

        /// <inheritdoc/>
        public int ErrorCode { get; set; }

        /// <inheritdoc/>
        public bool IsBaseLatticeGirder { get; set; }
        
        /// <summary>
        /// Has no doc comment; like IsSuccessful it reads false until set, and ErrorCode likewise
        /// starts at 0.
        /// </summary>
        public bool IsFatigue { get; set; }
    }
}
