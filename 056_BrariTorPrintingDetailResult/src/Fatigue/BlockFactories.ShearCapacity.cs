/*
 * Builds the shear capacity blocks of the fatigue report from calculation results. Each factory
 * turns numbers into strings with the shared ValueString overloads, fills the block's value
 * structs for the left and right side, and returns the block as an IBlockProvider. Some blocks
 * also receive the raw numbers beside the texts. DeltaSigmaRsd and DeltaSigmaRsk choose the block
 * by lattice girder type and return null for types they do not handle. A null result passed to
 * ContentBuilder.AddBlock throws when AddBlock calls GetLines on it.
 */
using SellaVia.Measurement;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    public static partial class BlockFactories
    {
        public static class ShearCapacity
        {
            #region Public methods

            /// <summary>
            /// Each side gets two objects: texts with units for printing, and plain kN/m numbers
            /// the block can compare. Both sides get the same concrete text.
            /// </summary>
            public static IBlockProvider Goodman(IFatigueShearDesignDetailResults leftResults,
                IFatigueShearDesignDetailResults rightResults,
                string concrete)
            {
                // The ratio divides two SI values of the same quantity, so the units cancel:
                // VEd_min 20 kN/m and VEd_max 50 kN/m give 0.4. A zero VEd_max gives an infinite
                // or NaN ratio under double division.
                ShearCapacityBlock_Goodman.BlockValues leftTexts = new ShearCapacityBlock_Goodman.BlockValues
                {
                    VedMinMaxRatio = leftResults.VEd_min.ValueSI / leftResults.VEd_max.ValueSI,
                    VedMin = ValueString(leftResults.VEd_min, Lineload.kN_m),
                    VedMax = ValueString(leftResults.VEd_max, Lineload.kN_m),
                    Vrdc = ValueString(leftResults.VRdc, Lineload.kN_m),
                    Concrete = concrete
                };

                ShearCapacityBlock_Goodman.CalculationValues leftValues = new ShearCapacityBlock_Goodman.CalculationValues
                {
                    VedMin = leftResults.VEd_min.get_Value(Lineload.kN_m),
                    VedMax = leftResults.VEd_max.get_Value(Lineload.kN_m),
                    Vrdc = leftResults.VRdc.get_Value(Lineload.kN_m)
                };


                ShearCapacityBlock_Goodman.BlockValues rightTexts = new ShearCapacityBlock_Goodman.BlockValues
                {
                    VedMinMaxRatio = rightResults.VEd_min.ValueSI / rightResults.VEd_max.ValueSI,
                    VedMin = ValueString(rightResults.VEd_min, Lineload.kN_m),
                    VedMax = ValueString(rightResults.VEd_max, Lineload.kN_m),
                    Vrdc = ValueString(rightResults.VRdc, Lineload.kN_m),
                    Concrete = concrete
                };

                ShearCapacityBlock_Goodman.CalculationValues rightValues = new ShearCapacityBlock_Goodman.CalculationValues
                {
                    VedMin = rightResults.VEd_min.get_Value(Lineload.kN_m),
                    VedMax = rightResults.VEd_max.get_Value(Lineload.kN_m),
                    Vrdc = rightResults.VRdc.get_Value(Lineload.kN_m)
                };

                return new ShearCapacityBlock_Goodman(leftTexts, leftValues, rightTexts, rightValues);
            }

            /// <summary>
            /// Each of the four cotangents is formatted with two decimals through
            /// ValueString(double, 2), so 1.2 prints as 1.20 with the separators of NumberFormat.
            /// </summary>
            public static IBlockProvider cotThetafat(double cotThetaLeft, double cotThetaFatLeft, double cotThetaRight, double cotThetaFatRight)
            {
                ShearCapacityBlock_cotThetafat.BlockValues leftValues = new ShearCapacityBlock_cotThetafat.BlockValues
                {
                    cotTheta = ValueString(cotThetaLeft, 2),
                    cotThetafat = ValueString(cotThetaFatLeft, 2)
                };

                ShearCapacityBlock_cotThetafat.BlockValues rightValues = new ShearCapacityBlock_cotThetafat.BlockValues
                {
                    cotTheta = ValueString(cotThetaRight, 2),
                    cotThetafat = ValueString(cotThetaFatRight, 2)
                };

                return new ShearCapacityBlock_cotThetafat(leftValues, rightValues);
            }

            /// <summary>
            /// E, D, EV and FIL share one fixed block that uses none of the arguments. EQ uses the
            /// cycle count and the design value. FDBII passes gamma_fat 1.2 when isStressRange is
            /// true and 1.0 otherwise. Any other type gets null.
            /// </summary>
            public static IBlockProvider DeltaSigmaRsd(ELatticeGirderType girderType, int numberOfLoadCycles, Distributedload deltaSigmaRsd, bool isStressRange)
            {
                switch (girderType)
                {
                    case ELatticeGirderType.E:
                    case ELatticeGirderType.D: case ELatticeGirderType.EV: case ELatticeGirderType.FIL:
                        return DeltaSigmaRsd_E();
                    case ELatticeGirderType.EQ:
                        return DeltaSigmaRsd_Eq(numberOfLoadCycles, deltaSigmaRsd);
                    case ELatticeGirderType.FDBII:
                        return DeltaSigmaRsd_Fdb(isStressRange, deltaSigmaRsd, isStressRange ? 1.2 : 1.0);
                    default:
                        return null;
                }
            }

            private static IBlockProvider DeltaSigmaRsd_E()
            {
                return new ShearCapacityBlock_DeltaSigmaRsd_E();
            }

            private static IBlockProvider DeltaSigmaRsd_Eq(int numberOfLoadCycles, Distributedload deltaSigmaRsd)
            {
                // The reference value 92 and the factor 1.15 are fixed here and are not taken from
                // the results. k is "9" only when the cycle count exceeds 1,000,000, so exactly
                // 1,000,000 cycles gives "5". The design value prints with one decimal.
                return new ShearCapacityBlock_DeltaSigmaRsd_Eq(new ShearCapacityBlock_DeltaSigmaRsd_Eq.BlockValues
                {
                    NumberOfLoadCycles = numberOfLoadCycles.ToString(),
                    DeltaSigma_Rsk_N = ValueString(Distributedload.Create(92)),
                    DeltaSigma_Rsd = ValueString(deltaSigmaRsd, 1),
                    Gamma_s = ValueString(1.15, 2),
                    k = numberOfLoadCycles > 1000000 ? "9" : "5"
                });
            }

            /// <summary>
            /// The default of 1.2 goes unused by the only caller, DeltaSigmaRsd, which always
            /// passes gamma_fat explicitly.
            /// </summary>
            private static IBlockProvider DeltaSigmaRsd_Fdb(bool isStressRange, Distributedload deltaSigmaRsd, double gamma_fat = 1.2)
            {
                return new ShearCapacityBlock_DeltaSigmaRsd_Fdb(new ShearCapacityBlock_DeltaSigmaRsd_Fdb.BothSides
                {
                    IsStressRange = isStressRange,
                    Gamma_fat = ValueString(gamma_fat, 2),
                    DeltaSigma_Rsd = ValueString(deltaSigmaRsd, 1)
                });
            }

            /// <summary>
            /// Only EQ and FDBII produce a block; every other type, E included, returns null.
            /// Unlike DeltaSigmaRsd, FDBII here always uses gamma_fat 1.2 whatever isStressRange
            /// is, and the design value is not passed on.
            /// </summary>
            public static IBlockProvider DeltaSigmaRsk(ELatticeGirderType girderType, int numberOfLoadCycles, Distributedload deltaSigmaRsd, bool isStressRange)
            {
                switch (girderType)
                {
                    case ELatticeGirderType.EQ:
                        return DeltaSigmaRsk_Eq(numberOfLoadCycles, deltaSigmaRsd);
                    case ELatticeGirderType.FDBII:
                        return DeltaSigmaRsk_Fdb(isStressRange, 1.2);
                    default:
                        return null;
                }
            }

            private static IBlockProvider DeltaSigmaRsk_Eq(int numberOfLoadCycles, Distributedload deltaSigmaRsd)
            {
                // The Rsk value is the design value multiplied by the same 1.15 that the Rsd block
                // shows as Gamma_s. A design value of 80 becomes 92, whose truncated log10 is 1,
                // so it prints with up to two decimals as "92" followed by the unit symbol.
                return new ShearCapacityBlock_DeltaSigmaRsk_Eq(new ShearCapacityBlock_DeltaSigmaRsk_Eq.BlockValues
                {
                    NumberOfLoadCycles = numberOfLoadCycles.ToString(),
                    DeltaSigma_Rsk_N = ValueString(Distributedload.Create(92)),
                    DeltaSigma_Rsk = ValueString(deltaSigmaRsd * 1.15),
                    k = numberOfLoadCycles > 1000000 ? "9" : "5"
                });
            }

            private static IBlockProvider DeltaSigmaRsk_Fdb(bool isStressRange, double gamma_fat = 1.2)
            {
                return new ShearCapacityBlock_DeltaSigmaRsk_Fdb(new ShearCapacityBlock_DeltaSigmaRsk_Fdb.BothSides
                {
                    IsStressRange = isStressRange,
                    Gamma_fat = ValueString(gamma_fat, 2)
                });
            }

            /// <summary>
            /// Both sides share one VRdiMax value, while VEdi is given per side. Each value is
            /// stored as text and as a number in N/mm2, the unit the text overload prints.
            /// </summary>
            public static IBlockProvider VrdiMax(Distributedload vrdiMax, Distributedload vediLeft, Distributedload vediRight)
            {
                return new ShearCapacityBlock_VrdiMax(new ShearCapacityBlock_VrdiMax.BlockValues
                {
                    Texts = new ShearCapacityBlock_VrdiMax.BlockValues.Text
                    {
                        VRdiMax = ValueString(vrdiMax),
                        VEdiLeft = ValueString(vediLeft),
                        VEdiRight = ValueString(vediRight)
                    },
                    Values = new ShearCapacityBlock_VrdiMax.BlockValues.Calculation
                    {
                        VRdiMax = vrdiMax.get_Value(Distributedload.N_mm2),
                        VEdiLeft = vediLeft.get_Value(Distributedload.N_mm2),
                        VEdiRight = vediRight.get_Value(Distributedload.N_mm2)
                    }
                });
            }

            #endregion
        }
    }
}
