/*
 * Holds the figures of a bond proof. It has the same lengths, strengths, resistances and lattice
 * girder result sets as BondProofDetailResults, plus DeltaVEd, VEd_max, VEd_min,
 * NumberOfLoadCycles, GammaS_fat and Gamma_fat. Get-only property initializers create every
 * measurement and both lattice girder objects. These run before the constructor body, and nothing
 * can reassign them afterwards, not even code inside this class. Numbers, the flag and the
 * roughness value are settable and start at their type defaults.
 */
using FentaVan.Bindings;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    /// <summary>
    /// Shares no code with BondProofDetailResults, so a value added to one class does not appear in
    /// the other.
    /// </summary>
    internal sealed class FatigueBondProofDetailResults : IFatigueBondProofDetailResults
    {
        /// <inheritdoc/>
        public Linear z { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public Lineload VEd { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload DeltaVEd { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VEd_max { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Lineload VEd_min { get; } = MeasurementFactory.Create<Lineload>();

        /// <inheritdoc/>
        public Distributedload VEdi { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload VRdi { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload VRdiMax { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload VRdiMax_Concrete { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload VRdiMax_LatticeGirder { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Linear bw { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public Linear d { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public Distributedload fck { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload fcd { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Distributedload fctd { get; } = MeasurementFactory.Create<Distributedload>();

        /// <inheritdoc/>
        public Linear nom_c { get; } = MeasurementFactory.Create<Linear>();

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderServiceability { get; } = new LatticeGirderResults();

        /// <inheritdoc/>
        public ILatticeGirderResults LatticeGriderAgainstShear { get; } = new LatticeGirderResults();

        #region Konstruktor

        /// <summary>
        /// The body is empty because the property initializers above have already created every
        /// measurement.
        /// </summary>
        public FatigueBondProofDetailResults()
        {

        }
        #endregion


        /// ID:Diss_240|EC2_2004 :: 6.2.2(4)
        /// <inheritdoc/>
        public bool IsBoundReinforcement_necessary { get; set; }


        /// path="/doc/Div[@Id='BrariTor_Diss_Ergebnis']/Div[@Id='Nachweis_Verankerung']/Div[@Id='BrariTor_Nachweis_Verankerung_Parameter']/Div[@Id='BrariTor_Diss_32']/*"
        /// <inheritdoc/>
        public double AlphaCC { get; set; }

        /// <inheritdoc/>
        public double c { get; set; }

        /// ID: BrariTor_Change:Diss_46
        /// <inheritdoc/>
        public double GammaC { get; set; }

        /// <summary>
        /// Has no doc comment; like c, AlphaCC and GammaC it is a plain double that reads 0 until
        /// assigned.
        /// </summary>
        public double nue { get; set; }

        /// <inheritdoc/>
        public ESurfaceRoughness SurfaceRoughness { get; set; }

        /// ID:Diss_260
        /// <inheritdoc/>
        public int NumberOfLoadCycles { get; set; }

        /// ID:Diss_261
        /// <inheritdoc/>
        public double GammaS_fat { get; set; }

        /// ID:Diss_262
        /// <inheritdoc/>
        public double Gamma_fat { get; set; }
    }
}
