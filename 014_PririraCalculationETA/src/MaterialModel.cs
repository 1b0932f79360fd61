/*
 * Carries the concrete strengths fck and fcd as plain settable values.
 */
using Pririra.Calculation.Contracts;
using ProFi.Project;

namespace Pririra.Calculation.ETA
{
    internal class MaterialModel : IMaterialModel
    {
        public double fck { get; set; }
        public double fcd { get; set; }
    }
}
