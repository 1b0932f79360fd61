namespace Pririra.ProFi
{
    /// <summary>
    /// Data from ProFi to FiMo; lengths in metres.
    /// </summary>
    public class ProFiToFiMo
    {
        public double SlabThickness { get; set; }
        public double AssemblingGirderDistance { get; set; }
        public LatticeGirder AssemblingLatticeGirder { get; set; }
        public Project Project { get; set; }
    }
}
