namespace Pririra
{
    /// <summary>
    /// A lattice girder in exchange data: type name, height and the bar diameters of the
    /// diagonals (Dia), the top chord (OG) and the bottom chord (UG), in metres.
    /// </summary>
    public class LatticeGirder
    {
        public string Type { get; set; }
        public double Height { get; set; }
        public double Dia { get; set; }
        public double OG { get; set; }
        public double UG { get; set; }
    }
}
