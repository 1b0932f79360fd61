using System;
using System.Linq;
using ProFi.Project;
using SellaVia.Measurement;
using ProFi.Contracts;

namespace Pririra.Calculation.Extensions
{
    /// <summary>
    /// Die Extension für die Gurtfeugredes Produktes.
    /// </summary>
    public static class BondProofExtensions
    {
        /// <summary>
        /// Weist die Verpressungsdatenfeld(BondProof) zu.
        /// </summary>
        /// <param name="bondProof">Die Verpressungsdatenfeld,die von der DLL berechnet werden kann.</param>
        /// <param name="bondProofPririra">Die Verpressungsdatenfeld, die von der eta berechnet werden kann.</param>
        public static void SetBondProofValues(this BondProof bondProof, BondProofPririra bondProofPririra)
        {
            // Both the serviceability part and the shear part always get b = 200 mm and fyk = 420
            // N/mm², whatever the Pririra data holds.
            bondProof[Distributedload.N_mm2] = bondProofPririra.DeductibleLoad[Distributedload.N_mm2];
            // Estimation of loads for service-ability (Abschätzung Lasten für GZG)
            bondProof.LatticeGriderServiceability.set_ds(Linear.mm, bondProofPririra.AssemblingLatticeGirderProperties.Diagonal[Linear.mm]);
            bondProof.LatticeGriderServiceability.set_B(Linear.mm, 200d);
            bondProof.LatticeGriderServiceability.set_r(Linear.mm, bondProofPririra.AssemblingGirderDistance[Linear.mm]);

            // Girder types other than these four leave the stored girder type unchanged.
            switch (bondProofPririra.AssemblingLatticeGirderProperties.Type)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                    bondProof.LatticeGriderServiceability.LatticeGriderType = ELatticeGriderType.KT;
                    break;
                case ELatticeGirderType.EQ:
                case ELatticeGirderType.FDB:
                    bondProof.LatticeGriderServiceability.LatticeGriderType = ELatticeGriderType.KTS;
                    break;
            }

            bondProof.LatticeGriderServiceability.set_fyk(Distributedload.N_mm2, 420d);
            // Height is compared in cm to within 0.001, so a height of 18 cm matches key 18. With
            // no match, FirstOrDefault yields the value type's default, and that default is set as
            // the angle.
            var serviceabilityAngle = ProFi.Project.PririraDictionary.GetHeightAngleDictionary(bondProofPririra.AssemblingLatticeGirderProperties.Type).Where(kvp => Math.Abs(kvp.Key - bondProofPririra.AssemblingLatticeGirderProperties.Height[Linear.cm]) < 0.001).Select(kvp => kvp.Value).FirstOrDefault();
            bondProof.LatticeGriderServiceability.set_Alfa(Degree.DEG, serviceabilityAngle);
            // estimation of loads for load-carrying capacity (Abschätzung Lasten für GZT)
            bondProof.LatticeGriderAgainstShear.set_ds(Linear.mm, bondProofPririra.AdditionalLatticeGirderProperties.Diagonal[Linear.mm]);
            bondProof.LatticeGriderAgainstShear.set_B(Linear.mm, 200d);
            switch (bondProofPririra.AdditionalLatticeGirderProperties.Type)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                    bondProof.LatticeGriderAgainstShear.LatticeGriderType = ELatticeGriderType.KT;
                    break;
                case ELatticeGirderType.EQ:
                case ELatticeGirderType.FDB:
                    bondProof.LatticeGriderAgainstShear.LatticeGriderType = ELatticeGriderType.KTS;
                    break;
            }

            bondProof.LatticeGriderAgainstShear.set_fyk(Distributedload.N_mm2, 420d);

            // The same cm lookup as for serviceability, applied to the additional girder.
            var shearAngle = ProFi.Project.PririraDictionary.GetHeightAngleDictionary(bondProofPririra.AdditionalLatticeGirderProperties.Type).Where(kvp => Math.Abs(kvp.Key - bondProofPririra.AdditionalLatticeGirderProperties.Height[Linear.cm]) < 0.001).Select(kvp => kvp.Value).FirstOrDefault();
            bondProof.LatticeGriderAgainstShear.set_Alfa(Degree.DEG, shearAngle);
        }
    }
}
