/*
 * Declares the error codes the checks can report, grouped in hundreds with None as zero, and a
 * two-valued side selector.
 */
namespace BrariTor.Calculation
{
    public enum EErrorCode
    {
        None = 0,
        VEd_GT_VRds = 100,
        VEd_GT_VRd_max = 110,

        VEdi_GT_VRdi_max = 200,
        VEdi_GT_VRdi = 210,

        q_LT_0 = 300,

        VEd_GT_VRdc_AND_h_LT_160 = 301,
        VEd_GT_VRdc_AND_Alpha_LT_45 = 302,
        VEd_GT_VRd_i_max_Div_2 = 303,
        vEd_static_GT_VRd_i_max_Div_2 = 304,
    }

    public enum ESide
    {
        Left,
        Right,
    }
}
