/*
 * Holds a pair of doubles. Callers holding IMomentOptionPair can only read it, while the concrete
 * type can also write it, and PropertyChanged is raised for each coordinate that actually changes.
 * Clone produces a new pair with the same values. ToString renders the pair as 'X;Y', and the
 * TypeConverter attribute ties a converter to this type.
 */
using ProFi.Contracts;
using System;
using System.ComponentModel;

namespace ProFi.Extended
{
    /// <summary>
    /// Moment Options Wertepaar
    /// </summary>
    [TypeConverter(typeof(MomentOptionPairConverter))]
    class MomentOptionPair : IMomentOptionPair
    {
        double m_x;
        double m_y;


        #region Public proeprties


        /// <summary>
        /// The interface members are explicit and read-only, so only code holding the concrete type
        /// can change the coordinates.
        /// </summary>
        double IMomentOptionPair.X { get => X; }

        double IMomentOptionPair.Y { get => Y; }

        /// <summary>
        /// x-Wert
        /// </summary>
        public double X
        {
            get => m_x;
            set
            {
                // Skips the event when the value is unchanged. NaN never equals itself, so
                // assigning NaN always raises the event.
                if (value != X)
                {
                    m_x = value;
                    firePropertyChangedEvent(nameof(X));
                }
            }
        }

        /// <summary>
        /// y-Wert
        /// </summary>
        public double Y
        {
            get => m_y;
            set
            {
                if (value != Y)
                {
                    m_y = value;
                    firePropertyChangedEvent(nameof(Y));
                }
            }
        }

        #endregion Public proeprties

        #region Public events

        /// <summary>
        /// INotifyPropertyChanged Implementierung
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;


        #endregion Public events

        /// <summary>
        /// Konstruktor
        /// </summary>
        public MomentOptionPair(double x, double y)
        {
            // Goes through the setters, but no handler can be attached yet, so no event reaches
            // anyone here.
            X = x;
            Y = y;
        }

        /// <summary>
        /// Zeichenfolgedarstellung
        /// </summary>
        public override string ToString()
        {
            // Formats with the current culture. For example, X 1.5 and Y 2 give '1.5;2' with a
            // period decimal separator and '1,5;2' with a comma separator.
            return string.Format("{0};{1}", X, Y);
        }

        #region Private methods

        object ICloneable.Clone()
        {
            return Clone();
        }

        /// <summary>
        /// Returns a fresh instance, so handlers attached to the original are not carried over to
        /// the copy.
        /// </summary>
        public IMomentOptionPair Clone()
        {
            return new MomentOptionPair(X, Y);
        }
        void firePropertyChangedEvent(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion Private methods
    }
}
