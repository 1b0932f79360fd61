/*
 * Runs one side's calculation over a row of load items and turns the outcome into an IRowResults
 * object. Start sorts LoadItemModels by x0 according to Side, while Merge keeps the current order.
 * Both then build one CalculationLoadItem through the CreateCalculationLoadItem factory, give it
 * the models and the uniform load q from Set_UniformLoad_q, run it, and copy its values into
 * Results. CreateResults has to run before SetResults_sG_req_And_l_req, because the latter writes
 * into the Results object the former creates and overwrites its -1 placeholders for sG_req and
 * l_req. The virtual methods let subclasses swap the calculation item, the load derivation and the
 * result mapping.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BrariTor.Calculation.Contracts;
using SellaVia.Math;
using SellaVia.Measurement;

namespace BrariTor.Calculation
{
    /// <summary>
    /// Inputs arrive through settable properties. LoadItemModels must hold at least one item before
    /// Start or Merge, since both read LoadItemModels[0] and First()/Last() of the list, and an
    /// empty list throws.
    /// </summary>
    internal class CalculationOnSide
    {
        #region Fields

        /// <summary>
        /// Backing field of IsSuccessful; it stays false until Start or Merge copies the
        /// calculation item's IsSuccessful into it, and CreateResults then copies it onto the
        /// RowResults.
        /// </summary>
        protected bool isSuccessful;

        #endregion


        #region Construtors

        public CalculationOnSide()
        {
            // Starts as an empty list rather than null, so items can be added directly. Start
            // replaces this list with a newly sorted list, so references held to the old list are
            // not reordered.
            LoadItemModels = new List<ILoadItemModel>();
        }

        #endregion


        #region Properties

        public bool IsSuccessful => isSuccessful;

        public ILatticeGirderModel LatticeGirderModel { get; set; }

        public ISlabModel SlabModel { get; set; }

        public IOptionModel OptionModel { get; set; }


        public ESide Side { get; set; }

        /// <summary>
        /// Holds the calculation item created by the last Start or Merge call, so its intermediate
        /// values stay reachable after Results is built.
        /// </summary>
        public CalculationLoadItem LoadItemOnSide { get; private set; }

        public List<ILoadItemModel> LoadItemModels { get; private set; }

        /// <summary>
        /// Required length derived in SetResults_sG_req_And_l_req; it is reset to 0 on every call
        /// and stays 0 when no required length is found.
        /// </summary>
        public double lx_req { get; protected set; }

        /// <summary>
        /// Built anew by CreateResults on each run; sG_req and l_req hold -1 when no value applies.
        /// </summary>
        public IRowResults Results { get; protected set; }

        #endregion


        #region Operations

        #region Split

        public void Start()
        {
            // Sorting decides which item becomes LoadItemModels[0]: the smallest x0 for Left, the
            // largest for Right. With x0 values 0, 300 and 800, the Left side starts at 0 and the
            // Right side at 800. Any other Side value leaves the list in its current order.
            switch (Side)
            {
                case ESide.Left:
                    LoadItemModels = LoadItemModels.OrderBy(n => n.x0).ToList();
                    break;
                case ESide.Right:
                    LoadItemModels = LoadItemModels.OrderByDescending(n => n.x0).ToList();
                    break;
            }


            // The item receives a clone of LatticeGirderModel, the first sorted load item as its
            // governing item and the whole sorted list itself; SlabModel and OptionModel are
            // passed as the same references.
            CalculationLoadItem calculationItem = CreateCalculationLoadItem();
            LoadItemOnSide = calculationItem;
            calculationItem.LatticeGirderModel = LatticeGirderModel.Clone();
            calculationItem.LoadItemModel = LoadItemModels[0];
            calculationItem.LoadItemModelList = LoadItemModels;
            calculationItem.SlabModel = SlabModel;
            calculationItem.OptionModel = OptionModel;
            // Set_UniformLoad_q writes q and ElementLength onto the item before its Start runs.
            Set_UniformLoad_q(calculationItem);
            calculationItem.Start();
            // Success is read from the item before the results are built, because CreateResults
            // copies isSuccessful onto the RowResults.
            this.isSuccessful = calculationItem.IsSuccessful;

            // CreateResults must come first: it creates Results with -1 for sG_req and l_req,
            // which SetResults_sG_req_And_l_req then overwrites.
            CreateResults(calculationItem);
            SetResults_sG_req_And_l_req(calculationItem);
        }

        /// <summary>
        /// Replaces Results with a new RowResults and a new DetailResults, so no values from an
        /// earlier run survive. The casts to RowResults work because Results is created as a
        /// RowResults in the first statement.
        /// </summary>
        protected virtual void CreateResults(CalculationLoadItem calculationItem)
        {
            Results = new RowResults { DetailResults = new DetailResults() };
            ((RowResults)Results).IsSuccessful = isSuccessful;
            Results.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
            // -1 marks that no value applies; SetResults_sG_req_And_l_req replaces both
            // placeholders when a required spacing or length is found.
            Results.sG_req[Linear.mm] = -1;
            Results.l_req[Linear.mm] = -1;
            Results.VRd[Lineload.N_m] = calculationItem.VRd;
            Results.VRdc[Lineload.N_m] = calculationItem.VRdc;
            Results.VRdBase[Lineload.N_m] = calculationItem.VRdBase;
            ((RowResults)Results).IsConstructiveReinforcement_necessary = calculationItem.IsConstructiveReinforcement_necessary;
            ((RowResults)Results).Footnotes = calculationItem.Footnotes.ToList();
            ((RowResults)Results).Notices = calculationItem.Notices.ToList();
            ((RowResults)Results).ErrorCode = (int)calculationItem.ErrorCode;            
            ((RowResults)Results).IsBaseLatticeGirder = calculationItem.LatticeGirderModel.IsBaseLatticeGirder;
            ((RowResults)Results).IsFatigue = calculationItem.SlabModel.IsFatigue;

            // When the item reports EErrorCode.q_LT_0, neither shear-design nor bond details are
            // filled, and DetailResults keeps whatever its constructor created.
            if(calculationItem.ErrorCode != EErrorCode.q_LT_0)
                CreateShearDesignResults(calculationItem);
            if (calculationItem.ErrorCode != EErrorCode.q_LT_0)
                CreateBoundProof(calculationItem);
        }

        /// <summary>
        /// Derives the required length from the item's lx_req and the load items, then writes
        /// sG_req and l_req. With exactly two load items, the item's lx_req is used directly,
        /// capped at the largest x0. For across-direction girders it is first turned into
        /// MathPlus.RoundUp&lt;int&gt;(lx_req / 200) * 200. Any other item count walks the load
        /// items instead.
        /// </summary>
        protected virtual void SetResults_sG_req_And_l_req(CalculationLoadItem calculationItem)
        {
            // The largest x0 serves as the element length and caps the derived length.
            double maxLoadX0 = LoadItemModels.Max(n => n.x0); //elementLength
            lx_req = 0;
            // Item values at or below 0.0001 count as zero, so no length is derived and lx_req
            // stays 0.
            if (calculationItem.lx_req > 0.0001)
            {
                if (LoadItemModels.Count == 2)
                {
                    if (calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
                        lx_req = Math.Min(maxLoadX0, MathPlus.RoundUp<int>(calculationItem.lx_req / 200) * 200);
                    else
                    lx_req = Math.Min(maxLoadX0, calculationItem.lx_req);
                }
                else
                {
                    // Starting remainder: the first item's VEd minus the item's
                    // VEd_Without_LatticeGriderAgainstShear. The loop subtracts later item loads
                    // (sum) and q times the distance lx until nothing remains.
                    double maxLoad_kN_m = LoadItemModels[0].VEd - calculationItem.VEd_Without_LatticeGriderAgainstShear;
                    double sum = 0;

                    // Example: remainder 10, q 0.02, items at x0 0, 300 and 800, with the middle
                    // VEd 1. At i = 1, lx = 300 and 10 - 0 - 6 = 4 is not negative; sum becomes 1,
                    // and 10 - 1 - 6 = 3 is still positive. At i = 2, lx = 800 and 10 - 1 - 16 =
                    // -7 is negative, so lx_req = (10 - 1) / 0.02 = 450. If no step reaches zero,
                    // lx_req stays 0; with a single item the loop does not run.
                    for (int i = 1; i < LoadItemModels.Count; i++)
                    {
                        double lx = Math.Abs(LoadItemModels[i].x0 - LoadItemModels[0].x0);
                        // The uniform load alone uses up the remainder before this item is
                        // reached, so the length falls between items and is computed as remainder
                        // / q.
                        if (maxLoad_kN_m - sum - calculationItem.q * lx < 0)
                        {
                            lx_req = (maxLoad_kN_m - sum) / calculationItem.q;
                            break;
                        }
                        
                        // Otherwise this item's own load is subtracted, and if that exhausts the
                        // remainder, the required length ends exactly at this item's distance.
                        sum += LoadItemModels[i].VEd;

                        if (maxLoad_kN_m - sum - calculationItem.q * lx <= 0)
                        {
                            lx_req = lx;
                            break;
                        }
                    }

                    // For across-direction girders the loop result also goes through the 200 step
                    // and is capped at the largest x0.
                    if(calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across)
                        lx_req = Math.Min(maxLoadX0, MathPlus.RoundUp<int>(lx_req / 200) * 200);
                }
            }

            // sG_req is reported when the item's own lx_req exceeds 0.0001 or when the largest x0
            // is within 0.0001 of zero; otherwise it is -1. The test reads calculationItem.lx_req,
            // not the lx_req derived above.
            Results.sG_req[Linear.mm] = calculationItem.lx_req > 0.0001 || Math.Abs(maxLoadX0) < 0.0001 ? 
                                            calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.sG_req : -1;

            // Across-direction girders get a floor of 800, so a derived 450 is reported as 800. A
            // derived length at or below 0.0001 gives -1 in either direction.
            double min_l_req = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection == ELatticeGirderDirection.across ? 800 : 0;
            Results.l_req[Linear.mm] = lx_req > 0.0001 ? Math.Max(min_l_req, lx_req) : -1;
        }

        /// <summary>
        /// Copies the shear-design values into the ShearDesignDetailResults held by the new
        /// DetailResults. It expects that property to hold this type, since a null from the as cast
        /// makes the next line throw a NullReferenceException.
        /// </summary>
        private void CreateShearDesignResults(CalculationLoadItem calculationItem)
        {
            ShearDesignDetailResults sdDetailResults = Results.DetailResults.ShearDesignDetailResults as ShearDesignDetailResults;
            sdDetailResults.fck[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fck;
            sdDetailResults.fcd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fcd;
            sdDetailResults.d[Linear.mm] = calculationItem.SlabModel.d;
            sdDetailResults.k = calculationItem.kappa;
            sdDetailResults.bw[Linear.mm] = calculationItem.SlabModel.bw;
            sdDetailResults.As[Surface.mm2] = calculationItem.LoadItemModel.As;
            // Roh is divided by 100 before storing, so an item value of 1.5 is reported as 0.015.
            sdDetailResults.Roh = calculationItem.Roh / 100;
            sdDetailResults.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
            sdDetailResults.VRdc[Lineload.N_m] = calculationItem.VRdc;
            sdDetailResults.VRdcWithoutVRdc_min[Lineload.N_m] = calculationItem.VRdcWithoutVRdc_min;
            sdDetailResults.VRdc_min[Lineload.N_m] = calculationItem.VRdc_min;
            sdDetailResults.IsShearReinforcement_necessary = calculationItem.IsShearReinforcement_necessary;
            sdDetailResults.c = calculationItem.c;
            sdDetailResults.z[Linear.mm] = calculationItem.z;
            sdDetailResults.VRdcc[Lineload.N_m] = calculationItem.VRdcc;
            sdDetailResults.cotTheta = calculationItem.cotTheta;
            sdDetailResults.cotTheta_cal = calculationItem.cotTheta_cal;
            sdDetailResults.cotTheta_cal_without_MaxValue = calculationItem.cotTheta_cal_without_MaxValue;
            sdDetailResults.IsCotThetaIterative = calculationItem.IsCotThetaIterative;
            sdDetailResults.psi_VRds_Div_VRdsMaxDiv3 = calculationItem.psi_VRds_Div_VRdsMaxDiv3;
            // Stored as the product of psi and the VRds ratio; for example, 0.8 and 0.5 give 0.4.
            sdDetailResults.Psi_x_VRds_Div_VRdsMaxDiv3 = calculationItem.psi_VRds_Div_VRdsMaxDiv3 * calculationItem.VRds_Div_VRdsMaxDiv3;
            sdDetailResults.PSI_MT2_L = calculationItem.PSI_MT2_L;
            sdDetailResults.PSI_ZT2_L = calculationItem.PSI_ZT2_L;

            // LatticeGriderServiceability            
            sdDetailResults.LatticeGriderServiceability.LatticeGriderType = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType;
            sdDetailResults.LatticeGriderServiceability.LatticeGirderDirection = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection;
            sdDetailResults.LatticeGriderServiceability.fyd[Distributedload.N_mm2] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.fyd;
            sdDetailResults.LatticeGriderServiceability.h[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.h;
            sdDetailResults.LatticeGriderServiceability.ds_DIA[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.ds_DIA;
            sdDetailResults.LatticeGriderServiceability.sG[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.sG;
            sdDetailResults.LatticeGriderServiceability.AlphaGeo1.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderServiceability.AlphaGeo1_RAD;
            sdDetailResults.LatticeGriderServiceability.AlphaGeo2.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderServiceability.AlphaGeo2_RAD;

            // Each VRdsValues of the serviceability girder is wrapped in a VRdsValuesResults and
            // appended in the item's order, onto the list the fresh DetailResults created.
            foreach (VRdsValues VRdsValues in calculationItem.LatticeGriderServiceability_VRdsValues)
            {
                VRdsValuesResults vrdsValues = new VRdsValuesResults(VRdsValues);
                sdDetailResults.LatticeGriderServiceability.VRdsValues.Add(vrdsValues);
            }

            //LatticeGriderAgainstShear
            sdDetailResults.LatticeGriderAgainstShear.LatticeGriderType = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGriderType;
            sdDetailResults.LatticeGriderAgainstShear.LatticeGirderDirection = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection;
            sdDetailResults.LatticeGriderAgainstShear.fyd[Distributedload.N_mm2] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.fyd;
            sdDetailResults.LatticeGriderAgainstShear.h[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.h;
            sdDetailResults.LatticeGriderAgainstShear.ds_DIA[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.ds_DIA;
            sdDetailResults.LatticeGriderAgainstShear.sG[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.sG;
            sdDetailResults.LatticeGriderAgainstShear.AlphaGeo1.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.AlphaGeo1_RAD;
            sdDetailResults.LatticeGriderAgainstShear.AlphaGeo2.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.AlphaGeo2_RAD;

            // The shear-resisting girder's VRdsValues are appended the same way, keeping the
            // item's order.
            foreach (VRdsValues VRdsValues in calculationItem.LatticeGriderAgainstShear_VRdsValues)
            {
                VRdsValuesResults vrdsValues = new VRdsValuesResults(VRdsValues);
                sdDetailResults.LatticeGriderAgainstShear.VRdsValues.Add(vrdsValues);
            }

            sdDetailResults.VRds[Lineload.N_m] = calculationItem.VRds;
            sdDetailResults.VRds_Div_VRdsMaxDiv3 = calculationItem.VRds_Div_VRdsMaxDiv3;
        }

        private void CreateBoundProof(CalculationLoadItem calculationItem)
        {
            // Cast-in-situ slabs get a null BondProofDetailResults and no bond values, so
            // consumers must handle a missing bond proof; all other slab types are filled below.
            if (calculationItem.SlabModel.Type == ESlabType.CastInSituSlab)
            {
                (Results.DetailResults as DetailResults).BondProofDetailResults = null;
                return; 
            }
            
            // Like the shear details, this relies on the new DetailResults holding a
            // BondProofDetailResults, because a null from the as cast would throw on the next
            // line.
            BondProofDetailResults bpDetailResults = Results.DetailResults.BondProofDetailResults as BondProofDetailResults;
            bpDetailResults.IsBoundReinforcement_necessary = calculationItem.IsBoundReinforcement_necessary;
            bpDetailResults.d[Linear.mm] = calculationItem.SlabModel.d;
            bpDetailResults.z[Linear.mm] = calculationItem.z;
            bpDetailResults.nom_c[Linear.mm] = calculationItem.SlabModel.c;
            bpDetailResults.VEd[Lineload.N_m] = calculationItem.LoadItemModel.VEd;
            bpDetailResults.VEdi[Distributedload.N_mm2] = calculationItem.VEdi;
            bpDetailResults.VRdi[Distributedload.N_mm2] = calculationItem.VRdi;
            bpDetailResults.VRdiMax[Distributedload.N_mm2] = calculationItem.VRdi_max;
            bpDetailResults.VRdiMax_Concrete[Distributedload.N_mm2] = calculationItem.VRdi_max_Concrete;
            bpDetailResults.VRdiMax_LatticeGirder[Distributedload.N_mm2] = calculationItem.VRdi_max_LatticeGirder;
            bpDetailResults.bw[Linear.mm] = calculationItem.SlabModel.bw;
            bpDetailResults.c = calculationItem.c;
            bpDetailResults.nue = calculationItem.nue;
            bpDetailResults.SurfaceRoughness = calculationItem.SlabModel.SurfaceRoughness;
            bpDetailResults.AlphaCC = calculationItem.SlabModel.Concrete.AlphaCC;
            bpDetailResults.GammaC = calculationItem.SlabModel.Concrete.GammaC;
            bpDetailResults.fck[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fck;
            bpDetailResults.fctd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fctd;
            bpDetailResults.fcd[Distributedload.N_mm2] = calculationItem.SlabModel.Concrete.fcd;

            bpDetailResults.LatticeGriderServiceability.LatticeGriderName = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGriderName;
            bpDetailResults.LatticeGriderServiceability.LatticeGriderType = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGriderType;
            bpDetailResults.LatticeGriderServiceability.LatticeGirderDirection = calculationItem.LatticeGirderModel.LatticeGriderServiceability.LatticeGirderDirection;
            bpDetailResults.LatticeGriderServiceability.fyd[Distributedload.N_mm2] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.fyd;
            bpDetailResults.LatticeGriderServiceability.h[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.h;
            bpDetailResults.LatticeGriderServiceability.ds_DIA[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.ds_DIA;
            bpDetailResults.LatticeGriderServiceability.sG[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderServiceability.sG;
            bpDetailResults.LatticeGriderServiceability.AlphaGeo1.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderServiceability.AlphaGeo1_RAD;
            bpDetailResults.LatticeGriderServiceability.AlphaGeo2.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderServiceability.AlphaGeo2_RAD;
            // A fresh VRdiStarValuesResults is attached before the null check. When the item has
            // no VRdi values, the result still holds this object with its default values rather
            // than null.
            bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults = new VRdiStarValuesResults();

            if (calculationItem.LatticeGriderServiceability_VRdiValues != null)
            {
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.Alpha1.Value_RAD = calculationItem.LatticeGriderServiceability_VRdiValues.Alpha1RAD;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.Alpha2.Value_RAD = calculationItem.LatticeGriderServiceability_VRdiValues.Alpha2RAD;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.Roh = calculationItem.LatticeGriderServiceability_VRdiValues.Roh;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.mue = calculationItem.LatticeGriderServiceability_VRdiValues.mue;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.fyd[Distributedload.N_mm2] = calculationItem.LatticeGriderServiceability_VRdiValues.fyd;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdiStar[Distributedload.N_mm2] = calculationItem.LatticeGriderServiceability_VRdiValues.vRdiStar;
                bpDetailResults.LatticeGriderServiceability.VRdiStarValuesResults.VRdi[Distributedload.N_mm2] = calculationItem.LatticeGriderServiceability_VRdiValues.vRdi;
            }

            bpDetailResults.LatticeGriderAgainstShear.LatticeGriderName = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGriderName;
            bpDetailResults.LatticeGriderAgainstShear.LatticeGriderType = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGriderType;
            bpDetailResults.LatticeGriderAgainstShear.LatticeGirderDirection = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.LatticeGirderDirection;
            bpDetailResults.LatticeGriderAgainstShear.fyd[Distributedload.N_mm2] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.fyd;
            bpDetailResults.LatticeGriderAgainstShear.h[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.h;
            bpDetailResults.LatticeGriderAgainstShear.ds_DIA[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.ds_DIA;
            bpDetailResults.LatticeGriderAgainstShear.sG[Linear.mm] = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.sG;
            bpDetailResults.LatticeGriderAgainstShear.AlphaGeo1.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.AlphaGeo1_RAD;
            bpDetailResults.LatticeGriderAgainstShear.AlphaGeo2.Value_RAD = calculationItem.LatticeGirderModel.LatticeGriderAgainstShear.AlphaGeo2_RAD;
            // Same handling for the shear-resisting girder: the new VRdiStarValuesResults stays
            // attached with default values when its VRdi values are null.
            bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults = new VRdiStarValuesResults();

            if (calculationItem.LatticeGriderAgainstShear_VRdiValues != null)
            {
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.Alpha1.Value_RAD = calculationItem.LatticeGriderAgainstShear_VRdiValues.Alpha1RAD;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.Alpha2.Value_RAD = calculationItem.LatticeGriderAgainstShear_VRdiValues.Alpha2RAD;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.Roh = calculationItem.LatticeGriderAgainstShear_VRdiValues.Roh;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.mue = calculationItem.LatticeGriderAgainstShear_VRdiValues.mue;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.fyd[Distributedload.N_mm2] = calculationItem.LatticeGriderAgainstShear_VRdiValues.fyd;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdiStar[Distributedload.N_mm2] = calculationItem.LatticeGriderAgainstShear_VRdiValues.vRdiStar;
                bpDetailResults.LatticeGriderAgainstShear.VRdiStarValuesResults.VRdi[Distributedload.N_mm2] = calculationItem.LatticeGriderAgainstShear_VRdiValues.vRdi;
            }
        }        

        /// <summary>
        /// Factory hook: a subclass can return a derived CalculationLoadItem, and both Start and
        /// Merge create their item through it.
        /// </summary>
        protected virtual CalculationLoadItem CreateCalculationLoadItem() => new CalculationLoadItem();

        /// <summary>
        /// Derives a uniform load from the end loads and the loads between them: q = (first + last
        /// - between) / largest x0. Example: VEd 10, 4 and 6 at x0 0, 1 and 2 give between = 20 -
        /// 10 - 6 = 4 and q = (10 + 6 - 4) / 2 = 6. With one item, first and last are the same item
        /// and between is 0, so q = 2 * VEd / x0.
        /// </summary>
        protected virtual void Set_UniformLoad_q(CalculationLoadItem calculationItem)
        {
            double loadFirst = LoadItemModels.First().VEd;
            double loadLast = LoadItemModels.Last().VEd;
            double loadBetween = LoadItemModels.Count > 1 ? LoadItemModels.Sum(n => n.VEd) - loadFirst - loadLast : 0;
            // The largest x0 is taken regardless of sort order. If it is 0, this double division
            // returns infinity or NaN rather than throwing.
            double elementLength = LoadItemModels.Max(n => n.x0);
            calculationItem.q = (loadFirst + loadLast - loadBetween) / elementLength;
            calculationItem.ElementLength = elementLength;
        }
        #endregion

        #region Merge

        /// <summary>
        /// Same pipeline as Start, except that the item runs Merge with mergeModel and
        /// LoadItemModels is not re-sorted. The list keeps the order left by an earlier Start, or
        /// its insertion order if Start never ran, and LoadItemModels[0] becomes the governing
        /// item.
        /// </summary>
        public void Merge(IMergeModel mergeModel)
        {
            CalculationLoadItem calculationItem = CreateCalculationLoadItem();
            LoadItemOnSide = calculationItem;
            calculationItem.LatticeGirderModel = LatticeGirderModel.Clone();
            calculationItem.LoadItemModel = LoadItemModels[0];
            calculationItem.LoadItemModelList = LoadItemModels;
            calculationItem.SlabModel = SlabModel;
            calculationItem.OptionModel = OptionModel;
            Set_UniformLoad_q(calculationItem);
            // This call is the only step that differs from Start; everything after it builds
            // Results the same way.
            calculationItem.Merge(mergeModel);
            this.isSuccessful = calculationItem.IsSuccessful;

            CreateResults(calculationItem);
            SetResults_sG_req_And_l_req(calculationItem);
        }


        #endregion

        #endregion
    }
}
