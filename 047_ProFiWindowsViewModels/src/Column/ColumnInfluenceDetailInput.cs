/*
 * Holds a two-way Auto/manuell choice for column influence as one bool, so bound views always see
 * exactly one of the two options checked.
 */
using ProFi.Windows.ViewModels.Properties;

namespace ProFi.Windows.ViewModels.Column
{
    public sealed class ColumnInfluenceDetailInput : AbstractBindableViewModel
    {
        /// <summary>
        /// Cached event args, reused on every change instead of allocating new ones.
        /// </summary>
        private static readonly System.ComponentModel.PropertyChangedEventArgs m_autoIsCheckedArgs =
            new System.ComponentModel.PropertyChangedEventArgs("Auto_IsChecked");

        private static readonly System.ComponentModel.PropertyChangedEventArgs m_manuellIsCheckedArgs =
            new System.ComponentModel.PropertyChangedEventArgs("Manuell_IsChecked");

        private bool m_autoIsChecked;

        public ColumnInfluenceDetailInput()
        {
        }

        public string Header => Resources.OptionsForColumnInfluence;

        public string Auto_Description => "Auto";

        public bool Auto_IsChecked
        {
            get => m_autoIsChecked;
            set
            {
                // Raises events only on a real change, and raises both names because
                // Manuell_IsChecked is derived from this same field.
                if (!Equals(m_autoIsChecked, value))
                {
                    m_autoIsChecked = value;
                    firePropertyChangedEvent(m_autoIsCheckedArgs);
                    firePropertyChangedEvent(m_manuellIsCheckedArgs);
                }
            }
        }

        public string Manuell_Description => "manuell";

        /// <summary>
        /// Announced as changed together with Auto_IsChecked.
        /// </summary>
        public bool Manuell_IsChecked
        {
            get => !Auto_IsChecked;
            // Setting false turns Auto on, so setting either option to false selects the other.
            set => Auto_IsChecked = !value;
        }
    }
}
