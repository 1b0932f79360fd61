/*
 * Extends the EC2 dialog strategy with one extra request: DynamicStructuralReinforcement shows an
 * information box built from two resource texts joined by a line break. Every other ID is
 * forwarded to the EC2 switch and from there to the base strategy.
 */
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;
using MessageBox = System.Windows.MessageBox;
using MessageBoxButton = System.Windows.MessageBoxButton;
using MessageBoxImage = System.Windows.MessageBoxImage;
using MessageBoxResult = System.Windows.MessageBoxResult;

namespace ProFi.Windows
{
    class DialogShowStrategy_ETA : DialogShowStrategy_EC2
    {
        public DialogShowStrategy_ETA(HDBPosition position) : base(position) { }

        public override void ShowDialog(IRequest request)
        {
            switch (request.ID)
            {
                case "DynamicStructuralReinforcement":
                    // This request's parameters are not used and no answer is set.
                    DynamicStructuralReinforcement();
                    break;
                default:
                    base.ShowDialog(request);
                    break;
            }
        }
        void DynamicStructuralReinforcement()
        {
            MessageBox.Show(Properties.Resources.AccordingToDINEN199211Para686IsAfterFatige + "\n" + Properties.Resources.NTheReinforcementIsAStructuralReinforcement, Properties.Resources.Information, MessageBoxButton.OK, MessageBoxImage.Information);
        }
    }
}
