Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class InputRessource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.InputRessource", GetType(InputRessource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AccordingToDIN10451Para1084IsAfterFatigeDesign() As String
            Get
                Return ResourceManager.GetString("AccordingToDIN10451Para1084IsAfterFatigeDesign", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AccordingToSIA2622013Section43612AStructur() As String
            Get
                Return ResourceManager.GetString("AccordingToSIA2622013Section43612AStructur", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ActualTangentialDistance() As String
            Get
                Return ResourceManager.GetString("ActualTangentialDistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AdditionalRequiredShearReinforcementDueToShearForce() As String
            Get
                Return ResourceManager.GetString("AdditionalRequiredShearReinforcementDueToShearForce", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddShearReinforcementBladeColumn() As String
            Get
                Return ResourceManager.GetString("AddShearReinforcementBladeColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AllowableTangentialDistance() As String
            Get
                Return ResourceManager.GetString("AllowableTangentialDistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnchorageOfMainReinforcementHasToBeProofedSeperately() As String
            Get
                Return ResourceManager.GetString("AnchorageOfMainReinforcementHasToBeProofedSeperately", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnchorDiameter() As String
            Get
                Return ResourceManager.GetString("AnchorDiameter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AnchorOfElement() As String
            Get
                Return ResourceManager.GetString("AnchorOfElement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AppliedColumnPerimeter() As String
            Get
                Return ResourceManager.GetString("AppliedColumnPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ApproximationLevel() As String
            Get
                Return ResourceManager.GetString("ApproximationLevel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreaInsideTheCriticalPerimeter() As String
            Get
                Return ResourceManager.GetString("AreaInsideTheCriticalPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreaInsideTheShearReinforcedZone() As String
            Get
                Return ResourceManager.GetString("AreaInsideTheShearReinforcedZone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreaLength() As String
            Get
                Return ResourceManager.GetString("AreaLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreaLoad() As String
            Get
                Return ResourceManager.GetString("AreaLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreaOfReinforcement() As String
            Get
                Return ResourceManager.GetString("AreaOfReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArrangeHDBReinforcementInsteadOfSecuringAg() As String
            Get
                Return ResourceManager.GetString("ArrangeHDBReinforcementInsteadOfSecuringAg", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ArrangementHasBeenChanged() As String
            Get
                Return ResourceManager.GetString("ArrangementHasBeenChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AsEmergency() As String
            Get
                Return ResourceManager.GetString("AsEmergency", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AsWProvided() As String
            Get
                Return ResourceManager.GetString("AsWProvided", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtRest() As String
            Get
                Return ResourceManager.GetString("AtRest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AttentionOutsideTheHDBAreaDeterminedByTheP() As String
            Get
                Return ResourceManager.GetString("AttentionOutsideTheHDBAreaDeterminedByTheP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AttentionSpecialAnchorLengthPleaseContactDALNONOCompany() As String
            Get
                Return ResourceManager.GetString("AttentionSpecialAnchorLengthPleaseContactDALNONOCompany", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheControlPerimeter() As String
            Get
                Return ResourceManager.GetString("AtTheControlPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheControlPerimeterSeismic() As String
            Get
                Return ResourceManager.GetString("AtTheControlPerimeterSeismic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheControlPerimeterStatic() As String
            Get
                Return ResourceManager.GetString("AtTheControlPerimeterStatic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheOuterPerimeter() As String
            Get
                Return ResourceManager.GetString("AtTheOuterPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheOuterPerimeterSeismic() As String
            Get
                Return ResourceManager.GetString("AtTheOuterPerimeterSeismic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AtTheOuterPerimeterStatic() As String
            Get
                Return ResourceManager.GetString("AtTheOuterPerimeterStatic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Available() As String
            Get
                Return ResourceManager.GetString("Available", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AverageStaticHeightAtTheOuterPerimeter() As String
            Get
                Return ResourceManager.GetString("AverageStaticHeightAtTheOuterPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BarLengthCalculatedWithoutTheRequiredDesig() As String
            Get
                Return ResourceManager.GetString("BarLengthCalculatedWithoutTheRequiredDesig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BarSlabExtensionX() As String
            Get
                Return ResourceManager.GetString("BarSlabExtensionX", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BarSlabExtensionY() As String
            Get
                Return ResourceManager.GetString("BarSlabExtensionY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BendingMoment() As String
            Get
                Return ResourceManager.GetString("BendingMoment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BondVerification() As String
            Get
                Return ResourceManager.GetString("BondVerification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Book525() As String
            Get
                Return ResourceManager.GetString("Book525", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Bottom() As String
            Get
                Return ResourceManager.GetString("Bottom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CalculatedAsInternalColumn() As String
            Get
                Return ResourceManager.GetString("CalculatedAsInternalColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CastInSituSlab() As String
            Get
                Return ResourceManager.GetString("CastInSituSlab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChoosenShearElements() As String
            Get
                Return ResourceManager.GetString("ChoosenShearElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CircularRing() As String
            Get
                Return ResourceManager.GetString("CircularRing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property coefficient() As String
            Get
                Return ResourceManager.GetString("coefficient", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColumnDiameter() As String
            Get
                Return ResourceManager.GetString("ColumnDiameter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColumnDimensionInTheX0Direction() As String
            Get
                Return ResourceManager.GetString("ColumnDimensionInTheX0Direction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColumnPenetrationDepth() As String
            Get
                Return ResourceManager.GetString("ColumnPenetrationDepth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColumnThickness() As String
            Get
                Return ResourceManager.GetString("ColumnThickness", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ColumnWidth() As String
            Get
                Return ResourceManager.GetString("ColumnWidth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Comment133212() As String
            Get
                Return ResourceManager.GetString("Comment133212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ComputationSupportDepth() As String
            Get
                Return ResourceManager.GetString("ComputationSupportDepth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Concrete() As String
            Get
                Return ResourceManager.GetString("Concrete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcreteAndReinforcementSteel() As String
            Get
                Return ResourceManager.GetString("ConcreteAndReinforcementSteel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property concreteCompressionStrength() As String
            Get
                Return ResourceManager.GetString("concreteCompressionStrength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcreteCover() As String
            Get
                Return ResourceManager.GetString("ConcreteCover", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcreteCoverSSHLow() As String
            Get
                Return ResourceManager.GetString("ConcreteCoverSSHLow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcreteCoverSSHUp() As String
            Get
                Return ResourceManager.GetString("ConcreteCoverSSHUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcretePressureDiagonalCoefficient() As String
            Get
                Return ResourceManager.GetString("ConcretePressureDiagonalCoefficient", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property concreteShearLimit() As String
            Get
                Return ResourceManager.GetString("concreteShearLimit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConcreteSteel() As String
            Get
                Return ResourceManager.GetString("ConcreteSteel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConstructiveElements() As String
            Get
                Return ResourceManager.GetString("ConstructiveElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ContributionOfTheConcrete() As String
            Get
                Return ResourceManager.GetString("ContributionOfTheConcrete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CorrosionProtectionSteelShearHead() As String
            Get
                Return ResourceManager.GetString("CorrosionProtectionSteelShearHead", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountOfElements() As String
            Get
                Return ResourceManager.GetString("CountOfElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountXY() As String
            Get
                Return ResourceManager.GetString("CountXY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CourseAggregateAmount50() As String
            Get
                Return ResourceManager.GetString("CourseAggregateAmount50", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CutElementOn01() As String
            Get
                Return ResourceManager.GetString("CutElementOn01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DamageEquivalentWorkingStroke() As String
            Get
                Return ResourceManager.GetString("DamageEquivalentWorkingStroke", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DecisiveLoadcaseLoadsDueToEarthquake() As String
            Get
                Return ResourceManager.GetString("DecisiveLoadcaseLoadsDueToEarthquake", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DecisiveLoadcaseNonPredominantlyStaticLoads() As String
            Get
                Return ResourceManager.GetString("DecisiveLoadcaseNonPredominantlyStaticLoads", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DecisiveLoadcaseStaticLoads() As String
            Get
                Return ResourceManager.GetString("DecisiveLoadcaseStaticLoads", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeductionDeadLoad() As String
            Get
                Return ResourceManager.GetString("DeductionDeadLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeductionSoilPressure() As String
            Get
                Return ResourceManager.GetString("DeductionSoilPressure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase1() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase10() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase11() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase23() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase4() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase4", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase5() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase5", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase6() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase6", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase7() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase7", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase8() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase8", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionGeoCase9() As String
            Get
                Return ResourceManager.GetString("DescriptionGeoCase9", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DesignActionEffect() As String
            Get
                Return ResourceManager.GetString("DesignActionEffect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DesignValueOfYieldPoint() As String
            Get
                Return ResourceManager.GetString("DesignValueOfYieldPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeterminationOfLoadIncreaseFactor() As String
            Get
                Return ResourceManager.GetString("DeterminationOfLoadIncreaseFactor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DiameterXY() As String
            Get
                Return ResourceManager.GetString("DiameterXY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DIN4149() As String
            Get
                Return ResourceManager.GetString("DIN4149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DistanceFromEdge() As String
            Get
                Return ResourceManager.GetString("DistanceFromEdge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DistanceFromMomentZeroPoint() As String
            Get
                Return ResourceManager.GetString("DistanceFromMomentZeroPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DistanceOfMomentZeroPoint() As String
            Get
                Return ResourceManager.GetString("DistanceOfMomentZeroPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DistanceToTheControlPerimeter() As String
            Get
                Return ResourceManager.GetString("DistanceToTheControlPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DistanceXY() As String
            Get
                Return ResourceManager.GetString("DistanceXY", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DuctilityClass() As String
            Get
                Return ResourceManager.GetString("DuctilityClass", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DynamicDecisive() As String
            Get
                Return ResourceManager.GetString("DynamicDecisive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DynLoad() As String
            Get
                Return ResourceManager.GetString("DynLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EC2() As String
            Get
                Return ResourceManager.GetString("EC2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Eccentricity() As String
            Get
                Return ResourceManager.GetString("Eccentricity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EdgeParallelTo() As String
            Get
                Return ResourceManager.GetString("EdgeParallelTo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EffectiveHeight() As String
            Get
                Return ResourceManager.GetString("EffectiveHeight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EffectiveSlabWidth() As String
            Get
                Return ResourceManager.GetString("EffectiveSlabWidth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EffectiveStaticHeight() As String
            Get
                Return ResourceManager.GetString("EffectiveStaticHeight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Effects() As String
            Get
                Return ResourceManager.GetString("Effects", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ElementDistanceInnerOuter() As String
            Get
                Return ResourceManager.GetString("ElementDistanceInnerOuter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EndAnchorageProofOfBendTensileReinforcement() As String
            Get
                Return ResourceManager.GetString("EndAnchorageProofOfBendTensileReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExistingReinforcementRatioIsLargerThanTheMaxPermitted() As String
            Get
                Return ResourceManager.GetString("ExistingReinforcementRatioIsLargerThanTheMaxPermitted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FactorCouldNotBeDetermined_Format() As String
            Get
                Return ResourceManager.GetString("FactorCouldNotBeDetermined_Format", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FactorForPunchingShearResistance() As String
            Get
                Return ResourceManager.GetString("FactorForPunchingShearResistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property False_Description() As String
            Get
                Return ResourceManager.GetString("False_Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FatigueDesign() As String
            Get
                Return ResourceManager.GetString("FatigueDesign", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fatique() As String
            Get
                Return ResourceManager.GetString("Fatique", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FloorSlab() As String
            Get
                Return ResourceManager.GetString("FloorSlab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FollowingApprovalZ151213AndBook525DAfStb1054() As String
            Get
                Return ResourceManager.GetString("FollowingApprovalZ151213AndBook525DAfStb1054", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FollowingDIN10451SpecialEdgeReinforcement() As String
            Get
                Return ResourceManager.GetString("FollowingDIN10451SpecialEdgeReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ForTheTheFailureReinforcementDINEN199211NA() As String
            Get
                Return ResourceManager.GetString("ForTheTheFailureReinforcementDINEN199211NA", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Foundation() As String
            Get
                Return ResourceManager.GetString("Foundation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Fsd() As String
            Get
                Return ResourceManager.GetString("Fsd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GeometryAndMaterial() As String
            Get
                Return ResourceManager.GetString("GeometryAndMaterial", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Grainsize() As String
            Get
                Return ResourceManager.GetString("Grainsize", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HDBApproval() As String
            Get
                Return ResourceManager.GetString("HDBApproval", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Hint() As String
            Get
                Return ResourceManager.GetString("Hint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IdeallyCircularColumnDiameter() As String
            Get
                Return ResourceManager.GetString("IdeallyCircularColumnDiameter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IdealPunchingShearResistance() As String
            Get
                Return ResourceManager.GetString("IdealPunchingShearResistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InclinationOfStrut() As String
            Get
                Return ResourceManager.GetString("InclinationOfStrut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InDegorationOfTheStaticRequirementsTheDiameter() As String
            Get
                Return ResourceManager.GetString("InDegorationOfTheStaticRequirementsTheDiameter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InnerLeverArm() As String
            Get
                Return ResourceManager.GetString("InnerLeverArm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InputValues() As String
            Get
                Return ResourceManager.GetString("InputValues", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Inside() As String
            Get
                Return ResourceManager.GetString("Inside", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntermediateElements() As String
            Get
                Return ResourceManager.GetString("IntermediateElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InternalColumn() As String
            Get
                Return ResourceManager.GetString("InternalColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InTheXDirection() As String
            Get
                Return ResourceManager.GetString("InTheXDirection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InTheYDirection() As String
            Get
                Return ResourceManager.GetString("InTheYDirection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IsTheAnchorageLength() As String
            Get
                Return ResourceManager.GetString("IsTheAnchorageLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Iterative() As String
            Get
                Return ResourceManager.GetString("Iterative", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Kc4218() As String
            Get
                Return ResourceManager.GetString("Kc4218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LeftSide() As String
            Get
                Return ResourceManager.GetString("LeftSide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LengthOfPerimeter() As String
            Get
                Return ResourceManager.GetString("LengthOfPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LengthOfRail() As String
            Get
                Return ResourceManager.GetString("LengthOfRail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LengthOfTheStudRails() As String
            Get
                Return ResourceManager.GetString("LengthOfTheStudRails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineLoad() As String
            Get
                Return ResourceManager.GetString("LineLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LiveLoad() As String
            Get
                Return ResourceManager.GetString("LiveLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadAlternationCount() As String
            Get
                Return ResourceManager.GetString("LoadAlternationCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadInc() As String
            Get
                Return ResourceManager.GetString("LoadInc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadIncInfluencingFactor() As String
            Get
                Return ResourceManager.GetString("LoadIncInfluencingFactor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadIncrease() As String
            Get
                Return ResourceManager.GetString("LoadIncrease", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LocalPressureExceeded() As String
            Get
                Return ResourceManager.GetString("LocalPressureExceeded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ls000DTheAllowableTensionInTheOuterPerimeterIsExceeded() As String
            Get
                Return ResourceManager.GetString("Ls000DTheAllowableTensionInTheOuterPerimeterIsExceeded", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MainReinforcementPercentage() As String
            Get
                Return ResourceManager.GetString("MainReinforcementPercentage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Material() As String
            Get
                Return ResourceManager.GetString("Material", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaxGrainSizeCoefficient() As String
            Get
                Return ResourceManager.GetString("MaxGrainSizeCoefficient", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaximumAggregateSizeDMax16Mm() As String
            Get
                Return ResourceManager.GetString("MaximumAggregateSizeDMax16Mm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaximumAllowedPunchingShearWebCrushingLimi() As String
            Get
                Return ResourceManager.GetString("MaximumAllowedPunchingShearWebCrushingLimi", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaximumLoad() As String
            Get
                Return ResourceManager.GetString("MaximumLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaximumShearCapacityWithDoubleHeadedStuds() As String
            Get
                Return ResourceManager.GetString("MaximumShearCapacityWithDoubleHeadedStuds", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaximumSpan() As String
            Get
                Return ResourceManager.GetString("MaximumSpan", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MaxPunchingResistanceWithPunchingShearReinforcement() As String
            Get
                Return ResourceManager.GetString("MaxPunchingResistanceWithPunchingShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maxShearResistanceForChoosenElement() As String
            Get
                Return ResourceManager.GetString("maxShearResistanceForChoosenElement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maxShearResistanceReinforcement() As String
            Get
                Return ResourceManager.GetString("maxShearResistanceReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maxShearResistanceWithoutReinforcement() As String
            Get
                Return ResourceManager.GetString("maxShearResistanceWithoutReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property maxShearResistanceWithReinforcement() As String
            Get
                Return ResourceManager.GetString("maxShearResistanceWithReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumAmountOfShearReinforcementForEarthquakeAccording() As String
            Get
                Return ResourceManager.GetString("MinimumAmountOfShearReinforcementForEarthquakeAccording", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumBarLength() As String
            Get
                Return ResourceManager.GetString("MinimumBarLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumMoments() As String
            Get
                Return ResourceManager.GetString("MinimumMoments", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumMomentsEC2() As String
            Get
                Return ResourceManager.GetString("MinimumMomentsEC2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumReinforcementDecisive() As String
            Get
                Return ResourceManager.GetString("MinimumReinforcementDecisive", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MinimumValue() As String
            Get
                Return ResourceManager.GetString("MinimumValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property msg_EdgeCorner() As String
            Get
                Return ResourceManager.GetString("msg_EdgeCorner", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property msg_Vdex() As String
            Get
                Return ResourceManager.GetString("msg_Vdex", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NecassaryAlongFreeEdge() As String
            Get
                Return ResourceManager.GetString("NecassaryAlongFreeEdge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NonStructuralPunchingShearReinforcementDueToFatigue() As String
            Get
                Return ResourceManager.GetString("NonStructuralPunchingShearReinforcementDueToFatigue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoProofOutsideRequired() As String
            Get
                Return ResourceManager.GetString("NoProofOutsideRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoShearReinforcementRequired() As String
            Get
                Return ResourceManager.GetString("NoShearReinforcementRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoteDueToOtherVerificationsDifferentMinimu() As String
            Get
                Return ResourceManager.GetString("NoteDueToOtherVerificationsDifferentMinimu", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NumberOfColumns() As String
            Get
                Return ResourceManager.GetString("NumberOfColumns", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NumberOfCombinationsPerColumn() As String
            Get
                Return ResourceManager.GetString("NumberOfCombinationsPerColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OnlySteelContributing() As String
            Get
                Return ResourceManager.GetString("OnlySteelContributing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Openings() As String
            Get
                Return ResourceManager.GetString("Openings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Outside() As String
            Get
                Return ResourceManager.GetString("Outside", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Page() As String
            Get
                Return ResourceManager.GetString("Page", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Para4367() As String
            Get
                Return ResourceManager.GetString("Para4367", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PerimeterAsEdgeColumn() As String
            Get
                Return ResourceManager.GetString("PerimeterAsEdgeColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PerimeterOfTheColumn() As String
            Get
                Return ResourceManager.GetString("PerimeterOfTheColumn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PermissibleReallyLoadRelation() As String
            Get
                Return ResourceManager.GetString("PermissibleReallyLoadRelation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PermittedPunchingShearLoadAtTheOuterPerimeter() As String
            Get
                Return ResourceManager.GetString("PermittedPunchingShearLoadAtTheOuterPerimeter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PiercingLoad() As String
            Get
                Return ResourceManager.GetString("PiercingLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlasticDeformationOfBbendingReinforcement() As String
            Get
                Return ResourceManager.GetString("PlasticDeformationOfBbendingReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlasticRadiusCoefficient() As String
            Get
                Return ResourceManager.GetString("PlasticRadiusCoefficient", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PointLoad() As String
            Get
                Return ResourceManager.GetString("PointLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PointloadWidth() As String
            Get
                Return ResourceManager.GetString("PointloadWidth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PostDimensioning() As String
            Get
                Return ResourceManager.GetString("PostDimensioning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PreDimensioning() As String
            Get
                Return ResourceManager.GetString("PreDimensioning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrefabricatedSlab() As String
            Get
                Return ResourceManager.GetString("PrefabricatedSlab", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Prefactor() As String
            Get
                Return ResourceManager.GetString("Prefactor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrefactorFor_Format() As String
            Get
                Return ResourceManager.GetString("PrefactorFor_Format", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrefactorForX0ToETA120454X1() As String
            Get
                Return ResourceManager.GetString("PrefactorForX0ToETA120454X1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PrefactorOfDINEN199211NA201304() As String
            Get
                Return ResourceManager.GetString("PrefactorOfDINEN199211NA201304", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property pressureField() As String
            Get
                Return ResourceManager.GetString("pressureField", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProofOfPunchingShearResistanceNotRealised() As String
            Get
                Return ResourceManager.GetString("ProofOfPunchingShearResistanceNotRealised", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProofOfShearResistanceNotRealised() As String
            Get
                Return ResourceManager.GetString("ProofOfShearResistanceNotRealised", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Provided() As String
            Get
                Return ResourceManager.GetString("Provided", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PunchingArea() As String
            Get
                Return ResourceManager.GetString("PunchingArea", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PunchingResistanceWithoutPunchingShearReinforcement() As String
            Get
                Return ResourceManager.GetString("PunchingResistanceWithoutPunchingShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PunchingShearReinforcementRequiredForFatigueVerification() As String
            Get
                Return ResourceManager.GetString("PunchingShearReinforcementRequiredForFatigueVerification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PunchingShearResistanceOfConcrete() As String
            Get
                Return ResourceManager.GetString("PunchingShearResistanceOfConcrete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PunchingShearResistanceWithoutShearInserts() As String
            Get
                Return ResourceManager.GetString("PunchingShearResistanceWithoutShearInserts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Reinforcement() As String
            Get
                Return ResourceManager.GetString("Reinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReinforcementInclination() As String
            Get
                Return ResourceManager.GetString("ReinforcementInclination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReinforcementRatio() As String
            Get
                Return ResourceManager.GetString("ReinforcementRatio", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Remark() As String
            Get
                Return ResourceManager.GetString("Remark", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Required() As String
            Get
                Return ResourceManager.GetString("Required", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RequiredMinimumOfShearReinforcement() As String
            Get
                Return ResourceManager.GetString("RequiredMinimumOfShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RequiredShearReinforcement() As String
            Get
                Return ResourceManager.GetString("RequiredShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property requiredSpanToLastAnchor() As String
            Get
                Return ResourceManager.GetString("requiredSpanToLastAnchor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RequiredWrittenOut() As String
            Get
                Return ResourceManager.GetString("RequiredWrittenOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Resistance() As String
            Get
                Return ResourceManager.GetString("Resistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResistanceAtPerimeterOutside() As String
            Get
                Return ResourceManager.GetString("ResistanceAtPerimeterOutside", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResistanceOfPunchingShearReinforcementElements() As String
            Get
                Return ResourceManager.GetString("ResistanceOfPunchingShearReinforcementElements", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Resistances() As String
            Get
                Return ResourceManager.GetString("Resistances", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResistanceWithPunchingShearReinforcement() As String
            Get
                Return ResourceManager.GetString("ResistanceWithPunchingShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Results() As String
            Get
                Return ResourceManager.GetString("Results", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RightSide() As String
            Get
                Return ResourceManager.GetString("RightSide", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SafetyClass() As String
            Get
                Return ResourceManager.GetString("SafetyClass", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SectionC() As String
            Get
                Return ResourceManager.GetString("SectionC", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SecuringAgainstTotalCollapseHasToConsistsOfAtLeast4Bars() As String
            Get
                Return ResourceManager.GetString("SecuringAgainstTotalCollapseHasToConsistsOfAtLeast4Bars", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Seismic() As String
            Get
                Return ResourceManager.GetString("Seismic", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SeismicZone() As String
            Get
                Return ResourceManager.GetString("SeismicZone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearCapacityWithoutPunchingShearReinforcement() As String
            Get
                Return ResourceManager.GetString("ShearCapacityWithoutPunchingShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearCoefficientWithoutReinforcement() As String
            Get
                Return ResourceManager.GetString("ShearCoefficientWithoutReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearForce() As String
            Get
                Return ResourceManager.GetString("ShearForce", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearForceDesign() As String
            Get
                Return ResourceManager.GetString("ShearForceDesign", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearForceDesignAtCutout() As String
            Get
                Return ResourceManager.GetString("ShearForceDesignAtCutout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearForceDesignAtEffectiveHeight() As String
            Get
                Return ResourceManager.GetString("ShearForceDesignAtEffectiveHeight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearReinforcementCrossSectionCm() As String
            Get
                Return ResourceManager.GetString("ShearReinforcementCrossSectionCm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property shearReinforcementNotRequired() As String
            Get
                Return ResourceManager.GetString("shearReinforcementNotRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShearSlenderness() As String
            Get
                Return ResourceManager.GetString("ShearSlenderness", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SizeInXDirection() As String
            Get
                Return ResourceManager.GetString("SizeInXDirection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SizeInYDirection() As String
            Get
                Return ResourceManager.GetString("SizeInYDirection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SlabRotation() As String
            Get
                Return ResourceManager.GetString("SlabRotation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SlabThickness() As String
            Get
                Return ResourceManager.GetString("SlabThickness", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoftRockAsCoarseAggregate() As String
            Get
                Return ResourceManager.GetString("SoftRockAsCoarseAggregate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoilPressure() As String
            Get
                Return ResourceManager.GetString("SoilPressure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SpaceFromBearingEdge() As String
            Get
                Return ResourceManager.GetString("SpaceFromBearingEdge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SpecificPrintingETA_FDBII_PrintCalculation_PRIRIRADurchstanzbewehrungFDBIIAccordingToETA13052113Juni2013() As String
            Get
                Return ResourceManager.GetString("SpecificPrintingETA_FDBII_PrintCalculation_PRIRIRADurchstanzbewehrungFDBIIAccordingToETA13052113Juni2013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SpecificPrintingETA_FDBII_PrintCalculation_InCaseOfLoadDirectionDownOnlyApproximatelyVerticalBarsAreTakenIntoAccount() As String
            Get
                Return ResourceManager.GetString("SpecificPrintingETA_FDBII_PrintCalculation_InCaseOfLoadDirectionDownOnlyApproximatelyVerticalBarsAreTakenIntoAccount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SpecificPrintingETA_FDBII_PrintInput_Systemdata() As String
            Get
                Return ResourceManager.GetString("SpecificPrintingETA_FDBII_PrintInput_Systemdata", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Spread() As String
            Get
                Return ResourceManager.GetString("Spread", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SpreadOfInfluence() As String
            Get
                Return ResourceManager.GetString("SpreadOfInfluence", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SSH() As String
            Get
                Return ResourceManager.GetString("SSH", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StandardDimensioning() As String
            Get
                Return ResourceManager.GetString("StandardDimensioning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StaticHeight() As String
            Get
                Return ResourceManager.GetString("StaticHeight", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SteelStress() As String
            Get
                Return ResourceManager.GetString("SteelStress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign() As String
            Get
                Return ResourceManager.GetString("StructuralPunchingShearReinforcementAccToDIN4149SeismicDesign", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StrutInclination() As String
            Get
                Return ResourceManager.GetString("StrutInclination", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SumOfBarMargins() As String
            Get
                Return ResourceManager.GetString("SumOfBarMargins", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SupportingDepth() As String
            Get
                Return ResourceManager.GetString("SupportingDepth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SupportingReaction() As String
            Get
                Return ResourceManager.GetString("SupportingReaction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TauCd() As String
            Get
                Return ResourceManager.GetString("TauCd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TensionFlangeShearReinforcement() As String
            Get
                Return ResourceManager.GetString("TensionFlangeShearReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TensionFlangeShearReinforcementAddon() As String
            Get
                Return ResourceManager.GetString("TensionFlangeShearReinforcementAddon", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCollapseReinforcementIsNotSpreadWideEnough() As String
            Get
                Return ResourceManager.GetString("TheCollapseReinforcementIsNotSpreadWideEnough", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheConcreteCoverOfTheHDBShearRailsIsGreate() As String
            Get
                Return ResourceManager.GetString("TheConcreteCoverOfTheHDBShearRailsIsGreate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheDesignOfAFootingWithTheChosenDimensions() As String
            Get
                Return ResourceManager.GetString("TheDesignOfAFootingWithTheChosenDimensions", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThePunchingShearResistanceWithoutShearRein() As String
            Get
                Return ResourceManager.GetString("ThePunchingShearResistanceWithoutShearRein", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheRequiredLatticeGirderHeightOf0MmExceedsTheMaxPermissibleHeightOf300Mm() As String
            Get
                Return ResourceManager.GetString("TheRequiredLatticeGirderHeightOf0MmExceedsTheMaxPermissibleHeightOf300Mm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheRequiredLatticeGirderHeightOf0MmFallsBelowTheMinPermissibleHeightOf130Mm() As String
            Get
                Return ResourceManager.GetString("TheRequiredLatticeGirderHeightOf0MmFallsBelowTheMinPermissibleHeightOf130Mm", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheSlabRotationAtFailureIsSmallerThanX0000() As String
            Get
                Return ResourceManager.GetString("TheSlabRotationAtFailureIsSmallerThanX0000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheSlabRotationAtFailureX1IsSmallerThanX00() As String
            Get
                Return ResourceManager.GetString("TheSlabRotationAtFailureX1IsSmallerThanX00", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ToCarryTheAlternatingMomentsAndToEnsure() As String
            Get
                Return ResourceManager.GetString("ToCarryTheAlternatingMomentsAndToEnsure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Top() As String
            Get
                Return ResourceManager.GetString("Top", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TotalDesignLoad() As String
            Get
                Return ResourceManager.GetString("TotalDesignLoad", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TransverseReinforcement() As String
            Get
                Return ResourceManager.GetString("TransverseReinforcement", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TransverseReinforcementAsPercentOfMainReinforcment() As String
            Get
                Return ResourceManager.GetString("TransverseReinforcementAsPercentOfMainReinforcment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property True_Description() As String
            Get
                Return ResourceManager.GetString("True_Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TypeChosen() As String
            Get
                Return ResourceManager.GetString("TypeChosen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WallThickness() As String
            Get
                Return ResourceManager.GetString("WallThickness", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WidthOfColumnStrip() As String
            Get
                Return ResourceManager.GetString("WidthOfColumnStrip", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property With_() As String
            Get
                Return ResourceManager.GetString("With_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property X0IsSmallerThanX1AccordingToEq66SIA2622013() As String
            Get
                Return ResourceManager.GetString("X0IsSmallerThanX1AccordingToEq66SIA2622013", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
