/*
 * Holds the figures of one bond proof: lengths, loads, strengths and factors, plus two lattice
 * girder result sets. Every measurement and both lattice girder objects are created in the
 * constructor and exposed through private setters, so outside code cannot swap them for other
 * instances. The plain numbers, the flag and the roughness value are public to set and keep their
 * type defaults (0, false, the enum default) until a caller fills them.
 */
using FentaVan.Bindings;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    internal class BondProofDetailResults : IBondProofDetailResults
    {
        #region Konstruktor

        /// <summary>
        /// Creates each measurement through its own MeasurementFactory.Create call, using the type
        /// the property declares: d comes from Create&lt;Linear&gt;() and VEd from
        /// Create&lt;Lineload&gt;(). A measurement property added later must be created here as
        /// well, because its setter is private and nothing else in this class assigns it, so one
        /// left out stays null.
        /// </summary>
        public BondProofDetailResults()
        {
            this.d = MeasurementFactory.Create<Linear>();
            this.z = MeasurementFactory.Create<Linear>();
            this.nom_c = MeasurementFactory.Create<Linear>();
            this.VEd = MeasurementFactory.Create<Lineload>();
            this.VEdi = MeasurementFactory.Create<Distributedload>();
            this.VRdi = MeasurementFactory.Create<Distributedload>();
            this.VRdiMax = MeasurementFactory.Create<Distributedload>();
            this.VRdiMax_Concrete = MeasurementFactory.Create<Distributedload>();
            this.VRdiMax_LatticeGirder = MeasurementFactory.Create<Distributedload>();
            this.bw = MeasurementFactory.Create<Linear>();
            this.fck = MeasurementFactory.Create<Distributedload>();
            this.fcd = MeasurementFactory.Create<Distributedload>();
            this.fctd = MeasurementFactory.Create<Distributedload>();
            // Against-shear and serviceability results get two separate LatticeGirderResults
            // objects, so values written into one do not show in the other.
            this.LatticeGriderAgainstShear = new LatticeGirderResults();
            this.LatticeGriderServiceability = new LatticeGirderResults();
        }

        #endregion



        /// ID:Diss_120
        /// <inheritdoc/>
        public Linear d { get; private set; }

        /// ID:Diss_120
        /// <inheritdoc/>
        public Linear z { get; private set; }

        /// ID:Diss_120
        /// <inheritdoc/>
        public Linear nom_c { get; private set; }

        /// ID:Diss_180
        /// <inheritdoc/>
        public Lineload VEd { get; private set; }

        /// ID:Diss_180
        /// <inheritdoc/>
        public Distributedload VEdi { get; private set; }

        /// ID:Diss_180a
        /// <inheritdoc/>
        public Distributedload VRdi { get; private set; }

        /// ID:Diss_180b
        /// <inheritdoc/>
        public Distributedload VRdiMax { get; private set; }

        /// ID:Diss_180c
        /// <inheritdoc/>
        public Distributedload VRdiMax_Concrete { get; private set; }        

        /// ID:Diss_180c2
        /// <inheritdoc/>
        public Distributedload VRdiMax_LatticeGirder { get; private set; }

        /// ID:Diss_50
        /// <inheritdoc/>
        public Linear bw { get; private set; }

        /// ID:Diss_38
        /// <inheritdoc/>
        public double c { get; set; }

        /// <summary>
        /// Unlike its neighbours it has no doc comment; like c, AlphaCC and GammaC it is a settable
        /// double that reads 0 until a caller assigns it.
        /// </summary>
        public double nue { get; set; }

        /// ID:Diss_38
        /// <inheritdoc/>
        public double AlphaCC { get; set; }

        /// ID:Entnommen aus Nachweis des Betontraganteil (siehe EN 1992-1-1 :: 2010 ; 3.1.6. : Gleichung 3.16)        
        /// <inheritdoc/>
        public Distributedload fck { get; private set; }

        /// ID: BrariTor_Change:Diss_46
        public double GammaC { get; set; }

        /// ID:Diss_100
        /// <inheritdoc/>
        public Distributedload fcd { get; private set; }

        /// ID:Diss_140
        /// <inheritdoc/>
        public Distributedload fctd { get; private set; }

        /// ID:Diss_280c2b|D&B_343_8.2.3_8.2.4
        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderServiceability { get; private set; }

        /// ID:Diss_280c3|
        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderAgainstShear { get; private set; }

        /// ID:Diss_240 | EC2_2004 :: 6.2.2(4) : Gl. 6.24
        /// <inheritdoc/>
        public bool IsBoundReinforcement_necessary { get; set; }

        /// <summary>
        /// The constructor does not set it, so it holds the enum's default value until assigned.
        /// </summary>
        public ESurfaceRoughness SurfaceRoughness { get; set; }
    }
}
