using System.Windows;

namespace ProFi.Windows.Template
{
    /// <summary>
    /// Saves the current position as the template of new positions, or deletes that template.
    /// </summary>
    public partial class TemplateWindow : Window
    {
        public TemplateWindow()
        {
            InitializeComponent();
            Owner = Application.Current?.MainWindow;
        }
    }
}
