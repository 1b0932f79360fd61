/*
 * Hosts a ProjectExplorer tree built from the data element service's root and configures it for
 * this screen. The public methods forward node selection to it. On Loaded it takes its background
 * and language command from resources. When the service is missing, the control stays empty and
 * every method does nothing.
 */
using SellaVia.Data.WPF;
using SellaVia.Extensions;
using SellaVia.WPF.Controlls;
using ProFi.Contracts;
using ProFi.Project;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for ProjectExplorerControl.xaml
    /// </summary>
    public partial class ProjectExplorerControl : UserControl
    {
        private ProjectExplorer projectExplorer = null;

        public ProjectExplorerControl()
        {
            InitializeComponent();

            IDataElementService dataElementService = ApplicationServices.getSingletonService<IDataElementService>();

            if (dataElementService != null)
            {
               projectExplorer = new ProjectExplorer(dataElementService.Root);

                // Showing the explorer briefly in a minimized, taskbar-hidden window makes it load
                // before it is used. Its Content is cleared before closing because an element can
                // have only one parent, and MainGrid.Children.Add would fail otherwise.
                Window window = new Window() { WindowState = WindowState.Minimized, ShowInTaskbar = false, Content = projectExplorer };
                window.Show();
                window.Content = null;
                window.Close();

                // Binding with Source set to this control makes the delete message follow this
                // control's DataContext, including later changes.
                projectExplorer.SetBinding(ProjectExplorer.DeleteSecurityMessageProperty, new System.Windows.Data.Binding("DataContext.ProjectExplorerDeleteMessage") { Source = this });

                projectExplorer.CheckboxesAreAllowedForTheItems = false;

                projectExplorer.ToolBarTrayBackground = (SolidColorBrush)(new BrushConverter().ConvertFrom("#d2d5e8"));

                projectExplorer.ProjectNodeVisibility = Visibility.Collapsed;

                MainGrid.Children.Add(projectExplorer);
            }
        }
        
        public void SetSelectedNode_Project()
        {
            if (projectExplorer != null)
            {
                projectExplorer.SetSelectedNode_Project();
            }
        }

        public void SetSelectedNode_Position()
        {
            if (projectExplorer != null)
            {
                projectExplorer.SetSelectedNode_Position();
            }
        }

        /// <summary>
        /// Handles the Loaded event of the Page control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.RoutedEventArgs"/> instance containing the event data.</param>
        private void Page_Loaded(object sender, RoutedEventArgs e)
        {
            if (projectExplorer != null)
            {
                // TryFindResource returns null instead of throwing when a key is missing, so a
                // missing resource simply leaves the property null.
                projectExplorer.Background = (Brush)this.TryFindResource("MenuBrush");

                // The language command resource is looked up by its type rather than by a string
                // key.
                projectExplorer.LanguageChangeCommand = (ILanguageChangeCommand)this.TryFindResource(typeof(ILanguageChangeCommand));
            }
        }
    }
}
