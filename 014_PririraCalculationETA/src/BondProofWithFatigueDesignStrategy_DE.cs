using System;
using System.Linq;
using SellaVia.Measurement;
using Pririra.Contracts;
using SellaVia.Math;
using Pririra.Contracts.Factories;
using Pririra.Calculation.Contracts;
using ProFi.Contracts;
using ProFi.Project;



namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Die Klasse leitet sich von BondProofWithFatigueDesignStrategy_EU ab.
    /// Die DE Norm unterscheidet sich von EU an einigen Stellen
    /// -   vrdj_max (pd 3.3.7.4.2. Berechnung von vRdj_max)     anderer Berechnung von k_lu
    /// -   V_Rdj_sy_EQ:  (pd 3.3.7.7 Tragbolzengleichungen) feste Beiwerte statt mue
    /// -   vRdc                                                entfällt
    /// -   vrdj_sy_FDB                                         doppelter Querschnitt
    /// </summary>
    internal class BondProofWithFatigueDesignStrategy_DE : BondProofWithFatigueDesignStrategy_EU
    {
        /// <summary>
        /// Only forwards to the EU base; the DE differences live in the overrides below and all
        /// other steps of the EU proof apply unchanged.
        /// </summary>
        public BondProofWithFatigueDesignStrategy_DE(int numberOfLoadCycles, double deltaSigmaRsk,
                                                     EFatigueLoadingCase fatigueLoadingCase) : base(
            numberOfLoadCycles, deltaSigmaRsk, fatigueLoadingCase)
        {
        }

        //in der DE gibt es keine Anforderung für vRdc im schaeden nach MDB
        protected override double Calculation_vRdc()
        {
            // Zero removes the vRdc share from the required-reinforcement differences in the EU
            // proof, so gurt and FDB terms must carry the whole load.
            return 0.0d;
        }

        protected override double Calculation_vrdj_max(double lu)
        {
            // The roughness factor nue replaces the kappa strength reduction used by the EU
            // variant.
            double nue = ValueFactoty.nue(Model.SurfaceRoughness); //Rauigkeitsfaktor
            double h = 1.0;
            // Within ls_req the value is raised by 1.6; at or beyond it the factor is 1.0.
            double twinFactor = lu > Model.ls_req ? 1.0 : 1.6;

            //DE verwendet für k_lu nicht c sondern 1.0, was sich in einer Festlegung ausdrückt,
            //dass der Nachweiswert im Abstand der Gurte nicht abgemindert wird.
            double vrdj_max = h * twinFactor * 0.5 * nue * Model.Material.fcd;

            //Spezialfall, der gilt in der DE nur in b_wirk
            if (Model.BondProofPririra.AdditionalLatticeGirderProperties.Type ==
                ELatticeGirderType.E && lu > Model.ls_req)
            {
                //pd-1.1A-S-0007123 "MK_Differenz_DE bzw. MK_Differenz_EN bezieht sich auf die in der Tail-Message 8093 erwähnte Grenze in EN bzw. in DE im Bereich b-wirk."
                double DoppelAgterialWert = double.MaxValue;
                // fck is rounded to an int before matching, so 24.6 is treated as 25. An fck not
                // listed keeps double.MaxValue and Math.Min then leaves vrdj_max unchanged.
                switch (MathPlus.Round<int>(Model.Material.fck))
                {
                    case 12:
                        DoppelAgterialWert = 2.4;
                        break;
                    case 16:
                        DoppelAgterialWert = 2.1;
                        break;
                    case 20:
                        DoppelAgterialWert = 2.4;
                        break;
                    case 25:
                        DoppelAgterialWert = 2.8;
                        break;
                    case 30:
                        DoppelAgterialWert = 3.3;
                        break;
                    case 35:
                        DoppelAgterialWert = 3.6;
                        break;
                    case 40:
                        DoppelAgterialWert = 3.8;
                        break;
                    case 45:
                        DoppelAgterialWert = 4.0;
                        break;
                    case 50:
                        DoppelAgterialWert = 4.1;
                        break;
                }

                // The table value is halved before the cap, e.g. fck 25 caps vrdj_max at 2.8 * 0.5
                // = 1.4.
                vrdj_max = Math.Min(vrdj_max, DoppelAgterialWert * 0.50000d);
            }

            return vrdj_max;
        }

        protected override double Calculation_vrdj_sy_FDB(double asValue, double u, double la)
        {
            // Only used through m_mue_Factor below; the comment's nue label differs from the mue
            // call.
            double mue = ValueFactoty.mue(Model.SurfaceRoughness); //Oberflächenfaktor nue (tabelle 2.6)

            // The factor 2.0 counts the section twice; otherwise identical to the EU formula, so
            // DE gives double the EU value for equal inputs.
            double vRdj_sy = (asValue * 2.0 * this.DeltaSigmaRsk / 1.15 * m_mue_Factor * mue) / (u * la);
            return vRdj_sy;
        }

        protected override double Calculation_V_Rdj_sy_EQ(ILatticeGrider girder)
        {
            var mue = ValueFactoty.mue(Model.SurfaceRoughness);

            // Both stay 0 if DirectionOfLoad matches neither case, and the result is then 0.
            double val_1 = 0;
            double val_2 = 0;

            //gemäß modzif-D13-S-0096600; Aufgrund eines Fehlers in der Formel wurde GammaS hinzugefügt
            double delta_sigma_Rsk = 92;
            //Nachweis R7.8
            delta_sigma_Rsk = Math.Min(420, Math.Pow(1000000.0d / NumberOfLoadCycles, 1.0d / 9.0d) * delta_sigma_Rsk);

            switch (Model.LatticeGirder.DirectionOfLoad)
            {
                case EDirectionOfLoad.Compression:

                    //Fall 1 pd 3.3.7.1.1
                    val_1 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    // Fixed coefficients 1.4 and 1.67 take the place of the mue-based terms of the
                    // EU variant.
                    val_1 *= (1.4 * Math.Sin(girder.get_Alfa(Degree.RAD)) + 1.67 * Math.Cos(girder.get_Alfa(Degree.RAD)) + 1.4);
                    val_1 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN

                    //Fall 2.1
                    val_2 = Math.PI / 2 * (1 + Math.Sin(girder.get_Alfa(Degree.RAD))) * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    val_2 *= 1.4;
                    val_2 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN
                    break;
                case EDirectionOfLoad.Tension:

                    //Fall 2.2
                    val_1 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    val_1 *= 1.4;
                    val_1 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN

                    //Fall 2.3
                    val_2 = Math.PI / 2 * Math.Pow(girder.get_ds(Linear.mm), 2) * delta_sigma_Rsk / gamma_S;
                    val_2 *= 1.4;
                    val_2 /= 1000 * (girder.get_B(Linear.mm)); //N >> kN
                    break;
            }

            // The smaller of the two failure cases governs, then it is spread per metre of r.
            var result = Math.Min(val_1, val_2);
            // Division by r; r of zero yields infinity.
            result = result / girder.get_r(Linear.m);

            return result;
        }
    }
}
