using BrariTor.Project;

namespace BrariTor.Services
{
    /// <summary>
    /// Schnittstellenbeschreibung für WindowService.
    /// </summary>
    public interface IWindowService
    {
        /// <summary>
        /// Shows the dialog for editing the given project.
        /// </summary>
        void ShowProjectDialog(IProject project);
    }
}
