/*
 * Event data that carries a nullable dialog result, fixed at construction, for a request to close.
 */
using System;

namespace ProFi.Windows.ViewModels
{
    public class CloseRequestedEventArgs : EventArgs
    {
        private readonly bool? _dialogResult;

        public CloseRequestedEventArgs(bool? dialogResult)
        {
            _dialogResult = dialogResult;
        }

        public bool? DialogResult
        {
            get { return _dialogResult; }
        }
    }
}
