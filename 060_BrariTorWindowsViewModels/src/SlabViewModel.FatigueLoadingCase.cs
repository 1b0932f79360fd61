using System.ComponentModel;

using FentaVan.Windows.ViewModels;

namespace BrariTor.Windows.ViewModels
    {
    public partial class SlabViewModel
        {
        /// <summary>
        /// A radio button the user checks sets the fatigue loading case it stands for; the
        /// buttons' own updates from FatigueLoadingCase are told apart by the changing flag.
        /// </summary>
        private void OnFatigueLoadingCaseRadioButtonChanged( object sender, PropertyChangedEventArgs args )
            {
            if( m_fatigueLoadingCaseChanging || !((ToggleButtonViewModel)sender).IsChecked )
                return;

            if( ReferenceEquals( sender, NumberOfLoadCyclesChoice ) )
                FatigueLoadingCase = EFatigueLoadingCase.NumberOfLoadCycles;
            else if( ReferenceEquals( sender, StressRangeChoice ) )
                FatigueLoadingCase = EFatigueLoadingCase.StressRange;
            else if( ReferenceEquals( sender, NoneChoice ) )
                FatigueLoadingCase = EFatigueLoadingCase.None;
            }
        }
    }
