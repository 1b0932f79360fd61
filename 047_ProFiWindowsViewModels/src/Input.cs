/*
 * Gathers the main window's panels and buttons into one view model. The parameterless constructor
 * creates buttons without commands. The provider constructor wraps each position command in
 * UiWrapperCommand and reuses the project explorer's NewPosition button. The panels and Results
 * are assigned from outside after construction, so they can be null until then, and
 * EnabledController skips null panels.
 */
using System;
using System.ComponentModel;
using System.Windows;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using ProFi.Windows.Commands;
using ProFi.Windows.ViewModels.ProjectExplorer;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// The input area of the main window: the project, position, slab, column and parameter panels, the info
    /// area's results, the project explorer's buttons and the position commands (apply, calculate, CAD export),
    /// whose parameter BindingStorage keeps at the current model.
    /// </summary>
    public class Input : AbstractBindableViewModel
    {
        private Visibility m_graphic2DControlVisibility = Visibility.Visible;

        public Input()
        {
            ProjectExplorer = new Buttons();
            Apply = new ButtonViewModel();
            Calculate = new ButtonViewModel();
            CadExport = new ButtonViewModel();
            NewPosition = new ButtonViewModel();
        }

        public Input(IServiceProvider serviceProvider)
        {
            serviceProvider.ThrowIfNull(nameof(serviceProvider));
            ProjectExplorer = new Buttons(serviceProvider);
            Apply = new ButtonViewModel { Command = new UiWrapperCommand(new PositionApplyCommand(serviceProvider)) };
            Calculate = new ButtonViewModel { Command = new UiWrapperCommand(new PositionCalculateCommand(serviceProvider)) };
            CadExport = new ButtonViewModel { Command = new UiWrapperCommand(new CadExportCommand(serviceProvider)) };
            // This is the same button object as the explorer's, so a change to one shows on both.
            // In the parameterless constructor they are two separate buttons.
            NewPosition = ProjectExplorer.NewPosition;
        }

        /// <summary>
        /// Neither constructor creates any of the panels; whoever builds the window assigns them.
        /// </summary>
        public Project.Input Project { get; set; }

        public Position.Input Position { get; set; }

        public Slab.Input Slab { get; set; }

        public Column.Input Column { get; set; }

        public Parameter.Input Parameter { get; set; }

        public InfoArea.Results Results { get; set; }

        public Buttons ProjectExplorer { get; }

        public ButtonViewModel Apply { get; }

        public ButtonViewModel Calculate { get; }

        public ButtonViewModel CadExport { get; }

        public ButtonViewModel NewPosition { get; }

        public string ProjectExplorerDeleteMessage { get; set; }

        public Visibility Graphic2DControlVisibility
        {
            get { return m_graphic2DControlVisibility; }
            set
            {
                // Raises PropertyChanged only on a real change, so setting the current value again
                // notifies nothing. The field starts as Visible in both constructors.
                if (m_graphic2DControlVisibility != value)
                {
                    m_graphic2DControlVisibility = value;
                    firePropertyChangedEvent(new PropertyChangedEventArgs(nameof(Graphic2DControlVisibility)));
                }
            }
        }
    }
}
