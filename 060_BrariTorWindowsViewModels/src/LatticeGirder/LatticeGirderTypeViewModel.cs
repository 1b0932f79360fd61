/*
 * Combo box view model over ELatticeGirderType values that turns each listed member into a short
 * display label.
 */
using BrariTor.Windows.ViewModels.util;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
    public class LatticeGirderTypeViewModel : ComboBoxViewModel<ELatticeGirderType>
    {
        public LatticeGirderTypeViewModel() {
            
        }

        /// <summary>
        /// Each of the six listed members maps to a fixed label equal to its name; any other value
        /// falls back to base.getString.
        /// </summary>
        protected override string getString(ELatticeGirderType item) {
            switch(item) {
                case ELatticeGirderType.E: {
                    return "E";
                } case ELatticeGirderType.D: {
                    return "D";
                } case ELatticeGirderType.EV: {
                    return "EV";
                } case ELatticeGirderType.FIL: {
                    return "FIL";
                } case ELatticeGirderType.EQ: {
                    return "EQ";
                } case ELatticeGirderType.FDBII: {
                    return "FDBII";
                } default: {
                    return base.getString(item);
                }
            }
        }
    }
}
