namespace Pririra.FiMo
{
    /// <summary>
    /// Data from FiMo to BrariTor; lengths in metres.
    /// </summary>
    public class FiMoToBrariTor
    {
        public double SlabThickness { get; set; }
        public double? AssemblingGirderDistance { get; set; }
        public LatticeGirder AssemblingLatticeGirder { get; set; }
        public Project Project { get; set; }
    }
}
