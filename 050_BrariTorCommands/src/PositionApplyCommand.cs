/*
 * Applies a position to the data element tree. If a structure position is selected, it is renamed
 * and replaced by the given position, after the user confirms a clash with a same-named element in
 * the current component. Otherwise the position is added. Services are resolved from the injected
 * provider on each execution.
 */
using System;
using System.Windows;
using System.Windows.Input;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.Services;
using BrariTor.Commands.Properties;
using BrariTor.Project;
using BrariTor.Services;


namespace BrariTor.Commands
{
    public sealed class PositionApplyCommand : AbstractCommand<IPosition>
    {
        private readonly IServiceProvider m_serviceProvider;

        public PositionApplyCommand(IServiceProvider serviceProvider)
        {
            this.m_serviceProvider = serviceProvider.ThrowIfNull("serviceProvider");
            // Re-raises CanExecuteChanged whenever WPF suggests a requery, so bound controls
            // refresh their enabled state.
            CommandManager.RequerySuggested += this.OnRequerySuggested;
        }

        public override bool CanExecute(IPosition parameter)
        {
            return parameter != null;
        }

        public override void Execute(IPosition parameter)
        {
            var viewController = m_serviceProvider.GetService<BrariTor.Services.IViewController>();
            var dataElementService = m_serviceProvider.GetService<BrariTor.Services.IDataElementService>();

            dataElementService.Root.CurrentComponentContains(parameter.Name);
            if (dataElementService.Root.SelectedElement is SellaVia.Data.StructurePosition)
            {
                // Becomes true only when the user answers No to the name-clash prompt, which
                // cancels the replacement.
                bool flag = false;
                foreach (StructureElement item in dataElementService.Root.CurrentComponent.List)
                {
                    if (item.Text == parameter.Name)
                    {
                        if (MessageBox.Show(Resources.PositionWithSameNameAlreadyExists, Resources.Information,
                            MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                        {
                            flag = true;
                            // Only the first element with a matching name triggers the prompt;
                            // either answer ends the scan.
                            break;
                        }
                        else break;
                    }
                }
                if (!flag)
                {
                    (dataElementService.Root.SelectedElement as SellaVia.Data.StructureElement).Text = parameter.Name;
                    // The explicit cast throws InvalidCastException if the parameter is not a
                    // StructureElement.
                    dataElementService.ReplaceDataElement(dataElementService.Root.SelectedElement as StructureElement,
                        (StructureElement)parameter);
                }
            }
            else
            {
                dataElementService.Add(parameter, true);
            }
        }

        private void OnRequerySuggested(object sender, EventArgs e)
        {
            base.fireCanExecuteChanged();

        }
    }
}
