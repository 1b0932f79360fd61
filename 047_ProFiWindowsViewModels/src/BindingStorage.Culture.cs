/*
 * Wires the main window's input captions to the current UI culture. The method resolves a culture
 * provider and the main window from the given service provider. For each caption, it adds a
 * one-way binding entry whose source expression is the culture's name and whose converter ignores
 * its input and returns a resource string, so the target gets the resource text rather than the
 * culture name. Option lists, gap alignment helpers and the column behavior object carry more than
 * one caption. For these, it instead registers handlers on the provider, keyed to the
 * "CurrentUICulture" property name, that call their RefreshLanguage.
 */
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using System;

namespace ProFi.Windows.ViewModels
{
    public sealed partial class BindingStorage : BindingCollection
    {
        /// <summary>
        /// Registers every culture-dependent caption of the input area in a single pass and keeps
        /// no state of its own beyond what is added to this collection and to the culture provider.
        /// Nothing in this method checks whether it has already run.
        /// </summary>
        private void addCultureBinding(IServiceProvider provider)
        {
            // Both services are resolved once and captured by every lambda below, so all bindings
            // and handlers go through these same two instances. Target paths such as
            // mainWindow.Input.Slab are walked anew inside each lambda rather than stored here.
            var cultureProvider = provider.GetService<CultureProvider>();
            var mainWindow = provider.GetService<MainWindow>();

            // This is the pattern used throughout. The first lambda is the source (the culture
            // name), the second names the target property, and the third is the converter. Its
            // parameter v is never read, so the assigned text comes only from the resource
            // property. Group captions such as Position or Slab bind to Header itself, while
            // single fields bind to Header.Description.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectData.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectData);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Position.Header, v => ProFi.Windows.ViewModels.Properties.Resources.Position);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Position.Description.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Description);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Position.Count.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.NumberOfColumns);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.Header, v => ProFi.Windows.ViewModels.Properties.Resources.Slab);
            // Slab fields from thickness down to reinforcement ratio follow the plain pattern.
            // Each target has its own resource property, so renaming a resource key only affects
            // the one caption that reads it.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.Height.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.SlabThickness);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.StaticHeight.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.EffectiveDepth);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.ConcreteCoverTop.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ConcreteCoverUp);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.ConcreteCoverBottom.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ConcreteCoverBottom);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.Concrete.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Concrete);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.DegreeOfReinforcement.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ReinforcementRatio);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.Header, v => ProFi.Windows.ViewModels.Properties.Resources.Column);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.DesignLoad.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.AppliedFactoredLoad);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.ColumnType.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ColumnType);
            // The column type gets both a header binding and a handler. The binding covers only
            // the header text, while the texts held by its Content object are renewed by that
            // object's RefreshLanguage. The handler is keyed to the "CurrentUICulture" property
            // name on cultureProvider.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Column.ColumnType.Content.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.ColumnCase.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.CaseOfColumn);
            // Same pairing as the column type: the case header is bound, and the case Content is
            // refreshed by a handler.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Column.ColumnCase.Content.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.LoadIncreaseFactor.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.LoadIncreaseFactor);
            // This handler refreshes the column Behavior object itself rather than a Content list.
            // The two width captions bound just below read their text from this object, so their
            // labels are whatever Behavior holds when their converters run.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Column.Behavior.RefreshLanguage(), "CurrentUICulture");
            // Width A and width B are the only captions in this method whose converters read from
            // a view-model object instead of a resource class.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.WidthA.Header.Description, v => mainWindow.Input.Column.Behavior.ColumnWidthA);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.WidthB.Header.Description, v => mainWindow.Input.Column.Behavior.ColumnWidthB);
            // Both parallel edge distances read EdgeDistance, so they always show the same label
            // in every culture.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.EdgeDistanceParallelA.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.EdgeDistance);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Column.EdgeDistanceParallelB.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.EdgeDistance);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.Header, v => ProFi.Windows.ViewModels.Properties.Resources.Parameter);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.DirectionOfPunchingShearReinforcement.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DirectionOfPunchingShearReinforcement);
            // The punching shear direction follows the header-plus-Content-refresh pairing used
            // for the column type.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.DirectionOfPunchingShearReinforcement.Content.RefreshLanguage(), "CurrentUICulture");
            // The target path here is Header.Content.Description, one level deeper than the usual
            // Header.Description. The gap headers nest their description inside a content object.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Header.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.JointParallelToPunchingShearReinforcement);
            // The refreshed object is HorizontalGapAlignment, not the gap header bound just above.
            // The perpendicular gap below pairs with VerticalGapAlignment in the same way.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.HorizontalGapAlignment.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Header.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.JointPerpendicularToPunchingShearReinforcement);
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.VerticalGapAlignment.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.RecessInTheAreaOfPunchingShearReinforcement.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.RecessInTheAreaOfPunchingShearReinforcement);
            // Summary rows for bond proof, FDB II options, common options and fatigue design each
            // name a group whose detail input gets its own header binding further down.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProof.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.BondProof);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbIICalculationOptions.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.FDBIICalculationOptions);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.CommonCalculationOptions.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.CommonCalculationOptions);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignOptions.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.FatigueDesign);
            // The project detail fields from editor to website all use the plain pattern, with no
            // handler.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.Editor.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Editor);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.Company.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Company);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.Street.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Street);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.PostalCodeAndCity.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.PostalCodeAndCity);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.Phone.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Phone);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Project.ProjectDetailInput.Website.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Website);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.ReinforcementDetailInput.ReinforcementInputOption.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.InputOptions);
            // The reinforcement input option list is refreshed through its Content, like the other
            // option lists.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Slab.ReinforcementDetailInput.ReinforcementInputOption.Content.RefreshLanguage(), "CurrentUICulture");
            // This call passes three extra arguments. The first is a unit text built by casting
            // Surface.cm2 to MeasurementUnit, reading its Symbol and appending "/m". The other two
            // are the strings "a" and "sx". The next call differs only in its last string, "sy",
            // and both share the FlexuralReinforcement resource.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.ReinforcementDetailInput.RohOptionArea.Asx.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.FlexuralReinforcement, ((SellaVia.Measurement.MeasurementUnit)SellaVia.Measurement.Surface.cm2).Symbol + "/m", "a", "sx");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Slab.ReinforcementDetailInput.RohOptionArea.Asy.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.FlexuralReinforcement, ((SellaVia.Measurement.MeasurementUnit)SellaVia.Measurement.Surface.cm2).Symbol + "/m", "a", "sy");
            // The detail-input group header binds to Header directly. It reuses
            // FDBIICalculationOptions, so it always matches the summary row's caption.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.Header, v => ProFi.Windows.ViewModels.Properties.Resources.FDBIICalculationOptions);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.UpperLoopsOfDiagonalsInputOption.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ChoiceOfUpperLoopOfDiagonals);
            // The upper-loop choice list is refreshed through its Content. The separate
            // UpperLoopsOfDiagonals value field below has only a header binding.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.UpperLoopsOfDiagonalsInputOption.Content.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.UpperLoopsOfDiagonals.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.UpperLoopOfDiagonals);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.MaxLatticeGirderLength.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.MaxLatticegirderLength);
            // Options like this one bind Content.Description, the caption carried by their
            // content, rather than a header. The staggering and parallel-aligned options below do
            // the same.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.IsFdbIIArrangementConstructive.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ArrangeFDBIIConstructively);
            // This is the only caption in this method taken from GeneralRessource in
            // ProFi.Windows.ViewModels.Ressource instead of Properties.Resources. Changes to that
            // class affect this label alone.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ArrangementOfFdb.Header.Description, v => ProFi.Windows.ViewModels.Ressource.GeneralRessource.ArrangementOfFDBII);
            // The arrangement list's Content is refreshed in addition to its header binding.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ArrangementOfFdb.Content.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ElementStaggering.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Staggering);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.ParallelAligned.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ParallelAligned);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DiameterLongitudinalReinforcement.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DiameterLongitudinalReinforcement);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DiameterTransverseReinforcement.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DiameterTransverseReinforcement);
            // The FDB detail input's YieldStrengthFyk reads YieldStrengthFdbII. The general
            // options' YieldStrengthFyk further down reads YieldStrength, so the two same-named
            // fields carry different captions.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.YieldStrengthFyk.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.YieldStrengthFdbII);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DistanceBesidesColumn.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DistanceBesidesColumn);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FdbCalculationOptionsDetailInput.DistanceToFaceOfColumn.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DistanceToFaceOfColumn);
            // The header of the general calculation options reads the same resource as the common
            // calculation options caption above.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.Header, v => ProFi.Windows.ViewModels.Properties.Resources.CommonCalculationOptions);
            // General calculation option fields use the plain header pattern. The
            // aggregate-related options below bind Content.Description instead.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsLoadDin4149.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DIN4149);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PunchingShearForceEarthquake.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.AppliedFactoredLoadSeismic);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.YieldStrengthFyk.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.YieldStrength);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.PenetrationDepth.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.ColumnPenetration);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsGrainSizeLower16mm.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.MaximumAggregateSize);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsCoarseGrainLower50Percent.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.CourseAggregateAmountLower50Percent);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.GeneralCalculationOptionsDetailInput.IsAggregateOfSoftRock.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.SoftRockAsCourseAggregate);
            // The bond proof detail header reuses BondProof, the same resource as its summary row.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.Header, v => ProFi.Windows.ViewModels.Properties.Resources.BondProof);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.AdditionalGirders.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.AdditionalLatticeGirder);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.AssemblingGirders.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.AssemblyLatticeGirder);
            // The girder table's column headings are bound on objects held directly by the detail
            // input (TypeHeader, HeightHeader and the chord and diagonal headers), not under a
            // field's Header.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.TypeHeader.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Type);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.HeightHeader.Description, v => ProFi.Windows.ViewModels.Properties.Resources.Height);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.BottomChordHeader.Description, v => ProFi.Windows.ViewModels.Properties.Resources.BottomChordHeader);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.DiagonalHeader.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DiagonalHeader);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.TopChordHeader.Description, v => ProFi.Windows.ViewModels.Properties.Resources.TopChordHeader);
            // The freely selectable heights option binds Content.Description, like the other
            // options.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.HeightsFreelySelectable.Content.Description, v => ProFi.Windows.ViewModels.Properties.Resources.LatticeGirderHeightsFreelySelectable);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.AssemblingGirderDistance.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.LatticeGirderDistance);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.DeductibleLoad.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.DeductibleLoad);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.SurfaceRoughness.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.SurfaceRoughness);
            // Surface roughness is the only bond proof field whose Content is also refreshed by a
            // handler.
            cultureProvider.AddHandler((sender, args) => mainWindow.Input.Parameter.BondProofDetailInput.SurfaceRoughness.Content.RefreshLanguage(), "CurrentUICulture");
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.BondProofDetailInput.JointWidth.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.JointWidth);
            // The fatigue design detail header reuses FatigueDesign from the summary row above.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.Header, v => ProFi.Windows.ViewModels.Properties.Resources.FatigueDesign);
            // The target is a property held directly on the fatigue detail input, with no Header
            // or Description in the path.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.DesignCaseDescription, v => ProFi.Windows.ViewModels.Properties.Resources.DesignCaseWith);
            // Both fatigue choices bind their Content directly, so the resource string itself
            // becomes the choice's content.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.NumberOfLoadCyclesChoice.Content, v => ProFi.Windows.ViewModels.Properties.Resources.GivenNumberOfLoadCycles);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.StressRangeChoice.Content, v => ProFi.Windows.ViewModels.Properties.Resources.DamageEquivalentStressRange);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Parameter.FatigueDesignDetailInput.NumberOfLoadCycles.Header.Description, v => ProFi.Windows.ViewModels.Properties.Resources.NumberOfLoadCylces);
            // The command buttons (apply, new position, calculate, CAD export) bind their Content
            // to resources.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Apply.Content, v => ProFi.Windows.ViewModels.Properties.Resources.Apply);
            // ProjectExplorer_NewPosition feeds both this button and the project explorer's own
            // NewPosition further down, so the two labels always match.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.NewPosition.Content, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorer_NewPosition);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.Calculate.Content, v => ProFi.Windows.ViewModels.Properties.Resources.Calculate);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.CadExport.Content, v => ProFi.Windows.ViewModels.Properties.Resources.CADExport);
            // The delete message is a text value held on Input, not a control caption. It is fed
            // from ProjectExplorerDeleteMessage through the same culture-name source as the
            // captions.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.ProjectExplorerDeleteMessage, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorerDeleteMessage);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.ProjectExplorer.NewPosition.Content, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorer_NewPosition);
            // The remaining project explorer actions (select all, print selection, export
            // selection) bind their Content to the matching ProjectExplorer_ resources.
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.ProjectExplorer.SelectAll.Content, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorer_SelectAll);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.ProjectExplorer.PrintSelection.Content, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorer_PrintSelection);
            this.AddOneWay(() => cultureProvider.CurrentUICulture.Name, () => mainWindow.Input.ProjectExplorer.ExportSelection.Content, v => ProFi.Windows.ViewModels.Properties.Resources.ProjectExplorer_ExportSelection);
        }
    }
}
