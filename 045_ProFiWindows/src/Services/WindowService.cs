using System.Windows;
using ProFi.Contracts;

namespace ProFi.Windows.Services
{
    /// <summary>
    /// The program's windows as a service of ProFi.exe.config: once every service has loaded it composes the
    /// main window with its view model and view-level services, and hands on the application and the window
    /// that Program runs.
    /// </summary>
    public class WindowService : ProFi.Contracts.IService
    {
        private readonly WindowsServiceCore m_core = new WindowsServiceCore();

        public string Name => nameof(WindowService);

        public Application Application => m_core.Application;

        public MainWindow MainWindow => m_core.MainWindow;

        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            m_core.OnContainerLoadFinished(sender);
        }

        public void Dispose()
        {
        }
    }
}
