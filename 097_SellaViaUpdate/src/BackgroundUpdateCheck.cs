// Stands in for the update check against the maker's server, which is not to be had: the check always ends
// with the answer that no update could be checked (UpdateState.NotChecked).
using System;
using System.Threading;
using SellaVia.Update.Contracts;

namespace SellaVia.Update.WpfDialog
{
    /// <summary>
    /// Checks in the background whether the program version is current and tells UpdateSearchCompleted (the
    /// variant for WPF programs: the event comes on the thread that made the check).
    /// </summary>
    public class BackgroundUpdateCheck
    {
        private readonly SynchronizationContext m_context = SynchronizationContext.Current;

        public BackgroundUpdateCheck(string infoUrl)
        {
            InfoUrl = infoUrl;
        }

        public event EventHandler UpdateSearchCompleted;

        public string InfoUrl { get; }

        public UpdateState Status { get; private set; } = UpdateState.NotChecked;

        public void Start()
        {
            ThreadPool.QueueUserWorkItem(_ =>
            {
                Status = UpdateState.NotChecked;
                if (m_context != null)
                    m_context.Post(o => UpdateSearchCompleted?.Invoke(this, EventArgs.Empty), null);
                else
                    UpdateSearchCompleted?.Invoke(this, EventArgs.Empty);
            });
        }
    }
}
