/*
 * Holds the position section of the form: a title and two labelled rows, one with a plain text
 * editor for the description and one with an int editor for the count. Both rows are built once in
 * the constructor through ViewModelFactory, each with a detail input that has the same image and
 * null as its first argument; the properties raise PropertyChanged only when a different value is
 * assigned.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels.Position
{
    public class Input : AbstractBindableViewModel
    {
        #region fields
        private readonly static PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Header);
        private readonly static PropertyChangedEventArgs m_descriptionArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Description);
        private readonly static PropertyChangedEventArgs m_countArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Count);

        private ContentViewModel<HeaderViewModel, TextViewModel> m_description;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<int>> m_count;
        /// <summary>
        /// Starts as an empty string rather than null, so the first comparison in the setter is
        /// against an empty string.
        /// </summary>
        private string m_header = string.Empty;
        #endregion

        #region constructors
        public Input()
        {
            Header = Properties.Resources.Position;

            // The description editor is a plain TextViewModel, unlike the count, whose editor
            // converts between text and int.
            Description = ViewModelFactory.CreateContent<HeaderViewModel, TextViewModel>(
                headerCreator: () => ViewModelFactory.CreateHeader(Properties.Resources.Description, "", "", ""),
                contentCreator: () => new TextViewModel(),
                detailInputCreator: () => ViewModelFactory.CreateDetailInput(null, "pack://application:,,,/Profi.Windows.Controls;component/Images/openWindow.png"));
            Count = ViewModelFactory.CreateContent<HeaderViewModel, TwoWayTextViewModel<int>>(
                headerCreator: () => ViewModelFactory.CreateHeader(Properties.Resources.NumberOfColumns, "", "", ""),
                contentCreator: () => ViewModelFactory.CreateTwoWayText<int>(null, null),
                detailInputCreator: () => ViewModelFactory.CreateDetailInput(null, "pack://application:,,,/Profi.Windows.Controls;component/Images/openWindow.png"));
        }
        #endregion

        #region properties
        public string Header
        {
            get { return m_header; }
            set
            {
                if (!string.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, TextViewModel> Description
        {
            get { return m_description; }
            set
            {
                // The != test compares row objects, so assigning the current row again raises no
                // event.
                if (m_description != value)
                {
                    m_description = value;
                    firePropertyChangedEvent(m_descriptionArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<int>> Count
        {
            get { return m_count; }
            set
            {
                if (m_count != value)
                {
                    m_count = value;
                    firePropertyChangedEvent(m_countArgs);
                }
            }
        }
        #endregion
    }
}
