/*
 * Builds the shear connection blocks of the fatigue report from the bond proof results of the left
 * and right side. z and Ved only format per-side values into text structs. Vrdifatequ combines
 * three things: shared texts and numbers, a DeltaSigmaRsd block the caller has already built, and
 * optional per-side values. The per-side values come from the lattice girder results that the
 * caller's selector picks out of each side's results. A side without VRdiStar values is passed to
 * the block as null.
 */
using SellaVia.Measurement;
using System;
using BrariTor.Calculation;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    public static partial class BlockFactories
    {
        public static class ShearConnection
        {
            #region Public methods

            /// <summary>
            /// The reinforcement flag is copied unchanged for each side. d, nom_c and z become text
            /// through whichever ValueString overload matches their type.
            /// </summary>
            public static IBlockProvider z(
                bool leftReinforcementNecessary, IFatigueBondProofDetailResults leftResults,
                bool rightReinforcementNecessary, IFatigueBondProofDetailResults rightResults)
            {
                ShearConnectionBlock_z.BlockValues leftTexts = new ShearConnectionBlock_z.BlockValues
                {
                    ReinforcementNecessary = leftReinforcementNecessary,
                    d = ValueString(leftResults.d),
                    nomc = ValueString(leftResults.nom_c),
                    z = ValueString(leftResults.z)
                };

                ShearConnectionBlock_z.BlockValues rightTexts = new ShearConnectionBlock_z.BlockValues
                {
                    ReinforcementNecessary = rightReinforcementNecessary,
                    d = ValueString(rightResults.d),
                    nomc = ValueString(rightResults.nom_c),
                    z = ValueString(rightResults.z)
                };

                return new ShearConnectionBlock_z(leftTexts, rightTexts);
            }

            /// <summary>
            /// The maximum and minimum shear forces print in N/m as whole numbers, for example
            /// 12345.6 as "12346 N/m". bw, z and VEdi use the overload that matches their type.
            /// </summary>
            public static IBlockProvider Ved(IFatigueBondProofDetailResults leftResults, IFatigueBondProofDetailResults rightResults)
            {
                ShearConnectionBlock_VEd.BlockValues leftTexts = new ShearConnectionBlock_VEd.BlockValues
                {
                    MaxVedFat = ValueString(leftResults.VEd_max, Lineload.N_m),
                    MinVedFat = ValueString(leftResults.VEd_min, Lineload.N_m),
                    b = ValueString(leftResults.bw),
                    z = ValueString(leftResults.z),
                    DeltaVed = ValueString(leftResults.VEdi)
                };

                ShearConnectionBlock_VEd.BlockValues rightTexts = new ShearConnectionBlock_VEd.BlockValues
                {
                    MaxVedFat = ValueString(rightResults.VEd_max, Lineload.N_m),
                    MinVedFat = ValueString(rightResults.VEd_min, Lineload.N_m),
                    b = ValueString(rightResults.bw),
                    z = ValueString(rightResults.z),
                    DeltaVed = ValueString(rightResults.VEdi)
                };

                return new ShearConnectionBlock_VEd(leftTexts, rightTexts);
            }

            /// <summary>
            /// The selector is called again for every read instead of once per side. SinFactor 1.4
            /// and CosFactor 1.67 are fixed and are stored both as text, with one and two decimals,
            /// and as numbers.
            /// </summary>
            public static IBlockProvider Vrdifatequ(IFatigueBondProofDetailResults leftResults,
                IFatigueBondProofDetailResults rightResults,
                IBlockProvider deltaSigmaRsd,
                Func<IFatigueBondProofDetailResults, ILatticeGirderResults> latticeGirderSelector)
            {
                ShearConnectionBlock_Vrdifatequ.BothSides both = new ShearConnectionBlock_Vrdifatequ.BothSides
                {
                    Texts = new ShearConnectionBlock_Vrdifatequ.BothSides.Text
                    {
                        SinFactor = ValueString(1.4, 1),
                        CosFactor = ValueString(1.67, 2)
                    },
                    Values = new ShearConnectionBlock_Vrdifatequ.BothSides.Calculation
                    {
                        SinFactor = 1.4,
                        CosFactor = 1.67
                    },
                    DeltaSigmaRsd = deltaSigmaRsd
                };

                // The angles come from the left side when it has results and otherwise from the
                // right, so they are shown only once. The null checks and the values are both read
                // through the selector.
                if (latticeGirderSelector(leftResults).VRdiStarValuesResults != null)
                {
                    // Angles print in degrees with up to two decimals, for example 45.678 as 45.68
                    // followed by the degree symbol. The numeric value is kept in degrees as well.
                    both.Texts.Alpha1 = ValueString(latticeGirderSelector(leftResults).VRdiStarValuesResults.Alpha1);
                    both.Values.Alpha1 = latticeGirderSelector(leftResults).VRdiStarValuesResults.Alpha1.get_Value(Degree.DEG);

                    // Alpha2 is taken only when it is positive; otherwise its text and value are
                    // left unset.
                    if (latticeGirderSelector(leftResults).VRdiStarValuesResults.Alpha2.ValueSI > 0)
                    {
                        both.Texts.Alpha2 = ValueString(latticeGirderSelector(leftResults).VRdiStarValuesResults.Alpha2);
                        both.Values.Alpha2 = latticeGirderSelector(leftResults).VRdiStarValuesResults.Alpha2.get_Value(Degree.DEG);
                    }
                }
                else if (latticeGirderSelector(rightResults).VRdiStarValuesResults != null)
                {
                    both.Texts.Alpha1 = ValueString(latticeGirderSelector(rightResults).VRdiStarValuesResults.Alpha1);
                    both.Values.Alpha1 = latticeGirderSelector(rightResults).VRdiStarValuesResults.Alpha1.get_Value(Degree.DEG);

                    if (latticeGirderSelector(rightResults).VRdiStarValuesResults.Alpha2.ValueSI > 0)
                    {
                        both.Texts.Alpha2 = ValueString(latticeGirderSelector(rightResults).VRdiStarValuesResults.Alpha2);
                        both.Values.Alpha2 = latticeGirderSelector(rightResults).VRdiStarValuesResults.Alpha2.get_Value(Degree.DEG);
                    }
                }

                // Each side is built only when its own VRdiStar results exist, whichever side
                // supplied the angles above. Otherwise that side stays null.
                ShearConnectionBlock_Vrdifatequ.SideValues left = null, right = null;

                if (latticeGirderSelector(leftResults).VRdiStarValuesResults != null)
                {
                    left = new ShearConnectionBlock_Vrdifatequ.SideValues()
                    {
                        Side = ESide.Left,
                        IsReinforcementNecessary = latticeGirderSelector(leftResults) != null && latticeGirderSelector(leftResults).sG.get_Value(Linear.mm) > 0.0
                    };

                    left.Texts = new ShearConnectionBlock_Vrdifatequ.SideValues.Text
                    {
                        Rho = (latticeGirderSelector(leftResults).VRdiStarValuesResults.Roh * 100).ToString("0.###"),
                        DeltaSigmaRsd = ValueString(latticeGirderSelector(leftResults).fyd, 1),
                        Gamma_fat = ValueString(leftResults.Gamma_fat, 2),
                        Delta_Vrdifatequ = ValueString(latticeGirderSelector(leftResults).VRdiStarValuesResults.VRdiStar / 0.6)
                    };
                }

                if (latticeGirderSelector(rightResults).VRdiStarValuesResults != null)
                {
                    right = new ShearConnectionBlock_Vrdifatequ.SideValues()
                    {
                        Side = ESide.Right,
                        IsReinforcementNecessary = latticeGirderSelector(rightResults) != null && latticeGirderSelector(rightResults).sG.get_Value(Linear.mm) > 0.0
                    };

                    // Mirrors the left side, using rightResults and ESide.Right.
                    right.Texts = new ShearConnectionBlock_Vrdifatequ.SideValues.Text
                    {
                        Rho = (latticeGirderSelector(rightResults).VRdiStarValuesResults.Roh * 100).ToString("0.###"),
                        DeltaSigmaRsd = ValueString(latticeGirderSelector(rightResults).fyd, 1),
                        Gamma_fat = ValueString(rightResults.Gamma_fat, 2),
                        Delta_Vrdifatequ = ValueString(latticeGirderSelector(rightResults).VRdiStarValuesResults.VRdiStar / 0.6)
                    };
                }

                return new ShearConnectionBlock_Vrdifatequ(both, left, right);
            }

            #endregion
        }
    }
}
