/*
 * Wraps the IViewController taken from the service provider, forwarding Model reads and writes to
 * it and passing its Model change notifications to attached views as a PropertyChanged event named
 * "IModel". Views join and leave that event through Attach and Detach, and Refresh raises it on
 * demand. A work-place string is kept locally.
 */
using System;
using System.ComponentModel;

using SellaVia.Common;

namespace BrariTor.Services.Interop
{
    internal class ViewController : SellaVia.Common.IViewController, IWorkPlace
    {
        // Fields
        private bool m_enabled = true;
        private readonly IViewController m_source;
        private string m_workPlace = string.Empty;

        // Events
        public event PropertyChangedEventHandler PropertyChanged;

        public event IWorkPlace.WorkPlaceChangedEventHandler WorkPlaceChanged;

        // Constructors
        public ViewController(IServiceProvider provider)
        {
            // The provider must supply an IViewController, and from then on its changes are routed
            // to OnSourceChanged.
            m_source = provider.ThrowIfNull(nameof(provider)).GetService<IViewController>();
            m_source.AddHandler(OnSourceChanged);
        }

        // Properties
        public string Name => GetType().FullName;

        public IModel Model
        {
            get => m_source.Model;
            set => m_source.Model = value;
        }

        public bool Enabled
        {
            get => m_enabled;
            set => m_enabled = value;
        }

        public string WorkPlace
        {
            get => m_workPlace;
            set
            {
                m_workPlace = value;
                // Raised on every assignment, even when the new value equals the old one.
                fireWorkPlaceChanged();
            }
        }

        // Methods
        public void Attach(IView view)
        {
            if (view != null)
                PropertyChanged += view.ModelPropertyChanged;
        }

        public void Detach(IView view)
        {
            if (view != null)
                PropertyChanged -= view.ModelPropertyChanged;
        }

        /// <summary>
        /// Passes any notification, with its original sender, to every attached view.
        /// </summary>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e) => PropertyChanged?.Invoke(sender, e);

        public void Refresh() => firePropertyChanged(nameof(IModel));

        private void fireWorkPlaceChanged()
        {
            WorkPlaceChanged?.Invoke(this, EventArgs.Empty);
        }

        private void firePropertyChanged(string propertyName) => ModelPropertyChanged(this, new PropertyChangedEventArgs(propertyName));

        private void OnSourceChanged(object sender, PropertyChangedEventArgs args)
        {
            // Only the source's Model changes are passed on, under the name "IModel", which
            // Refresh also uses.
            if (args.PropertyName == nameof(IViewController.Model))
                firePropertyChanged(nameof(IModel));
        }
    }
}
