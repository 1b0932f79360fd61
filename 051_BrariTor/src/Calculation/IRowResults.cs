/*
 * Describes the read-only outcome of one calculated row: success flag and error code, load and
 * length values in measurement-library units, nested detail and fatigue results, and two lists of
 * notice IDs.
 */
using SellaVia.Measurement;
using System.Collections.Generic;
using System.ComponentModel;
using BrariTor.Validation;

namespace BrariTor.Calculation
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface IRowResults
    {
        #region Properties

        bool IsSuccessful { get; }
        Lineload VEd { get; }
        Linear sG_req { get; }
        Linear l_req { get; }
        Lineload VRd { get; }
        Lineload VRdc { get; }
        Lineload VRdBase { get; }
        IDetailResults DetailResults { get; }
        IFatigueDetailResults FatigueDetailResults { get; }
        bool IsConstructiveReinforcement_necessary { get; }
        /// <summary>
        /// The property has no setter, but callers can still change the returned list.
        /// </summary>
        List<ENoticesID> Footnotes { get; }
        List<ENoticesID> Notices { get; }
        int ErrorCode { get; }
        bool IsBaseLatticeGirder { get; }
        bool IsFatigue { get; }


        #endregion
    }
}
