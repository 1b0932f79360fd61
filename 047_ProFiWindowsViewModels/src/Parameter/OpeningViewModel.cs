using ProFi.Project;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// One opening of the slab in the openings dialog: position (xs, ys) and size (dx, dy) in cm, read from and
    /// written to the position's opening.
    /// </summary>
    public class OpeningViewModel
    {
        public OpeningViewModel(Opening opening)
        {
            Opening = opening;
        }

        public Opening Opening { get; }

        public double xs { get => Opening[Linear.cm]; set => Opening[Linear.cm] = value; }

        public double ys { get => Opening.get_ys(Linear.cm); set => Opening.set_ys(Linear.cm, value); }

        public double dx { get => Opening.get_dx(Linear.cm); set => Opening.set_dx(Linear.cm, value); }

        public double dy { get => Opening.get_dy(Linear.cm); set => Opening.set_dy(Linear.cm, value); }
    }
}
