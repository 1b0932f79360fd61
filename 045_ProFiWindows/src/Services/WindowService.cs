using System.Windows;
using ProFi.Contracts;

namespace ProFi.Windows.Services
{
    /// <summary>
    /// The program's windows as a service of ProFi.exe.config: once every service has loaded, the first request
    /// for the application or the window that Program runs composes the main window with its view model and
    /// view-level services. Until then nothing of WPF is touched, so the registry loads the same where WPF is missing.
    /// </summary>
    public class WindowService : ProFi.Contracts.IService
    {
        private readonly WindowsServiceCore m_core = new WindowsServiceCore();

        private IApplicationService m_container;

        private bool m_composed;

        public string Name => nameof(WindowService);

        public Application Application => Composed().Application;

        public MainWindow MainWindow => Composed().MainWindow;

        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            m_container = sender;
        }

        private WindowsServiceCore Composed()
        {
            if (!m_composed)
            {
                m_composed = true;
                m_core.OnContainerLoadFinished(m_container);
            }
            return m_core;
        }

        public void Dispose()
        {
        }
    }
}
