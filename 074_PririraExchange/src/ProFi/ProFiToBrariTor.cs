/*
 * Property bag that DataExchange writes as an XML element named ProFiToBrariTor. On reading,
 * XmlSerializer fills it back through the parameterless constructor and the public setters, so
 * only these properties travel.
 */
namespace Pririra.ProFi
{
    /// <summary>
    /// Data from ProFi to BrariTor; lengths in metres.
    /// </summary>
    public class ProFiToBrariTor
    {
        public double SlabThickness { get; set; }
        public double AssemblingGirderDistance { get; set; }
        public LatticeGirder AssemblingLatticeGirder { get; set; }
        public LatticeGirder AdditionalLatticeGirder { get; set; }
        public string Concrete { get; set; }
        public double ConcreteCoverTop { get; set; }
        public double StaticHeight { get; set; }
        public string SurfaceRoughness { get; set; }
        public Project Project { get; set; }
    }
}
