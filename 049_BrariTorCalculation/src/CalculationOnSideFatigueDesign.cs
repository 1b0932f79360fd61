/*
 * Fatigue-design variant of the side calculation. It supplies fatigue load items, derives a
 * uniform load q from the VEd_max−VEd_min spread of the load item models, then copies the computed
 * values into a fresh RowResults with fatigue shear and bond-proof details. It also derives the
 * required lattice girder spacing and length. CreateResults assigns Results before its helpers
 * run, because they read Results.FatigueDetailResults. LoadItemModels, Results, lx_req and
 * isSuccessful come from the base class and are shared by all methods here.
 */
#region Using Directives
using SellaVia.Math;
using SellaVia.Measurement;
using System;
using System.Collections.Generic;
using System.Linq;
using BrariTor.Calculation.Contracts;

#endregion Using Directives

namespace BrariTor.Calculation;

internal class CalculationOnSideFatigueDesign : CalculationOnSide
{
    #region Constructors

    public CalculationOnSideFatigueDesign() { }

    #endregion Constructors

    #region Methods

    /// <summary>
    /// Returning the fatigue-specific item lets the base pipeline fill the fatigue fields (VEd_max,
    /// VEd_min, GAMMA_FAT, the VRdi values) read later in this class.
    /// </summary>
    protected override CalculationLoadItem CreateCalculationLoadItem()
    {
        return new CalculationLoadItemFatigueDesign();
    }

    /// <summary>
    /// LoadItemModels must be non-empty, since First, Last and Max throw on an empty sequence.
    /// </summary>
    protected override void Set_UniformLoad_q(CalculationLoadItem calculationItem)
    {
        double q_start = LoadItemModels.First().VEd_max - LoadItemModels.First().VEd_min;
        double q_end = LoadItemModels.Last().VEd_max - LoadItemModels.Last().VEd_min;
        double SumVEd_max_min = LoadItemModels.Sum(n => n.VEd_max - n.VEd_min);
        double SumQStart_End = q_start + q_end;
        // Length is the largest x0, not a sum of lengths.
        double totalLength = LoadItemModels.Max(n => n.x0);

        // Example with spreads 10, 6, 4 and largest x0 2: start+end = 14 and the sum is 20, so the
        // interior part is 20−14 = 6 and q = (14−6)/2 = 4. With a single model, first and last
        // coincide, so q = 2·spread/x0.
        calculationItem.q = (SumQStart_End - (LoadItemModels.Count() > 1 ? SumVEd_max_min - SumQStart_End : 0)) / totalLength;
        calculationItem.ElementLength = totalLength;
    }

    protected override void CreateResults(CalculationLoadItem calculationItem)
    {
        // A new RowResults replaces any earlier Results, so nothing from a previous item carries
        // over.
        RowResults runResults = new();
        runResults.FatigueDetailResults = new FatigueDetailResults();
        Results = runResults;
        runResults.IsSuccessful = isSuccessful;

        Results.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
        // −1 means no requirement; SetResults_sG_req_And_l_req writes these same two fields.
        Results.sG_req[Linear.mm] = -1;
        Results.l_req[Linear.mm] = -1;

        Results.VRd[Lineload.N_m] = calculationItem.VRd;
        Results.VRdc[Lineload.N_m] = calculationItem.VRdc;
        Results.VRdBase[Lineload.N_m] = calculationItem.VRdBase;

        runResults.IsConstructiveReinforcement_necessary = calculationItem.IsConstructiveReinforcement_necessary;
        runResults.Footnotes = calculationItem.Footnotes.ToList();
        runResults.Notices = calculationItem.Notices.ToList();

        runResults.ErrorCode = (int)calculationItem.ErrorCode;
        runResults.IsBaseLatticeGirder = calculationItem.LatticeGirderModel.IsBaseLatticeGirder;

        // When q came out negative, both detail sections are skipped and keep whatever
        // FatigueDetailResults was constructed with.
        if (calculationItem.ErrorCode != EErrorCode.q_LT_0)
        {
            CreateShearDesignResults(calculationItem);
        }
        if (calculationItem.ErrorCode != EErrorCode.q_LT_0)
        {
            CreateBoundProof(calculationItem);
        }
    }

    private void CreateShearDesignResults(CalculationLoadItem calculationItem)
    {
        // The as cast gives null if the shear details are not the fatigue type, and the
        // assignments below would then throw.
        FatigueShearDesignDetailResults shearDesignDetailResults = Results.FatigueDetailResults.ShearDesignDetailResults as FatigueShearDesignDetailResults;

        shearDesignDetailResults.IsShearReinforcement_necessary = calculationItem.IsShearReinforcement_necessary;

        shearDesignDetailResults.fck[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fck;
        shearDesignDetailResults.fcd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fcd;

        shearDesignDetailResults.bw[Linear.mm] = calculationItem.SlabModel.bw;

        shearDesignDetailResults.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
        // The load range, e.g. VEd_max 30 and VEd_min 10 give 20.
        shearDesignDetailResults.DeltaVEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd_max - calculationItem.LoadItemModel.VEd_min;
        shearDesignDetailResults.VEd_max[Lineload.N_m] = calculationItem.LoadItemModel.VEd_max;
        shearDesignDetailResults.VEd_min[Lineload.N_m] = calculationItem.LoadItemModel.VEd_min;
        shearDesignDetailResults.NumberOfLoadCycles = calculationItem.LoadItemModel.NumberOfLoadCycles;

        shearDesignDetailResults.VRdc[Lineload.N_m] = calculationItem.VRdc;

        shearDesignDetailResults.IsShearReinforcement_necessary = calculationItem.IsShearReinforcement_necessary;

        shearDesignDetailResults.z[Linear.mm] = calculationItem.z;

        shearDesignDetailResults.VRdcc[Lineload.N_m] = calculationItem.VRdcc;

        shearDesignDetailResults.cotTheta = calculationItem.cotTheta;
        shearDesignDetailResults.cotTheta_cal = calculationItem.cotTheta_cal;
        shearDesignDetailResults.IsCotThetaIterative = calculationItem.IsCotThetaIterative;

        shearDesignDetailResults.VRds[Lineload.N_m] = calculationItem.VRds;

        // For cast-in-situ slabs the shear report shows half of VRdi_max, while the bond proof
        // below reports the unhalved value.
        shearDesignDetailResults.VRdiMax[Distributedload.N_mm2] = calculationItem.SlabModel.Type == ESlabType.CastInSituSlab ? calculationItem.VRdi_max * 0.5 : calculationItem.VRdi_max;
        shearDesignDetailResults.VEdi[Distributedload.N_mm2] = calculationItem.VEdi;

        shearDesignDetailResults.GammaC = calculationItem.SlabModel.Concrete.GammaC;
        shearDesignDetailResults.GammaS_fat = calculationItem.GAMMA_S;
        shearDesignDetailResults.Gamma_fat = calculationItem.GAMMA_FAT;


        // No VRdi values are passed here, so the shear results for both girders get no
        // VRdiStarValuesResults.
        CopyLatticeGrider(shearDesignDetailResults.LatticeGriderServiceability,
                          calculationItem.LatticeGirderModel.LatticeGriderServiceability,
                          calculationItem.LatticeGriderServiceability_VRdsValues);

        CopyLatticeGrider(shearDesignDetailResults.LatticeGriderAgainstShear,
                          calculationItem.LatticeGirderModel.LatticeGriderAgainstShear,
                          calculationItem.LatticeGriderAgainstShear_VRdsValues);
    }

    private void CreateBoundProof(CalculationLoadItem calculationItem)
    {
        // Cast-in-situ slabs get no bond proof, and the detail is set to null, so readers of the
        // results must handle a missing bond proof.
        if (calculationItem.SlabModel.Type == ESlabType.CastInSituSlab)
        {
            (Results.FatigueDetailResults as FatigueDetailResults).BondProofDetailResults = null;
            return;
        }

        // Same as-cast rule as in CreateShearDesignResults: a different detail type gives null
        // here.
        FatigueBondProofDetailResults boundDesignDetailResults = Results.FatigueDetailResults.BondProofDetailResults as FatigueBondProofDetailResults;

        boundDesignDetailResults.IsBoundReinforcement_necessary = calculationItem.IsBoundReinforcement_necessary;

        boundDesignDetailResults.d[Linear.mm] = calculationItem.SlabModel.d;
        boundDesignDetailResults.z[Linear.mm] = calculationItem.z;

        boundDesignDetailResults.nom_c[Linear.mm] = calculationItem.SlabModel.c;

        //VEd
        boundDesignDetailResults.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
        boundDesignDetailResults.DeltaVEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd_max - calculationItem.LoadItemModel.VEd_min;
        boundDesignDetailResults.VEd_max[Lineload.N_m] = calculationItem.LoadItemModel.VEd_max;
        boundDesignDetailResults.VEd_min[Lineload.N_m] = calculationItem.LoadItemModel.VEd_min;
        boundDesignDetailResults.NumberOfLoadCycles = calculationItem.LoadItemModel.NumberOfLoadCycles;

        //VEdi
        boundDesignDetailResults.VEdi[Distributedload.N_mm2] = calculationItem.VEdi;

        //VRdi
        boundDesignDetailResults.VRdi[Distributedload.N_mm2] = calculationItem.VRdi;

        //VRdiMax
        boundDesignDetailResults.VRdiMax[Distributedload.N_mm2] = calculationItem.VRdi_max;
        boundDesignDetailResults.VRdiMax_Concrete[Distributedload.N_mm2] = calculationItem.VRdi_max_Concrete;
        boundDesignDetailResults.VRdiMax_LatticeGirder[Distributedload.N_mm2] = calculationItem.VRdi_max_LatticeGirder;

        //bw
        boundDesignDetailResults.bw[Linear.mm] = calculationItem.SlabModel.bw;

        //Rauigkeits Parameter c,8.2.5  Tabelle 8.2
        boundDesignDetailResults.c = calculationItem.c;

        //Reduktionsbeiwert v, 6.2.2  (6.6N)
        boundDesignDetailResults.nue = calculationItem.nue;

        boundDesignDetailResults.SurfaceRoughness = calculationItem.SlabModel.SurfaceRoughness;

        boundDesignDetailResults.AlphaCC = calculationItem.SlabModel.Concrete.AlphaCC;

        boundDesignDetailResults.GammaC = calculationItem.SlabModel.Concrete.GammaC;

        boundDesignDetailResults.fck[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fck;
        boundDesignDetailResults.fctd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fctd;
        boundDesignDetailResults.fcd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fcd;

        boundDesignDetailResults.GammaS_fat = calculationItem.GAMMA_S;
        boundDesignDetailResults.Gamma_fat = calculationItem.GAMMA_FAT;

        // Unlike the shear section, the bond proof also receives the VRdi values, which fill the
        // VRdiStar block.
        CopyLatticeGrider(boundDesignDetailResults.LatticeGriderServiceability,
                          calculationItem.LatticeGirderModel.LatticeGriderServiceability,
                          calculationItem.LatticeGriderServiceability_VRdsValues,
                          calculationItem.LatticeGriderServiceability_VRdiValues);

        CopyLatticeGrider(boundDesignDetailResults.LatticeGriderAgainstShear,
                          calculationItem.LatticeGirderModel.LatticeGriderAgainstShear,
                          calculationItem.LatticeGriderAgainstShear_VRdsValues,
                          calculationItem.LatticeGriderAgainstShear_VRdiValues);
    }

    /// <summary>
    /// Copies girder geometry and strength into a result object. VRds entries are appended to the
    /// existing list rather than replacing it, so copying twice into the same results duplicates
    /// them.
    /// </summary>
    private void CopyLatticeGrider(ILatticeGirderResults results, ILatticeGirderPropertiesModel properties,
                                  List<VRdsValues> vrdsValues, VRdiValues vrdiValues = null)
    {
        results.LatticeGriderName = properties.LatticeGriderName;
        results.LatticeGriderType = properties.LatticeGriderType;
        results.LatticeGirderDirection = properties.LatticeGirderDirection;

        results.fyd[Distributedload.N_mm2] = properties.fyd;

        results.h[Linear.mm] = properties.h;
        results.ds_DIA[Linear.mm] = properties.ds_DIA;

        results.sG[Linear.mm] = properties.sG;
        results.AlphaGeo1.Value_RAD = properties.AlphaGeo1_RAD;
        results.AlphaGeo2.Value_RAD = properties.AlphaGeo2_RAD;

        foreach (VRdsValues values in vrdsValues)
        {
            VRdsValuesResults vRdsValuesResults = new(values);
            results.VRdsValues.Add(vRdsValuesResults);
        }

        // A null vrdiValues leaves VRdiStarValuesResults untouched.
        if (vrdiValues != null)
        {
            results.VRdiStarValuesResults = new VRdiStarValuesResults();
            results.VRdiStarValuesResults.Alpha1.Value_RAD = vrdiValues.Alpha1RAD;
            results.VRdiStarValuesResults.Alpha2.Value_RAD = vrdiValues.Alpha2RAD;
            results.VRdiStarValuesResults.Roh = vrdiValues.Roh;
            results.VRdiStarValuesResults.mue = vrdiValues.mue;
            results.VRdiStarValuesResults.fyd[Distributedload.N_mm2] = vrdiValues.fyd;
            results.VRdiStarValuesResults.VRdiStar[Distributedload.N_mm2] = vrdiValues.vRdiStar;
            results.VRdiStarValuesResults.VRdi[Distributedload.N_mm2] = vrdiValues.vRdi;
        }
    }

    /// <summary>
    /// 0.0001 serves as the zero threshold throughout, so tiny positive lx_req values count as no
    /// requirement.
    /// </summary>
    protected override void SetResults_sG_req_And_l_req(CalculationLoadItem calculationItem)
    {
        double totalLength = LoadItemModels.Max(n => n.x0);
        // The shared field is reset on each call so a length from a previous item cannot leak into
        // this one.
        lx_req = 0;
        if (calculationItem.lx_req > 0.0001)
        {
            // Only the serviceability girder's direction picks the branch, even though sG_req
            // below comes from the girder against shear.
            if (calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
            {
                //lattice girders are mounted perpendicular to the exceeding of lx_req:
                lx_req = Math.Min(totalLength, MathPlus.RoundUp<double>(calculationItem.lx_req / 200) * 200);
            }
            else
            {
                //mounted parallel
                lx_req = Math.Min(totalLength, calculationItem.lx_req);
            }
        }
        // Spacing is reported when a length is required, or when the total length is practically
        // zero; otherwise −1.
        Results.sG_req[Linear.mm] = (calculationItem.lx_req > 0.0001 || Math.Abs(totalLength) < 0.0001) ? calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.sG_req : -1;

        // Girders laid across get a minimum length of 800, e.g. lx_req 600 reports 800; parallel
        // girders report lx_req as is.
        double cl = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across ? 800 : 0;
        // If no length was required, the result is −1 even for girders laid across, so the 800
        // minimum does not apply.
        Results.l_req[Linear.mm] = lx_req > 0.0001 ? Math.Max(cl, lx_req) : -1;
    }
    #endregion Methods
}
