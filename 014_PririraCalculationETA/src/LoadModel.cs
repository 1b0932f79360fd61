/*
 * Plain holder for the design punching force VEd, Beta, and the minimum and maximum fatigue
 * forces.
 */
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
    internal class LoadModel : ILoadModel
    {
        public double VEd { get; set; }
        public double Beta { get; set; }
        public double Min_VEd_fat { get; set; }
        public double Max_VEd_fat { get; set; }
    }
}
