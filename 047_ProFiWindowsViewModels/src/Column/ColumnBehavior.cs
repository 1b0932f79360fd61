using System.ComponentModel;

namespace ProFi.Windows.ViewModels.Column
{
    /// <summary>
    /// The captions of the column's two widths in the current language.
    /// </summary>
    public class ColumnBehavior : AbstractBindableViewModel
    {
        public string ColumnWidthA => Properties.Resources.ColumnWidth;

        public string ColumnWidthB => Properties.Resources.ColumnWidth;

        public void RefreshLanguage()
        {
            firePropertyChangedEvent(new PropertyChangedEventArgs(string.Empty));
        }
    }
}
