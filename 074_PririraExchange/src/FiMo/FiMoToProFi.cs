namespace Pririra.FiMo
{
    /// <summary>
    /// Data from FiMo to ProFi; lengths in metres.
    /// </summary>
    public class FiMoToProFi
    {
        public double SlabThickness { get; set; }
        public double? AssemblingGirderDistance { get; set; }
        public LatticeGirder AssemblingLatticeGirder { get; set; }
        public Project Project { get; set; }
    }
}
