/*
 * Serializable base class that lets subclasses raise INotifyPropertyChanged events through a
 * protected helper.
 */
using System;
using System.ComponentModel;
using System.Security.Policy;

namespace BrariTor
{
    [Serializable]
    public abstract class AbstractNotifyPropertyChanged : INotifyPropertyChanged
    {

        public AbstractNotifyPropertyChanged() { }

        /// <summary>
        /// Subscribers are left out of serialization, so a deserialized object starts with no
        /// handlers.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        protected void firePropertyChangedEvent(PropertyChangedEventArgs args)
        {
            // The local copy keeps a handler removed after the null check from causing a null
            // invocation.
            var pc = PropertyChanged;
            if (pc != null)
            {
                pc(this, args);
            }
        }
    }
}
