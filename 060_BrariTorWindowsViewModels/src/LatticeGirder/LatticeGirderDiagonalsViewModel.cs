/*
 * Combo box view model over integer choices, showing each value as its plain decimal text.
 */
using BrariTor.Windows.ViewModels.util;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
    public class LatticeGirderDiagonalsViewModel : ComboBoxViewModel<int>
    {
        public LatticeGirderDiagonalsViewModel() {
            
        }

        protected override string getString(int item) {
            return item.ToString();
        }
    }
}
