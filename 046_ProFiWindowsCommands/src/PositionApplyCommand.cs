/*
 * Applies an edited HDBPosition to the project structure. If a structure position is selected,
 * that element is renamed and replaced; otherwise the position is added through the view
 * controller. A duplicate name among the current component's other elements triggers a yes/no
 * prompt first.
 */
using System;
using System.Windows;
using System.Windows.Input;
using FentaVan.Extensions;
using SellaVia.Common;
using SellaVia.Data;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Windows.Commands
{
    public class PositionApplyCommand : AbstractCommand<HDBPosition>
    {
        private readonly IServiceProvider m_serviceProvider;

        public PositionApplyCommand(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            CommandManager.RequerySuggested += OnRequerySuggested;
        }

        public override bool CanExecute(HDBPosition parameter)
        {
            return parameter != null &&
                    HdbData.StartProgramMode != EnumDictionary.ProgramMode.PartsList;
        }

        public override void Execute(HDBPosition parameter)
        {
            // The cast requires the registered IViewController to be the concrete ViewController;
            // otherwise it throws.
            var viewController = (ViewController)m_serviceProvider.GetService<IViewController>();
            IDataElementService dataElementService = m_serviceProvider.GetService<IDataElementService>();
            dataElementService.Root.CurrentComponentContains(parameter.Position);

            if (dataElementService.Root.SelectedElement is StructurePosition)
            {
                bool isAlreadyInUse = false;

                // Only the first other element with the same text prompts. For elements "A" and
                // "B" with "B" selected and new text "A", answering No leaves everything
                // unchanged, while Yes goes on to rename.
                foreach (StructureElement structureElement in dataElementService.Root.CurrentComponent.List)
                {
                    if (structureElement.Text == parameter.Text && !structureElement.Equals(dataElementService.Root.SelectedElement))
                    {
                        if (MessageBox.Show(Properties.Resources.PositionWithSameNameAlreadyExists,
                                            Properties.Resources.Information,
                                            MessageBoxButton.YesNo,
                                            MessageBoxImage.Question) == MessageBoxResult.No)
                        {
                            isAlreadyInUse = true;
                        }
                        break;
                    }
                }

                // Sets the selected element's text before replacing it with the position data.
                if(!isAlreadyInUse)
                {
                    (dataElementService.Root.SelectedElement as StructureElement).Text = parameter.Text;
                    viewController.ReplaceDataElement(dataElementService.Root.SelectedElement as StructureElement, parameter);
                }
            }
            else
            {
                // Any selection that is not a StructurePosition, including none, adds the position
                // as new.
                viewController.Add(parameter);
            }
        }

        void OnRequerySuggested(object sender, EventArgs e)
        {
            fireCanExecuteChanged();
        }
    }
}
