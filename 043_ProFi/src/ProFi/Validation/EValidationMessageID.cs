/*
 * Assigns each validation message kind a fixed integer identifier, running from 0 through 121 with
 * no gaps and no repeats. Every member carries an explicit value, so moving or inserting members
 * in the source does not change existing numbers; only editing a value does. Member names are
 * grouped by the prefixes ERR_, WAR_, HNT_ and HINT_.
 */
namespace ProFi.Validation
{
    /// <summary>
    /// Has no access modifier, so as a top-level type it is internal to its assembly, and its
    /// underlying type is the default int. A cast from any int still compiles, so a number outside
    /// 0 to 121 gives a value that matches no member.
    /// </summary>
    enum EValidationMessageID
    {
        /// <summary>
        /// The first block, 0 to 28, is made up only of ERR_Range_ members keyed by input group and
        /// quantity. More ERR_Range_ members follow at 56 to 63 and 72 to 74, so the prefix does
        /// not mark one contiguous block.
        /// </summary>
        ERR_Range_Slab_dm = 0,
        ERR_Range_Slab_h = 1,
        ERR_Range_Slab_co = 2,
        ERR_Range_Slab_cu = 3,
        ERR_Range_Slab_Lx = 4,
        ERR_Range_Slab_Ly = 5,
        ERR_Range_Column_a  = 6,
        ERR_Range_Column_b = 7,
        ERR_Range_Column_c = 8,
        ERR_Range_Column_e = 9,
        ERR_Range_Column_PenetrationDepth = 10,
        ERR_Range_StaticLoad_Sigma0 = 11,
        ERR_Range_StaticLoad_Mx = 12,
        ERR_Range_StaticLoad_My = 13,
        ERR_Range_StaticLoad_LoadIncreasePercent = 14,
        ERR_Range_DynamicLoads_dynLoadIncreasePercent = 15,
        ERR_Range_BondProof_DeductibleLoad = 16,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_Alfa = 17,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_B = 18,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_Ds = 19,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_fyk = 20,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_r = 21,
        ERR_Range_LatticeGriderServiceability_LatticeGrider_vRdsy = 22,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_Alfa = 23,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_B = 24,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_Ds = 25,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_fyk = 26,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_r = 27,
        ERR_Range_LatticeGriderAgainstShear_LatticeGrider_vRdsy = 28,
        ERR_BgreaterA = 29,
        ERR_AgreaterB = 30,
        ERR_ABgreaterD = 31,
        ERR_ABgreaterDV = 32,
        ERR_BgreaterD = 33,
        ERR_DgreaterSOI_A = 34,
        ERR_DgreaterSOI_B = 35,
        ERR_Comment10521_A = 36,
        ERR_Comment10521_B = 37,
        ERR_SIA262_AtoDM = 38,
        ERR_SIA262_BtoDM = 39,
        HNT_EdgeDistanceC = 40,
        HNT_EdgeDistanceE = 41,
        ERR_DmHC = 42,
        ERR_DmHC_CU = 43,
        ERR_DmHC_CO = 44,
        ERR_VEd_positive = 45,
        ERR_VEdMax_positive = 46,
        ERR_VEdMin_positive = 47,
        ERR_OpeningInsideColumn = 48,
        ERR_SIA262_cPilz = 49,
        ERR_SIA262_hacPilz = 50,
        ERR_SIA262_hacRISS = 51,
        ERR_SIA262_ke = 52,
        /// <summary>
        /// WAR_SIA262_ke takes the number right after ERR_SIA262_ke, and keDyn repeats that pairing
        /// at 54 and 55.
        /// </summary>
        WAR_SIA262_ke = 53,
        ERR_SIA262_keDyn = 54,
        WAR_SIA262_keDyn = 55,
        ERR_Range_rhoSimple_Rho = 56,
        ERR_Range_rhoSimple_RhoY = 57,
        ERR_Range_Slab_beff = 58,
        ERR_Range_Md_MRd = 59,
        ERR_Range_Alpha = 60,
        ERR_Range_Support_T = 61,
        ERR_Range_Loads_VEd = 62,
        ERR_Range_Loads_A = 63,
        ERR_AnchorDistance_A1 = 64,
        ERR_AnchorDistance_A2 = 65,
        WAR_AnchorDistance_A = 66,
        ERR_AnchorDistance_B = 67,
        ERR_InnerLeverArm = 68,
        ERR_DistributedLoad = 69,
        ERR_LineLoad = 70,
        ERR_PointLoad = 71,
        ERR_Range_Loads_PointB = 72,
        ERR_Range_Loads_LineA = 73,
        ERR_Range_Loads_PointA = 74,
        ERR_AnchorDiameter = 75,
        /// <summary>
        /// HINT_AnchorDiameter uses the HINT_ spelling, while HNT_EdgeDistanceC and
        /// HNT_EdgeDistanceE use HNT_, so any code that matches on prefix text must check both
        /// forms.
        /// </summary>
        HINT_AnchorDiameter = 76,
        WAR_AnchorDistance_AMin = 77,
        ERR_AnchorDistance_B2 = 78,
        WAR_AnchorDistance_BMin = 79,
        WAR_AnchorDistance_B = 80,
        ERR_SlabWidth_ActualWidth = 81,
        WAR_SlabWidth_Beff = 82,
        ERR_EC2_ReinforcementRatio = 83,
        ERR_EC2_CotTheta_Range = 84,
        WAR_HDBS_NoVd = 85,
        WAR_HDBS_NoExposure_Left = 86,
        WAR_HDBS_NoExposure_Right = 87,
        ERR_SingleFoundationLambdaLittle1_25 = 88,
        ERR_SingleFoundationLambdaGreater4_5 = 89,
        /// <summary>
        /// The SIA262_2013_Dint members come in X and Y sets with the suffixes HC, CU and CO,
        /// numbered 90 to 95. DmHC uses the same three suffixes at 42 to 44, and DmYHC uses them at
        /// 109 to 111.
        /// </summary>
        ERR_SIA262_2013_DintX_HC = 90,
        ERR_SIA262_2013_DintX_CU = 91,
        ERR_SIA262_2013_DintX_CO = 92,
        ERR_SIA262_2013_DintY_HC = 93,
        ERR_SIA262_2013_DintY_CU = 94,
        ERR_SIA262_2013_DintY_CO = 95,
        ERR_SIA262_2013_SintX = 96,
        ERR_SIA262_2013_SintY = 97,
        WAR_SIA262_2013_DV = 98,
        ERR_SIA262_2013_LxLyRatio = 99,
        WAR_SIA262_2013_DVAnchorDiameter = 100,
        ERR_Dm50PH = 101,
        ERR_Dm50PH_Y = 102,
        ERR_DmHa120 = 103,
        ERR_DmHa120_Y = 104,
        ERR_FDBII_SlabThicknessIsTooHigh = 105,
        ERR_VdE_Greater_Vd = 106,
        ERR_VEdMax_Greater_VEd = 107,
        ERR_VEdMin_Greater_VEdMax = 108,
        ERR_DmYHC = 109,
        ERR_DmYHC_CU = 110,
        ERR_DmYHC_CO = 111,
        ERR_FDBII_EdgeDistanceParallelGap = 112,
        ERR_FDBII_Dm_DistanceBesideColumn = 113,
        ERR_FDBII_Dm_DistanceToFaceOfColumn = 114,
        /// <summary>
        /// The highest value is 121, so giving a new member 122 keeps the range free of gaps.
        /// </summary>
        ERR_FDBII_MinAssemblingGirderDistance= 115,
        ERR_FDBII_MaxAssemblingGirderDistance= 116,
        ERR_FATIGUE_MinVedFat = 117,
        ERR_FATIGUE_MaxVedFat = 118,
        ERR_FATIGUE_MinMaxVedFat = 119,
        ERR_CenterOfColumnWithinOpening = 120,
        WAR_OpeningDistanceGreater6d = 121,
    }
}
