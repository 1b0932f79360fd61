/*
 * Holds the dialog's single flag and reports each change of it.
 */
using System.ComponentModel;

namespace ProFi.Windows.ViewModels.Column
{
    /// <summary>
    /// The load-increase dialog: whether the factor is put in by hand.
    /// </summary>
    public class LoadIncreaseDetailInput : AbstractBindableViewModel
    {
        private bool m_inputOfLoadIncreaseFactor_IsChecked;

        public bool InputOfLoadIncreaseFactor_IsChecked
        {
            get { return m_inputOfLoadIncreaseFactor_IsChecked; }
            set
            {
                // Notifies only on a real change, so setting the same value raises nothing.
                // BindingStorage listens to this property to enable the factor row.
                if (m_inputOfLoadIncreaseFactor_IsChecked != value)
                {
                    m_inputOfLoadIncreaseFactor_IsChecked = value;
                    firePropertyChangedEvent(new PropertyChangedEventArgs(nameof(InputOfLoadIncreaseFactor_IsChecked)));
                }
            }
        }
    }
}
