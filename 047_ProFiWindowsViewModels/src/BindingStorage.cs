/*
 * Registers data bindings between the project model held by a PositionProvider and the input view
 * models of the MainWindow, both resolved from the service provider. addParameterBinding pairs
 * model fields with controls in both directions, and derives enabled, visible and content states
 * one way from model values such as the slab type, the arrangement strategy and the reinforcement
 * direction. addCommandBinding feeds the current model to the input commands and ties the 2D
 * graphic's visibility to the backstage menu. Several one-way bindings write back into the model
 * itself, so one model change can drive further model and view updates.
 */
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Windows.ViewModels.Contracts;
using ProFi.Windows.ViewModels.Parameter;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Windows;


namespace ProFi.Windows.ViewModels
{
	public sealed partial class BindingStorage : BindingCollection
	{
		/// <summary>
		/// Registers the bindings for the parameter input panel; the trailing strings are built as
		/// "Pririra." or "Slab." plus a nameof member, e.g. "Pririra.JointParallelToFDB".
		/// </summary>
		private void addParameterBinding(IServiceProvider provider)
		{
			// The lambdas below capture these locals and read through positionsProvider.Model each
			// time they run, so they follow whichever model the provider currently holds.
			PositionProvider positionsProvider = provider.GetService<PositionProvider>();
			MainWindow mainWindow = provider.GetService<MainWindow>();

		
			// TwoWay
			AddTwoWay
				(() => positionsProvider.Model.Pririra.DirectionOfFDB,
				 () => mainWindow.Input.Parameter.DirectionOfPunchingShearReinforcement.Content.SelectedItem);

			AddTwoWay
				(() => positionsProvider.Model.Pririra.JointHorizontalAlignment,
				 () => mainWindow.Input.Parameter.HorizontalGapAlignment.SelectedItem);

			AddTwoWay
				(() => positionsProvider.Model.Pririra.JointVerticalAlignment,
				 () => mainWindow.Input.Parameter.VerticalGapAlignment.SelectedItem);

			// Uses a converter for each direction: Composite shows as checked and any other slab
			// type as unchecked; checking writes Composite back, unchecking writes Slab.
			AddTwoWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				 () => mainWindow.Input.Parameter.BondProof.Content.IsChecked,
					modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
					viewModelData => viewModelData ? ProFi.Contracts.EnumDictionary.SlabTyp.Composite : ProFi.Contracts.EnumDictionary.SlabTyp.Slab,
					nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));

			// Unlike the other entries, this one passes no converter, so the model bool and the
			// header's IsChecked are exchanged directly.
			AddTwoWay
				(() => positionsProvider.Model.Pririra.JointParallelToFDB,
				() => mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Header.IsChecked,
				"Pririra" + "." + nameof(ProFi.Project.Pririra.JointParallelToFDB));

			AddTwoWay
				(() => positionsProvider.Model.Pririra.JointPerpendicularToFDB,
				 () => mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Header.IsChecked,
				 "Pririra" + "." + nameof(ProFi.Project.Pririra.JointPerpendicularToFDB));

			AddTwoWay
				(() => positionsProvider.Model.Pririra.IsFatigueDesign,
				 () => mainWindow.Input.Parameter.FatigueDesignOptions.Content.IsChecked,
				 "Pririra" + "." + nameof(ProFi.Project.Pririra.IsFatigueDesign));

			//One Way

			AddOneWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				 () => ((ButtonViewModel)mainWindow.Input.Parameter.BondProof.DetailInput).IsEnabled,
				 modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
				 nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));

			// Writes into the model rather than the view: a Standard strategy sets
			// JointParallelToFDB to true and any other strategy sets it to false, overriding the
			// value the checkbox binding above also edits.
			AddOneWay
				 (() => positionsProvider.Model.Pririra.ArrangementStrategy,
					() => positionsProvider.Model.Pririra.JointParallelToFDB,
					modelData => modelData == EArrangementStrategy.Standard,
					"Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));
			// Same rule as the parallel joint, applied to JointPerpendicularToFDB, so under
			// Standard both joint flags end up true.
			AddOneWay
				 (() => positionsProvider.Model.Pririra.ArrangementStrategy,
					() => positionsProvider.Model.Pririra.JointPerpendicularToFDB,
					modelData => modelData == EArrangementStrategy.Standard,
					"Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));

			// Only Crosswise disables the header checkbox; Standard and any other strategy leave
			// it enabled.
			AddOneWay
				(() => positionsProvider.Model.Pririra.ArrangementStrategy,
				 () => mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Header.IsEnabled,
				modelData => modelData != EArrangementStrategy.Crosswise,
				"Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));

			AddOneWay
				(() => positionsProvider.Model.Pririra.ArrangementStrategy,
				 () => mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Header.IsEnabled,
				modelData => modelData != EArrangementStrategy.Crosswise,
				"Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));



			// The converter is a method group on the parameter view model, so a change of
			// DirectionOfFDB replaces the whole Content view model of the parallel gap section
			// instead of editing a property on it.
			AddOneWay
				(() => positionsProvider.Model.Pririra.DirectionOfFDB,
				 () => mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Content,
				 mainWindow.Input.Parameter.GetParallelGapViewModel,"Pririra"+"."+nameof(ProFi.Project.Pririra.DirectionOfFDB));

			// Mirrors the parallel case through GetPerpendicularGapViewModel for the perpendicular
			// gap section.
			AddOneWay
				(() => positionsProvider.Model.Pririra.DirectionOfFDB,
				 () => mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Content,
				 mainWindow.Input.Parameter.GetPerpendicularGapViewModel, "Pririra" + "." + nameof(ProFi.Project.Pririra.DirectionOfFDB));


			//Enabled
			// Parallele Bewehrung
			AddOneWay
				(() => positionsProvider.Model.Pririra.JointParallelToFDB,
				 () => mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Content.IsEnabled,
				  "Pririra" + "." + nameof(ProFi.Project.Pririra.DirectionOfFDB),
				 "Pririra" + "." + nameof(ProFi.Project.Pririra.JointParallelToFDB),
				 "Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));
			//Sichtbarkeit
			AddOneWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				()=> mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Header.IsVisible,
				modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
				 nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));

			// Header and Content of each gap section are both shown only for a Composite slab, so
			// the gap input vanishes as a whole for any other slab type.
			AddOneWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				()=> mainWindow.Input.Parameter.GapParallelToPunchingShearReinforcement.Content.IsVisible,
				modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
				 nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));

			// Vertikale
			AddOneWay
				(() => positionsProvider.Model.Pririra.JointPerpendicularToFDB,
				  () => mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Content.IsEnabled,
				  "Pririra" + "." + nameof(ProFi.Project.Pririra.DirectionOfFDB),
				  "Pririra" + "." + nameof(ProFi.Project.Pririra.JointPerpendicularToFDB),
				  "Pririra" + "." + nameof(ProFi.Project.Pririra.ArrangementStrategy));
			//Sichtbarkeit

			AddOneWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				()=> mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Header.IsVisible,
				modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
				 nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));

			AddOneWay
				(() => positionsProvider.Model.Geometry.Slab.SlabType,
				()=> mainWindow.Input.Parameter.GapPerpendicularToPunchingShearReinforcement.Content.IsVisible,
				modelData => modelData == ProFi.Contracts.EnumDictionary.SlabTyp.Composite,
				 nameof(ProFi.Project.Geometry.Slab) + "." + nameof(ISlab.SlabType));
			// Fatigue
			AddOneWay
				(() => positionsProvider.Model.Pririra.IsFatigueDesign,
				  () => ((ButtonViewModel)mainWindow.Input.Parameter.FatigueDesignOptions.DetailInput).IsEnabled,
				 "Pririra" + "." + nameof(ProFi.Project.Pririra.IsFatigueDesign));



		}

		/// <summary>
		/// Registers one-way bindings that are not tied to single parameter fields: graphic
		/// visibility and command parameters.
		/// </summary>
		private void addCommandBinding(IServiceProvider provider)
		{
			PositionProvider positionsProvider = provider.GetService<PositionProvider>();
			MainWindow mainWindow = provider.GetService<MainWindow>();

			// An open backstage collapses the 2D graphic (true gives Collapsed); closing it
			// restores Visible.
			AddOneWay
				(() => mainWindow.MainMenu.IsBackstageOpen,
				() => mainWindow.Input.Graphic2DControlVisibility,
				value => value ? Visibility.Collapsed : Visibility.Visible);

			// Apply, Calculate and CadExport each get the model object itself as their command
			// parameter, so replacing the provider's Model is passed on to all three.
			AddOneWay
				(() => positionsProvider.Model,
				() => mainWindow.Input.Apply.CommandParameter);

			AddOneWay
				(() => positionsProvider.Model,
				() => mainWindow.Input.Calculate.CommandParameter);

			AddOneWay
				(() => positionsProvider.Model,
				() => mainWindow.Input.CadExport.CommandParameter);




		}
	}
}
