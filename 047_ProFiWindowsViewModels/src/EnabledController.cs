using System;
using System.ComponentModel;
using FentaVan.Extensions;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// Keeps the input panels enabled only while there is a position to edit and the program is not started
    /// for the parts list alone (where the commands of a position are off as well).
    /// </summary>
    public class EnabledController : SellaVia.Common.IView
    {
        private readonly MainWindow m_mainWindow;
        private readonly IViewController m_viewController;

        public EnabledController(IServiceProvider serviceProvider)
        {
            serviceProvider.ThrowIfNull(nameof(serviceProvider));
            m_mainWindow = serviceProvider.GetService<MainWindow>();
            m_viewController = serviceProvider.GetService<IViewController>();
            m_viewController?.Attach(this);
            Refresh();
        }

        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            Refresh();
        }

        private void Refresh()
        {
            var input = m_mainWindow?.Input;
            if (input == null)
                return;
            var enabled = m_viewController?.Model is HDBPosition && HdbData.StartProgramMode != ProFi.Contracts.EnumDictionary.ProgramMode.PartsList;
            foreach (AbstractControlViewModel panel in new AbstractControlViewModel[] { input.Project, input.Position, input.Slab, input.Column, input.Parameter })
            {
                if (panel != null && panel.IsEnabled != enabled)
                    panel.IsEnabled = enabled;
            }
        }
    }
}
