namespace Pririra.BrariTor
{
    /// <summary>
    /// Data from BrariTor to FiMo; lengths in metres.
    /// </summary>
    public class BrariTorToFiMo
    {
        public double SlabThickness { get; set; }
        public double AssemblingGirderDistance { get; set; }
        public LatticeGirder AssemblingLatticeGirder { get; set; }
        public Project Project { get; set; }
    }
}
