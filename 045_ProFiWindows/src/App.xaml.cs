/*
 * Application class whose constructor only loads the resources and settings defined in its markup.
 */
using System.Windows;
using ProFi.Contracts;
using ProFi.Windows.Controls;
using ProFi.Windows.Services;
using ProFi.Project;

namespace ProFi.Windows
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        public App ()
        {
            InitializeComponent();
        }
    }
}
