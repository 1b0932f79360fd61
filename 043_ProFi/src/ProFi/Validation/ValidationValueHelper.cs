/*
 * Resolves a property-name key to the matching value on an HDBPosition (getValue) and to the
 * range-error message ID for that key (getId). Both methods switch over the same set of names. A
 * caller can use one key to fetch the value to check and the message ID that goes with it. A key
 * added to only one switch gets the fallback of the other: default(MeasureType) from getValue,
 * ERR_Range_Slab_dm from getId.
 */
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Validation
{
    /// <summary>
    /// Holds no state; both methods depend only on their arguments, so one instance can be reused
    /// for any number of lookups.
    /// </summary>
    internal class ValidationValueHelper
    {
        public ValidationValueHelper()
        {

        }

        /// <summary>
        /// Returns the property named by propertyName, typed as the caller's MeasureType. Most
        /// lengths are requested with Linear.mm, stresses with Distributedload.N_mm2, moments with
        /// PointMoment.Nmm and angles with Degree.DEG. The caller must choose MeasureType to match
        /// the type each case builds, or the cast fails at run time.
        /// </summary>
        public MeasureType getValue<MeasureType>(string propertyName, HDBPosition position)
        {
            // Keys are matched case-sensitively and exactly, so "Slab.DM" or a trailing space
            // falls through to default.
            switch (propertyName)
            {
                case "Slab.dm":
                    // Casting through object is needed because C# cannot convert a concrete type
                    // straight to a type parameter; a mismatched MeasureType throws
                    // InvalidCastException here rather than at compile time.
                    return (MeasureType)(object)position.Geometry.Slab.dm.Create(Linear.mm);

                case "Slab.h":
                    return (MeasureType)(object)position.Geometry.Slab.h.Create(Linear.mm);

                case "Slab.co":
                    return (MeasureType)(object)position.Geometry.Slab.Co.Create(Linear.mm);

                case "Slab.cu":
                    return (MeasureType)(object)position.Geometry.Slab.Cu.Create(Linear.mm);

                case "Slab.LX":
                    // LX is read through the slab's indexer with the millimetre unit and the
                    // resulting number is wrapped again with Linear.Create in the same unit.
                    return (MeasureType)(object)Linear.Create(position.Geometry.Slab[Linear.mm], Linear.mm);

                case "Slab.LY":
                    // LY has no indexer form, so get_LY is called with the unit and its result is
                    // wrapped the same way as LX.
                    return (MeasureType)(object)Linear.Create(position.Geometry.Slab.get_LY(Linear.mm), Linear.mm);

                case "Column.a":
                    return (MeasureType)(object)position.Geometry.Column.a.Create(Linear.mm);

                case "Column.b":
                    return (MeasureType)(object)position.Geometry.Column.b.Create(Linear.mm);

                case "Column.c":
                    return (MeasureType)(object)position.Geometry.Column.c.Create(Linear.mm);

                case "Column.e":
                    return (MeasureType)(object)position.Geometry.Column.e.Create(Linear.mm);

                case "Column.PenetrationDepth":
                    return (MeasureType)(object)position.Geometry.Column.PenetrationDepth.Create(Linear.mm);

                case "StaticLoad.Sigma0":
                    // Sigma0 is read in N/mm² and rebuilt as a Distributedload in that unit.
                    return (MeasureType)(object)Distributedload.Create(position.Loads.StaticLoad.get_Sigma0(Distributedload.N_mm2), Distributedload.N_mm2);

                case "StaticLoad.Mx":
                    // The "StaticLoad.My" case below reads get_M_Y, while this case reads get_Mx;
                    // both are returned in Nmm.
                    return (MeasureType)(object)PointMoment.Create(position.Loads.StaticLoad.get_Mx(PointMoment.Nmm), PointMoment.Nmm);

                case "StaticLoad.My":
                    return (MeasureType)(object)PointMoment.Create(position.Loads.StaticLoad.get_M_Y(PointMoment.Nmm), PointMoment.Nmm);

                case "StaticLoad.LoadIncreasePercent":
                    // Rounded to one decimal place before boxing, so 12.34 comes back as 12.3. The
                    // boxed value is a plain number, not a measurement, so MeasureType must be
                    // exactly the type Math.Round returns.
                    return (MeasureType)(object)System.Math.Round(position.Loads.StaticLoad.LoadIncreasePercent, 1);

                case "DynamicLoads.dynLoadIncreasePercent":
                    // Returned as stored, without rounding or a unit, so MeasureType must match
                    // the property's own type exactly.
                    return (MeasureType)(object)position.Loads.DynamicLoad.dynLoadIncreasePercent;

                case "BondProof.DeductibleLoad":
                    // Taken from the LatticeBeam indexer in kN/m², unlike the other stresses here,
                    // which use N/mm²; the value is rebuilt in the unit it was read in.
                    return (MeasureType)(object)Distributedload.Create(position.LatticeBeam[Distributedload.kN_m2], Distributedload.kN_m2);

                // This case and the five after it read the same six properties from
                // LatticeGriderServiceability: Alfa in degrees, B, ds and r in millimetres, and
                // fyk and vRdsy in N/mm².
                case "LatticeGriderServiceability.LatticeGrider.Alfa":
                    return (MeasureType)(object)Degree.Create(position.LatticeBeam.LatticeGriderServiceability.get_Alfa(Degree.DEG), Degree.DEG); ;
                case "LatticeGriderServiceability.LatticeGrider.B":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderServiceability.get_B(Linear.mm), Linear.mm);
                case "LatticeGriderServiceability.LatticeGrider.Ds":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderServiceability.get_ds(Linear.mm), Linear.mm);
                case "LatticeGriderServiceability.LatticeGrider.fyk":
                    return (MeasureType)(object)Distributedload.Create(position.LatticeBeam.LatticeGriderServiceability.get_fyk(Distributedload.N_mm2), Distributedload.N_mm2);
                case "LatticeGriderServiceability.LatticeGrider.r":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderServiceability.get_r(Linear.mm), Linear.mm);
                case "LatticeGriderServiceability.LatticeGrider.vRdsy":
                    return (MeasureType)(object)Distributedload.Create(position.LatticeBeam.LatticeGriderServiceability.get_vRdsy(Distributedload.N_mm2), Distributedload.N_mm2);

                // The same six properties are read from LatticeGriderAgainstShear, with the same
                // units as the serviceability group above.
                case "LatticeGriderAgainstShear.LatticeGrider.Alfa":
                    return (MeasureType)(object)Degree.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_Alfa(Degree.DEG), Degree.DEG); ;
                case "LatticeGriderAgainstShear.LatticeGrider.B":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_B(Linear.mm), Linear.mm);
                case "LatticeGriderAgainstShear.LatticeGrider.Ds":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_ds(Linear.mm), Linear.mm);
                case "LatticeGriderAgainstShear.LatticeGrider.fyk":
                    return (MeasureType)(object)Distributedload.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_fyk(Distributedload.N_mm2), Distributedload.N_mm2);
                case "LatticeGriderAgainstShear.LatticeGrider.r":
                    return (MeasureType)(object)Linear.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_r(Linear.mm), Linear.mm);
                case "LatticeGriderAgainstShear.LatticeGrider.vRdsy":
                    return (MeasureType)(object)Distributedload.Create(position.LatticeBeam.LatticeGriderAgainstShear.get_vRdsy(Distributedload.N_mm2), Distributedload.N_mm2);

                case "rhoSimple.Rho":
                    {
                        // The rho value exists only when the slab's RhoProvider is a rhoSimple.
                        // Any other provider type, or a null provider, fails the is test.
                        if (position.Geometry.Slab.RhoProvider is rhoSimple)
                        {
                            return (MeasureType)(object)(position.Geometry.Slab.RhoProvider as rhoSimple).GetRoh();
                        }
                        else
                        {
                            // Gives null for a reference MeasureType or zero for a value type, so
                            // a missing rho is not told apart from an unknown key.
                            return default(MeasureType);
                        }
                    }
                case "rhoSimple.RhoY":
                    // Same provider check as "rhoSimple.Rho", but this case calls GetRohY.
                    if (position.Geometry.Slab.RhoProvider is rhoSimple)
                    {
                        return (MeasureType)(object)(position.Geometry.Slab.RhoProvider as rhoSimple).GetRohY();
                    }
                    else
                        return default(MeasureType);

                // The HDBS keys read GeometryS, MaterialS and LoadsS rather than the Geometry and
                // Loads objects used by the keys above.
                case "HDBS.Slab.Beff":
                    return (MeasureType)(object)position.GeometryS.Slab.Beff.Create(Linear.mm);

                case "HDBS.Material.Md_MRd":
                    // Returned as stored, with no Create call and no unit, so MeasureType must
                    // match the property's type exactly.
                    return (MeasureType)(object)(position.MaterialS.Md_MRd);

                case "HDBS.Material.Alpha":
                    return (MeasureType)(object)(position.MaterialS.Alpha.Create(Degree.DEG));

                case "HDBS.Support.T":
                    return (MeasureType)(object)(position.GeometryS.Support.T.Create(Linear.mm));

                case "HDBS.Slab.H":
                    return (MeasureType)(object)(position.GeometryS.Slab.H.Create(Linear.mm));

                case "HDBS.Slab.D":
                    return (MeasureType)(object)(position.GeometryS.Slab.D.Create(Linear.mm));

                case "HDBS.Slab.Co":
                    // The slab is cast to IBaseSlab so that Co and Cu resolve to the interface's
                    // members, which also reaches them if the slab implements them explicitly.
                    return (MeasureType)(object)((IBaseSlab)position.GeometryS.Slab).Co.Create(Linear.mm);

                case "HDBS.Slab.Cu":
                    return (MeasureType)(object)((IBaseSlab)position.GeometryS.Slab).Cu.Create(Linear.mm);

                case "HDBS.Loads.VEd":
                    // All three HDBS load keys read only the Right member of LoadsS. VEd is taken
                    // as a line load in kN/m.
                    return (MeasureType)(object)(position.LoadsS.Right.VEd.Create(Lineload.kN_m));

                case "HDBS.Loads.LineA":
                    return (MeasureType)(object)(position.LoadsS.Right.LineA.Create(Linear.mm));

                case "HDBS.Loads.PointA":
                    return (MeasureType)(object)(position.LoadsS.Right.PointA.Create(Linear.mm));

                // An unrecognised key raises no exception and yields null or zero, the same result
                // as a non-rhoSimple provider.
                default:
                    return default(MeasureType);
            }
        }

        /// <summary>
        /// Maps a property-name key to its range-error message ID. The keys are the same ones
        /// getValue accepts.
        /// </summary>
        public EValidationMessageID getId(string propertyName)
        {
            switch (propertyName)
            {
                case "Slab.dm":
                    return EValidationMessageID.ERR_Range_Slab_dm;

                case "Slab.h":
                    return EValidationMessageID.ERR_Range_Slab_h;

                case "Slab.co":
                    return EValidationMessageID.ERR_Range_Slab_co;

                case "Slab.cu":
                    return EValidationMessageID.ERR_Range_Slab_cu;

                case "Slab.LX":
                    return EValidationMessageID.ERR_Range_Slab_Lx;

                case "Slab.LY":
                    return EValidationMessageID.ERR_Range_Slab_Ly;

                case "Column.a":
                    return EValidationMessageID.ERR_Range_Column_a;

                case "Column.b":
                    return EValidationMessageID.ERR_Range_Column_b;

                case "Column.c":
                    return EValidationMessageID.ERR_Range_Column_c;

                case "Column.e":
                    return EValidationMessageID.ERR_Range_Column_e;

                case "Column.PenetrationDepth":
                    return EValidationMessageID.ERR_Range_Column_PenetrationDepth;

                case "StaticLoad.Sigma0":
                    return EValidationMessageID.ERR_Range_StaticLoad_Sigma0;

                case "StaticLoad.Mx":
                    return EValidationMessageID.ERR_Range_StaticLoad_Mx;

                case "StaticLoad.My":
                    return EValidationMessageID.ERR_Range_StaticLoad_My;

                case "StaticLoad.LoadIncreasePercent":
                    return EValidationMessageID.ERR_Range_StaticLoad_LoadIncreasePercent;

                case "DynamicLoads.dynLoadIncreasePercent":
                    return EValidationMessageID.ERR_Range_DynamicLoads_dynLoadIncreasePercent;

                case "BondProof.DeductibleLoad":
                    return EValidationMessageID.ERR_Range_BondProof_DeductibleLoad;

                case "LatticeGriderServiceability.LatticeGrider.Alfa":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_Alfa;
                case "LatticeGriderServiceability.LatticeGrider.B":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_B;
                case "LatticeGriderServiceability.LatticeGrider.Ds":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_Ds;
                case "LatticeGriderServiceability.LatticeGrider.fyk":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_fyk;
                case "LatticeGriderServiceability.LatticeGrider.r":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_r;
                case "LatticeGriderServiceability.LatticeGrider.vRdsy":
                    return EValidationMessageID.ERR_Range_LatticeGriderServiceability_LatticeGrider_vRdsy;

                case "LatticeGriderAgainstShear.LatticeGrider.Alfa":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_Alfa;
                case "LatticeGriderAgainstShear.LatticeGrider.B":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_B;
                case "LatticeGriderAgainstShear.LatticeGrider.Ds":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_Ds;
                case "LatticeGriderAgainstShear.LatticeGrider.fyk":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_fyk;
                case "LatticeGriderAgainstShear.LatticeGrider.r":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_r;
                case "LatticeGriderAgainstShear.LatticeGrider.vRdsy":
                    return EValidationMessageID.ERR_Range_LatticeGriderAgainstShear_LatticeGrider_vRdsy;

                case "rhoSimple.Rho":
                    return EValidationMessageID.ERR_Range_rhoSimple_Rho;

                case "rhoSimple.RhoY":
                    return EValidationMessageID.ERR_Range_rhoSimple_RhoY;

                // The HDBS keys reuse general IDs where one exists: HDBS.Slab.H shares
                // ERR_Range_Slab_h, D shares ERR_Range_Slab_dm, and Co and Cu share the slab cover
                // IDs. A message for one of these cannot tell which slab type produced it.
                case "HDBS.Slab.Beff":
                    return EValidationMessageID.ERR_Range_Slab_beff;

                case "HDBS.Material.Md_MRd":
                    return EValidationMessageID.ERR_Range_Md_MRd;

                case "HDBS.Material.Alpha":
                    return EValidationMessageID.ERR_Range_Alpha;

                case "HDBS.Support.T":
                    return EValidationMessageID.ERR_Range_Support_T;

                case "HDBS.Slab.H":
                    return EValidationMessageID.ERR_Range_Slab_h;

                case "HDBS.Slab.D":
                    return EValidationMessageID.ERR_Range_Slab_dm;

                case "HDBS.Slab.Co":
                    return EValidationMessageID.ERR_Range_Slab_co;

                case "HDBS.Slab.Cu":
                    return EValidationMessageID.ERR_Range_Slab_cu;

                case "HDBS.Loads.VEd":
                    return EValidationMessageID.ERR_Range_Loads_VEd;

                // PointA and LineA both map to ERR_Range_Loads_A.
                case "HDBS.Loads.PointA":
                    return EValidationMessageID.ERR_Range_Loads_A;

                case "HDBS.Loads.LineA":
                    return EValidationMessageID.ERR_Range_Loads_A;

                // Unknown keys, including misspellings, get ERR_Range_Slab_dm rather than an
                // exception.
                default:
                    return EValidationMessageID.ERR_Range_Slab_dm;
            }
        }

    }
}
