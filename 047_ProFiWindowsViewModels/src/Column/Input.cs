/*
 * Builds the column panel's rows and owns the load-increase dialog model. Each row comes from
 * ViewModelFactory.CreateContent with three factories: a header with caption and unit symbol, an
 * editor (a two-way number field or an enum combo box), and a detail input, which is null for a
 * row without one. Only the load-increase row has a detail input. Its command reads the service
 * provider and the dialog model when it runs, so the provider constructor must have set the
 * provider by then. BindingStorage binds the rows to the position and turns the factor's IsEnabled
 * on or off from the dialog's check box.
 */
using System;
using System.Windows.Controls;
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using ProFi.Contracts;
using ProFi.Project;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Column
{
    /// <summary>
    /// The column panel of the input area: design load, column type and case, the widths a and b (their captions
    /// from the column's behaviour), the edge distances parallel to a and b, and the load-increase factor, which
    /// is editable only while its detail input asks for a manual factor. Captions follow the language through
    /// BindingStorage.
    /// </summary>
    public class Input : AbstractBindableViewModel
    {
        private readonly IServiceProvider m_serviceProvider;

        public Input()
        {
            Header = Properties.Resources.Column;
            DesignLoad = createValue(Properties.Resources.AppliedFactoredLoad, "kN");
            // Combo boxes show each enum value by its ToString(). The items are filled elsewhere:
            // BindingStorage gives ColumnCase the cases 1 to 10 followed by SI.
            ColumnType = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.ColumnType),
                                                        () => ViewModelFactory.CreateComboBox<ColumnTypeKeSIA>(o => o.ToString()),
                                                        () => null);
            ColumnCase = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.CaseOfColumn),
                                                        () => ViewModelFactory.CreateComboBox<EUnitCase>(o => o.ToString()),
                                                        () => null);
            // Behavior must be created before the widths below, because their headers take their
            // captions from it right here.
            Behavior = new ColumnBehavior();
            WidthA = createValue(Behavior.ColumnWidthA, Linear.cm.Symbol);
            WidthB = createValue(Behavior.ColumnWidthB, Linear.cm.Symbol);
            EdgeDistanceParallelA = createValue(Properties.Resources.EdgeDistance, Linear.cm.Symbol);
            EdgeDistanceParallelB = createValue(Properties.Resources.EdgeDistance, Linear.cm.Symbol);
            // The detail button opens the load-increase dialog, whose flag makes the factor editable (BindingStorage).
            LoadIncreaseFactor = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.LoadIncreaseFactor, string.Empty),
                                                                () => ViewModelFactory.CreateTwoWayText<double>(),
                                                                () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                         {
                                                                                                             // Both m_serviceProvider and LoadIncreaseDateilInput
                                                                                                             // are read only when the button is clicked. This is
                                                                                                             // why the dialog model can be created after this
                                                                                                             // row, and why the provider can be assigned after
                                                                                                             // this constructor returns. The clicked Button is
                                                                                                             // passed as the command parameter.
                                                                                                             m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, LoadIncreaseDateilInput);
                                                                                                         })));
            LoadIncreaseDateilInput = new LoadIncreaseDetailInput();
        }

        public Input(IServiceProvider serviceProvider)
            : this()
        {
            // The chained parameterless constructor has already built every row. This constructor
            // only adds the provider that the detail command reads.
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        public string Header { get; set; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DesignLoad { get; }

        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<ColumnTypeKeSIA>> ColumnType { get; }

        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<EUnitCase>> ColumnCase { get; }

        public ColumnBehavior Behavior { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> WidthA { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> WidthB { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> EdgeDistanceParallelA { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> EdgeDistanceParallelB { get; }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> LoadIncreaseFactor { get; }

        public LoadIncreaseDetailInput LoadIncreaseDateilInput { get; }

        /// <summary>
        /// Builds a plain numeric row: a header with caption and unit symbol, a two-way double
        /// field, and no detail input.
        /// </summary>
        private static ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> createValue(string caption, string symbol)
        {
            return ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(caption, symbol), () => ViewModelFactory.CreateTwoWayText<double>(), () => null);
        }
    }
}
