/*
 * Assembles the view model for a parameter input panel: a header text plus rows that each pair a
 * header or checkbox with an optional control and a detail-input button. Most buttons open a
 * dialog through an IDetailDialogWindowFactory resolved from the injected service provider. Each
 * dialog is passed one long-lived detail-input object per row, so edits survive between openings.
 * The bond proof and fatigue design checkboxes also run their row's button command when found
 * checked, which opens the dialog at once. Two joint alignment combo boxes are kept aside and
 * handed out by lattice girder direction, so a caller asks for the parallel or perpendicular one
 * instead of choosing horizontal or vertical itself.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using FentaVan.WPF.Controls;
using FentaVan.WPF.Controls.ViewModels;
using ProFi.Contracts;
using ProFi.Ctums;
using ProFi.External.LoadCases;
using ProFi.Windows.Commands;
using ProFi.Windows.ViewModels.Contracts;
using ProFi.Windows.ViewModels.Properties;
using System;
using System.ComponentModel;
using System.Windows.Controls;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// Bindable view model whose properties raise change notifications through
    /// firePropertyChangedEvent, using cached event argument objects.
    /// </summary>
    public class Input : AbstractBindableViewModel
    {
        #region Private Member

        /// <summary>
        /// Set only by the IServiceProvider constructor. Every dialog command resolves the dialog
        /// factory from it when the command runs, not when the row is built.
        /// </summary>
        private readonly IServiceProvider m_serviceProvider;
        /// <summary>
        /// Each static args object is created once per type and reused by every instance, so
        /// raising a notification allocates no new PropertyChangedEventArgs. The lambda names the
        /// property the args refer to.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Header);
        /// <summary>
        /// Starts as an empty string rather than null; the constructor replaces it with the
        /// localized Parameter text.
        /// </summary>
        private string m_header = string.Empty;
        /// <summary>
        /// Each row field is paired with the static args object declared after it. The generic
        /// arguments give the row's header type and its content control type.
        /// </summary>
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<ELatticeGirderDirection>> m_directionOfPunchingShearReinforcement;
        private static readonly PropertyChangedEventArgs m_directionOfPunchingShearReinforcementArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.DirectionOfPunchingShearReinforcement);
        private ContentViewModel<CheckBoxViewModel<HeaderViewModel>, IControlViewModel> m_gapParallelToPunchingShearReinforcement;
        private static readonly PropertyChangedEventArgs m_gapParallelToPunchingShearReinforcementArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.GapParallelToPunchingShearReinforcement);
        private ContentViewModel<CheckBoxViewModel<HeaderViewModel>, IControlViewModel> m_gapPerpendicularToPunchingShearReinforcement;
        private static readonly PropertyChangedEventArgs m_gapPerpendicularToPunchingShearReinforcementArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.GapPerpendicularToPunchingShearReinforcement);
        /// <summary>
        /// The object content type lets this row be built with a content factory that returns null,
        /// so the row has only a header and a detail button.
        /// </summary>
        private ContentViewModel<HeaderViewModel,object> m_recessInTheAreaOfPunchingShearReinforcement;
        private static readonly PropertyChangedEventArgs m_recessInTheAreaOfPunchingShearReinforcementArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.RecessInTheAreaOfPunchingShearReinforcement);
        private ContentViewModel<HeaderViewModel, CheckBoxViewModel> m_bondProof;
        private static readonly PropertyChangedEventArgs m_bondProofArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.BondProof);
        private ContentViewModel<HeaderViewModel, object> m_fdbIICalculationOptions;
        private static readonly PropertyChangedEventArgs m_fdbIICalculationOptionsArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.FdbIICalculationOptions);
        private ContentViewModel<HeaderViewModel, object> m_commonCalculationOptions;
        private static readonly PropertyChangedEventArgs m_commonCalculationOptionsArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.CommonCalculationOptions);
        private ContentViewModel<HeaderViewModel, CheckBoxViewModel> m_fatigueDesignOptions;
        private static readonly PropertyChangedEventArgs m_fatigueDesignOptionsArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.FatigueDesignOptions);

        /// <summary>
        /// Created in the IServiceProvider constructor because it needs the provider. It is
        /// refreshed before each openings dialog is shown.
        /// </summary>
        private OpeningsDetailInput m_openingsDetailInput;
        /// <summary>
        /// Created together with the instance and kept for its lifetime. The bond proof dialog
        /// therefore always edits this same object, which is also what BondProofDetailInput
        /// returns.
        /// </summary>
        private BondProofDetailInput m_bondProofDetailInput = new BondProofDetailInput();
        /// <summary>
        /// Like the openings input, this field is only created when a service provider is supplied.
        /// </summary>
        private FDBCalculationOptionsDetailInput m_fdbCalculationOptionsDetailInput;
        private FatigueDesignDetailInput m_fatigueDesignDetailInput = new FatigueDesignDetailInput();
        private GeneralCalculationOptionsDetailInput m_generalCalculationOptionsDetailInput = new GeneralCalculationOptionsDetailInput();

        /// <summary>
        /// These combo boxes have no row of their own. GetParallelGapViewModel and
        /// GetPerpendicularGapViewModel return one or the other, depending on girder direction.
        /// </summary>
        private readonly ComboBoxViewModel<EJointHorizontalAlignment> m_horizontalGapAlignment;
        private readonly ComboBoxViewModel<EJointVerticalAlignment> m_verticalGapAlignment;

        #endregion

        #region Constructor(s)

        /// <summary>
        /// Builds every row through ViewModelFactory. The command lambdas capture this and read
        /// fields only when they run, so they see the fields that the IServiceProvider constructor
        /// sets afterwards.
        /// </summary>
        public Input()
        {
            // Assigned through the property rather than the field, so the change notification
            // fires.
            Header = Resources.Parameter;

            // A combo box of lattice girder directions, labelled by the ConvertToString overload
            // for ELatticeGirderDirection. Its detail button gets a null command.
            DirectionOfPunchingShearReinforcement = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.DirectionOfPunchingShearReinforcement),
                                                                                   () => ViewModelFactory.CreateComboBox<ELatticeGirderDirection>(ConvertToString),
                                                                                   () => ViewModelFactory.CreateDetailInput(null));

            // The type arguments are written out because the content factory returns null, which
            // leaves nothing to infer them from. The header sits inside a checkbox, and the detail
            // button has no command.
            GapParallelToPunchingShearReinforcement = ViewModelFactory.CreateContent<CheckBoxViewModel<HeaderViewModel>, IControlViewModel>(() => new CheckBoxViewModel<HeaderViewModel>()
                                                                         {
                                                                             Content = ViewModelFactory.CreateHeader(Resources.JointParallelToPunchingShearReinforcement)
                                                                         },
                                                                         () => null,
                                                                         () => ViewModelFactory.CreateDetailInput(null));
            GapPerpendicularToPunchingShearReinforcement = ViewModelFactory.CreateContent<CheckBoxViewModel<HeaderViewModel>, IControlViewModel>(() => new CheckBoxViewModel<HeaderViewModel>()
                                                                                          {
                                                                                              Content = ViewModelFactory.CreateHeader(Resources.JointPerpendicularToPunchingShearReinforcement)
                                                                                          },
                                                                                          () => null,
                                                                                          () => ViewModelFactory.CreateDetailInput(null));

            // This row has a header only, and its detail button opens the openings dialog.
            RecessInTheAreaOfPunchingShearReinforcement = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.RecessInTheAreaOfPunchingShearReinforcement),
                                                                                         () => null,
                                                                                         () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                                                  {
                                                                                                                                      // The command parameter is expected to be the
                                                                                                                                      // clicked Button. Any other parameter reaches the
                                                                                                                                      // dialog factory as null because of the "as" cast.
                                                                                                                                      // The same openings input instance is passed each
                                                                                                                                      // time, so edits persist between dialog openings.
                                                                                                                                      // The list is read from the current position each time the dialog opens.
                                                                                                                                      m_openingsDetailInput.Refresh();
                                                                                                                                      // The factory is resolved from the provider on every
                                                                                                                                      // click rather than kept in a field.
                                                                                                                                      m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_openingsDetailInput);
                                                                                                                                  })));

            // The checkbox's own command chains into the detail button's command, so ticking the
            // box can open the bond proof dialog without a second click.
            BondProof = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.BondProof), 
                                                       () => new CheckBoxViewModel()
                                                       {
                                                           Command = new DelegateCommand(p =>
                                                           {
                                                               // Only a checked box opens the dialog. Unchecking
                                                               // runs nothing and leaves m_bondProofDetailInput as
                                                               // it was.
                                                               if (BondProof.Content.IsChecked)
                                                               {
                                                                   // The explicit cast assumes the detail input built
                                                                   // below is a ButtonViewModel; any other type throws
                                                                   // InvalidCastException here.
                                                                   var buttonViewModel = (ButtonViewModel)BondProof.DetailInput;
                                                                   // CanExecute is asked first, so the button's own
                                                                   // availability rule still applies. The same
                                                                   // parameter p that the checkbox command received is
                                                                   // then forwarded to the button command.
                                                                   if (buttonViewModel.Command.CanExecute(p))
                                                                   {
                                                                       buttonViewModel.Command.Execute(p);
                                                                   }
                                                               }
                                                           })
                                                       },
                                                       () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                {
                                                                                                    // Opens the dialog on the shared
                                                                                                    // m_bondProofDetailInput, which is reached both from
                                                                                                    // this button and from the checkbox command above.
                                                                                                    m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_bondProofDetailInput);
                                                                                                })));

            // A header-and-button row. Its dialog edits m_fdbCalculationOptionsDetailInput, which
            // exists only after the IServiceProvider constructor has run.
            FdbIICalculationOptions = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.FDBIICalculationOptions),
                                                                     () => null,
                                                                     () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                              {
                                                                                                                  m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_fdbCalculationOptionsDetailInput);
                                                                                                              })));

            // Same header-and-button shape, but the dialog edits the general calculation options
            // input created at field initialization.
            CommonCalculationOptions = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.CommonCalculationOptions),
                                                                      () => null,
                                                                      () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                               {
                                                                                                                   m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_generalCalculationOptionsDetailInput);
                                                                                                               })));
            // Mirrors BondProof: a checkbox whose command, when the box is checked, runs the
            // detail button's command to open the fatigue design dialog.
            FatigueDesignOptions = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Resources.FatigueDesign),
                                                                  () => new CheckBoxViewModel()
                                                                  {
                                                                      Command = new DelegateCommand(p =>
                                                                      {
                                                                          // Uses the same check, cast and CanExecute guard as
                                                                          // BondProof, applied to this row's own content and
                                                                          // detail input.
                                                                          if (FatigueDesignOptions.Content.IsChecked)
                                                                          {
                                                                              var buttonViewModel = (ButtonViewModel)FatigueDesignOptions.DetailInput;
                                                                              if (buttonViewModel.Command.CanExecute(p))
                                                                              {
                                                                                  buttonViewModel.Command.Execute(p);
                                                                              }
                                                                          }
                                                                      })
                                                                  },
                                                                  () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                                                                                                           {
                                                                                                               m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_fatigueDesignDetailInput);
                                                                                                           })));

            // Method group conversion picks the ConvertToString overload that matches each enum
            // type, so the two combo boxes get different label sets.
            m_horizontalGapAlignment = ViewModelFactory.CreateComboBox<EJointHorizontalAlignment>(ConvertToString);
            m_verticalGapAlignment = ViewModelFactory.CreateComboBox<EJointVerticalAlignment>(ConvertToString);
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so all rows and their commands already
        /// exist when the provider and the two provider-dependent inputs are stored.
        /// </summary>
        public Input(IServiceProvider serviceProvider) : this()
        {
            m_serviceProvider = serviceProvider;

            // These two inputs take the provider. With the parameterless constructor alone, they
            // stay null, and so does m_serviceProvider.
            m_openingsDetailInput = new OpeningsDetailInput(serviceProvider);
            m_fdbCalculationOptionsDetailInput = new FDBCalculationOptionsDetailInput(serviceProvider);
        }
        #endregion

        #region Properties

        /// <summary>
        /// Header text for the panel, set once in the constructor.
        /// </summary>
        public string Header
        {
            get
            {
                return m_header;
            }
            set
            {
                // The static string.Equals compares ordinally and accepts null on either side.
                // Setting the same text again raises no notification.
                if (!string.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }        
        }

        /// <summary>
        /// Every row property follows one pattern: the setter stores the new view model and
        /// notifies only when != reports it differs from the stored one. The constructor's
        /// assignments therefore raise notifications too.
        /// </summary>
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<ELatticeGirderDirection>> DirectionOfPunchingShearReinforcement
        {
            get
            {
                return m_directionOfPunchingShearReinforcement;
            }
            set
            {
                if (m_directionOfPunchingShearReinforcement != value)
                {
                    m_directionOfPunchingShearReinforcement = value;
                    firePropertyChangedEvent(m_directionOfPunchingShearReinforcementArgs);
                }
            }
        }

        public ContentViewModel<CheckBoxViewModel<HeaderViewModel>, IControlViewModel> GapParallelToPunchingShearReinforcement
        {
            get
            {
                return m_gapParallelToPunchingShearReinforcement;
            }
            set
            {
                if (m_gapParallelToPunchingShearReinforcement != value)
                {
                    m_gapParallelToPunchingShearReinforcement = value;
                    firePropertyChangedEvent(m_gapParallelToPunchingShearReinforcementArgs);
                }
            }
        }

        public ContentViewModel<CheckBoxViewModel<HeaderViewModel>, IControlViewModel> GapPerpendicularToPunchingShearReinforcement
        {
            get
            {
                return m_gapPerpendicularToPunchingShearReinforcement;
            }
            set
            {
                if (m_gapPerpendicularToPunchingShearReinforcement != value)
                {
                    m_gapPerpendicularToPunchingShearReinforcement = value;
                    firePropertyChangedEvent(m_gapPerpendicularToPunchingShearReinforcementArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, object> RecessInTheAreaOfPunchingShearReinforcement
        {
            get
            {
                return m_recessInTheAreaOfPunchingShearReinforcement;
            }
            set
            {
                if (m_recessInTheAreaOfPunchingShearReinforcement != value)
                {
                    m_recessInTheAreaOfPunchingShearReinforcement = value;
                    firePropertyChangedEvent(m_recessInTheAreaOfPunchingShearReinforcementArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, CheckBoxViewModel> BondProof
        {
            get
            {
                return m_bondProof;
            }
            set
            {
                if (m_bondProof != value)
                {
                    m_bondProof = value;
                    firePropertyChangedEvent(m_bondProofArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, object> FdbIICalculationOptions
        {
            get
            {
                return m_fdbIICalculationOptions;
            }
            set
            {
                if (m_fdbIICalculationOptions != value)
                {
                    m_fdbIICalculationOptions = value;
                    firePropertyChangedEvent(m_fdbIICalculationOptionsArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, object> CommonCalculationOptions
        {
            get
            {
                return m_commonCalculationOptions;
            }
            set
            {
                if (m_commonCalculationOptions != value)
                {
                    m_commonCalculationOptions = value;
                    firePropertyChangedEvent(m_commonCalculationOptionsArgs);
                }
            }
        }

        public ContentViewModel<HeaderViewModel, CheckBoxViewModel> FatigueDesignOptions
        {
            get
            {
                return m_fatigueDesignOptions;
            }
            set
            {
                if (m_fatigueDesignOptions != value)
                {
                    m_fatigueDesignOptions = value;
                    firePropertyChangedEvent(m_fatigueDesignOptionsArgs);
                }
            }
        }

        /// <summary>
        /// The detail-input getters return the very objects the dialogs edit, so reading them gives
        /// the values last entered. FdbCalculationOptionsDetailInput is null when the instance came
        /// from the parameterless constructor.
        /// </summary>
        public FDBCalculationOptionsDetailInput FdbCalculationOptionsDetailInput
        {
            get
            {
                return m_fdbCalculationOptionsDetailInput;
            }
        }

        public GeneralCalculationOptionsDetailInput GeneralCalculationOptionsDetailInput
        {
            get
            {
                return m_generalCalculationOptionsDetailInput;
            }
        }

        public BondProofDetailInput BondProofDetailInput
        {
            get
            {
                return m_bondProofDetailInput;
            }
        }

        public FatigueDesignDetailInput FatigueDesignDetailInput
        {
            get
            {
                return m_fatigueDesignDetailInput;
            }
        }

        /// <summary>
        /// Exposes the same instances that the gap lookup methods return. Neither these getters nor
        /// those methods ever create new combo boxes.
        /// </summary>
        public ComboBoxViewModel<EJointHorizontalAlignment> HorizontalGapAlignment
        {
            get
            {
                return m_horizontalGapAlignment;
            }
        }

        public ComboBoxViewModel<EJointVerticalAlignment> VerticalGapAlignment
        {
            get
            {
                return m_verticalGapAlignment;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Maps a girder direction to the alignment combo box for a joint parallel to the
        /// reinforcement. For example, Horizontal returns the vertical alignment combo and Vertical
        /// returns the horizontal one, the reverse of GetPerpendicularGapViewModel.
        /// </summary>
        public IControlViewModel GetParallelGapViewModel(ELatticeGirderDirection direction)
        {
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    return m_verticalGapAlignment;
                case ELatticeGirderDirection.Vertical:
                    return m_horizontalGapAlignment;
                default:
                    // Any other value, such as one cast from an undefined integer, throws
                    // ArgumentException with a fixed message.
                    throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }

        /// <summary>
        /// The inverse of GetParallelGapViewModel: Horizontal gives the horizontal alignment combo
        /// and Vertical the vertical one. For any known direction, the two methods therefore return
        /// different instances.
        /// </summary>
        public IControlViewModel GetPerpendicularGapViewModel(ELatticeGirderDirection direction)
        {
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    return m_horizontalGapAlignment;
                case ELatticeGirderDirection.Vertical:
                    return m_verticalGapAlignment;
                default:
                    throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Labels for the direction combo box are fixed strings rather than resources. Undefined
        /// values throw, as in the lookup methods.
        /// </summary>
        private string ConvertToString(ELatticeGirderDirection direction)
        {
            switch (direction)
            {
                case ELatticeGirderDirection.Horizontal:
                    return "|| a";
                case ELatticeGirderDirection.Vertical:
                    return "|| b";
                default:
                    throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }

        /// <summary>
        /// Horizontal alignment labels come from resources. Center uses the same resource as in the
        /// vertical overload below.
        /// </summary>
        private string ConvertToString(EJointHorizontalAlignment alignment)
        {
            switch (alignment)
            {
                case EJointHorizontalAlignment.Center:
                    return Resources.JointAlignment_Center;
                case EJointHorizontalAlignment.Left:
                    return Resources.JointAlignment_Left;
                case EJointHorizontalAlignment.Right:
                    return Resources.JointAlignment_Right;
                default:
                    throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }

        /// <summary>
        /// Vertical alignment labels, following the same rule of throwing on unknown values.
        /// </summary>
        private string ConvertToString(EJointVerticalAlignment alignment)
        {
            switch (alignment)
            {
                case EJointVerticalAlignment.Bottom:
                    return Resources.JointAlignment_Bottom;
                case EJointVerticalAlignment.Center:
                    return Resources.JointAlignment_Center;
                case EJointVerticalAlignment.Top:
                    return Resources.JointAlignment_Top;
                default:
                    throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }

        #endregion
    }
}
