/*
 * Read-write load inputs: VEd, Beta, and a minimum and maximum fatigue VEd.
 */
namespace Pririra.Calculation.Contracts
{
    public interface ILoadModel
    {
        double VEd { get; set; }
        double Beta { get; set; }
        double Min_VEd_fat { get; set; }
        double Max_VEd_fat { get; set; }
    }
}
