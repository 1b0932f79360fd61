using System;
using System.Windows;

using BrariTor.Project;
using BrariTor.Services;
using BrariTor.Windows.ViewModels;
using BrariTor.Windows.Views;

namespace BrariTor.Windows.Services
{
    /// <summary>
    /// Shows the project of the document, when it is selected, in the project dialog.
    /// </summary>
    internal sealed class WindowService : IWindowService
    {
        private readonly IServiceProvider m_services;

        public WindowService(IServiceProvider services)
        {
            m_services = services;
        }

        public void ShowProjectDialog(IProject project)
        {
            if (project == null)
                return;
            var viewModel = new ProjectViewModel(m_services) { Project = project };
            DialogWindow.Show((Window)m_services.GetService(typeof(Window)), viewModel);
        }
    }
}
