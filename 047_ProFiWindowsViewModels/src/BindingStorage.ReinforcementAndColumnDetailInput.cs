/*
 * Connects slab reinforcement and column input controls in the main window to the project model
 * and to each other through the binding collection. Each method resolves PositionProvider and
 * MainWindow from the service provider before registering its bindings with AddTwoWay or
 * AddOneWay.
 */
using FentaVan.Bindings.Storage;
using FentaVan.Extensions;
using ProFi.Common.Models;
using ProFi.Project;
using ProFi.Windows.ViewModels.Column;
using ProFi.Windows.ViewModels.Slab;
using System;

namespace ProFi.Windows.ViewModels
{
    public sealed partial class BindingStorage : BindingCollection
    {
        private void addReinforcementDetailInputBinding(IServiceProvider provider)
        {
            var positionsProvider = provider.GetService<PositionProvider>();
            var mainWindow = provider.GetService<MainWindow>();

            // Keeps the model's reinforcement input option index and the option selector's
            // selected item in step in both directions.
            AddTwoWay(() => positionsProvider.Model.Geometry.Slab.ReinforcementInputOptionIndex,
                      () => mainWindow.Input.Slab.ReinforcementDetailInput.ReinforcementInputOption.Content.SelectedItem);

            // The degree of reinforcement field is enabled only while the selected input option is
            // Ratio; any other option disables it.
            AddOneWay(() => mainWindow.Input.Slab.ReinforcementDetailInput.ReinforcementInputOption.Content.SelectedItem,
                      () => mainWindow.Input.Slab.DegreeOfReinforcement.Content.IsEnabled,
                      (EInputOptionsReinforcement optionData) => optionData == EInputOptionsReinforcement.Ratio);
        }

        /// <summary>
        /// Registers the column-side binding that controls whether the load increase factor field
        /// can be edited.
        /// </summary>
        private void addColumnDetailInputBinding(IServiceProvider provider)
        {
            var positionsProvider = provider.GetService<PositionProvider>();
            var mainWindow = provider.GetService<MainWindow>();

            // The load increase factor field is enabled only when its checkbox is ticked and the
            // program was not started in DorreLinZusatzModul mode.
            AddOneWay(() => mainWindow.Input.Column.LoadIncreaseDateilInput.InputOfLoadIncreaseFactor_IsChecked,
                      () => mainWindow.Input.Column.LoadIncreaseFactor.Content.IsEnabled,
                      (bool modelValue) => modelValue && HdbData.StartProgramMode != ProFi.Contracts.EnumDictionary.ProgramMode.DorreLinZusatzModul);
        }
    }
}
