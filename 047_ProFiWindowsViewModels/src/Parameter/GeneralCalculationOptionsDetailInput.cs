/*
 * Sets up a calculation options panel as a view model. The constructor builds four
 * header-plus-content rows: a boolean DIN4149 row, a seismic punching shear force text input, a
 * yield strength combo box and a column penetration depth text input. It also builds three check
 * boxes whose visibility and checked state are bound to whatever NORMaterialOptions is assigned to
 * NorwegenOptions. Every settable property raises a change event only when its value actually
 * changes, and it reuses one static event-args object per property.
 */
using System.ComponentModel;
using FentaVan.Bindings.Storage;
using FentaVan.Bindings.ViewModels;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using SellaVia.Measurement;
using ProFi.Project;
using ProFi.Windows.ViewModels.Properties;

namespace ProFi.Windows.ViewModels.Parameter
{
    public class GeneralCalculationOptionsDetailInput : AbstractControlViewModel
    {
        public GeneralCalculationOptionsDetailInput()
        {
            m_header = string.Empty;
            // The collection has to exist before the bindings are added at the end of the
            // constructor, because all of them are registered on it.
            m_bindings = new BindingCollection();

            Header = Resources.CommonCalculationOptions;

            // Each row is built from three factories: a header with label, unit and symbol parts,
            // the row's content, and a third factory that returns null for every row here.
            IsLoadDin4149 = ViewModelFactory.CreateContent(
                () => ViewModelFactory.CreateHeader(Resources.DIN4149, "", "", ""),
                () => false,
                () => null);

            PunchingShearForceEarthquake = ViewModelFactory.CreateContent(
                () => ViewModelFactory.CreateHeader(Resources.AppliedFactoredLoadSeismic, Pointload.kN, "V", "Ed,E"),
                () => ViewModelFactory.CreateTwoWayText<double>(),
                () => null);

            // The combo box offers five fixed yield strengths in N/mm2, from 420 to 600. A
            // double-to-string converter formats them, and 0 is passed after the list.
            YieldStrengthFyk = ViewModelFactory.CreateContent(
                () => ViewModelFactory.CreateHeader(Resources.YieldStrength, Distributedload.N_mm2, "fyk", ""),
                () => ViewModelFactory.CreateComboBox(OutSource.DefaultConverter<double, string>, new[] { 420d, 450d, 500d, 550d, 600d }, 0d),
                () => null);

            PenetrationDepth = ViewModelFactory.CreateContent(
                () => ViewModelFactory.CreateHeader(Resources.ColumnPenetration, Linear.cm, "h", "A"),
                () => ViewModelFactory.CreateTwoWayText<double>(),
                () => null);


            // The three check boxes are created before the bindings below, which read their
            // IsVisible and IsChecked. Their fields are readonly, so the bound instances are never
            // swapped out.
            m_isGrainSizeLower16mm = new CheckBoxViewModel<HeaderViewModel>
            {
                Content = ViewModelFactory.CreateHeader(Resources.MaximumAggregateSize, "< 16 mm", "D", "Max")
            };

            m_isCoarseGrainLower50Percent = new CheckBoxViewModel<HeaderViewModel>
            {
                Content = ViewModelFactory.CreateHeader(Resources.CourseAggregateAmountLower50Percent, string.Empty, "", "")
            };

            m_isAggregateOfSoftRock = new CheckBoxViewModel<HeaderViewModel>
            {
                Content = ViewModelFactory.CreateHeader(Resources.SoftRockAsCourseAggregate, string.Empty, "", "")
            };

            // Each check box is visible only while NorwegenOptions is non-null. At construction
            // NorwegenOptions is still null, so the converter yields false and all three boxes
            // start hidden.
            m_bindings.AddOneWay(() => NorwegenOptions, () => IsGrainSizeLower16mm.IsVisible, modelData => modelData != null).ForceTargetUpdate();
            m_bindings.AddOneWay(() => NorwegenOptions, () => IsCoarseGrainLower50Percent.IsVisible, modelData => modelData != null).ForceTargetUpdate();
            m_bindings.AddOneWay(() => NorwegenOptions, () => IsAggregateOfSoftRock.IsVisible, modelData => modelData != null).ForceTargetUpdate();
            // Each check box's IsChecked is paired two-way with one flag of the current options
            // object: maximum aggregate size with the D_max flag, coarse aggregate amount with the
            // 50 percent flag, and soft rock with the soft rock flag.
            m_bindings.AddTwoWay(() => NorwegenOptions.IsMaximumAggregateSizeD_maxLittle16mm, () => IsGrainSizeLower16mm.IsChecked);
            m_bindings.AddTwoWay(() => NorwegenOptions.IsCourseAggregateAmountLittle50Procent, () => IsCoarseGrainLower50Percent.IsChecked);
            m_bindings.AddTwoWay(() => NorwegenOptions.IsSoftRockAsCoarseAggregate, () => IsAggregateOfSoftRock.IsChecked);
        }
        #region Properties

        /// <summary>
        /// The setter compares with string.Equals, an ordinal comparison, so assigning identical
        /// text raises no event.
        /// </summary>
        public string Header
        {
            get => m_header;
            set
            {
                if (!string.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }
        /// <summary>
        /// The setter compares by reference, so only a different ContentViewModel instance raises
        /// the change event, and edits inside the current instance do not. The same rule holds for
        /// the next three row properties.
        /// </summary>
        public ContentViewModel<HeaderViewModel, bool> IsLoadDin4149
        {
            get => m_isLoadDin4149;
            set
            {
                if (m_isLoadDin4149 != value)
                {
                    m_isLoadDin4149 = value;
                    firePropertyChangedEvent(m_isLoadDin4149Args);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> PunchingShearForceEarthquake
        {
            get => m_punchingShearForceEarthquake;
            set
            {
                if (m_punchingShearForceEarthquake != value)
                {
                    m_punchingShearForceEarthquake = value;
                    firePropertyChangedEvent(m_punchingShearForceEarthquakeArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<double>> YieldStrengthFyk
        {
            get => m_yieldStrengthFyk;
            set
            {
                if (m_yieldStrengthFyk != value)
                {
                    m_yieldStrengthFyk = value;
                    firePropertyChangedEvent(m_yieldStrengthFykArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> PenetrationDepth
        {
            get => m_penetrationDepth;
            set
            {
                if (m_penetrationDepth != value)
                {
                    m_penetrationDepth = value;
                    firePropertyChangedEvent(m_penetrationDepthArgs);
                }
            }
        }
        
        /// <summary>
        /// These three properties are getter-only and fixed at construction, so a binding that
        /// targets them always reaches the same check box.
        /// </summary>
        public CheckBoxViewModel<HeaderViewModel> IsGrainSizeLower16mm => m_isGrainSizeLower16mm;
        public CheckBoxViewModel<HeaderViewModel> IsCoarseGrainLower50Percent => m_isCoarseGrainLower50Percent;
        public CheckBoxViewModel<HeaderViewModel> IsAggregateOfSoftRock => m_isAggregateOfSoftRock;
        /// <summary>
        /// Assigning null hides the three check boxes through the constructor's bindings. Assigning
        /// a non-null object shows them and pairs their checked state with that object's flags.
        /// </summary>
        public NORMaterialOptions NorwegenOptions
        {
            get => m_norwegenOptions;
            set
            {
                if (m_norwegenOptions != value)
                {
                    m_norwegenOptions = value;
                    firePropertyChangedEvent(m_norwegenOptionsArgs);
                }
            }
        }
        #endregion Properties

        #region private fields

        /// <summary>
        /// Holds every binding created in the constructor and is never replaced afterwards.
        /// </summary>
        private readonly BindingCollection m_bindings;
        /// <summary>
        /// The static event args are built once per type from the property expression and shared by
        /// all instances whenever Header changes. The other static args below follow the same
        /// pattern.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.Header);
        private string m_header;

        private static readonly PropertyChangedEventArgs m_isLoadDin4149Args = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.IsLoadDin4149);
        private ContentViewModel<HeaderViewModel, bool> m_isLoadDin4149;
        private static readonly PropertyChangedEventArgs m_punchingShearForceEarthquakeArgs = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.PunchingShearForceEarthquake);
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_punchingShearForceEarthquake;
        private static readonly PropertyChangedEventArgs m_yieldStrengthFykArgs = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.YieldStrengthFyk);
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<double>> m_yieldStrengthFyk;
        private static readonly PropertyChangedEventArgs m_penetrationDepthArgs = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.PenetrationDepth);
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_penetrationDepth;
        private NORMaterialOptions m_norwegenOptions;
        private static readonly PropertyChangedEventArgs m_norwegenOptionsArgs = EventExtensions.CreatePropertyChangedArgs<GeneralCalculationOptionsDetailInput>(o => o.NorwegenOptions);
        private readonly CheckBoxViewModel<HeaderViewModel> m_isGrainSizeLower16mm;
        private readonly CheckBoxViewModel<HeaderViewModel> m_isCoarseGrainLower50Percent;
        private readonly CheckBoxViewModel<HeaderViewModel> m_isAggregateOfSoftRock;

        #endregion private fields
    }
}
