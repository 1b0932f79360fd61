/*
 * Copies an Opening's xs (read through its indexer), ys, dx and dy, all in millimetres, into plain
 * properties. The constructor does not set Tangent1 or Tangent2; they must be assigned afterwards.
 */
using Pririra.Calculation.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;
using ProFi.Project;

namespace Pririra.Calculation.ETA
{
    internal class OpeningModel : IOpeningModel
    {
        public OpeningModel(Opening opening)
        {
            xs = opening[Linear.mm];
            ys = opening.get_ys(Linear.mm);
            dx = opening.get_dx(Linear.mm);
            dy = opening.get_dy(Linear.mm);
        }
        public double xs { get; set; }
        public double ys { get; set; }
        public double dx { get; set; }
        public double dy { get; set; }
        public Vector2D Tangent1 { get; set; }
        public Vector2D Tangent2 { get; set; }
    }
}
