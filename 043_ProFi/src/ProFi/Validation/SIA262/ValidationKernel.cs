/*
 * Adds SIA 262 rules on top of the default validation kernel for one HDBPosition. Overrides supply
 * the edge-distance factor and the Dm factors, and replace the spread-of-influence and
 * dm-minus-penetration-depth messages. getAllCheckings appends the SIA-specific setMessage actions
 * to the base list when UnitCase is below 100. Each setMessage method calls its matching check
 * method and then adds or removes messages by EValidationMessageID, so a check that now passes
 * clears what an earlier run left. The shared state is the Position property and the message
 * collection reached through Add and Remove, both from the base class.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using FentaVan.Extensions;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Validation.Ressource;
using HDBArt = ProFi.Contracts.EnumDictionary.HDBArt;
using SlabTyp = ProFi.Contracts.EnumDictionary.SlabTyp;

namespace ProFi.Validation.SIA262
{
    /// <summary>
    /// Klasse für die Validierung der Verbindung SIA 262 mit einem HDBPosition
    /// </summary>
    internal class ValidationKernel : Default.ValidationKernel
    {
        /// <summary>
        /// Faktor für die Kontrolle von edge zu penetrationDepth ist für SIA 6
        /// </summary>
        /// <returns></returns>
        protected override double getEdgeDistanceFactor()
        {
            // The value is the same for every SIA 262 position; it does not depend on unit case or
            // arrangement.
            return 6.0;
        }

        /// <summary>
        /// Berechnet den Dm-Faktor für den aktuellen Anschlusstyp
        /// </summary>
        /// <param name="position"></param>
        /// <returns></returns>
        protected override int getSIADmAFactor(HDBPosition position)
        {
            // These are the Dm factors per unit case. Cases 2, 3 and 9 differ from
            // getSIADmBFactor, because a and b swap roles. An unknown case yields 0.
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
                    return 0;
            }
        }

        /// <summary>
        /// Berechnet den Dm-Faktor für den aktuellen Anschlusstyp
        /// </summary>
        /// <param name="position"></param>
        /// <returns></returns>
        protected override int getSIADmBFactor(HDBPosition position)
        {
            // Case 4 gives 3, cases 5 to 7 give 4 and case 8 gives 6, the same as in
            // getSIADmAFactor. Only cases 2, 3 and 9 swap between the two methods.
            switch (position.Common.UnitCase)
            {
                case 1:
                case 10:
                    return 12;
                case 2:
                    return 3;
                case 3:
                    return 6;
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
                    return 0;
            }
        }

        /// <summary>
        /// Prüft das Überschreiten des Seitenverhältnises a/b - DS0514
        /// </summary>
        /// <param name="position"></param>
        /// <returns></returns>
        protected override bool checkAgreaterFactorB(HDBPosition position)
        {
            // Returns true only when all three gates pass: a perimeter calculation exists, a is
            // not a blade column, and the unit case lies outside 5..7. Then a must exceed
            // getAgreaterFactorB(art) times b. If that factor were 2, then a = 600 and b = 250
            // give 600 > 500, which is true.
            var art = position.Common.UnitCase;
            var a = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            var b = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
            // With no perimeter calculation, or with a blade column, the method falls through to
            // false and no aspect-ratio error is raised.
            if (PerimeterService.PerimeterCalculation != null && !PerimeterService.PerimeterCalculation.aIsBladeColumn)
                if (art < 5 || art > 7)
                    return a > getAgreaterFactorB(art) * b;
            return false;
        }

        /// <summary>
        /// Setzt die Warnung Dm überschreitet den Spread of Influence
        /// </summary>
        protected override void setMessageDgreaterSpreadOfInfluence()
        {
            // Unit cases 8 and 9 have their own handling, which reports against column a and
            // column b. Every other case uses the base implementation.
            var checkResult = checkDgreaterSpreadOfInfluence(Position);
            switch (Position.Common.UnitCase)
            {
                case 8:
                    {
                        var aMM = Position.Geometry.Column.a.get_Value(Linear.mm);
                        var bMM = Position.Geometry.Column.b.get_Value(Linear.mm);
                        var valMax = Math.Max(Position.Geometry.Slab.dm.get_Value(Linear.mm), Position.Geometry.Slab.DmY.get_Value(Linear.mm));
                        // True when 1.5 * max(dm, DmY) is at least 2 * b, with a 1e-5 mm
                        // tolerance. For example, dm = 200 and DmY = 220 give 330. Then b = 160
                        // gives 330 - 320 = 10, which is true, and b = 170 gives -10, which is
                        // false.
                        var isValueBetween = 1.5 * valMax - 2 * bMM > -0.00001;
                        // This removal depends only on the geometry, so it happens even when the
                        // spread-of-influence check itself passes.
                        if (isValueBetween)
                            Remove(EValidationMessageID.ERR_AgreaterB);
                        // When there is no spread-of-influence error, both SOI messages are
                        // cleared and nothing else is done for case 8.
                        if (checkResult == EResultSpreadOfInfluence.NoError)
                        {
                            Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                            Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                            return;
                        }

                        // The field named in the message defaults to Slab.dm. Under the four SIA
                        // design codes it becomes Slab.DmY when DmY is larger; every other code
                        // keeps Slab.dm.
                        var measva = "Slab.dm";
                        switch (Position.Common.DesignCode)
                        {
                            case "SIA 262":
                            case "SIA 262 03":
                            case "SIA 262:2013":
                            case "SIA 262:2013 03":
                                if (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) <
                                    Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit))
                                    measva = "Slab.DmY";
                                break;
                        }

                        // The A message is removed and then re-added only when isValueBetween
                        // holds. If the SOI check fails but 1.5 * max(dm, DmY) < 2 * b, case 8
                        // ends with no SOI message.
                        Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                        if (isValueBetween)
                            Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_A, "Column.a", measva, getMaxDOnSpreadOfInfluenceText(Position, checkResult).ToString());
                        // Case 8 reports only against Column.a, so any B message is always
                        // dropped.
                        Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                        break;
                    }
                case 9:
                    {
                        var aMM = Position.Geometry.Column.a.get_Value(Linear.mm);
                        var bMM = Position.Geometry.Column.b.get_Value(Linear.mm);
                        var valMax = Math.Max(Position.Geometry.Slab.dm.get_Value(Linear.mm), Position.Geometry.Slab.DmY.get_Value(Linear.mm));
                        // This mirrors case 8 with column a in place of b. For example, max(dm,
                        // DmY) = 220 mm gives 330, and a = 160 gives 10 > -0.00001, so
                        // ERR_BgreaterA is removed.
                        var isValueBetween = 1.5 * valMax - 2 * aMM > -0.00001;
                        if (isValueBetween)
                            Remove(EValidationMessageID.ERR_BgreaterA);
                        // Case 9 reports only against Column.b, so the A message is dropped before
                        // the result is looked at.
                        Remove(EValidationMessageID.ERR_DgreaterSOI_A);
                        if (checkResult == EResultSpreadOfInfluence.NoError)
                        {
                            Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                            break;
                        }

                        var measva = "Slab.dm";
                        switch (Position.Common.DesignCode)
                        {
                            case "SIA 262":
                            case "SIA 262 03":
                            case "SIA 262:2013":
                            case "SIA 262:2013 03":
                                if (Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit) <
                                    Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit))
                                    measva = "Slab.DmY";
                                break;
                        }

                        // The B message is added back only when isValueBetween is true. Otherwise
                        // it stays removed even though checkResult reports an error.
                        Remove(EValidationMessageID.ERR_DgreaterSOI_B);
                        if (isValueBetween)
                            Add(EValidationType.ERROR, EValidationMessageID.ERR_DgreaterSOI_B, "Column.b", measva, getMaxDOnSpreadOfInfluenceText(Position, checkResult).ToString());
                        break;
                    }
                default:
                    base.setMessageDgreaterSpreadOfInfluence();
                    break;
            }
        }

        /// <summary>
        /// Setzt die Meldung SIA262 hacPilz 
        /// </summary>
        private void setMessageSIA262hacPilz()
        {
            // A true result from checkSIA262hacPilz produces an error on Column.PenetrationDepth
            // paired with SteelShearHead.c. A false result clears that error.
            var check = checkSIA262hacPilz(Position);
            if (check)
            {
                Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                Remove(EValidationMessageID.ERR_SIA262_hacPilz);
                Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_hacPilz, "Column.PenetrationDepth", "SteelShearHead.c", string.Format(DepencyRessource.TheColumnPenetrationDepthMustNotBeGreaterT));
            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_hacPilz);
            }
        }

        /// <summary>
        /// Prüft ob hac>Pilz ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262hacPilz(HDBPosition position)
        {
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    if (Position.Arrangement.Art != HDBArt.DK) return false;
                    var c = position.StealShearHead.get_c(Linear.mm);
                    var hac = position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm);
                    // True when the penetration depth exceeds the steel shear head c by more than
                    // 0.0001 mm. For example, c = 40 and hac = 45 give -5, which is true. Equal
                    // values give 0, which is false.
                    return c - hac < -0.0001;
            }
            return false;
        }

        /// <summary>
        /// Meldung SIA262 hac - RISS
        /// </summary>
        private void setMessageSIA262hacRISS()
        {
            var check = checkSIA262hacRISS(Position);
            if (check)
            {
                // The cover compared and named in the message is cu by default. Bottom and double
                // slabs use co instead, the same choice checkSIA262hacRISS makes.
                var cover = Position.Geometry.Slab.Cu.get_Value(Linear.mm);
                var measure = "Slab.cu";
                if (Position.Geometry.Slab.SlabType == SlabTyp.Bottom ||
                    Position.Geometry.Slab.SlabType == SlabTyp.Double)
                {
                    cover = Position.Geometry.Slab.Co.get_Value(Linear.mm);
                    measure = "Slab.co";
                }

                Remove(EValidationMessageID.ERR_SIA262_hacRISS); 
                // The message text carries both the penetration depth and the chosen cover in
                // millimetres.
                Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_hacRISS, "Column.PenetrationDepth", measure, string.Format(ValueRangeRessource.TheColumnPenetrationDepthMustNotBeGreaterT, Position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm) + " mm", cover + " mm"));
            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_hacRISS);
            }
        }

        /// <summary>
        /// Prüft ob Stützen Einpresstiefe hac>Schlaufenabstand cu ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262hacRISS(HDBPosition position)
        {
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    // Only single-head arrangements are checked; other arrangements never produce
                    // this error.
                    if (Position.Arrangement.Art != HDBArt.SingleHead) return false;
                    var cu = Position.Geometry.Slab.Cu.get_Value(Linear.mm);
                    if (Position.Geometry.Slab.SlabType == SlabTyp.Bottom ||
                        Position.Geometry.Slab.SlabType == SlabTyp.Double)
                    {
                        cu = Position.Geometry.Slab.Co.get_Value(Linear.mm);
                    }
                    var hac = position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm);
                    // True when hac exceeds the chosen cover by more than 0.0001 mm. For example,
                    // cu = 30 and hac = 35 give -5, which is true.
                    return cu - hac < -0.0001;
            }
            return false;
        }

        /// <summary>
        /// Setzt die SIA262 Meldung AB>D
        /// </summary>
        protected virtual void setMessageABgreaterD()
        {
            // The smaller of a and b is passed, so only the smaller column dimension is compared
            // against dm times the factor.
            var result = checkABgreaterD(Position, Math.Min(Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit), Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)));
            var factor = getDFactorRound(Position.Common.UnitCase);
            // When a and b are equal, Column.a is named.
            var propA = Position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit) >
                        Position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit)
                ? "Column.b"
                : "Column.a"; //Die kleinere Abmessung wird geprüft (a oder b)
            // The factor appears in the message formatted as "0.0#", which gives one or two
            // decimals.
            if (result)
                Add(EValidationType.ERROR, EValidationMessageID.ERR_ABgreaterD, propA, "Slab.dm", $"{ValueRangeRessource.IsGreaterThan} Slab.dm * {factor:0.0#}");
            else
                Remove(EValidationMessageID.ERR_ABgreaterD);
        }

        /// <summary>
        /// Prüft den Wert von A oder B ob er größer als Dm * Faktor ist in der SIA 262
        /// </summary>
        /// <param name="position"></param>
        /// <param name="ab"></param>
        protected bool checkABgreaterD(HDBPosition position, double ab)
        {
            var art = position.Common.UnitCase;
            var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
            // Only unit case 10 can yield true. If getDFactorRound(10) were 3 and dm = 0.25, then
            // ab = 0.8 exceeds 0.75, which is true.
            return art == 10 && (ab > getDFactorRound(art) * dm);
        }

        /// <summary>
        /// DS0529 - wenn verfügbar werden nur noch die Checkings angeschaut, welche für diesen Commontype überhaupt in Frage kommen
        /// </summary>
        /// <returns></returns>
        protected override IEnumerable<Action> getAllCheckings()
        {
            // The cast requires the base method to return a List<Action>. Any other sequence type
            // throws InvalidCastException.
            var lst = (List<Action>)base.getAllCheckings();
            // Unit cases of 100 and above get only the base checks, with none of the SIA 262
            // actions below.
            if (Position.Common.UnitCase < 100)
            {
                lst.Add(setMessageSIA262cPilz);
                lst.Add(setMessageSIA262hacPilz);
                lst.Add(setMessageSIA262hacRISS);
                lst.Add(setMessageSIA262ke);
                lst.Add(setMessageSIA262keDynamic);
                lst.Add(setMessageDintHC);
                lst.Add(setMessageSint);
                lst.Add(setMessageABgreaterD);
                lst.Add(setMessagesDmYHC);
            }

            return lst;
        }        

        /// <summary>
        /// Setzt die Meldung SIA262 ke Dynamic
        /// </summary>
        private void setMessageSIA262keDynamic()
        {
            // The warning below 0.5 and the error above 1.0 are decided separately, so a value
            // between them clears both.
            if (checkSIA262keDynamicLT_05(Position))
            {
                // The value is formatted with "0.0##" in the current culture. For example, 0.45
                // becomes "0.45" followed by the lower-than text and "0.5."
                Add(EValidationType.WARNING, EValidationMessageID.WAR_SIA262_keDyn, "DynamicLoads.dynLoadIncreasePercent", "", Position.Loads.DynamicLoad.dynLoadIncreasePercent.ToString("0.0##") + " " + ValueRangeRessource.IsLowerThan + " " + 0.5.ToString("0.0") + ".");
            }
            else
            {
                Remove(EValidationMessageID.WAR_SIA262_keDyn);
            }

            if (checkSIA262keDynamicGT_1(Position))
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_keDyn, "DynamicLoads.dynLoadIncreasePercent", "", Position.Loads.DynamicLoad.dynLoadIncreasePercent.ToString("0.0##") + " " + ValueRangeRessource.IsGreaterThan + " " + 1.0.ToString("0.0") + ".");
            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_keDyn);
            }

        }

        /// <summary>
        /// Prüft ob der dynamische Lasterhöhungsfaktor kleiner als 0.5 ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262keDynamicLT_05(HDBPosition position)
        {
            // The limits carry a 1e-7 tolerance, so exactly 0.5 and exactly 1.0 are accepted.
            // Design codes other than the four SIA strings never trigger either message.
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    return Position.Loads.DynamicLoad.dynLoadIncreasePercent < 0.4999999;
            }
            return false;
        }

        /// <summary>
        /// Prüft ob der dynamische Lasterhöhungsfaktor größer als 1.0 ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262keDynamicGT_1(HDBPosition position)
        {
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    return Position.Loads.DynamicLoad.dynLoadIncreasePercent > 1.0000001;
            }
            return false;
        }

        /// <summary>
        /// Setzt die SIA262 Warnung bezüglich DintHC
        /// </summary>
        private void setMessageDintHC()
        {
            // Without an SIA2622013MaterialOption on the slab, all six DintX and DintY messages
            // are removed in the else branch.
            var si02262 = Position.Geometry.Slab.MaterialOptions.GetMaterialOption<SIA2622013MaterialOption>();
            if (si02262 != null)
            {
                // Top slabs are checked against h - co and other slab types against h - cu.
                // checkDintHC makes the same choice.
                var typeTOP = IsTop(Position.Geometry.Slab.SlabType);
                // A failing X check adds one error on Slab.h and one on the matching cover. It
                // removes the error for the other cover so that only one cover stays flagged.
                var resultX = checkDintHC(Position, si02262.TotalCollapseOption.DintX.get_Value(MeasurementService.MainLinearUnit));
                if (resultX)
                {
                    if (typeTOP)
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintX_HC, "Slab.MaterialOptions.DintX", "Slab.h", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.co");
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintX_CO, "Slab.MaterialOptions.DintX", "Slab.co", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.co");
                        Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CU);
                    }
                    else
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintX_HC, "Slab.MaterialOptions.DintX", "Slab.h", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.cu");
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintX_CU, "Slab.MaterialOptions.DintX", "Slab.cu", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.cu");
                        Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CO);
                    }
                }
                else
                {
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CO);
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CU);
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintX_HC);
                }

                // The Y direction repeats the X logic with DintY and the DintY message IDs.
                var resultY = checkDintHC(Position, si02262.TotalCollapseOption.DintY.get_Value(MeasurementService.MainLinearUnit));
                if (resultY)
                {
                    if (typeTOP)
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintY_HC, "Slab.MaterialOptions.DintY", "Slab.h", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.co");
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintY_CO, "Slab.MaterialOptions.DintY", "Slab.co", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.co");
                        Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CU);
                    }
                    else
                    {
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintY_HC, "Slab.MaterialOptions.DintY", "Slab.h", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.cu");
                        Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_2013_DintY_CU, "Slab.MaterialOptions.DintY", "Slab.cu", $"{ValueRangeRessource.IsGreaterThan} Slab.h - Slab.cu");
                        Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CO);
                    }
                }
                else
                {
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CO);
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CU);
                    Remove(EValidationMessageID.ERR_SIA262_2013_DintY_HC);
                }
            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CO);
                Remove(EValidationMessageID.ERR_SIA262_2013_DintX_CU);
                Remove(EValidationMessageID.ERR_SIA262_2013_DintX_HC);
                Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CO);
                Remove(EValidationMessageID.ERR_SIA262_2013_DintY_CU);
                Remove(EValidationMessageID.ERR_SIA262_2013_DintY_HC);
            }
        }

        /// <summary>
        /// Setzt die SIA262 SINT Risssicherungskörb Meldung
        /// </summary>
        private void setMessageSint()
        {
            var si02262 = Position.Geometry.Slab.MaterialOptions.GetMaterialOption<SIA2622013MaterialOption>();
            // Both messages are cleared first, so the branches below only need to add messages for
            // checks that fail.
            Remove(EValidationMessageID.ERR_SIA262_2013_SintX);
            Remove(EValidationMessageID.ERR_SIA262_2013_SintY);
            if (si02262 != null)
            {
                var type = EValidationType.ERROR;
                // A double-head (DK) arrangement gets a warning; every other arrangement gets an
                // error.
                if (Position.Arrangement.Art == HDBArt.DK) type = EValidationType.WARNING; //Doppelkopf weist nur Warning aus
                var resultX = checkSintXA(Position, si02262.TotalCollapseOption.SintX.get_Value(MeasurementService.MainLinearUnit));
                if (resultX)
                {
                    // Unit case 9 attaches the X message to Column.b; every other case attaches it
                    // to Column.a.
                    if (Position.Common.UnitCase == 9)
                        Add(type, EValidationMessageID.ERR_SIA262_2013_SintX, "Slab.MaterialOptions.SintX", "Column.b", $"{ValueRangeRessource.IsGreaterThan} Column.b");
                    else
                        Add(type, EValidationMessageID.ERR_SIA262_2013_SintX, "Slab.MaterialOptions.SintX", "Column.a", $"{ValueRangeRessource.IsGreaterThan} Column.a");
                }

                var resultY = checkSintYB(Position, si02262.TotalCollapseOption.SintY.get_Value(MeasurementService.MainLinearUnit));
                if (resultY)
                {
                    // Unit cases 8 and 9 attach the Y message to Column.a; every other case
                    // attaches it to Column.b.
                    if (Position.Common.UnitCase == 8 || Position.Common.UnitCase == 9)
                        Add(type, EValidationMessageID.ERR_SIA262_2013_SintY, "Slab.MaterialOptions.SintY", "Column.a", $"{ValueRangeRessource.IsGreaterThan} Column.a");
                    else
                        Add(type, EValidationMessageID.ERR_SIA262_2013_SintY, "Slab.MaterialOptions.SintY", "Column.b", $"{ValueRangeRessource.IsGreaterThan} Column.b");
                }
            }
        }

        /// <summary>
        /// Prüft ob dInt >= h - co / h - cu ist
        /// </summary>
        /// <param name="position">HDBPosition</param>
        /// <param name="dInt">dInt</param>
        /// <returns></returns>
        protected virtual bool checkDintHC(HDBPosition position, double dInt)
        {
            // Here dm holds the slab thickness h.
            var dm = position.Geometry.Slab.h.get_Value(MeasurementService.MainLinearUnit);
            // The cover is co for top slabs and cu otherwise, as returned by GetCo and GetCu.
            var c0 = IsTop(position.Geometry.Slab.SlabType) ? position.GetCo().get_Value(MeasurementService.MainLinearUnit) : position.GetCu().get_Value(MeasurementService.MainLinearUnit);
            // The comparison is inclusive and has no tolerance. For example, h = 300, co = 40 and
            // dInt = 260 give 260 >= 260, which is true.
            return dInt >= (dm - c0);
        }

        /// <summary>
        /// Prüft ob die Stützenabmessung a die minimale Risssicherungskörbabmessung SINTX überschreitet
        /// </summary>
        /// <param name="position"></param>
        /// <param name="sInt"></param>
        protected virtual bool checkSintXA(HDBPosition position, double sInt)
        {
            var column = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            // The comparison is strict, so sInt equal to a passes.
            return sInt > column;
        }

        /// <summary>
        /// Prüft ob die Stützenabmessung b die minimale Risssicherungskörbabmessung SINTY überschreitet
        /// </summary>
        /// <param name="position"></param>
        /// <param name="sInt"></param>
        protected virtual bool checkSintYB(HDBPosition position, double sInt)
        {
            var column = position.Geometry.Column.b.get_Value(MeasurementService.MainLinearUnit);
            var art = position.Common.UnitCase;
            // Unit cases 5 to 8 compare SintY with a instead of b. For example, in case 6 with a =
            // 0.3, b = 0.5 and SintY = 0.4, the result is true, although 0.4 is below b.
            if (art >= 5 && art <= 8)
            {
                column = position.Geometry.Column.a.get_Value(MeasurementService.MainLinearUnit);
            }

            return sInt > column;
        }

        /// <summary>
        /// Setzt die SIA262 Meldung DmYHC
        /// </summary>
        protected void setMessagesDmYHC()
        {
            var result = checkDmYHC(Position);
            if (result)
            {
                // The paired arguments are given in co-then-cu order here and in checkDmYHC. As a
                // result, the cover named, the message ID added and the value compared all come
                // from the same selection.
                var co = Position.GetValueBySlabPosition("Slab.co", "Slab.cu");
                var eValidationMessageIDCO = Position.GetValueBySlabPosition(EValidationMessageID.ERR_DmYHC_CO, EValidationMessageID.ERR_DmYHC_CU);
                // This picks the ID for the other cover, which is removed below so that only one
                // cover message remains.
                var eValidationMessageIDCU = Position.GetValueBySlabPosition(EValidationMessageID.ERR_DmYHC_CU, EValidationMessageID.ERR_DmYHC_CO);
                // The Slab.h error is always added alongside the cover-specific one.
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmYHC,"Slab.DmY", "Slab.h", ValueRangeRessource.IsGreaterThan + " Slab.h - " + co);
                Add(EValidationType.ERROR, eValidationMessageIDCO, "Slab.DmY", co, ValueRangeRessource.IsGreaterThan + " Slab.h - " + co);
                Remove(eValidationMessageIDCU);
            }
            else
            {
                // A passing check clears all three IDs, whichever cover was flagged before.
                Remove(EValidationMessageID.ERR_DmYHC);
                Remove(EValidationMessageID.ERR_DmYHC_CO);
                Remove(EValidationMessageID.ERR_DmYHC_CU);
            }
        }

        /// <summary>
        /// Setzt die Meldung SIA262 cPilz 
        /// </summary>
        private void setMessageSIA262cPilz()
        {
            var check = checkSIA262cPilz(Position);
            if (check)
            {
                // dm and dmY are read only to decide which slab field the message names.
                var dm = Position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                var dmY = Position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                Remove(EValidationMessageID.ERR_SIA262_cPilz);
                if (PlusService != null &&
                    PlusService.Enabled &&
                    Position.StealShearHead.IsLimitcPilzIgnored) //wenn plus-Service verfügbar und Valdierung auf Ignorieren steht
                {
                    // Slab.dm is named when dm is at least dmY, so a tie names Slab.dm.
                    Add(EValidationType.WARNING, EValidationMessageID.ERR_SIA262_cPilz, "SteelShearHead.c", dm >= dmY ? "Slab.dm" : "Slab.DmY", string.Format(DepencyRessource.TheConcreteCoverOfTheEuropilzMayNotBeGreaterThan16Dm));
                }
                else
                {
                    Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_cPilz, "SteelShearHead.c", dm >= dmY ? "Slab.dm" : "Slab.DmY", string.Format(DepencyRessource.TheConcreteCoverOfTheEuropilzMayNotBeGreaterThan16Dm));
                }

            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_cPilz);
            }
        }

        /// <summary>
        /// setzt die MessageDmHa >= 120 mm
        /// </summary>
        protected override void setMessageDmHa120()
        {
            // The check uses millimetres. For example, dm = 250 and penetration depth = 140 give
            // 110 < 120, which is an error. Exactly 120 passes.
            if (Position.Geometry.Slab.dm.get_Value(Linear.mm) - Position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm) < 120.00)
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmHa120, "Slab.dm", "Column.PenetrationDepth", $"{"Slab.dm"} - {"Column.PenetrationDepth"} {ValueRangeRessource.IsLowerThan} {"120 mm"}");
            else
                Remove(EValidationMessageID.ERR_DmHa120);

            // The DmY check runs only when DmIsSplitted() is true. Otherwise the Y message is
            // always removed.
            if (DmIsSplitted() && Position.Geometry.Slab.DmY.get_Value(Linear.mm) - Position.Geometry.Column.PenetrationDepth.get_Value(Linear.mm) < 120.00)
                Add(EValidationType.ERROR, EValidationMessageID.ERR_DmHa120_Y, "Slab.DmY", "Column.PenetrationDepth", $"{"Slab.DmY"} - {"Column.PenetrationDepth"} {ValueRangeRessource.IsLowerThan} {"120 mm"}");
            else
                Remove(EValidationMessageID.ERR_DmHa120_Y);
        }

        /// <summary>
        /// Prüft ob ch größer als 1/6 mßaßgebenden Plattendicke Dmmax und DmYmax ist.
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262cPilz(HDBPosition position)
        {
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    // Only double-head (DK) arrangements are checked.
                    if (Position.Arrangement.Art != HDBArt.DK) return false;
                    var c = position.StealShearHead.get_c(MeasurementService.MainLinearUnit);
                    var dm = position.Geometry.Slab.dm.get_Value(MeasurementService.MainLinearUnit);
                    var dmY = position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
                    // The comparison is strict and has no tolerance. For example, dm = 240 and dmY
                    // = 264 give a limit of 264 / 6 = 44, so c = 45 is true and c = 44 is false.
                    return c > 1.0 / 6.0 * Math.Max(dm, dmY);
            }
            return false;
        }

        /// <summary>
        /// Prüft ob die Platte für Oberer Lage DmYHC>h - co oder für Untere Lage DmYHC>h - cu ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkDmYHC(HDBPosition position)
        {
            // The comparison is inclusive, like checkDintHC. For example, h = 300, co = 40 and DmY
            // = 260 give 260 >= 260, which is true.
            var dmY = position.Geometry.Slab.DmY.get_Value(MeasurementService.MainLinearUnit);
            var h = position.Geometry.Slab.h.get_Value(MeasurementService.MainLinearUnit);
            // The cover is chosen by the slab position between GetCo and GetCu and then read in
            // the main linear unit.
            var unit = position.GetValueBySlabPosition(position.GetCo(), position.GetCu()).get_Value(MeasurementService.MainLinearUnit);
            return dmY >= h - unit;
        }

        /// <summary>
        /// Initialisiert eine neue Instanz der <see cref="ValidationKernel"/> Klasse
        /// </summary>
        public ValidationKernel(IApplicationService applicationService) : base(applicationService)
        {
        }

        /// <summary>
        /// Setzt die Meldung SIA262 ke
        /// </summary>
        private void setMessageSIA262ke()
        {
            // This works like setMessageSIA262keDynamic, using the static load increase: a warning
            // below 0.5, an error above 1.0, and each cleared on its own.
            if (checkSIA262keLT_05(Position))
            {
                Add(EValidationType.WARNING, EValidationMessageID.WAR_SIA262_ke, "StaticLoad.LoadIncreasePercent", "", Position.Loads.StaticLoad.LoadIncreasePercent.ToString("0.0##") + " " + ValueRangeRessource.IsLowerThan + " " + 0.5.ToString("0.0") + ".");
            }
            else
            {
                Remove(EValidationMessageID.WAR_SIA262_ke);
            }

            if (checkSIA262keGT_1(Position))
            {
                Add(EValidationType.ERROR, EValidationMessageID.ERR_SIA262_ke, "StaticLoad.LoadIncreasePercent", "", Position.Loads.StaticLoad.LoadIncreasePercent.ToString("0.0##") + " " + ValueRangeRessource.IsGreaterThan + " " + 1.0.ToString("0.0") + ".");
            }
            else
            {
                Remove(EValidationMessageID.ERR_SIA262_ke);
            }

        }

        /// <summary>
        /// Prüft ob der statische Lasterhöhungsfaktor kleiner als 0.5 ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262keLT_05(HDBPosition position)
        {
            // Exactly 0.5 is accepted because of the 1e-7 tolerance. Design codes other than the
            // four SIA strings never warn.
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    return Position.Loads.StaticLoad.LoadIncreasePercent < 0.4999999;
            }
            return false;
        }

        /// <summary>
        /// Prüft ob der statische Lasterhöhungsfaktor größer als 1.0 ist
        /// </summary>
        /// <param name="position"></param>
        protected virtual bool checkSIA262keGT_1(HDBPosition position)
        {
            // Exactly 1.0 is accepted because of the 1e-7 tolerance. Non-SIA design codes always
            // return false.
            switch (Position.Common.DesignCode)
            {
                case "SIA 262":
                case "SIA 262 03":
                case "SIA 262:2013":
                case "SIA 262:2013 03":
                    return Position.Loads.StaticLoad.LoadIncreasePercent > 1.0000001;
            }
            return false;
        }
    }
}
