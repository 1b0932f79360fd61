/*
 * Status bar view-model with no members beyond its base class.
 */
using FentaVan.WPF.Controls;

namespace BrariTor.Windows.ViewModels
{    
    public class StatusBar : AbstractViewModel
    {
        public StatusBar()
        {
        }
    }
}
