/*
 * Builds the view models of one calculation-options dialog. Each input pairs a header (a caption,
 * sometimes with a unit) with an editor: a combo box over an enum, a two-way text box over double,
 * or a check box. All inputs are created once in the constructor and exposed as get-only
 * properties, so bindings keep the same instances for the dialog's lifetime. No model is read or
 * written here.
 */
using System;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using Pririra.Contracts;
using ProFi.Contracts;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// The dialog of the FDB II calculation options: upper loops of the diagonals, maximum lattice-girder length,
    /// constructive arrangement, arrangement strategy with staggering and parallel alignment, the diameters of the
    /// longitudinal and transverse reinforcement, fyk and the distances beside and to the face of the column.
    /// Captions follow the language through BindingStorage.
    /// </summary>
    public class FDBCalculationOptionsDetailInput : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public FDBCalculationOptionsDetailInput(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));

            // Combo box items are captioned by the enum value's ToString(), which yields the
            // member name rather than a localized text.
            UpperLoopsOfDiagonalsInputOption = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.ChoiceOfUpperLoopOfDiagonals),
                                                                              () => ViewModelFactory.CreateComboBox<UpperLoopOfDiagonalsInputOption>(o => o.ToString()),
                                                                              () => null);
            // The unit goes only to the header through CreateHeader(caption, unit); the editor is
            // a plain double text box. The upper loop, the diameters and the distances use mm, and
            // the girder length uses cm.
            UpperLoopsOfDiagonals = createLength(Properties.Resources.UpperLoopOfDiagonals, Linear.mm);
            MaxLatticeGirderLength = createLength(Properties.Resources.MaxLatticegirderLength, Linear.cm);
            IsFdbIIArrangementConstructive = createCheckBox(Properties.Resources.ArrangeFDBIIConstructively);
            // This is the only caption taken from Ressource.GeneralRessource instead of
            // Properties.Resources.
            ArrangementOfFdb = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Ressource.GeneralRessource.ArrangementOfFDBII),
                                                              () => ViewModelFactory.CreateComboBox<EArrangementStrategy>(o => o.ToString()),
                                                              () => null);
            ElementStaggering = createCheckBox(Properties.Resources.Staggering);
            ParallelAligned = createCheckBox(Properties.Resources.ParallelAligned);
            DiameterLongitudinalReinforcement = createLength(Properties.Resources.DiameterLongitudinalReinforcement, Linear.mm);
            DiameterTransverseReinforcement = createLength(Properties.Resources.DiameterTransverseReinforcement, Linear.mm);
            // fyk is not a length, so it bypasses createLength and passes its unit as the literal
            // text "N/mm²" to the header overload that takes a string.
            YieldStrengthFyk = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.YieldStrengthFdbII, "N/mm²"),
                                                              () => ViewModelFactory.CreateTwoWayText<double>(),
                                                              () => null);
            DistanceBesidesColumn = createLength(Properties.Resources.DistanceBesidesColumn, Linear.mm);
            DistanceToFaceOfColumn = createLength(Properties.Resources.DistanceToFaceOfColumn, Linear.mm);
        }

        /// <summary>
        /// Settable with a default, unlike the get-only inputs; assigning it raises no
        /// property-changed notification from this class.
        /// </summary>
        public string Header { get; set; } = Properties.Resources.FDBIICalculationOptions;

        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<UpperLoopOfDiagonalsInputOption>> UpperLoopsOfDiagonalsInputOption { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> UpperLoopsOfDiagonals { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> MaxLatticeGirderLength { get; }

        public CheckBoxViewModel<HeaderViewModel> IsFdbIIArrangementConstructive { get; }

        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<EArrangementStrategy>> ArrangementOfFdb { get; }

        public CheckBoxViewModel<HeaderViewModel> ElementStaggering { get; }

        public CheckBoxViewModel<HeaderViewModel> ParallelAligned { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DiameterLongitudinalReinforcement { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DiameterTransverseReinforcement { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> YieldStrengthFyk { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DistanceBesidesColumn { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DistanceToFaceOfColumn { get; }

        /// <summary>
        /// Shared builder for the six length inputs. The lambdas capture caption and unit, so each
        /// header is built from the values given at this call.
        /// </summary>
        private static ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> createLength(string caption, MeasurementUnit<Linear> unit)
        {
            return ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(caption, unit), () => ViewModelFactory.CreateTwoWayText<double>(), () => null);
        }

        /// <summary>
        /// Check boxes carry only a header with no unit as their content; three inputs are built
        /// this way.
        /// </summary>
        private static CheckBoxViewModel<HeaderViewModel> createCheckBox(string caption)
        {
            return new CheckBoxViewModel<HeaderViewModel> { Content = ViewModelFactory.CreateHeader(caption) };
        }
    }
}
