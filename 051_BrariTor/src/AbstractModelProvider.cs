/*
 * Holds one model of type T and raises a property-changed notification for Model whenever a
 * different reference is assigned. IsModelChanging and IsModelChangeFired let subclasses and
 * listeners tell whether an assignment is under way or its notification has already gone out.
 */
using System.ComponentModel;

namespace BrariTor
{
    public abstract class AbstractModelProvider<T> : AbstractNotifyPropertyChanged
    {
        #region Fields (private)

        private static readonly PropertyChangedEventArgs m_modelArgs = EventExtensions.CreatePropertyChangedArgs<AbstractModelProvider<T>>(o => o.Model);
        private T m_model;

        #endregion Fields

        #region Constructors (public)

        public AbstractModelProvider()
        {
        }

        #endregion Constructors

        #region Properties (public)

        public virtual T Model
        {
            get
            {
                return m_model;
            }
            set
            {
                if (!ReferenceEquals(m_model, value))
                {
                    IsModelChanging = true;
                    // IsModelChangeFired stays false while the handlers run, so a handler can tell
                    // that its notification is still being delivered.
                    IsModelChangeFired = false;
                    m_model = value;
                    IsModelChanging = false;
                    this.firePropertyChangedEvent(m_modelArgs);
                    IsModelChangeFired = true;
                }
            }
        }

        public bool IsModelChanging { get; protected set; }

        public bool IsModelChangeFired { get; protected set; }

        #endregion Properties
    }
}
