/*
 * Connects the position model held in PositionProvider.Model, and a calculation service, to the
 * controls of the main window through three binding collections, converting lengths between SI
 * values and the cm or mm shown to the user. The public constructor resolves its services, listens
 * for replacement of the Model property and then fills the collections group by group.
 * m_positionBindings follows the current model and is refreshed as a whole when the model is
 * replaced. m_notOnPositionChange holds rules that react to a girder type choice and are paused
 * during a replacement. m_bindings follows the window's selected load area and the calculation
 * service and is never paused. On a replacement the handler deactivates the first two collections,
 * lets the injected changer correct the new model, pushes every position binding to its target and
 * then reactivates both.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Data;
using FentaVan.Bindings;
using FentaVan.Bindings.Storage;
using SellaVia.Measurement;
using BrariTor.Windows.ViewModels.Controllers;
using BrariTor.Project;
using BrariTor.Services;
using BindingMode = FentaVan.Bindings.BindingMode;

namespace BrariTor.Windows.ViewModels
{
    /// <summary>
    /// Multicast the ViewModels represented bindings.
    /// </summary>
    public sealed class BindingStorage
    {
        #region Dependency injection properties

        /// <summary>
        /// Service that OnPositionChanged hands each new model to before the position bindings are
        /// refreshed; it is read once in the constructor, and the handler calls it with ?. so a
        /// missing service only skips the correction.
        /// </summary>
        private IInvalidPositionValueChanger InvalidPositionValues { get; }

        #endregion

        #region Private fields

        /// <summary>
        /// Bindings that follow the window's selected load area and the calculation service;
        /// OnPositionChanged leaves them untouched, so they keep running while a model is swapped.
        /// </summary>
        private readonly BindingCollection m_bindings;
        /// <summary>
        /// Bindings whose source path starts at PositionProvider.Model; after a model swap
        /// OnPositionChanged forces each of them to rewrite its target, so the window shows the new
        /// model's values.
        /// </summary>
        private readonly BindingCollection m_positionBindings;
        /// <summary>
        /// Type-driven rules that OnPositionChanged deactivates during a model swap and reactivates
        /// without a forced update, so they act only on a later change of a girder type.
        /// </summary>
        private readonly BindingCollection m_notOnPositionChange;

        #endregion

        #region Ctor

        /// <summary>
        /// Creates the three collections; the public constructor chains here so they exist before
        /// any add method writes into them.
        /// </summary>
        private BindingStorage()
        {
            m_bindings = new BindingCollection();
            m_positionBindings = new BindingCollection();
            m_notOnPositionChange = new BindingCollection();
        }

        /// <summary>
        /// Every service is resolved from provider, so it must already be able to supply the
        /// PositionProvider and MainWindow, plus the ImageController and ICalculationService asked
        /// for by the add methods.
        /// </summary>
        public BindingStorage(IServiceProvider provider) : this()
        {
            provider.ThrowIfNull(nameof(provider));
            InvalidPositionValues = provider.GetService<IInvalidPositionValueChanger>();
            PositionProvider positionProvider = provider.GetService<PositionProvider>();
            // PropertyChangedEventManager is the WPF weak event manager, so the provider keeps
            // only a weak hold on this storage; the handler is registered for the Model property,
            // whose replacement triggers the full refresh.
            PropertyChangedEventManager.AddHandler(positionProvider, OnPositionChanged, nameof(positionProvider.Model));
            // The add methods only register bindings, so their order here decides only the order
            // of nodes in each collection.
            addMenuBinding(provider);
            addLoadAreaBinding(provider);
            addLatticeGirderBinding(provider);
            addSlabBinding(provider);
            addSubCalculationBinding(provider);
        }

        #endregion

        /// <summary>
        /// Gives the main menu's apply button the current model as its command parameter; as a
        /// position binding it is rewritten whenever the model is replaced.
        /// </summary>
        private void addMenuBinding(IServiceProvider provider)
        {
            PositionProvider positionProvider = provider.GetService<PositionProvider>();
            MainWindow mainWindow = provider.GetService<MainWindow>();

            m_positionBindings.AddOneWay(() => positionProvider.Model, () => mainWindow.MainMenu.ApplyButton.CommandParameter);
        }

        /// <summary>
        /// Binds the slab inputs: concrete and fatigue choices directly, lengths as text in cm, and
        /// the visibility of the fatigue-related inputs to IsFatigue.
        /// </summary>
        private void addSlabBinding(IServiceProvider provider)
        {
            PositionProvider positionProvider = provider.GetService<PositionProvider>();
            MainWindow mainWindow = provider.GetService<MainWindow>();

            //Text inserted by the user always in cm and converted to m
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.Concrete,
                () => mainWindow.Input.Slab.ConcreteValue);
            // Model to view reads the cover in cm with the format 0.##, so 0.025 m shows as 2.5
            // and 0.03 m as 3; view to model parses the text as cm and stores the SI value, 2.5
            // giving 0.025. double.Parse uses the current culture and throws a FormatException on
            // text it can't read.
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.ConcreteCover.Value,
                () => mainWindow.Input.Slab.ConcreteCoverValue,
                modelData => positionProvider.Model.Slab.ConcreteCover[Linear.cm].ToString("0.##"),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(double.Parse(viewModelData), Linear.cm).ValueSI);
            // Same cm round trip for the slab height: 0.2 m shows as 20 and typing 22.5 stores
            // 0.225; the display rounds to two decimals, so 20.456 cm shows as 20.46 while the
            // model keeps the full value.
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.Height.Value,
                () => mainWindow.Input.Slab.SlabHeightValue,
                modelData => positionProvider.Model.Slab.Height[Linear.cm].ToString("0.##"),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(double.Parse(viewModelData), Linear.cm).ValueSI);
            // Static height uses the same conversion and display rounding as the height above.
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.StaticHeight.Value,
                () => mainWindow.Input.Slab.StaticHeightValue,
                modelData => positionProvider.Model.Slab.StaticHeight[Linear.cm].ToString("0.##"),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(double.Parse(viewModelData), Linear.cm).ValueSI);
            // The fatigue checkbox writes IsFatigue, which drives most of the visibility and
            // enabling rules here and in the girder and load area groups.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.IsFatigue,
                false);
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.Slab.FatigueLoadingCase,
                () => mainWindow.Input.Slab.FatigueLoadingCase);
            // The three fatigue choices take IsFatigue as it is, so each shows when the flag is
            // true and hides when it is false.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.NumberOfLoadCyclesChoice.IsVisible, false);
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.StressRangeChoice.IsVisible);
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.NoneChoice.IsVisible, false);
            // The load cycle editor reads and writes NumberOfLoadCycles; the header and content
            // visibility below are tied to IsFatigue through two-way bindings.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.Slab.NumberOfLoadCycles,
                () => mainWindow.Input.Slab.NumberOfLoadCycles.Content.Value, 0);
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.NumberOfLoadCycles.Header.IsVisible,
                false);
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.Slab.NumberOfLoadCycles.Content.IsVisible,
                false);
            // Model-to-model rule: when FatigueLoadingCase changes, NumberOfLoadCycles is set to
            // 1000000 for StressRange, and for any other case it is written its own current value,
            // so it stays as it was. Going from StressRange to another case therefore leaves
            // 1000000 in place.
            m_positionBindings.AddOneWay(
                () => positionProvider.Model.Slab.FatigueLoadingCase,
                () => positionProvider.Model.Slab.NumberOfLoadCycles, 
                modelData => modelData == EFatigueLoadingCase.StressRange ? 1000000 : positionProvider.Model.Slab.NumberOfLoadCycles);
        }

        /// <summary>
        /// Binds the slab type, the joint roughness and both girders; combobox items are whole
        /// numbers, heights in cm and chord and diagonal sizes in mm, converted to SI values for
        /// the model.
        /// </summary>
        private void addLatticeGirderBinding(IServiceProvider provider)
        {
            PositionProvider positionProvider = provider.GetService<PositionProvider>();
            ImageController imageController = provider.GetService<ImageController>();
            MainWindow mainWindow = provider.GetService<MainWindow>();

            // The slab type drives the rules below: the roughness input shows only for a
            // prefabricated slab, and the base girder checkbox is enabled only for the other
            // types.
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.Type,
                () => mainWindow.Input.LatticeGirder.SlabType.SelectedItem);
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.Type, 
                () => mainWindow.Input.LatticeGirder.SurfaceRoughness.Header.IsVisible, 
                modelData => modelData == ESlabType.PrefabricatedSlab);
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.Type, 
                () => mainWindow.Input.LatticeGirder.SurfaceRoughness.Content.IsVisible, 
                modelData => modelData == ESlabType.PrefabricatedSlab);
            // For a prefabricated slab the checkbox is disabled and set true by the next rule;
            // because the same checkbox is bound two-way to LatticeGirder.IsBaseLatticeGirder,
            // that true can reach the model.
            m_positionBindings.AddOneWay(()=> positionProvider.Model.Slab.Type, 
                () => mainWindow.Input.LatticeGirder.IsBaseLatticeGirderEnabled,
                modelData => modelData != ESlabType.PrefabricatedSlab);
            // A prefabricated slab always sets the base girder flag. Any other slab type leaves the
            // checkbox value as it currently is.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.Type,
                () => mainWindow.Input.LatticeGirder.IsBaseLatticeGirder,
                modelData => modelData == ESlabType.PrefabricatedSlab || mainWindow.Input.LatticeGirder.IsBaseLatticeGirder);
            // Two-way roughness selection; the fatigue rules below write the same SelectedItem, so
            // a value they set can travel back to JointRoughness through this binding.
            m_positionBindings.AddTwoWay(() => positionProvider.Model.Slab.JointRoughness,
                () => mainWindow.Input.LatticeGirder.SurfaceRoughness.Content.SelectedItem);
            // Fatigue disables the roughness choice: true gives IsEnabled false and false gives
            // true.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.LatticeGirder.SurfaceRoughness.Content.IsEnabled,
                modelData => !modelData, false);
            // With IsFatigue true the selection is forced to rough; with false it is reset to the
            // model's current JointRoughness. Example: smooth selected, fatigue switched on, the
            // combobox shows rough; switched off again, it shows whatever JointRoughness then
            // holds.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue, 
                () => mainWindow.Input.LatticeGirder.SurfaceRoughness.Content.SelectedItem,
                modelData => modelData                    ? ESurfaceRoughness.rough : positionProvider.Model.Slab.JointRoughness, default(ESurfaceRoughness));
            m_positionBindings.AddTwoWay(() => positionProvider.Model.LatticeGirder.IsBaseLatticeGirder,
                () => mainWindow.Input.LatticeGirder.IsBaseLatticeGirder);

            //Text inserted by the user always in cm and converted to m
            m_positionBindings.AddTwoWay(() => positionProvider.Model.LatticeGirder.AssemblingGirderDistance.Value,
                () => mainWindow.Input.LatticeGirder.LatticeGirderDistanceValue,
                modelData => positionProvider.Model.LatticeGirder.AssemblingGirderDistance[Linear.cm].ToString("0.##"),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(double.Parse(viewModelData), Linear.cm).ValueSI);

            //Combobox items always in mm/cm and converted into m
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.LatticeGirderTypes.SelectedItem);
            // Height items are ints in cm: Convert.ToInt32 rounds the model height to the nearest
            // whole number, so 0.126 m shows as 13, and a chosen 20 is stored as 0.2 m.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Height.Value,
                () => mainWindow.Input.LatticeGirder.LatticeGirderHeights.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.cm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.cm).ValueSI, 0);
            // Kept in m_notOnPositionChange so this applies only when the user changes the girder
            // type, not when an item is loaded: the height combobox keeps the current height in cm.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.LatticeGirderHeights.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Height[Linear.cm])
                }, 0);
            // Bottom chord in whole mm: 0.006 m shows as 6 and a selected 8 stores 0.008 m.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord.Value,
                () => mainWindow.Input.LatticeGirder.LatticeGirderChordsBottom.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // Same rule as for the height: the bottom chord keeps its current value in mm. The load
            // of an item never triggers it.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.LatticeGirderChordsBottom.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.BottomChord[Linear.mm])
                }, 0);
            // The diagonal uses the same whole-mm round trip as the chords.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal.Value,
                () => mainWindow.Input.LatticeGirder.LatticeGirderDiagonals.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // After a type change the diagonal combobox gets the model's current diagonal in mm;
            // every type reaches the discard arm, so the type does not choose the value.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.LatticeGirderDiagonals.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Diagonal[Linear.mm])
                }, 0);
            // The top chord uses the same whole-mm round trip as the bottom chord.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.TopChord.Value,
                () => mainWindow.Input.LatticeGirder.LatticeGirderChordsTop.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.TopChord[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // The top chord follows the same type-change rule as the bottom chord and the
            // diagonal.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.LatticeGirderChordsTop.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AssemblingLatticeGirderProperties.TopChord[Linear.mm])
                }, 0);
            // Passes the fatigue flag to the girder panel, one way only.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue, 
                () => mainWindow.Input.LatticeGirder.IsFatigue, false);

            // The additional girder repeats the assembling girder bindings on its own properties
            // and comboboxes: type, height in cm, and chords and diagonal in mm.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderTypes.SelectedItem);
            // Additional height items are ints in cm, rounded by Convert.ToInt32 as for the
            // assembling girder.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Height.Value,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderHeights.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.cm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.cm).ValueSI, 0);
            // Mirrors the assembling girder rules for the additional girder.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderHeights.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Height[Linear.cm])
                }, 0);
            // Additional bottom chord in whole mm, stored back as an SI value.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord.Value,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderChordsBottom.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // After a change of the additional type, the bottom chord combobox gets the current
            // bottom chord in mm.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderChordsBottom.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.BottomChord[Linear.mm])
                }, 0);
            // Additional diagonal in whole mm, stored back as an SI value.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal.Value,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderDiagonals.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // After a change of the additional type, the diagonal combobox gets the current
            // diagonal in mm.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderDiagonals.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Diagonal[Linear.mm])
                }, 0);
            // Additional top chord in whole mm, stored back as an SI value.
            m_positionBindings.AddTwoWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.TopChord.Value,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderChordsTop.SelectedItem,
                modelData => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.TopChord[Linear.mm]),
                viewModelData => MeasurementBase<Linear, MeasurementUnit<Linear>>.Create(viewModelData, Linear.mm).ValueSI, 0);
            // After a change of the additional type, the top chord combobox gets the current top
            // chord in mm.
            m_notOnPositionChange.AddOneWay(
                () => positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.Type,
                () => mainWindow.Input.LatticeGirder.AdditionalLatticeGirderChordsTop.SelectedItem,
                modelData => modelData switch
                {
                    _                                                                           => Convert.ToInt32(positionProvider.Model.LatticeGirder.AdditionalLatticeGirderProperties.TopChord[Linear.mm])
                }, 0);
        }

        /// <summary>
        /// Binds the load area list and its point loads: list-level bindings follow the model,
        /// while point load bindings follow the window's selected area and so sit in m_bindings.
        /// </summary>
        private void addLoadAreaBinding(IServiceProvider provider)
        {
            PositionProvider positionProvider = provider.GetService<PositionProvider>();
            ImageController imageController = provider.GetService<ImageController>();
            MainWindow mainWindow = provider.GetService<MainWindow>();

            //LoadArea properyies
            m_positionBindings.AddOneWay<IElementCollection<ILoadArea>>(() => positionProvider.Model.LoadAreas, 
                       () => mainWindow.Input.LoadAreaList.AddArea.Source);
            // The add, remove, insert and clear commands each take the model's LoadAreas as
            // Source, so after a model swap they act on the new list.
            m_positionBindings.AddOneWay<IElementCollection<ILoadArea>>(() => positionProvider.Model.LoadAreas, 
                       () => mainWindow.Input.LoadAreaList.RemoveArea.Source);
            m_positionBindings.AddOneWay<IElementCollection<ILoadArea>>(() => positionProvider.Model.LoadAreas, 
                       () => mainWindow.Input.LoadAreaList.InsertArea.Source);
            m_positionBindings.AddOneWay<IElementCollection<ILoadArea>>(() => positionProvider.Model.LoadAreas, 
                       () => mainWindow.Input.LoadAreaList.ClearArea.Source);

            //PointLoad properties
            m_bindings.AddOneWay<IElementCollection<IPointLoad>>(() => mainWindow.Input.LoadAreaList.SelectedLoadArea.PointLoads, 
                () => mainWindow.Input.LoadAreaList.PointLoads.AddLoad.Source);
            // The point load commands take the selected area's PointLoads; they follow the
            // selection rather than the model, so no model swap refreshes them.
            m_bindings.AddOneWay<IElementCollection<IPointLoad>>(() => mainWindow.Input.LoadAreaList.SelectedLoadArea.PointLoads, 
                () => mainWindow.Input.LoadAreaList.PointLoads.RemoveLoad.Source);
            m_bindings.AddOneWay<IElementCollection<IPointLoad>>(() => mainWindow.Input.LoadAreaList.SelectedLoadArea.PointLoads, 
                () => mainWindow.Input.LoadAreaList.PointLoads.InsertLoad.Source);
            m_bindings.AddOneWay<IElementCollection<IPointLoad>>(() => mainWindow.Input.LoadAreaList.SelectedLoadArea.PointLoads, 
                () => mainWindow.Input.LoadAreaList.PointLoads.ClearLoad.Source);
            // The image controller is told which area is selected; its ImageSource is passed to
            // the window by a binding further down.
            m_bindings.AddOneWay(() => mainWindow.Input.LoadAreaList.SelectedLoadArea,
                () => imageController.LoadArea);

            m_bindings.AddOneWay<IElementCollection<IPointLoad>>(()  => mainWindow.Input.LoadAreaList.SelectedLoadArea.PointLoads, 
                      () => mainWindow.Input.LoadAreaList.PointLoads.PointLoads);
            // Point load panel visibility copies the selected area's Pointload flag.
            m_bindings.AddOneWay(()  => mainWindow.Input.LoadAreaList.SelectedLoadArea.Pointload, 
                      () => mainWindow.Input.LoadAreaList.PointLoads.IsVisible, false);

            // Shows whatever image the controller currently provides.
            m_bindings.AddOneWay(() => imageController.ImageSource,  () => mainWindow.Input.ImageSource);

            // The list shows CollectionViewSource.GetDefaultView of LoadAreas; WPF keeps one
            // default view per collection, so a new model's list gets its own view while the same
            // list keeps its view.
            m_positionBindings.AddOneWay(() => positionProvider.Model.LoadAreas, 
                                   () => mainWindow.Input.LoadAreaList.View, 
                                   modelData => CollectionViewSource.GetDefaultView(modelData));

            // Passes the fatigue flag to the load area list, one way only.
            m_positionBindings.AddOneWay(() => positionProvider.Model.Slab.IsFatigue,
                () => mainWindow.Input.LoadAreaList.IsFatigue, false);
        }

        /// <summary>
        /// Shows two interim resistances as text: each binding watches the Value of a measurement
        /// and formats it in kN/m with one decimal, so 12.34 kN/m shows as 12.3.
        /// </summary>
        private void addSubCalculationBinding(IServiceProvider provider)
        {
            MainWindow mainWindow = provider.GetService<MainWindow>();
            ICalculationService calculationService = provider.GetService<ICalculationService>();

            m_bindings.AddOneWay(()=> calculationService.VRdBase_Along.Value, 
                     () => mainWindow.Input.LatticeGirder.InterimOutputVRd_Along,  
                     modelData => calculationService.VRdBase_Along[Lineload.kN_m].ToString("0.0"));
            // Both sit in m_bindings, so they update from the service alone and are not paused
            // when the model is replaced.
            m_bindings.AddOneWay(() => calculationService.VRdBase_Across.Value, 
                () => mainWindow.Input.LatticeGirder.InterimOutputVRd_Across,
                modelData => calculationService.VRdBase_Across[Lineload.kN_m].ToString("0.0"));
        }
            
        #region Events

        /// <summary>
        /// Runs when PositionProvider.Model is replaced. The position and type-change nodes are
        /// switched off first, so the correction and the new values can't set off rules such as the
        /// girder type resets or the stress range cycle count.
        /// </summary>
        private void OnPositionChanged(object sender, PropertyChangedEventArgs args)
        {
            // Only nodes that implement IAdvancedBindingNode can be switched; OfType skips any
            // others in the collections.
            foreach (IAdvancedBindingNode node in m_positionBindings.OfType<IAdvancedBindingNode>())
            {
                node.Mode = BindingMode.Deactivated;
            }

            foreach (IAdvancedBindingNode node in m_notOnPositionChange.OfType<IAdvancedBindingNode>())
            {
                node.Mode = BindingMode.Deactivated;
            }

            // sender is the PositionProvider registered in the constructor; the changer can
            // rewrite values of the new model while no position binding reacts.
            InvalidPositionValues?.AnalyzeAndCorrect(((PositionProvider)sender).Model);

            // Each position target is rewritten from the corrected model while its node is still
            // deactivated, and only then switched back on.
            foreach (IAdvancedBindingNode node in m_positionBindings.OfType<IAdvancedBindingNode>())
            {
                node.ForceTargetUpdate();
                node.Mode = BindingMode.Actived;
            }

            // Type-change rules come back without a forced update, so the comboboxes keep the
            // values just written rather than a rule's result.
            foreach (IAdvancedBindingNode node in m_notOnPositionChange.OfType<IAdvancedBindingNode>())
            {
                node.Mode = BindingMode.Actived;
            }
        }

        #endregion
    }
}
