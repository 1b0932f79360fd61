/*
 * Holds per-position input checks of the validation kernel. Most setMessage methods call a
 * matching virtual check on the current Position, then either add a message under a fixed ID,
 * naming the property paths involved, or remove that ID so a resolved problem disappears. Checks
 * read lengths in the main display unit or in fixed units before comparing, and many limits depend
 * on the design code string and the integer unit case. The spread-of-influence rules return a flag
 * value that selects which message ID and which formula text are shown. Each method adds or
 * removes only its own message IDs.
 */
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Validation.Ressource;
using SellaVia.Math;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using SellaVia.Common;
using SellaVia.Data;
using System;
using EnumDictionary = ProFi.Contracts.EnumDictionary;

namespace ProFi.Validation.Default
{
    internal partial class ValidationKernel
    {
        /// <summary>
        /// Single-bit members can be combined (Case4A | Case4B is checked as a pair). Case2, Case3
        /// and Case4 are 64, 96 and 128, not bits; Case4A is 129 and Case4B 130, so their OR is 131
        /// and matches neither alone.
        /// </summary>
        protected enum EResultSpreadOfInfluence
        {
            NoError = 0,
            Dm28 = 1 << 0,
            Dm14 = 1 << 1,
            Dm15 = 1 << 2,
            H2 = 1 << 3,
            W2 = 1 << 4,
            Case9DINA = 1 << 5,
            /// <summary>
            /// Case2 = 32 + 32 = 64, Case3 = 96, Case4 = 128.
            /// </summary>
            Case2 = Case9DINA + 32,
            Case3 = Case2 + 32,
            Case4 = Case3 + 32,
            Case4A = Case4 + 1,
            Case4B = Case4A + 1,
            /// <summary>
            /// Case9DINAOrDM is 256, above every other member, so its bit overlaps none of them.
            /// </summary>
            Case9DINAOrDM = 1 << 8
        }

    #region DesignCase 0: free

    /// <summary>
    /// Pattern shared by the setMessage methods: a true check adds the message with its property
    /// paths and text, and a false one removes the same ID, so the message clears once the input is
    /// corrected.
    /// </summary>
    protected void setMessagesVEdMax()
    {
      // The value read through the DynamicLoad indexer is the one the message calls
      // DynamicLoads.VEdMax; zero passes and only a negative value is an error.
      if (checkVEdMax(this.Position))
            {
                this.Add(EValidationType.ERROR, EValidationMessageID.ERR_VEdMax_positive, "DynamicLoads.VEdMax",
                         string.Empty, 
                         "DynamicLoads.VEdMax" + ValueRangeRessource.IsLowerThan + "0.");
            }
      else
      {
        this.Remove(EValidationMessageID.ERR_VEdMax_positive);
      }
    }
    protected void setMessagesVEdMaxGreaterVEd()
    {
      // Both loads are read in the point-load unit; equal values pass, for example VEdMax 120
      // against VEd 100 is an error.
      if (this.checkVEdMaxGreaterVEd(this.Position))
            {
                this.Add(EValidationType.ERROR, 
                    EValidationMessageID.ERR_VEdMax_Greater_VEd, 
                    "DynamicLoads.VEdMax",
                    "StaticLoad.VEd",
                    "DynamicLoads.VEdMax " + ValueRangeRessource.IsGreaterThan + " StaticLoad.VEd.");
            }
      else
      {
        this.Remove(EValidationMessageID.ERR_VEdMax_Greater_VEd);
      }
    }
    protected void setMessagesVEdMinGreaterVEdMax()
    {
        // Both paths are passed so that both dynamic inputs are marked at once.
        if (this.checkVEdMinGreaterVEdMax(this.Position))
            {
                this.Add(EValidationType.ERROR, 
                         EValidationMessageID.ERR_VEdMin_Greater_VEdMax, 
                         "DynamicLoads.VEdMin", "DynamicLoads.VEdMax", 
                         "DynamicLoads.VEdMin " + ValueRangeRessource.IsGreaterThan 
                                                + " DynamicLoads.VEdMax.");
        }
        else
        {
        this.Remove(EValidationMessageID.ERR_VEdMin_Greater_VEdMax);
      }
    }
    protected void setMessagesVEdMin()
    {
      // Only a negative minimum fails; zero passes.
      if (this.checkVEdMin(this.Position))
            {
                this.Add(EValidationType.ERROR, 
                    EValidationMessageID.ERR_VEdMin_positive, 
                    "DynamicLoads.VEdMin",
                    string.Empty,
                    "DynamicLoads.VEdMin" + ValueRangeRessource.IsLowerThan + "0.");
            }
      else
      {
        this.Remove(EValidationMessageID.ERR_VEdMin_positive);
      }
    }

    protected void setMessageAssemblingGirderDistance()
    {
      // Applies only to top-joint slabs; the distance is read in cm to match the literal 10, so 8
      // cm fails and 10 cm passes.
      if (checkAssemblingGirderDistance(Position))
      {
                var message = string.Format("{0} {1}.", ValueRangeRessource.IsLowerThan, "10 cm");

                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_MinAssemblingGirderDistance,
          "Pririra.BondProof.AssemblingGirderDistance", string.Empty, message);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FDBII_MinAssemblingGirderDistance);
      }
    }

    protected void setMessageAssemblingGirderDistanceFatigueDesign()
    {
      // Needs fatigue design switched on and a top-joint slab; for example, 80 cm fails and 75 cm
      // passes.
      if (checkAssemblingGirderDistanceFatigueDesign(Position))
      {
        var message = string.Format("{0} {1}.", ValueRangeRessource.IsGreaterThan, "75 cm");

                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_MaxAssemblingGirderDistance,
                         "Pririra.BondProof.AssemblingGirderDistance", string.Empty, message);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FDBII_MaxAssemblingGirderDistance);
      }
    }
    
    protected void setMessageMinVedFat()
    {
      // With fatigue design switched off the check is false, so the message is removed whatever
      // the minimum value.
      if (checkMinVedFat(Position))
      {
        var message = string.Format(
          "{0} {1}.", ValueRangeRessource.IsLowerOrEqualsThan,
          "0 N");

        Add(EValidationType.ERROR, EValidationMessageID.ERR_FATIGUE_MinVedFat,
            "Pririra.FatigueDesign.Min", string.Empty, message);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FATIGUE_MinVedFat);
      }
    }

    protected void setMessageMaxVedFat()
    {
      // Same rule for the maximum: zero or a negative maximum fails while fatigue design is on.
      if (checkMaxVedFat(Position))
      {
        var message = string.Format(
          "{0} {1}.", ValueRangeRessource.IsLowerOrEqualsThan,
          "0 N");

        Add(EValidationType.ERROR, EValidationMessageID.ERR_FATIGUE_MaxVedFat,
            "Pririra.FatigueDesign.Max", string.Empty, message);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FATIGUE_MaxVedFat);
      }
    }

    protected void setMessageMinMaxVedFat()
    {
      // Both fatigue paths are passed so that the minimum and maximum inputs are marked together;
      // the text is only the comparison word.
      if (checkMinMaxVedFat(Position))
      {
        var message = ValueRangeRessource.IsGreaterThan;

        Add(EValidationType.ERROR, EValidationMessageID.ERR_FATIGUE_MinMaxVedFat,
            "Pririra.FatigueDesign.Min", "Pririra.FatigueDesign.Max", message);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FATIGUE_MinMaxVedFat);
      }
    }


    #endregion
    #region DesignCase 0: free

    protected virtual bool checkVEdMax(HDBPosition position)
    {
      return position.Loads.DynamicLoad[MeasurementService.PointloadUnit] < 0d;
    }
    /// <summary>
    /// Both loads are read in the point-load unit, so the stored units do not affect the result.
    /// </summary>
    protected virtual bool checkVEdMaxGreaterVEd(HDBPosition position)
    {
      var vedmax =  position.Loads.DynamicLoad[MeasurementService.PointloadUnit];
      var ved = position.Loads.StaticLoad.VEd.get_Value(MeasurementService.PointloadUnit);

      return vedmax > ved;
    }
    protected virtual bool checkVEdMinGreaterVEdMax(HDBPosition position)
    {
      var vedMax = position.Loads.DynamicLoad[MeasurementService.PointloadUnit];
      var vedMin = position.Loads.DynamicLoad.get_VEdMin(MeasurementService.PointloadUnit);

      // double.Epsilon is the smallest positive double, so this is in effect a strict vedMin >
      // vedMax test.
      return (vedMin - vedMax) > double.Epsilon;
    }
/// <summary>
/// Only a negative VEdMin is an error; zero passes.
/// </summary>
protected virtual bool checkVEdMin(HDBPosition position)
    {
      return position.Loads.DynamicLoad.get_VEdMin(MeasurementService.PointloadUnit) < 0d;
    }

    protected virtual bool checkAssemblingGirderDistance(HDBPosition position)
    {
      // Read in cm so it compares directly with the 10 in the message text.
      var value = position.Pririra.BondProof.AssemblingGirderDistance.get_Value(Linear.cm);
      return position.Geometry.Slab.SlabType == EnumDictionary.SlabTyp.TopJoint && value < 10d;
    }

    protected virtual bool checkAssemblingGirderDistanceFatigueDesign(HDBPosition position)
    {
      var value = position.Pririra.BondProof.AssemblingGirderDistance.get_Value(Linear.cm);
      var isTopJoint = position.Geometry.Slab.SlabType == EnumDictionary.SlabTyp.TopJoint;

      // The non-short-circuit & still reads the slab type, which the && with the distance needs
      // anyway; all three conditions must hold.
      return position.Pririra.IsFatigueDesign & isTopJoint && value > 75d;
    }
    
    protected virtual bool checkMinVedFat(HDBPosition position)
    {
      var minValue = position.Pririra.FatigueDesign.Min.get_Value(Pointload.N);

      // Zero itself is rejected as well as negative values.
      return position.Pririra.IsFatigueDesign && minValue <= 0d;
    }

    /// <summary>
    /// Read in newtons; zero fails as well, which matches the lower-or-equals text.
    /// </summary>
    protected virtual bool checkMaxVedFat(HDBPosition position)
    {
      var maxVed = position.Pririra.FatigueDesign.Max.get_Value(Pointload.N);

      return position.Pririra.IsFatigueDesign && maxVed <= 0d;
    }

    protected virtual bool checkMinMaxVedFat(HDBPosition position)
    {
      var minVed = position.Pririra.FatigueDesign.Min.get_Value(Pointload.N);
      var maxVed = position.Pririra.FatigueDesign.Max.get_Value(Pointload.N);

      // Equal minimum and maximum pass; only a maximum strictly below the minimum is an error.
      return position.Pririra.IsFatigueDesign && maxVed < minVed;
    }

    #endregion
    #region DesignCase 1: DIN 1045-1 / DIN EN 1992-1-1

    protected void setMessagesVEd()
    {
      // checkVEd fails only on a negative static VEd.
      if(checkVEd(Position))
      {
        // Falls back to the raw symbol when no name service is registered.
        var name = ServiceContainer.GetService<IVarNameService>() == null
                     ? "VEd"
                     : ServiceContainer.GetService<IVarNameService>()["StaticLoad.VEd"].ToString();

                Add(EValidationType.ERROR, EValidationMessageID.ERR_VEd_positive,
          "StaticLoad.VEd", string.Empty,
                    name + " " + ValueRangeRessource.IsLowerThan + " 0");
      }
      else
      {
        Remove(EValidationMessageID.ERR_VEd_positive);
      }
    }
    
    protected void setMessagesVdE_Greater_Vd()
    {
        if(checkVd_Greater_Vd(Position))
      {
        // Each display name is looked up by property path, with a raw symbol as fallback, as in
        // setMessagesVEd.
        var vEd = ServiceContainer.GetService<IVarNameService>() == null
                    ? "VEd"
                    : ServiceContainer.GetService<IVarNameService>()["StaticLoad.VEd"].ToString();
        var vEdE = ServiceContainer.GetService<IVarNameService>() == null
                    ? "VEd,E"
                    : ServiceContainer.GetService<IVarNameService>()["StaticLoad.PunchingShearforceEarthquake"].ToString();

        // Both the static and the earthquake paths are marked; the text reads the VEd name, the
        // lower-than text, then the earthquake name.
        Add(EValidationType.ERROR, EValidationMessageID.ERR_VdE_Greater_Vd, "StaticLoad.VEd", "StaticLoad.PunchingShearforceEarthquake", string.Format("{0} {1} {2}", vEd, ValueRangeRessource.IsLowerThan, vEdE));
      }
      else
      {
        Remove(EValidationMessageID.ERR_VdE_Greater_Vd);
      }
    }

    /// <summary>
    /// Only a negative static VEd fails; zero passes.
    /// </summary>
    protected virtual bool checkVEd(HDBPosition position)
    {
      return position.Loads.StaticLoad.VEd.get_Value(MeasurementService.PointloadUnit) < 0f;
    }
    
    /// <summary>
    /// Only applies when the earthquake load option is on; otherwise no message.
    /// </summary>
    protected virtual bool checkVd_Greater_Vd(HDBPosition position)
    {
      if (!position.Loads.StaticLoad.IsLoadDin4149)
      {
        return false;
      }
      
            // Error when the static force is below the earthquake force: 80 against 100 fails, and
            // equal values pass.
            double vd = position.Loads.StaticLoad.VEd.get_Value(MeasurementService.PointloadUnit);
            double vdE = position.Loads.StaticLoad.PunchingShearforceEarthquake.get_Value(MeasurementService.PointloadUnit);

      return vd < vdE;
    }

    #endregion
    #region DesignCase2

    protected void setMessagesDmFilligranDistanceBesideColumn()
    {
            // Error when the side distance exceeds 0.35 times the static height dx on slabs of at
            // least 18 cm.
            if (checkDmFilligranDistanceBesideColumn(Position))
            {
                // The message shows the limit in the display unit, e.g. dx = 20 cm gives 0.35 * 20
                // = 7 cm.
                var value = 0.35 * (Position.GetStaticHeightX()).get_Value(MeasurementService.MainLinearUnit);
                // The factor 0.35 and the path Slab.dm are literals inside the interpolated
                // string, so the numbers are formatted in the current culture.
                var description = $"{ValueRangeRessource.IsGreaterThan} {0.35} * {"Slab.dm"} ({value} {MeasurementService.MainLinearUnit.Symbol})";

                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_Dm_DistanceBesideColumn,
                    "Pririra.DistanceBesideColumn", "Slab.dm", description);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FDBII_Dm_DistanceBesideColumn);
      }
    }

    protected void setMessagesDmFilligranDistanceToFaceOfColumn()
    {
            // Same 0.35 times dx limit, applied to the distance to the column face, with no
            // condition on slab height.
            if (checkDmFilligranDistanceToFaceOfColumn(Position))
            {
                var value = 0.35 * (Position.GetStaticHeightX()).get_Value(MeasurementService.MainLinearUnit);
                var description = $"{ValueRangeRessource.IsGreaterThan} {0.35} * {"Slab.dm"} ({value} {MeasurementService.MainLinearUnit.Symbol})";

                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_Dm_DistanceToFaceOfColumn,
                    "Pririra.DistanceToFaceToColumn", "Slab.dm", description);
      }
      else
      {
        Remove(EValidationMessageID.ERR_FDBII_Dm_DistanceToFaceOfColumn);
      }
    }

    /// <summary>
    /// Adds a general message and the one for the active cover (top uses co, bottom cu) and removes
    /// the one for the other cover so a slab-side switch does not leave a stale message.
    /// </summary>
    protected void setMessagesDmHC()
    {
      // error and removeError are built from the same two IDs in swapped order, so they always
      // differ and the side not in use is cleared.
      if (checkDmHC(Position))
      {
                var property = Position.GetValueBySlabPosition<string>("Slab.co", "Slab.cu");
                var error = Position.GetValueBySlabPosition<EValidationMessageID>(EValidationMessageID.ERR_DmHC_CO, EValidationMessageID.ERR_DmHC_CU);
                var removeError = Position.GetValueBySlabPosition<EValidationMessageID>(EValidationMessageID.ERR_DmHC_CU, EValidationMessageID.ERR_DmHC_CO);
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmHC, 
                         "Slab.dm", "Slab.h", ValueRangeRessource.IsGreaterOrEqualsThan + " Slab.h - " + property);
                Add(EValidationType.ERROR, error, 
                    "Slab.dm", property, ValueRangeRessource.IsGreaterOrEqualsThan + " Slab.h - " + property);
                Remove(removeError);
            }
      else
      {
        // When the check passes, the general message and both side messages are removed together.
        Remove(EValidationMessageID.ERR_DmHC);
                    Remove(EValidationMessageID.ERR_DmHC_CO);
                    Remove(EValidationMessageID.ERR_DmHC_CU);
      }
    }

    protected void setMessageDmMin50PercentHeight()
    {
      // Compared in mm against half the slab height: h = 240 mm gives a limit of 120 mm, so dm =
      // 110 mm fails.
      if (Position.Geometry.Slab.dm.get_Value(Linear.mm) < Position.Geometry.Slab.h.get_Value(Linear.mm) * 0.5)
      {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_Dm50PH, 
                    "Slab.dm", "Slab.h", ValueRangeRessource.IsLowerThan + " Slab.h / 2");
      }
      else
      {
        Remove(EValidationMessageID.ERR_Dm50PH);
      }

            // The DmY rule only runs for SIA codes; for other codes its message is always cleared.
            if(this.DmIsSplitted() && Position.Geometry.Slab.DmY.get_Value(Linear.mm) < Position.Geometry.Slab.h.get_Value(Linear.mm) * 0.5)
            
        {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_Dm50PH_Y, 
                    "Slab.DmY", "Slab.h", ValueRangeRessource.IsLowerThan + " Slab.h / 2");
      }
      else
      {
        Remove(EValidationMessageID.ERR_Dm50PH_Y);
      }
    }

    /// <summary>
    /// No Ha120 rule is enforced here; the messages are only cleared.
    /// </summary>
    protected virtual void setMessageDmHa120()
    {
      Remove(EValidationMessageID.ERR_DmHa120);
            Remove(EValidationMessageID.ERR_DmHa120_Y);
        }

    protected virtual bool checkDmHC(HDBPosition position)
    {
      var height = position.GetStaticHeightX().get_Value(MeasurementService.MainLinearUnit);
      var standardHeight = position.GetHeight().get_Value(MeasurementService.MainLinearUnit);
      // The cover is chosen by slab side from GetCo and GetCu, and is read in the main unit like
      // both heights.
      var cover = position.GetValueBySlabPosition<IMeasurementProperty<Linear>>(position.GetCo(), position.GetCu()).get_Value(MeasurementService.MainLinearUnit);

      // Error when the static height reaches or exceeds height minus cover, e.g. h = 30, cover =
      // 3, dm = 27 fails.
      return height >= standardHeight - cover;
    }
    protected virtual bool checkDmMin50PercentHeight(HDBPosition position)
    {
            var dmName = ServiceContainer.GetService<IVarNameService>()["Slab.dm"];
            var dmYName = ServiceContainer.GetService<IVarNameService>()["Slab.DmY"];
            // Half the slab height in mm is the limit for dm and DmY alike.
            var minH = position.Geometry.Slab.h.get_Value(Linear.mm) * 0.5;

            // With a split static height, dm and DmY must both be below the limit to fail; for
            // example h = 200 mm, dm = 90, DmY = 110 passes. Otherwise dm alone decides.
            if (DmIsSplitted())
      {
                return position.Geometry.Slab.dm.get_Value(Linear.mm) < minH && position.Geometry.Slab.DmY.get_Value(Linear.mm) < minH;
      }
      else
      {
                return position.Geometry.Slab.dm.get_Value(Linear.mm) < minH;
      }
    }

    protected virtual bool checkDmFilligranDistanceBesideColumn(HDBPosition position)
    {
            // Slab height is read in cm for the 18 cm condition, so h = 16 cm skips the rule
            // whatever the distance.
            var staticHeightX = position.GetStaticHeightX();
        var value = position.Pririra.DistanceBesideColumn;

      // The side-distance rule applies only to slabs of at least 18 cm. Raw Value is compared
      // directly, assuming both properties share one stored unit.
      return position.Geometry.Slab.h.get_Value(Linear.cm) >= 18d && value.ValueSI > 0.35 * staticHeightX.ValueSI;
    }

    protected virtual bool checkDmFilligranDistanceToFaceOfColumn(HDBPosition position)
    {
            var staticHeightX = position.GetStaticHeightX();
            var value = position.Pririra.DistanceToFaceOfColumn;

      // No slab-height condition applies here; both values are compared as ValueSI, so dx = 0.20
      // allows a distance of up to 0.07.
      return value.ValueSI > 0.35 * staticHeightX.ValueSI;
    }
    
    private void setMessageBgreaterFactorA()
    {
      // isValid is true when the rule is broken, and the message is added only then.
      var isValid = checkBgreaterFactorA(Position);
      // The factor depends on design code and unit case; the message shows factor * a, e.g. 2 * 40
      // = 80.
      var identifier = getBgreaterFactorA((int)Position.Common.UnitCase);
      var onVar = Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      if(isValid)
      {
                // The text shows factor times a with up to two decimals, then the factor with one
                // or two decimals, for example 80 (2.0 * Column.a); the separators follow the
                // current culture.
                Add(EValidationType.ERROR, EValidationMessageID.ERR_BgreaterA, "Column.b", "Column.a", 
          ValueRangeRessource.IsGreaterThan + " " 
          + (identifier * onVar).ToString("0.##") + " (" 
          + identifier.ToString("0.0#") + " * Column.a)");
      }
      else
      {
        Remove(EValidationMessageID.ERR_BgreaterA);
      }
    }
    
    private void setMessageAgreaterFactorB()
    {
      // Mirror of the b-side method with a and b swapped; the factor comes from
      // getAgreaterFactorB.
      var isValid = checkAgreaterFactorB(Position);
      var identifier = getAgreaterFactorB((int)Position.Common.UnitCase);
      var onVar = Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
      if (isValid)
      {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_AgreaterB, "Column.a", "Column.b", 
          ValueRangeRessource.IsGreaterThan + " " 
          + (identifier * onVar).ToString("0.##") + " (" 
          + identifier.ToString("0.0#") + " * Column.b)");
      }
      else
      {
        Remove(EValidationMessageID.ERR_AgreaterB);
      }
    }

    private void setMessageAgreaterD()
    {
        bool isValid = checkAgreaterD(Position);
        // The factor only feeds the text, for example Slab.dm * 3.5; it is read even when the
        // check passes.
        var factor = getDFactorRound((int)Position.Common.UnitCase);
      if(isValid)
      {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_ABgreaterD, 
                    "Column.a", "Slab.dm", ValueRangeRessource.IsGreaterThan +
                                " Slab.dm * " + factor.ToString("0.0#"));
      }
      else
      {
        Remove(EValidationMessageID.ERR_ABgreaterD);
      }
    }

    protected virtual void setMessageDgreaterSpreadOfInfluence()
    {
      // The check returns NoError, which is 0, when no limit is exceeded. Each case below maps a
      // nonzero result to message A on side a or message B on side b.
      var result = checkDgreaterSpreadOfInfluence(Position);

      // Each unit case owns a specific pair of messages; every branch removes the message it does
      // not use so a case change leaves nothing stale.
      switch ((int)Position.Common.UnitCase)
      {
        // Unit case 2 limits side b only, so A is always cleared and B follows the result.
        case 2:
          {
            Remove(EValidationMessageID.ERR_DgreaterSOI_A);
            if ((int)result == 0)
            {
              Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            }
            else
            {
                            Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", "Slab.dm",
                                getMaxDOnSpreadOfInfluenceText(Position, result).ToString());
            }
            return;
          }
        // Unit case 3 limits side a only; B is cleared after A has been handled.
        case 3:
          {
            if ((int)result == 0)
            {
              Remove(EValidationMessageID.ERR_DgreaterSOI_A);
            }
            else
            {
              Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", "Slab.dm",
                  getMaxDOnSpreadOfInfluenceText(Position, result).ToString());
            }
            Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            return;
          }
        case 4:
          {
                        // Case 4 limits both sides at once, so the messages use maxA and maxB
                        // directly instead of the single-limit text.
                        getMaxSpreadOfInfluenceDINCase4(Position, out var maxA, out var maxB);

                        string correctedMessage = string.Empty;
            // Both branches currently produce the same text; {0} is the other side's letter, {1}
            // the limit.
            switch (Position.Common.DesignCode)
            {
              case "ETA":
              case "ETAD":
              case "ETANOR":
              case "ETAA":
              case "ETASWE":
                              correctedMessage = ValueRangeRessource.IsGreaterThan + " {1} ((6.0 * Slab.dm - [Min(Column.{0}, 3.0 * Slab.dm)]))";
                              break;
              default:
                              correctedMessage = ValueRangeRessource.IsGreaterThan + " {1} ((6.0 * Slab.dm - [Min(Column.{0}, 3.0 * Slab.dm)]))";
                              break;
            }

            // Each value the check can return for unit case 4 has a branch here: NoError, Case4A,
            // Case4B, their combination, or Dm28 from the 2.8 dm codes.
            switch (result)
            {
              case EResultSpreadOfInfluence.NoError:
                {
                  Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                  Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                  break;
                }
              // Only a is over its limit, so message B is removed. The other side's letter fills
              // {0} and the unformatted maxA fills {1}.
              case EResultSpreadOfInfluence.Case4A:
                {
                  Remove(EValidationMessageID.ERR_DgreaterSOI_B);

                                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", "Slab.dm",
                                        string.Format(correctedMessage, "b", maxA));
                  break;
                }
              case EResultSpreadOfInfluence.Case4B:
                {
                  Remove(EValidationMessageID.ERR_DgreaterSOI_A);

                                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", "Slab.dm", 
                                        string.Format(correctedMessage, "a", maxB));
                  break;
                }
              // Both sides over their limit: both messages are added.
              case (EResultSpreadOfInfluence.Case4A | EResultSpreadOfInfluence.Case4B):
                {
                                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", 
                                        "Slab.dm", string.Format(correctedMessage, "b", maxA));


                                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", 
                                        "Slab.dm", string.Format(correctedMessage, "a", maxB));
                  break;
                }
              // The 2.8 dm rule checks the larger side only.
              case EResultSpreadOfInfluence.Dm28:
                {
                  // The larger side is chosen with a strict a > b, so equal sides are reported on
                  // b.
                  var text = getMaxDOnSpreadOfInfluenceText(Position, result);
                  if (getMaxSpreadOfInfluencePropertyCase4(Position) == "Column.a")
                  {
                    Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", "Slab.dm", text);
                  }
                  else
                  {
                    Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", "Slab.dm", text);
                  }
                  break;
                }
            }
            return;
          }
        // Unit case 8 reports on side a only; B is always cleared at the end.
        case 8:
          {
            if ((int)result == 0)
            {
              Remove(EValidationMessageID.ERR_DgreaterSOI_A);
            }
            else
            {
                            // For SIA codes the message points at whichever static height is
                            // larger, since the limit uses max(dm, DmY).
                            var on = "Slab.dm";
                            switch (Position.Common.DesignCode)
                            {
                                case "SIA 262":
                                case "SIA 262 03":
                                case "SIA 262:2013":
                                case "SIA 262:2013 03":
                                    {
                                        var standardHeight = Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                                        var secondaryHeight = Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                                        if (standardHeight < secondaryHeight)
                                        {
                                            on = "Slab.DmY";
                                        }
                                    }
            break;
                            }

                            Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", on, getMaxDOnSpreadOfInfluenceText(Position, result).ToString());
            }
            Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            return;
          }
        // Unit case 9 reports on side b only and clears A first; the SIA choice between dm and DmY
        // sets the second path, as in case 8.
        case 9:
          {
            Remove(EValidationMessageID.ERR_DgreaterSOI_A);
            if ((int)result == 0)
            {
              Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            }
            else
            {
                            var on = "Slab.dm";
                            switch (Position.Common.DesignCode)
                            {
                                case "SIA 262":
                                case "SIA 262 03":
                                case "SIA 262:2013":
                                case "SIA 262:2013 03":
                                    {
                                        var standardHeight = Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                                        var secondaryHeight = Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                                        if (standardHeight < secondaryHeight)
                                        {
                                            on = "Slab.DmY";
                                        }
                                    }
                                    break;
                            }
                            Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", on,
                getMaxDOnSpreadOfInfluenceText(Position, result).ToString());
            }
            return;
          }
        // Other unit cases have no spread-of-influence rule, so both messages are cleared.
        default:
          {
            Remove(EValidationMessageID.ERR_DgreaterSOI_A);
            Remove(EValidationMessageID.ERR_DgreaterSOI_B);
            break;
          }
      }
    }

    private void setMessagesComment10521()
    {
      // Both messages carry the same text, one attached together with Column.a and one with the b
      // path, so that both column sides are marked.
      if (checkComment10521(Position))
      {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_Comment10521_A, 
                    "Slab.dm", "Column.a", 
                    string.Format(DepencyRessource.ThePerimeterOfARectangularColumn, "Slab.dm"));
        Add(EValidationType.ERROR, EValidationMessageID.ERR_Comment10521_B, 
                    "Slab.dm", "Column.B", 
                    string.Format(DepencyRessource.ThePerimeterOfARectangularColumn, "Slab.dm"));
      }
      else
      {
        Remove(EValidationMessageID.ERR_Comment10521_A);
        Remove(EValidationMessageID.ERR_Comment10521_B);
      }
    }

    protected virtual void setMessageSIA262AtoDM()
    {
      // The factor is passed as the first format argument, with " x Slab.dm!" as the second; it is
      // 0 for unit cases that have no factor.
      int factor = getSIADmAFactor(Position);
      if(checkSIA262AtoDM(Position))
      {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_AtoDM, 
                    "Column.a", "Slab.dm", string.Format(DepencyRessource.TheMaximumColumnDimensionShouldNotExceed, factor.ToString(), " x Slab.dm!"));
      }
      else
      {
        Remove(EValidationMessageID.ERR_SIA262_AtoDM);
      }
    }

    protected virtual void setMessageSIA262BtoDM()
    {
      // Same message for side b, using the b factor, which differs from the a factor only in unit
      // case 9.
      int factor = getSIADmBFactor(Position);
      if (checkSIA262BtoDM(Position))
      {
        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_BtoDM, 
                    "Column.b", "Slab.dm", string.Format(DepencyRessource.TheMaximumColumnDimensionShouldNotExceed, factor.ToString(), " x Slab.dm!"));
      }
      else
      {
        Remove(EValidationMessageID.ERR_SIA262_BtoDM);
      }
    }

    private void setMessageEdgeDistanceC()
    {
      // A warning rather than an error: the text gives the limit as factor times dm, for example 6
      // x Slab.dm.
      if (checkEdgeDistanceC(Position))
      {
                Add(EValidationType.WARNING, EValidationMessageID.HNT_EdgeDistanceC, "Column.c", "Slab.dm", DepencyRessource.TheEdgeDistance + " Column.c " + DepencyRessource.IsLargerThan + " " + getEdgeDistanceFactor().ToString() + " x Slab.dm.");
      }
      else
      {
        Remove(EValidationMessageID.HNT_EdgeDistanceC);
      }
    }

    private void setMessageEdgeDistanceE()
    {
      // Same warning for edge distance e, over a different set of unit cases than the c rule.
      if(checkEdgeDistanceE(Position))
      {
                Add(EValidationType.WARNING, EValidationMessageID.HNT_EdgeDistanceE, "Column.e", "Slab.dm", DepencyRessource.TheEdgeDistance + " Column.e " + DepencyRessource.IsLargerThan + " " + getEdgeDistanceFactor().ToString() + " x Slab.dm.");
      }
      else
      {
        Remove(EValidationMessageID.HNT_EdgeDistanceE);
      }
    }

    private void setMessageOpeningInColumn()
    {
            bool isCollide = checkOpeningInColumn(Position, out var openingIndices);

      string valueIndices = ValueRangeRessource.OpeningCollidesWithTheAreaOfColumnOpening;
            // Appends a 1-based list after the resource text. The first index is appended directly
            // when the text ends with ": ", and later ones follow ", ". Indices 0 and 2 give "...:
            // 1, 3)". If the resource does not end with ": ", every index, including the first,
            // gets a leading ", ".
            foreach (int oInd in openingIndices)
            {
                if (valueIndices.EndsWith(": "))
                {
                    valueIndices += (oInd + 1).ToString();
                }
                else
                {
                    valueIndices = valueIndices + ", " + (oInd + 1).ToString();
                }
            }
            // The closing parenthesis is appended even when the list is empty; the text is used
            // only when isCollide is true.
            valueIndices += @")";


            if (isCollide)
            {
                // Reported as a warning and attached to Column.a.
                Add(EValidationType.WARNING, EValidationMessageID.ERR_OpeningInsideColumn, "Column.a", string.Empty
        , valueIndices);
            }
            else
            {
                Remove(EValidationMessageID.ERR_OpeningInsideColumn);
            }
        }

    private void setMessageCenterOfColumnWithinOpening()
    {
      // Builds the same 1-based index list as the opening-in-column message, but this one is
      // reported as an error.
      var isCollide = checkCenterOfColumnWithinOpening(Position, out var openingIndices);

      string valueIndices = ValueRangeRessource.TheCenterOfGravityOfTheColumnLiesWithinTheOpeningOpening;
            foreach (int oInd in openingIndices)
            {
                if (valueIndices.EndsWith(": "))
                {
                    valueIndices += (oInd + 1).ToString();
                }
                else
                {
                    valueIndices = valueIndices + ", " + (oInd + 1).ToString();
                }
            }
            valueIndices += @")";
      if (isCollide)
      {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_CenterOfColumnWithinOpening, "Column.a", string.Empty, valueIndices);
      }
      else
      {
        Remove(EValidationMessageID.ERR_CenterOfColumnWithinOpening);
      }
    }

    private void setMessageEdgeDistanceParallelGap()
    {
      var edgeDistancePropertyname = string.Empty;
      // Joint distance in cm is 40 plus bottom cover, e.g. Cu = 3 cm gives 43 cm; it matches the
      // 400 mm + Cu used by the check.
      var jointDistance = 40d + Position.Geometry.Slab.Cu.get_Value(Linear.cm);
      // The check also hands back the property path, Column.c or Column.e, that the message
      // attaches to; the path stays empty for unit cases without the rule.
      var isCollide = checkEdgeDistanceParallelGap(Position, out edgeDistancePropertyname);

            // The 40 + Cu cm threshold is converted into the main unit for display; for example,
            // 43 cm is shown as 430 when that unit is mm.
            var message =
        string.Format(DepencyRessource.FDBII_EdgeDistanceParallelJoint_Format,
        Linear.Create(jointDistance, Linear.cm).get_Value(MeasurementService.MainLinearUnit),
        MeasurementService.MainLinearUnit.Symbol);

      // Removed first so a changed edge property name does not leave the old message behind.
      Remove(EValidationMessageID.ERR_FDBII_EdgeDistanceParallelGap);

      if (isCollide)
      {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_FDBII_EdgeDistanceParallelGap, edgeDistancePropertyname, string.Empty, message);
      }
    }
    
    protected virtual bool checkBgreaterFactorA(HDBPosition position)
    {
      var designCase = (int)position.Common.UnitCase;
      // Example for the DIN group in unit case 2: factor 2, a = 30 and b = 70 give 70 > 60, which
      // fails.
      var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
      // Skipped when no perimeter calculation exists (the comparison with false is then false) or
      // when side b is a blade column.
      var useCheck = PerimeterService.PerimeterCalculation?.bIsBladeColumn == false;
      // Round columns (cases 5–7) are excluded; codes outside the list give NaN, and any
      // comparison with NaN is false.
      return useCheck && ((designCase < 5 || designCase > 7)
                           && bColumn > getBgreaterFactorA(designCase) * aColumn);
    }

    protected virtual bool checkAgreaterFactorB(HDBPosition position)
    {
            var designCase = (int)position.Common.UnitCase;
      // Example for the DIN group in unit case 1: factor 12, so a may reach 12 times b. SIA codes
      // outside cases 8 and 9 get 1000.
      var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
      var useCheck = PerimeterService.PerimeterCalculation?.aIsBladeColumn == false;

      // Case 8 is also excluded here, unlike the b-side check.
      return useCheck && ((designCase < 5 || designCase > 8) 
                           && aColumn > getAgreaterFactorB(designCase) * bColumn);
    }

    protected virtual bool checkAgreaterD(HDBPosition position)
    {
            var designCase = (int)position.Common.UnitCase;
      var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      // Example: dm = 20 and a = 75 give 75 > 70, which fails. The range test comes first, so
      // other cases never fail.
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
      // Only round columns (cases 5–7): diameter must not exceed 3.5 * dm.
      return designCase >= 5 && designCase <= 7 
                && aColumn > getDFactorRound(designCase) * dm;
    }

    protected virtual EResultSpreadOfInfluence checkDgreaterSpreadOfInfluence(HDBPosition position)
    {
            var designCase = (int)position.Common.UnitCase;
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            var h = position.Geometry.Slab.h.get_Value(MeasurementService.MainLinearUnit);
            var bColumnOnly = 0d;

      // Selects the column side the limit applies to; case 4 takes the larger side, unmatched
      // cases need no check.
      switch (designCase)
      {
        case 4:
          bColumnOnly = System.Math.Max(position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit),
                                        position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit));
          break;

        case 3:
        case 8:
          bColumnOnly = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
          break;

        case 2:
        case 9:
          bColumnOnly = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
          break;

        default:
          return EResultSpreadOfInfluence.NoError;
      }


      // Unlisted codes return no error.
      switch (Position.Common.DesignCode)
      {
        case "ÖNorm97":
        case "PL":
        case "CZ":
        case "HUN":
        case "ESP":
        case "BEL":
          {
            // Example in unit case 3: dm = 20 and a = 60 give 60 > 56, so the result is Dm28.
            return bColumnOnly > 2.8 * dm
                     ? EResultSpreadOfInfluence.Dm28 
                     : EResultSpreadOfInfluence.NoError;
          }
        case "SWE":
          // The SWE and DIN/EC2 helpers choose their own side and limit, so bColumnOnly is not
          // used for them.
          return checkGreaterSpreadOfInfluenceSWE(position);
        case "ETA":
        case "HDB + DIN 1045-1":
        case "DIN 1045-1":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
          return checkDgreaterSpreadOfInfluenceDINEC2(position);
        case "SIA 262":
        case "SIA 262 03":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
          {
            // SIA applies only to cases 8 and 9, against 1.5 times the larger of dm and DmY; for
            // example dm = 20 and DmY = 22 give a limit of 33.
            switch (designCase)
            {
              case 8:
              case 9:
                var hDmY = position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                return bColumnOnly > 1.5 * System.Math.Max(dm, hDmY)
                                ? EResultSpreadOfInfluence.Dm15
                                : EResultSpreadOfInfluence.NoError;
              default:
                break;
            }
            break;
          }
        default:
          break;
      }
      return EResultSpreadOfInfluence.NoError;
    }

        protected virtual EResultSpreadOfInfluence checkDgreaterSpreadOfInfluenceDINEC2(HDBPosition position)
        {
            var designCase = (int)position.Common.UnitCase;
            // Rounding to five places plus the 1e-3 tolerance keeps unit-conversion noise from
            // flagging a side equal to the limit.
            var aColumn = System.Math.Round(position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit), 5);
            var bColumn = System.Math.Round(position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit), 5);
            var tolerance = 1e-3;

            switch (designCase)
      {
        case 3:
          {
            // Example in unit case 3: dm = 20 and b = 40 give a limit of 112 - 40 = 72. a =
            // 72.0005 passes within the tolerance of 0.001, and 73 fails.
            if (aColumn > getMaxSpreadOfInfluenceDIN(position) + tolerance)
            {
              return EResultSpreadOfInfluence.Case3;
            }
            break;
          }
        case 4:
          {
                        getMaxSpreadOfInfluenceDINCase4(position, out var maxA, out var maxB);
            var result = EResultSpreadOfInfluence.NoError;
            // Case 4 compares without the tolerance used by the other cases.
            if (aColumn > maxA)
            {
              result |= EResultSpreadOfInfluence.Case4A;
            }
            if (bColumn > maxB)
            {
              result |= EResultSpreadOfInfluence.Case4B;
            }
            return result;
          }
        case 8:
          {
            // The case 8 limit is 1.4 dm, so dm = 20 gives 28.
            if (aColumn > getMaxSpreadOfInfluenceDIN(position) + tolerance)
            {
              return EResultSpreadOfInfluence.Dm14;
            }
            break;
          }
        case 2:
          {
            // Case 2 checks side b against a limit that depends on side a.
            if (bColumn > getMaxSpreadOfInfluenceDIN(position) + tolerance)
            {
              return EResultSpreadOfInfluence.Case2;
            }
            break;
          }
        case 9:
          {
                        // The case 9 limit is half the case 2 limit: dm = 20 and a = 40 give 36,
                        // so b = 40 fails with Case9DINAOrDM.
                        var bigSlabSOI = getMaxSpreadOfInfluenceDIN(position);
              
              if(bColumn > bigSlabSOI + tolerance) {
                // Exact equality, since the limit was not rounded like aColumn; the result only
                // chooses the message text.
                if(bigSlabSOI == aColumn) {
                    // column a is equal to big slab soi
                    return EResultSpreadOfInfluence.Case9DINA;
                } else {
                    return EResultSpreadOfInfluence.Case9DINAOrDM;
                }
            }
            break;
          }
      }
      return EResultSpreadOfInfluence.NoError;
    }

        protected virtual EResultSpreadOfInfluence checkGreaterSpreadOfInfluenceSWE(HDBPosition position)
        {
            var designCase = (int)position.Common.UnitCase;
            var dm = System.Math.Round(position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit), 5);
            var aColumn = System.Math.Round(position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit), 5);
            var bColumn = System.Math.Round(position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit), 5);

            switch (designCase)
      {
        case 8:
          {
            // When 2b is below 2.8 dm, the limit is 2b, otherwise 2.8 dm; e.g. b = 20, dm = 20: 40
            // < 56, so a > 40 fails.
            if (2.0d * bColumn < 2.8 * dm)
            {
              if (aColumn > 2.0d * bColumn)
              {
                return EResultSpreadOfInfluence.W2;
              }
            }
            else if (aColumn > 2.8 * dm)
            {
              return EResultSpreadOfInfluence.Dm28;
            }
            break;
          }
        case 9:
          {
            // Case 9 mirrors case 8 with a and b swapped; every other case, case 2 included, gives
            // no error.
            if (2.0d * aColumn < 2.8 * dm)
            {
              if (bColumn > 2.0d * aColumn)
              {
                return EResultSpreadOfInfluence.W2;
              }
            }
            else if (bColumn > 2.8 * dm)
            {
              return EResultSpreadOfInfluence.Dm28;
            }
            break;
          }
      }
      return EResultSpreadOfInfluence.NoError;
    }

    protected virtual bool checkComment10521(HDBPosition position)
    {
      // Only the listed codes apply; unlisted codes, including the SIA codes and "HDB + DIN
      // 1045-1", return false.
      switch (Position.Common.DesignCode)
      {
        case "BEL":
        case "ESP":
        case "HUN":
        case "SWE":
        case "ETA":
        case "BS":
        case "CZ":
        case "PL":
        case "DIN 1045-1":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
        case "ÖNorm97":
          int designCase = (int)position.Common.UnitCase;
          var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
          var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
          var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);

          // Perimeter limit: 2a + 2b > 11 dm, e.g. a = b = 60, dm = 20: 240 > 220 fails.
          return (designCase >= 1 && designCase <= 4
               || designCase == 9) && 2d * aColumn + 2d * bColumn > 11d * dm;
        default:
          return false;
      }
    }

    protected virtual bool checkSIA262AtoDM(HDBPosition position)
    {
      double valueSupport, dm;
      switch (Position.Common.DesignCode)
      {
        case "SIA 262":
        case "SIA 262 03":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
          valueSupport = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
          dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);

          int factor = getSIADmAFactor(position);
          // Example in unit case 3: factor 3 and dm = 20 give 60, so a = 65 fails. Non-SIA codes
          // never reach this comparison.
          return valueSupport > factor * dm;
        default:
          return false;
      }
    }

    protected virtual bool checkSIA262BtoDM(HDBPosition position)
    {
      double valueSupport, dm;
      switch (Position.Common.DesignCode)
      {
        case "SIA 262":
        case "SIA 262 03":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
                    valueSupport = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
                    var designCase = (int)Position.Common.UnitCase;
                    switch (designCase)
                    {
                        case 5:
                        case 6:
                        case 7:
                            // For round columns b is replaced by 1 so the b-side check in practice
                            // never fires.
                            valueSupport = 1;
                            break;
                    }
                    dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);

                    // Unit case 9 uses factor 3 on the b side, against 6 on the a side.
                    int factor = getSIADmBFactor(position);
                    return valueSupport > factor * dm;
        default:
          return false;
      }
    }

    protected virtual bool checkEdgeDistanceC(HDBPosition position)
    {
            var designCase = (int)position.Common.UnitCase;
      var cColumn = position.Geometry.Column.c.get_Value(MeasurementService.MainLinearUnit);
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);

      // Warns in unit cases 3, 4 and 7 when c exceeds the edge factor times dm; with factor 6 and
      // dm = 20, c = 130 warns.
      return (designCase == 3 
               || designCase == 4 
               || designCase == 7) 
               && cColumn > getEdgeDistanceFactor() * dm;
    }

    protected virtual bool checkEdgeDistanceE(HDBPosition position)
    {
            var designCase = (int)position.Common.UnitCase;
      var eColumn = position.Geometry.Column.e.get_Value(MeasurementService.MainLinearUnit);
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
      // Unit cases 2, 4, 6 and 7 check e in the same way; every other case returns false.
      switch (designCase)
      {
        case 2:
        case 4:
        case 6:
        case 7:
          {
            return eColumn > getEdgeDistanceFactor() * dm;
          }
        default:
          {
            return false;
          }
      }
    }

    /// <summary>
    /// The column centre is taken as the origin of the opening coordinates.
    /// </summary>
    protected bool checkCenterOfColumnWithinOpening(HDBPosition position, out List<int> indices)
    {
      // Indices are zero-based here; the message adds one to each.
      indices = new List<int>();
      var openings = Position.Geometry.OpeningsList;
      var colCenter = new Vector2D();
      for (int i = 0; i < openings.Count; i++)
      {
        // A dy near zero marks a round opening of diameter dx.
        if(openings[i].get_dy(Linear.mm) < 1e-3)//Round Holes
        {
          // The opening's indexer value is used as the x coordinate, paired with get_ys. A
          // distance up to the radius dx / 2 counts, so a column centre on the rim is inside.
          var distance = System.Math.Sqrt(System.Math.Pow((openings[i][Linear.mm] - colCenter.X), 2d) + System.Math.Pow
            ((openings[i].get_ys(Linear.mm) - colCenter.Y), 2d));
          if (distance <= openings[i].get_dx(Linear.mm) / 2d)
          {
            indices.Add(i);
          }
        }
        else
        {
          // Rectangular openings are widened by 2 mm overall (1 mm per side) before the
          // containment test.
          var widthOpening = 2d;
          var dx = openings[i].get_dx(Linear.mm) + widthOpening;
          var dy = openings[i].get_dy(Linear.mm) + widthOpening;
          // RectangleF takes the top-left corner, so half of each widened size is subtracted from
          // the opening centre. Contains includes the left and top edges but not the right and
          // bottom ones.
          var colRect = new RectangleF((float)(openings[i][Linear.mm] - dx / 2d), 
                             (float)(openings[i].get_ys(Linear.mm) - dy / 2d), (float)dx, (float)dy);

          if (colRect.Contains(0,0))//Opening form rect
          {
            indices.Add(i);
          }
        }
      }
			
      return indices.Count > 0;
    }

        protected virtual bool checkOpeningInColumn(HDBPosition position, out List<int> indices)
        {
            indices = new List<int>();
            double DegreeToRadian(double deg) => System.Math.PI * deg / 180.0;
            // Column outline as a polygon around the origin, in the main unit, compared below with
            // each opening's outline.
            var ColPoints = new List<PointD>();
            var Col = position.Geometry.Column;
            // The column outline is shrunk by 10 mm so openings that only touch the face do not
            // count as colliding.
            var MarginOpening = Linear.Convert(10d, Linear.mm, MeasurementService.MainLinearUnit);

            // Each unit case builds its own outline; unlisted cases return false before any
            // opening is tested, leaving the index list empty.
            switch (position.Common.UnitCase)
            {
                case 1:
                case 2:
                case 3:
                case 4:
                    {
                        // The margin is subtracted from the side length, so each face moves in by
                        // half of it; a = 400 mm gives corners at ±195 mm.
                        var bOfCol = Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                        var lOfCol = Col.b.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                        ColPoints.Add(new PointD(-bOfCol / 2d, -lOfCol / 2d));
                        ColPoints.Add(new PointD(bOfCol / 2d, -lOfCol / 2d));
                        ColPoints.Add(new PointD(bOfCol / 2d, lOfCol / 2d));
                        ColPoints.Add(new PointD(-bOfCol / 2d, lOfCol / 2d));
                    }
                    break;
                case 5:
                case 6:
                case 7:
                    {
                        // Radius of the shrunk circle: half of a minus the margin.
                        var rad = (Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening) / 2d;
                        // Circle drawn every 11 degrees (33 points, the last at 352); a coarse
                        // polygon.
                        for (int i = 0; i < 360; i += 11)
                        {
                            ColPoints.Add(new PointD(System.Math.Cos(DegreeToRadian(i)) * rad, System.Math.Sin(DegreeToRadian(i)) * rad));
                        }
                    }
                    break;
                case 8:
                    {
                        // maxSide uses a alone, and minSide uses the smaller of a and b. The six
                        // points outline a square of side maxSide with a notch of maxSide -
                        // minSide cut from the upper-left corner. For a = 400 and b = 300 mm, that
                        // is a 390 square with a 100 notch; b ≥ a gives a plain square.
                        var maxSide = Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                        var minSide = System.Math.Min(Col.a.get_Value(MeasurementService.MainLinearUnit),
                                               Col.b.get_Value(MeasurementService.MainLinearUnit)) - MarginOpening;

                        ColPoints.Add(new PointD(maxSide / 2d, maxSide / 2d));
                        ColPoints.Add(new PointD(-maxSide / 2d + (maxSide - minSide), maxSide / 2d));
                        ColPoints.Add(new PointD(-maxSide / 2d + (maxSide - minSide), maxSide / 2d - (maxSide - minSide)));
                        ColPoints.Add(new PointD(-maxSide / 2d, maxSide / 2d - (maxSide - minSide)));
                        ColPoints.Add(new PointD(-maxSide / 2d, -maxSide / 2d));
                        ColPoints.Add(new PointD(maxSide / 2d, -maxSide / 2d));

                        // Rotates the L-shaped corner outline to match the corner position;
                        // default orientation is left-up.
                        var deg2 = 0;
                        // The edge tests are separate ifs, so when flags for more than one pair
                        // are set, the last matching test sets the angle.
                        if (Col.IsEdgeLeft && Col.IsEdgeDown)
                        {
                            deg2 = 90;
                        }
                        if (Col.IsEdgeRight && Col.IsEdgeDown)
                        {
                            deg2 = 180;
                        }
                        if (Col.IsEdgeRight && Col.IsEdgeUp)
                        {
                            deg2 = -90;
                        }
                        foreach (var pPt in ColPoints)
                        {
                            Geo.DrivePoint_DEG(pPt, new PointD(), deg2);
                        }
                    }
                    break;
                case 9:
                    {
                        // Case 9 is a plain rectangle with a along x unless the sides are swapped
                        // below.
                        var lOfCol = Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                        var bOfCol = Col.b.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                        // For left or right edges the sides are swapped so the outline's long side
                        // runs along the edge.
                        if (Col.IsEdgeLeft | Col.IsEdgeRight)
                        {
                            var temp = lOfCol;
                            lOfCol = bOfCol;
                            bOfCol = temp;
                        }
                        ColPoints.Add(new PointD(-lOfCol / 2d, -bOfCol / 2d));
                        ColPoints.Add(new PointD(lOfCol / 2d, -bOfCol / 2d));
                        ColPoints.Add(new PointD(lOfCol / 2d, bOfCol / 2d));
                        ColPoints.Add(new PointD(-lOfCol / 2d, bOfCol / 2d));
                    }
                    break;
                case 10:
                    var maxVal = Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                    var minVal = Col.b.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;

                    if (minVal > maxVal)
                    {
                        var temp = maxVal;
                        maxVal = minVal;
                        minVal = temp;
                    }

                    // Obround: straight legs of length max-min joined by semicircles of radius
                    // min/2; e.g. 60 by 20 gives legs of 40 and radius 10.
                    var interVal = minVal / 2d;
                    var legVal = maxVal - minVal;

                    // With equal sides the legs drop out, and the two caps form a full circle of
                    // radius min / 2.
                    if (legVal > 0)
                    {
                        ColPoints.Add(new PointD(-legVal / 2d, -interVal));
                        ColPoints.Add(new PointD(legVal / 2d, -interVal));
                    }

                    // Right cap: a half circle from -90 to 85 degrees in 5-degree steps around x =
                    // leg / 2. The left cap below runs from 90 to 265 degrees around -leg / 2.
                    for (int i = -90; i < 90; i += 5)
                    {
                        ColPoints.Add(new PointD(System.Math.Cos(DegreeToRadian(i)) * interVal + legVal / 2d, System.Math.Sin(DegreeToRadian(i)) * interVal));
                    }

                    if (legVal > 0)
                    {
                        ColPoints.Add(new PointD(legVal / 2d, interVal));
                        ColPoints.Add(new PointD(-legVal / 2d, interVal));
                    }

                    for (int i = 90; i < 270; i += 5)
                    {
                        ColPoints.Add(new PointD(System.Math.Cos(DegreeToRadian(i)) * interVal - legVal / 2d,
                                                 System.Math.Sin(DegreeToRadian(i)) * interVal));
                    }

                    // Values are reread because the swap above lost which side was longer; a b
                    // longer than a rotates the shape 90 degrees.
                    maxVal = Col.a.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;
                    minVal = Col.b.get_Value(MeasurementService.MainLinearUnit) - MarginOpening;

                    // A 90-degree turn about the origin makes the horizontal obround upright.
                    if(minVal > maxVal)
                    {
                        var d1 = new PointD();
                        for(int i = 0; i < ColPoints.Count; i++)
                        {
                            Geo.DrivePoint_DEG(ColPoints[i], d1, 90);
                        }
                    }
                    break;
                default:
                    return false;
            }

            var openings = Position.Geometry.OpeningsList;            
            var result = false;
            // Every opening is tested, so all colliding openings are collected with zero-based
            // indices, not only the first one.
            for (int i = 0; i < openings.Count; i++)
            {
                var isInside = false;
                var oPoints = new List<PointD>();
                var opening = openings[i];
                var ctr = new PointD(opening[MeasurementService.MainLinearUnit], 
                         opening.get_ys(MeasurementService.MainLinearUnit));

                // First tests the opening centre; only if outside is a full outline intersection
                // needed.
                isInside = Geo.PointInPolygon(ColPoints, ctr);                
                if (!isInside)
                {
                    // A dy of exactly zero marks a round opening here; it is approximated by 33
                    // points at 11-degree steps, like the round column.
                    if (opening.get_dy(MeasurementService.MainLinearUnit) != 0)
                    {
                        var bOpening = opening.get_dx(MeasurementService.MainLinearUnit);
                        var lOpening = opening.get_dy(MeasurementService.MainLinearUnit);
                        oPoints.Add(new PointD(-bOpening / 2d + ctr.X, -lOpening / 2d + ctr.Y));
                        oPoints.Add(new PointD(bOpening / 2d + ctr.X, -lOpening / 2d + ctr.Y));
                        oPoints.Add(new PointD(bOpening / 2d + ctr.X, lOpening / 2d + ctr.Y));
                        oPoints.Add(new PointD(-bOpening / 2d + ctr.X, lOpening / 2d + ctr.Y));
                    }
                    else
                    {
                        var rOpening = opening.get_dx(MeasurementService.MainLinearUnit) / 2d;
                        for (int j = 0; j < 360; j += 11)
                        {
                            oPoints.Add(new PointD(System.Math.Cos(DegreeToRadian(j)) * rOpening + ctr.X, System.Math.Sin(DegreeToRadian(j)) * rOpening + ctr.Y));
                        }
                    }

                    // The overlap test runs only when the opening centre lies outside the column
                    // outline.
                    isInside = Geo.PolygonInterpenetration(ColPoints, oPoints);
                }

                if (isInside)
                {
                    indices.Add(i);
                }
                result |= isInside;
            }
            return result;
        }

        protected bool checkEdgeDistanceParallelGap(HDBPosition position, out string edgeDistancePropertyname)
    {
      // Same threshold in mm as the message text in cm: 400 mm plus the bottom cover.
      var jointDistance = 400d + Position.Geometry.Slab.Cu.get_Value(Linear.mm);
      edgeDistancePropertyname = string.Empty;

      var checkFDBIIJoint = false;

      // The rule applies only to the Pririra product with a joint perpendicular to it. The girder
      // direction decides whether edge c or edge e is measured against the threshold.
      switch (position.Common.UnitCase)
      {
        case 2:
        case 6:
          checkFDBIIJoint = position.Common.Product == EProduct.Pririra && position.Pririra.JointPerpendicularToFDB
                            && position.Pririra.DirectionOfFDB == ELatticeGirderDirection.Vertical &&
                            position.Geometry.Column.e.get_Value(Linear.mm) < jointDistance;
          edgeDistancePropertyname = "Column.e";
          break;
        case 3:
          checkFDBIIJoint = position.Common.Product == EProduct.Pririra
                            && position.Pririra.JointPerpendicularToFDB
                            && position.Pririra.DirectionOfFDB == ELatticeGirderDirection.Horizontal
                            && position.Geometry.Column.c.get_Value(Linear.mm) < jointDistance;
          edgeDistancePropertyname = "Column.c";
          break;
        case 4:
        case 7:
          checkFDBIIJoint = position.Common.Product == EProduct.Pririra && position.Pririra.JointPerpendicularToFDB &&
                            (position.Pririra.DirectionOfFDB == ELatticeGirderDirection.Horizontal &&
                             position.Geometry.Column.c.get_Value(Linear.mm) < jointDistance
                             || position.Pririra.DirectionOfFDB == ELatticeGirderDirection.Vertical &&
                             position.Geometry.Column.e.get_Value(Linear.mm) < jointDistance);
          // Any direction other than horizontal names Column.e, even when the check is false.
          edgeDistancePropertyname = position.Pririra.DirectionOfFDB == ELatticeGirderDirection.Horizontal ? "Column.c" : "Column.e";
          break;
        // Other unit cases return false with an empty path.
        default:
          break;
      }

      return checkFDBIIJoint;
    }

    protected virtual double getAgreaterFactorB(int unitCase)
    {
      switch (Position.Common.DesignCode)
      {
        case "BEL":
        case "ESP":
        case "HUN":
        case "SWE":
        case "ETA":
        case "BS":
        case "CZ":
        case "PL":
        case "HDB + DIN 1045-1":
        case "DIN 1045-1":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
        case "ÖNorm97":
          {
            // Free-standing columns (case 1) allow a ratio of 12, all others 2.
            return Convert.ToDouble(unitCase == 1 ? 12 : 2);
          }
        case "SIA 262 03":
        case "SIA 262":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
          {
            // For SIA only cases 8 and 9 are limited; 1000 effectively disables the check.
            return Convert.ToDouble(unitCase == 8
                                    | unitCase == 9 ? 2 : 1000);
          }
        // Unlisted codes give NaN, so the a-side check stays false for them.
        default:
          return double.NaN;
      }
    }

    /// <summary>
    /// Gets the b-Factor1, depending on <see cref="HDBPosition.Common"/>.<see cref="HDBPosition.CommonContainer.DesignCode"/> and the <paramref name="unitCase"/>.
    /// </summary>
    /// <param name="unitCase">The unit case.</param>
    /// <returns>The factor by wich to be multiplied. Default NaN.</returns>
    protected virtual double getBgreaterFactorA(int unitCase)
    {
      switch (Position.Common.DesignCode)
      {
        case "BEL":
        case "ESP":
        case "HUN":
        case "SWE":
        case "ETA":
        case "BS":
        case "CZ":
        case "PL":
        case "HDB + DIN 1045-1":
        case "DIN 1045-1":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
        case "ÖNorm97":
          // Unlike the a-side factor, case 9 allows b only up to a, with factor 1; for a = 30, b =
          // 31 fails.
          switch (unitCase)
          {
            case 1:
              return 12d;
            case 9:
              return 1d;
            default:
                            return 2d;
          }
        case "SIA 262 03":
        case "SIA 262":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
          // SIA: case 8 gives factor 1, case 9 gives 2, and every other case gives 1000.
          switch (unitCase)
          {
            case 8:
              return 1d;
            case 9:
              return Convert.ToDouble(2);
            default:
              return 1000d;
          }
        default:
          return double.NaN;
      }
    }

    protected virtual double getDFactorRound(int unitCase)
    {
            // Only unit cases 5 to 7 and 10 have a factor, which is 3.5; all others get 0, and
            // checkAgreaterD never uses those because it tests the range 5 to 7 first.
            if (unitCase >= 5 && unitCase <= 7)
            {
                return Convert.ToDouble(3.5);
            }
            else if (unitCase == 10)
            {
                return Convert.ToDouble(3.5);
            }
            return 0d;
    }

    /// <summary>
    /// Computes the limit shown in the message; falls back to 2h for unlisted codes and NaN for
    /// unsupported SWE cases.
    /// </summary>
    protected virtual double getMaxDOnSpreadOfInfluence(HDBPosition position)
    {
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
      var h = position.Geometry.Slab.h.get_Value(MeasurementService.MainLinearUnit);
      var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);

      switch (Position.Common.DesignCode)
      {
        case "ÖNorm97":
        case "PL":
        case "CZ":
        case "HUN":
        case "ESP":
        case "BEL":
          {
            return 2.8 * dm;
          }
        case "SWE":
          {
            if (position.Common.UnitCase == 8)
            {
              // SWE unit case 8: the smaller of 2b and 2.8 dm, so b = 20 and dm = 20 give 40.
              return System.Math.Min(2.0d * bColumn, 2.8 * dm);
            }
            else if (position.Common.UnitCase == 2 || 
                     position.Common.UnitCase == 9)
            {
              // Cases 2 and 9 use side a in place of b.
              return System.Math.Min(2.0d * aColumn, 2.8 * dm);
            }
            return double.NaN;
          }
        case "ETA":
        case "HDB + DIN 1045-1":
        case "DIN 1045-1":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
          // Delegates to the DIN helper, which throws InvalidOperationException for unit case 4.
          return getMaxSpreadOfInfluenceDIN(position);
        case "SIA 262":
        case "SIA 262 03":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
                    var hDmY = position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                    return 1.5 * System.Math.Max(dm, hDmY);
                default:
          break;
      }
      return 2.0d * h;
    }
    protected virtual double getMaxSpreadOfInfluenceDIN(HDBPosition position)
    {
      var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
      var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);

      switch (position.Common.UnitCase)
      {
        case 3:
          // The case 3 limit depends on side b capped at 2.8 dm: dm = 20 and b = 70 give 112 - 56
          // = 56.
          return 5.6 * dm - System.Math.Min(bColumn, 2.8 * dm);
        case 4:
          // Case 4 has two limits and must use getMaxSpreadOfInfluenceDINCase4.
          throw new InvalidOperationException(
            "getMaxSpreadOfInfluenceDINCase4");
        case 8:
          return 1.4 * dm;
        case 2:
          return 5.6 * dm - System.Math.Min(aColumn, 2.8 * dm);
        case 9:
          // Half the case-2 limit, e.g. dm = 20, a = 40: (112 - 40) / 2 = 36.
          return (5.6 * dm - System.Math.Min(aColumn, 2.8 * dm)) / 2;

        default:
          break;
      }

      // Unit cases without a rule return a limit of 0.
      return 0.0d;
    }
        protected virtual void getMaxSpreadOfInfluenceDINCase4(HDBPosition position, out double maxA, out double maxB)
        {
            var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            var aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            var bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);

            // Stays NaN for any case other than 4, so comparisons with it are false.
            maxA = double.NaN;
            maxB = double.NaN;
            if (position.Common.UnitCase == 4)
            {
                // Each side's limit depends on the other side, e.g. dm = 20, b = 40: 112 - 40 = 72
                // for a.
                maxA = 5.6 * dm - System.Math.Min(bColumn, 2.8 * dm);
                maxB = 5.6 * dm - System.Math.Min(aColumn, 2.8 * dm);
            }
        }

        protected virtual string getMaxSpreadOfInfluencePropertyCase4(HDBPosition position)
    {
      // Equal sides return Column.b, while getMinSpreadOfInfluencePropertyCase4 returns Column.a
      // for them, so the two never name the same side.
      double aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      double bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
      if (aColumn > bColumn)
      {
        return "Column.a";
      }
      else
      {
        return "Column.b";
      }
    }

    protected virtual string getMinSpreadOfInfluencePropertyCase4(HDBPosition position)
    {
      double aColumn = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
      double bColumn = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
      if (aColumn <= bColumn)
      {
        return "Column.a";
      }
      else
      {
        return "Column.b";
      }
    }

    protected virtual string getMaxDOnSpreadOfInfluenceText(HDBPosition position, EResultSpreadOfInfluence result)
    {
      // NoError gives an empty text. Any other result gives the greater-than text, the unformatted
      // limit and its formula, for example 56 (2.8 * Slab.dm).
      if ((int)result == 0)
      {
        return string.Empty;
      }

      // The limit is computed before the switch, so this method must not be called for DIN/EC2
      // codes in unit case 4, where the helper throws.
      string value = this.getMaxDOnSpreadOfInfluence(position).ToString();

      switch (result)
      {
        case EResultSpreadOfInfluence.Case2:
          value = value + " ((5.6 * Slab.dm - [Min(Column.a, 2.8 * Slab.dm)]))";
          break;
        case EResultSpreadOfInfluence.Case3:
          value = value + " ((5.6 * Slab.dm - [Min(Column.b, 2.8 * Slab.dm)]))";
          break;
        case EResultSpreadOfInfluence.Case4:
          // Case 4 produces its text elsewhere; reaching here is an invalid state.
          throw new InvalidOperationException();
        case EResultSpreadOfInfluence.Dm28:
          value = value + " (2.8 * Slab.dm)";
          break;
        case EResultSpreadOfInfluence.Dm14:
          value = value + " (1.4 * Slab.dm)";
          break;
        case EResultSpreadOfInfluence.Dm15:
          // The formula names whichever of dm and DmY is larger, matching the 1.5 times maximum
          // limit; equal values name dm.
          switch (position.Common.DesignCode)
          {
            case "SIA 262":
            case "SIA 262 03":
            case "SIA 262:2013":
            case "SIA 262:2013 03":
              {
                                var standardHeight = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                                var secondaryHeight = position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                                if(standardHeight < secondaryHeight)
                                {
                                    value = value + " (1.5 * Slab.DmY)";
                                } else
                                {
                                    value = value + " (1.5 * Slab.dm)";
                                }
                                break;
                            }
            default:
              value = value + " (1.5 * Slab.dm)";
              break;
          }
          break;
        case EResultSpreadOfInfluence.H2:
          value = value + " (2 * Slab.h)";
          break;
        case EResultSpreadOfInfluence.W2:
          // W2 appends a formula only in unit cases 8 and 9; other cases get the bare value.
          if (position.Common.UnitCase == 8)
          {
            value = value + " (2 * Column.b)";
          }
          else if (position.Common.UnitCase == 9)
          {
            value = value + " (2 * Column.a)";
          }

          break;
        case EResultSpreadOfInfluence.Case9DINAOrDM:
          value = value + " ((5.6 * Slab.dm - [Min(Column.a, 2.8 * Slab.dm)]) /2)";
          break;
        case EResultSpreadOfInfluence.Case9DINA:
           value = value +" (Column.a)";
           break;
      }

      return ValueRangeRessource.IsGreaterThan + " " + value;
    }
    protected virtual int getSIADmAFactor(HDBPosition position)
    {
      // Examples: case 2 gives 6, cases 3 and 4 give 3, cases 5 to 7 give 4; unlisted cases give
      // 0.
      switch (position.Common.UnitCase)
      {
        case 1:
        case 10:
return 12;
        case 2:
          return 6;
        case 3:
          return 3;
        case 4:
          return 3;
        case 5:
        case 6:
        case 7:
          return 4;
        case 8:
        case 9:
          return 6;
        default:
          break;
      }
      return 0;
    }
    protected virtual int getSIADmBFactor(HDBPosition position)
    {
      // Same as the a factor except case 9, which is 3 instead of 6.
      switch (position.Common.UnitCase)
      {
        case 1:
        case 10:
return 12;
        case 2:
          return 6;
        case 3:
          return 3;
        case 4:
          return 3;
        case 5:
        case 6:
        case 7:
          return 4;
        case 8:
          return 6;
        case 9:
          return 3;
        default:
          break;
      }      
      return 0;
    }
    /// <summary>
    /// Only DIN 1045-1 uses 3; every other code, listed or not, uses 6.
    /// </summary>
    protected virtual double getEdgeDistanceFactor()
    {
      switch (Position.Common.DesignCode)
      {
        case "DIN 1045-1":
          return 3.0;
        case "SIA 262 03":
        case "HDB + DIN 1045-1":
        case "PL":
        case "CZ":
        case "BS":
        case "HUN":
        case "ESP":
        case "BEL":
        case "SWE":
        case "ETA":
        case "EC2FRA":
        case "EC2SWE":
        case "ETASWE":
        case "EC2ITA":
        case "ETANOR":
        case "EC2D":
        case "EC2A":
        case "ETAD":
        case "ETAA":
        case "ÖNorm97":
        case "SIA 262":
        case "SIA 262:2013":
        case "SIA 262:2013 03":
        default:
          return 6.0;
      }
    }
    
    protected virtual bool DesignCodeEquals(params string[] codes)
    {
      // Returns true when any given code equals DesignCodeService.Code.ID in an ordinal,
      // case-sensitive comparison; a call with no codes returns false. It reads DesignCodeService,
      // not Position.Common.DesignCode as the switches above do.
      foreach(var code in codes)
      {
        if (string.Equals(code, DesignCodeService.Code.ID))
        {
          return true;
        }
      }
      return false;
    }

    #endregion
  }
}
