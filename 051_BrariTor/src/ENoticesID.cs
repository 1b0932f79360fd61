/*
 * Identifiers of notices attached to results, as in CotThetaNoticesID. The members are numbered
 * implicitly from zero, so inserting one shifts the number of every later member.
 */
namespace BrariTor
{
    public enum ENoticesID
    {
        VEd_GT_VRdc_AND_h_LT_160,

        Shearforce_Across,

        Shearforce_Across_AND_VEd_GT_VRdc,

        Shearforce_Along_AND_VEd_GT_VRdc,

        VEd_GT_VRdc_AND_Alpha_LT_45,

        VEd_GT_VRdc_AND_VEd_LE_05VRdmax,

        VEd_GT_VRdc_AND_VEd_GT_05VRdmax,

        LatticeGriderServiceability_sG_GT_750,

        sG_Req_EQ_cotTheta_x_z,

        l_EQ_Null_LatticeGriderAgainstShear_IsNecessary,

        FatigueDesign_Pointloads_lengths_additional_Girder_must_be_adjusted_by_the_planner
    }
}
