/*
 * Integer combo box view model built on ValidationComboBoxViewModel, showing each value as its
 * decimal text.
 */
using BrariTor.Windows.ViewModels.util;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
    public class LatticeGirderHeightViewModel : ValidationComboBoxViewModel<int>
    {
        public LatticeGirderHeightViewModel() {
            
        }

        protected override string getString(int item) {
            return item.ToString();
        }
    }
}
