/*
 * Holds the captions and input rows of the bond proof form as bindable view models: a title,
 * column headers, the two lattice girder groups, a check box, and four labelled rows for girder
 * distance, deductible load, surface roughness and joint width. The constructor builds every part
 * once, from resource captions and ViewModelFactory. Each settable property raises PropertyChanged
 * only when the assigned value differs, using event args cached once per type. The surface
 * roughness row lists its two enum values through ConvertToString, which turns each value into a
 * resource caption.
 */
using System;
using System.ComponentModel;
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using Pririra.Contracts;
using Pririra.External;
using SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Parameter
{
    public class BondProofDetailInput : AbstractBindableViewModel
    {
        #region fields
        /// <summary>
        /// Built once per type from the property expressions and reused by every setter, so raising
        /// a change creates no new event args.
        /// </summary>
        private readonly static PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.Header);
        private readonly static PropertyChangedEventArgs m_typeHeaderArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.TypeHeader);
        private readonly static PropertyChangedEventArgs m_heightHeaderArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.HeightHeader);
        private readonly static PropertyChangedEventArgs m_bottomChordHeaderArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.BottomChordHeader);
        private readonly static PropertyChangedEventArgs m_diagonalHeaderArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.DiagonalHeader);
        private readonly static PropertyChangedEventArgs m_topChordHeaderArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.TopChordHeader);
        private readonly static PropertyChangedEventArgs m_assemblingGirdersArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.AssemblingGirders);
        private readonly static PropertyChangedEventArgs m_additionalGirdersArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.AdditionalGirders);
        private readonly static PropertyChangedEventArgs m_assemblingGirderDistanceArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.AssemblingGirderDistance);
        private readonly static PropertyChangedEventArgs m_deductibleLoadArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.DeductibleLoad);
        private readonly static PropertyChangedEventArgs m_surfaceRoughnessArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.SurfaceRoughness);
        private readonly static PropertyChangedEventArgs m_jointWidthArgs = EventExtensions.CreatePropertyChangedArgs<BondProofDetailInput>(o => o.JointWidth);

        private string m_header;
        private HeaderViewModel m_typeHeader;
        private HeaderViewModel m_heightHeader;
        private HeaderViewModel m_bottomChordHeader;
        private HeaderViewModel m_diagonalHeader;
        private HeaderViewModel m_topChordHeader;
        private LatticeGirderProperties m_assemblingGirders;
        private LatticeGirderProperties m_additionalGirders;
        /// <summary>
        /// Readonly and set only in the constructor, so the check box instance never changes and
        /// needs no change notification.
        /// </summary>
        private readonly CheckBoxViewModel<HeaderViewModel> m_heightsFreelySelectable;
        /// <summary>
        /// Each row pairs a header with an editor; a row can be replaced through its setter, which
        /// then notifies bound views.
        /// </summary>
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_assemblingGirderDistance;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_deductibleLoad;
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<ESurfaceRoughness>> m_surfaceRoughness;
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<double>> m_jointWidth;
        #endregion

        /// <summary>
        /// Captions from the resources (BindingStorage renews them with the language), each row in the unit of the
        /// position's value: the girder distance and the joint width in mm, the deductible load in kN/m². No list of
        /// joint widths is stated anywhere, so that combo box starts empty.
        /// </summary>
        public BondProofDetailInput()
        {
            Header = Properties.Resources.BondProof;

            TypeHeader = ViewModelFactory.CreateHeader(Properties.Resources.Type);
            HeightHeader = ViewModelFactory.CreateHeader(Properties.Resources.Height);
            BottomChordHeader = ViewModelFactory.CreateHeader(Properties.Resources.BottomChordHeader);
            DiagonalHeader = ViewModelFactory.CreateHeader(Properties.Resources.DiagonalHeader);
            TopChordHeader = ViewModelFactory.CreateHeader(Properties.Resources.TopChordHeader);
            // Each girder group gets its own caption through an object initializer, so the two
            // LatticeGirderProperties instances differ only in their header here.
            AssemblingGirders = new LatticeGirderProperties { Header = ViewModelFactory.CreateHeader(Properties.Resources.AssemblyLatticeGirder) };
            AdditionalGirders = new LatticeGirderProperties { Header = ViewModelFactory.CreateHeader(Properties.Resources.AdditionalLatticeGirder) };

            // Assigned to the field directly because HeightsFreelySelectable has no setter.
            m_heightsFreelySelectable = new CheckBoxViewModel<HeaderViewModel> { Content = ViewModelFactory.CreateHeader(Properties.Resources.LatticeGirderHeightsFreelySelectable) };
            // CreateContent receives three creators, for the header, the editor and the detail
            // input; here the detail-input creator returns null, and the header carries the unit
            // mm.
            AssemblingGirderDistance = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.LatticeGirderDistance, Linear.mm),
                                                                      () => ViewModelFactory.CreateTwoWayText<double>(),
                                                                      () => null);
            DeductibleLoad = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.DeductibleLoad, Distributedload.kN_m2),
                                                            () => ViewModelFactory.CreateTwoWayText<double>(),
                                                            () => null);
            // The editor creator calls an instance method, so the lambda captures this;
            // ConvertToString must be usable by the time the factory invokes it.
            SurfaceRoughness = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.SurfaceRoughness),
                                                              () => CreateSurfaceRoughnessComboBox(),
                                                              () => null);
            // The joint width editor is a double combo box that gets its display text from
            // OutSource.DefaultConverter and is given no items here.
            JointWidth = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.JointWidth, Linear.mm),
                                                        () => ViewModelFactory.CreateComboBox<double>(OutSource.DefaultConverter<double, string>),
                                                        () => null);
        }

        #region properties
        public string Header
        {
            get { return m_header; }
            // string.Equals is the static, null-tolerant comparison, so going from null to a
            // caption, or back, still raises the event.
            set
            {
                if (!string.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }
        public HeaderViewModel TypeHeader
        {
            get { return m_typeHeader; }
            set
            {
                // The != test compares the header objects, so assigning the instance already held
                // raises no event.
                if (m_typeHeader != value)
                {
                    m_typeHeader = value;
                    firePropertyChangedEvent(m_typeHeaderArgs);
                }
            }
        }
        public HeaderViewModel HeightHeader
        {
            get { return m_heightHeader; }
            set
            {
                if (m_heightHeader != value)
                {
                    m_heightHeader = value;
                    firePropertyChangedEvent(m_heightHeaderArgs);
                }
            }
        }
        public HeaderViewModel BottomChordHeader
        {
            get { return m_bottomChordHeader; }
            set
            {
                if (m_bottomChordHeader != value)
                {
                    m_bottomChordHeader = value;
                    firePropertyChangedEvent(m_bottomChordHeaderArgs);
                }
            }
        }
        public HeaderViewModel DiagonalHeader
        {
            get { return m_diagonalHeader; }
            set
            {
                if (m_diagonalHeader != value)
                {
                    m_diagonalHeader = value;
                    firePropertyChangedEvent(m_diagonalHeaderArgs);
                }
            }
        }
        public HeaderViewModel TopChordHeader
        {
            get { return m_topChordHeader; }
            set
            {
                if (m_topChordHeader != value)
                {
                    m_topChordHeader = value;
                    firePropertyChangedEvent(m_topChordHeaderArgs);
                }
            }
        }
        public LatticeGirderProperties AssemblingGirders
        {
            get { return m_assemblingGirders; }
            set
            {
                // Only replacing the whole group goes through this setter; edits inside the
                // current LatticeGirderProperties raise nothing here.
                if (m_assemblingGirders != value)
                {
                    m_assemblingGirders = value;
                    firePropertyChangedEvent(m_assemblingGirdersArgs);
                }
            }
        }
        public LatticeGirderProperties AdditionalGirders
        {
            get { return m_additionalGirders; }
            set
            {
                if (m_additionalGirders != value)
                {
                    m_additionalGirders = value;
                    firePropertyChangedEvent(m_additionalGirdersArgs);
                }
            }
        }
        /// <summary>
        /// No setter and no event args exist for this property, in line with its readonly field.
        /// </summary>
        public CheckBoxViewModel<HeaderViewModel> HeightsFreelySelectable { get { return m_heightsFreelySelectable; } }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> AssemblingGirderDistance
        {
            get { return m_assemblingGirderDistance; }
            set
            {
                // Replacing the row object notifies bound views; changes typed into the existing
                // editor do not pass through this setter.
                if (m_assemblingGirderDistance != value)
                {
                    m_assemblingGirderDistance = value;
                    firePropertyChangedEvent(m_assemblingGirderDistanceArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DeductibleLoad
        {
            get { return m_deductibleLoad; }
            set
            {
                if (m_deductibleLoad != value)
                {
                    m_deductibleLoad = value;
                    firePropertyChangedEvent(m_deductibleLoadArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<ESurfaceRoughness>> SurfaceRoughness
        {
            get { return m_surfaceRoughness; }
            set
            {
                if (m_surfaceRoughness != value)
                {
                    m_surfaceRoughness = value;
                    firePropertyChangedEvent(m_surfaceRoughnessArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<double>> JointWidth
        {
            get { return m_jointWidth; }
            set
            {
                if (m_jointWidth != value)
                {
                    m_jointWidth = value;
                    firePropertyChangedEvent(m_jointWidthArgs);
                }
            }
        }
        #endregion
        /// <summary>
        /// Maps smooth and rough to their resource captions, so the text follows the current
        /// resources, not the enum names.
        /// </summary>
        private string ConvertToString(ESurfaceRoughness roughness)
        {
            switch (roughness)
            {
                case ESurfaceRoughness.smooth:
                    return Properties.Resources.Smooth;
                case ESurfaceRoughness.rough:
                    return Properties.Resources.Rough;
            }

            // Any value outside the two cases, such as a cast integer, ends in an
            // ArgumentException instead of an empty caption.
            throw new ArgumentException("Unbekannter Enum-Wert");
        }
        /// <summary>
        /// Supplies the surface roughness editor with ConvertToString as its text converter.
        /// </summary>
        private ComboBoxViewModel<ESurfaceRoughness> CreateSurfaceRoughnessComboBox()
        {
            // The list holds rough then smooth, the only two values ConvertToString accepts;
            // smooth is passed as the third argument.
            return ViewModelFactory.CreateComboBox<ESurfaceRoughness>(ConvertToString, new[] { ESurfaceRoughness.rough, ESurfaceRoughness.smooth }, ESurfaceRoughness.smooth);
        }
    }
}
