/*
 * Builds the WPF view models for slab input: thickness, effective depth, top and bottom concrete
 * cover, concrete grade and reinforcement ratio, each a header plus an editable value made through
 * ViewModelFactory. The ratio row has a detail command that opens a dialog on a
 * ReinforcementDetailInput. That input's combo box of EInputOptionsReinforcement values is bound
 * one way to SelectReinforcementInput, which picks the option view model to show, if any.
 * RohOptionArea reads and writes the x and y reinforcement areas in cm² directly on the slab's rho
 * provider in the project model, and re-raises change notifications for the derived ratios when
 * the model reports them. Each settable property raises PropertyChanged only when the stored
 * reference or string changes.
 */
using System;
using System.ComponentModel;
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using Hardcodet.Util.Dependencies;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Project;
using Measurement = SellaVia.Measurement;

namespace ProFi.Windows.ViewModels.Slab
{
    #region Inner classes
    /// <summary>
    /// Top-level slab input section. The parameterless constructor leaves m_serviceProvider and
    /// m_reinforcementDetailInput null, so the service-provider constructor is the one that makes
    /// the ratio detail dialog work.
    /// </summary>
    public class Input : AbstractBindableViewModel
    {
        private string m_header = string.Empty;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_height;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_staticHeight;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_concreteCoverTop;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_concreteCoverBottom;
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<String>> m_concrete;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_degreeOfReinforcement;

        /// <summary>
        /// Null when built through the parameterless constructor; the ratio detail command checks
        /// for that and then does nothing.
        /// </summary>
        private readonly IServiceProvider m_serviceProvider;
        private readonly ReinforcementDetailInput m_reinforcementDetailInput;
        /// <summary>
        /// Runs the parameterless constructor first, so all rows exist before the provider and
        /// detail input are stored. The command closure reads m_serviceProvider only when it is
        /// executed, so it sees the value assigned here.
        /// </summary>
        public Input(IServiceProvider serviceProvider) : this()
        {
            m_serviceProvider = serviceProvider;
            m_reinforcementDetailInput = new ReinforcementDetailInput(serviceProvider);
        }
        public Input() : base()
        {
            Header = Properties.Resources.Slab;

           // Each row combines a header (resource label, unit text and two short strings), a
           // double text box and a detail-input view model. The factory is handed lambdas that
           // build these parts.
           Height = ViewModelFactory.CreateContent(()=>ViewModelFactory.CreateHeader(Properties.Resources.SlabThickness, Measurement.Linear.cm, "h", string.Empty), () => ViewModelFactory.CreateTwoWayText<double>(), () => ViewModelFactory.CreateDetailInput());
           StaticHeight = ViewModelFactory.CreateContent(()=> ViewModelFactory.CreateHeader(Properties.Resources.EffectiveDepth, Measurement.Linear.cm, "d", "m"), () => ViewModelFactory.CreateTwoWayText<double>(), () => ViewModelFactory.CreateDetailInput());
           ConcreteCoverTop = ViewModelFactory.CreateContent(()=> ViewModelFactory.CreateHeader(Properties.Resources.ConcreteCoverUp, Measurement.Linear.cm, "c", "o"), () => ViewModelFactory.CreateTwoWayText<double>(), () => ViewModelFactory.CreateDetailInput());
           ConcreteCoverBottom = ViewModelFactory.CreateContent(()=> ViewModelFactory.CreateHeader(Properties.Resources.ConcreteCoverBottom, Measurement.Linear.cm, "c", "u"), () => ViewModelFactory.CreateTwoWayText<double>(), () => ViewModelFactory.CreateDetailInput());
           // The concrete row uses a plain string combo box and a header with empty unit and extra
           // strings; this class adds no items to it.
           Concrete = ViewModelFactory.CreateContent(()=> ViewModelFactory.CreateHeader(Properties.Resources.Concrete, string.Empty, string.Empty, string.Empty), () => new ComboBoxViewModel<String>(), () => ViewModelFactory.CreateDetailInput());
           // Only the ratio row gets a detail command. The clicked control arrives as the command
           // parameter and is cast to Button, giving null for anything else. It is passed with the
           // same m_reinforcementDetailInput instance on every click to the dialog factory.
           DegreeOfReinforcement = ViewModelFactory.CreateContent(()=> ViewModelFactory.CreateHeader(Properties.Resources.ReinforcementRatio, "[%]", "ρ", string.Empty), () => ViewModelFactory.CreateTwoWayText<double>(), 
               () => ViewModelFactory.CreateDetailInput(new DelegateCommand((p) =>
                   {
                       if (m_serviceProvider != null)
                           m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as System.Windows.Controls.Button, m_reinforcementDetailInput);
                   })));
        }

        #region Properties
        /// <summary>
        /// Compared by string value, unlike the row properties below, so assigning an equal string
        /// raises no event.
        /// </summary>
        public string Header
        {
            get { return m_header; }
            set
            {
                if (!String.Equals(m_header, value))
                {
                    m_header = value;
                    firePropertyChangedEvent(m_headerArgs);
                }
            }
        }
        /// <summary>
        /// Row properties compare by reference. Replacing a whole row raises PropertyChanged, while
        /// edits inside the row's own header or text view models do not pass through these setters.
        /// </summary>
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> Height
        {
            get { return this.m_height; }
            set
            {
                if (!ReferenceEquals(this.m_height, value))
                {
                    this.m_height = value;
                    firePropertyChangedEvent(m_heightArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> StaticHeight
        {
            get { return this.m_staticHeight; }
            set
            {
                if (!ReferenceEquals(this.m_staticHeight, value))
                {
                    this.m_staticHeight = value;
                    firePropertyChangedEvent(m_staticHeightArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> ConcreteCoverTop
        {
            get { return this.m_concreteCoverTop; }
            set
            {
                if (!ReferenceEquals(this.m_concreteCoverTop, value))
                {
                    this.m_concreteCoverTop = value;
                    firePropertyChangedEvent(m_concreteCoverTopArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> ConcreteCoverBottom
        {
            get { return this.m_concreteCoverBottom; }
            set
            {
                if (!ReferenceEquals(this.m_concreteCoverBottom, value))
                {
                    this.m_concreteCoverBottom = value;
                    firePropertyChangedEvent(m_concreteCoverBottomArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<String>> Concrete
        {
            get { return this.m_concrete; }
            set
            {
                if (!ReferenceEquals(this.m_concrete, value))
                {
                    this.m_concrete = value;
                    firePropertyChangedEvent(m_concreteArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> DegreeOfReinforcement
        {
            get { return this.m_degreeOfReinforcement; }
            set
            {
                if (!ReferenceEquals(this.m_degreeOfReinforcement, value))
                {
                    this.m_degreeOfReinforcement = value;
                    firePropertyChangedEvent(m_degreeOfReinforcementArgs);
                }
            }
        }
        /// <summary>
        /// Read-only; null when the instance was built through the parameterless constructor.
        /// </summary>
        public ReinforcementDetailInput ReinforcementDetailInput
        {
            get
            {
                return m_reinforcementDetailInput;
            }
        }



        #endregion

        #region Attributes

        /// <summary>
        /// Event args are built once per type and reused for every notification instead of
        /// allocating a new object per change.
        /// </summary>
        static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Header);
        static readonly PropertyChangedEventArgs m_heightArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Height);
        static readonly PropertyChangedEventArgs m_staticHeightArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.StaticHeight);
        static readonly PropertyChangedEventArgs m_concreteCoverTopArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.ConcreteCoverTop);
        static readonly PropertyChangedEventArgs m_concreteCoverBottomArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.ConcreteCoverBottom);
        static readonly PropertyChangedEventArgs m_concreteArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.Concrete);
        static readonly PropertyChangedEventArgs m_degreeOfReinforcementArgs = EventExtensions.CreatePropertyChangedArgs<Input>(o => o.DegreeOfReinforcement);
        #endregion
    }

    /// <summary>
    /// Content of the reinforcement detail dialog: a combo box of input options whose selection
    /// decides which option view model SelectReinforcementInput exposes.
    /// </summary>
    public class ReinforcementDetailInput : AbstractBindableViewModel
    {
        private string m_header = string.Empty;
        private ContentViewModel<HeaderViewModel, ComboBoxViewModel<EInputOptionsReinforcement>> m_reinforcementInputOption;

        public ReinforcementDetailInput() : base()
        {
            // The combo box shows each enum value through ConvertToString. It has no detail input,
            // because the third lambda returns null.
            ReinforcementInputOption = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.InputOptions, string.Empty, string.Empty, string.Empty), () => ViewModelFactory.CreateComboBox<EInputOptionsReinforcement>(ConvertToString), () => null);
            // One-way binding from the combo's SelectedItem to SelectReinforcementInput, stored in
            // m_bindings under a descriptive key. Ratio and any unlisted value map to null, and
            // the other three options map to their view models. For example, selecting Area sets
            // SelectReinforcementInput to m_rohOptionArea, which raises PropertyChanged once
            // because the reference changed.
            m_bindings.Add("ReinforcementInputOption -> SelectInput", LambdaBinding.BindOneWay(() => ReinforcementInputOption.Content.SelectedItem, () => SelectReinforcementInput, optionData =>
            {
                switch (optionData)
                {
                    case EInputOptionsReinforcement.Ratio:
                        return null;
                    case EInputOptionsReinforcement.Area:
                        return this.m_rohOptionArea;
                    case EInputOptionsReinforcement.BarCountAndDiameter:
                        return this.m_rohOptionCountAndDiameter;
                    case EInputOptionsReinforcement.BarDistanceAndDiameter:
                        return this.m_rohOptionDistanceAndDiameter;
                    default: return null;
                }
            }));
        }
        /// <summary>
        /// Assigned only by the service-provider constructor. Through the parameterless constructor
        /// they stay null, so every option maps to null.
        /// </summary>
        private readonly RohOptionArea m_rohOptionArea;
        private readonly RohOptionCountAndDiameter m_rohOptionCountAndDiameter;
        private readonly RohOptionDistanceAndDiameter m_rohOptionDistanceAndDiameter;
        /// <summary>
        /// Chains to the parameterless constructor, so the combo box and binding are set up before
        /// the three option view models are created. All three options receive the same provider.
        /// </summary>
        public ReinforcementDetailInput(IServiceProvider serviceProvider) : this()
        {
            m_rohOptionArea = new RohOptionArea(serviceProvider);
            m_rohOptionCountAndDiameter = new RohOptionCountAndDiameter(serviceProvider);
            m_rohOptionDistanceAndDiameter = new RohOptionDistanceAndDiameter(serviceProvider);
        }

        /// <summary>
        /// Read from resources on every access and never stored, so no PropertyChanged is raised
        /// for it.
        /// </summary>
        public string Header => Properties.Resources.FlexuralReinforcement;
        public ContentViewModel<HeaderViewModel, ComboBoxViewModel<EInputOptionsReinforcement>> ReinforcementInputOption
        {
            get { return this.m_reinforcementInputOption; }
            set
            {
                if (!ReferenceEquals(this.m_reinforcementInputOption, value))
                {
                    this.m_reinforcementInputOption = value;
                    firePropertyChangedEvent(m_reinforcementInputOptionArgs);
                }
            }
        }
        /// <summary>
        /// Typed as object because it holds one of three unrelated option view models, or null.
        /// </summary>
        private object m_selectReinforcementInput;
        public object SelectReinforcementInput
        {
            get { return m_selectReinforcementInput; }
            set
            {
                if (!ReferenceEquals(m_selectReinforcementInput, value))
                {
                    m_selectReinforcementInput = value;
                    firePropertyChangedEvent(m_selectReinforcementInputArgs);
                }
            }
        }

        public RohOptionArea RohOptionArea
        {
            get { return m_rohOptionArea; }
        }
        /// <summary>
        /// Display text for the combo box items. A value outside the four listed cases throws
        /// ArgumentException instead of showing an empty entry.
        /// </summary>
        private String ConvertToString(EInputOptionsReinforcement option)
        {
            switch (option)
            {
                case EInputOptionsReinforcement.Ratio:
                    return Properties.Resources.ReinforcementRatio;
                case EInputOptionsReinforcement.Area:
                    return Properties.Resources.BiaxialReinforcement;
                case EInputOptionsReinforcement.BarCountAndDiameter:
                    return Properties.Resources.NumberAndDiameterOfBars;
                case EInputOptionsReinforcement.BarDistanceAndDiameter:
                    return Properties.Resources.DistanceAndDiameterOfBars;
                default: throw new ArgumentException("Unbekannter Enum-Wert");
            }
        }
        #region Attributes

        static readonly PropertyChangedEventArgs m_headerArgs = EventExtensions.CreatePropertyChangedArgs<ReinforcementDetailInput>(o => o.Header);
        static readonly PropertyChangedEventArgs m_reinforcementInputOptionArgs = EventExtensions.CreatePropertyChangedArgs<ReinforcementDetailInput>(o => o.ReinforcementInputOption);
        static readonly PropertyChangedEventArgs m_selectReinforcementInputArgs = EventExtensions.CreatePropertyChangedArgs<ReinforcementDetailInput>(o => o.SelectReinforcementInput);
        #endregion
    }
    /// <summary>
    /// Option view model for entering reinforcement areas per direction. The string *_Value
    /// properties read and write the project model directly, while Asx and Asy are header and text
    /// rows built in the constructor.
    /// </summary>
    public class RohOptionArea : AbstractBindableViewModel, IView
    {
        private readonly IServiceProvider m_serviceProvider;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_asxValue;
        private ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> m_asyValue;
        /// <summary>
        /// Filled lazily by the VarNameService getter.
        /// </summary>
        private IVarNameService m_varNameService;

        /// <summary>
        /// Looks the service up on first access and caches it; if the lookup yields null, the next
        /// access tries again.
        /// </summary>
        protected internal IVarNameService VarNameService
        {
            get
            {
                if (m_varNameService == null)
                    m_varNameService = ServiceContainerExtensions.GetService<ProFi.Contracts.IVarNameService>(m_serviceProvider);
                return m_varNameService;
            }
        }

        /// <summary>
        /// The provider must supply an IViewController, since Attach is called on the result
        /// without a null check. The instance is attached before its rows are built.
        /// </summary>
        public RohOptionArea(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider;
            var viewController = serviceProvider.GetService<IViewController>();
            viewController.Attach(this);
            // Both rows use the cm² symbol per metre as unit text and have no detail input.
            Asx = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.FlexuralReinforcement, Measurement.Surface.cm2.Symbol + "/m", "a", "sx"), () => ViewModelFactory.CreateTwoWayText<double>(), () => null);
            Asy = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.FlexuralReinforcement, Measurement.Surface.cm2.Symbol + "/m", "a", "sy"), () => ViewModelFactory.CreateTwoWayText<double>(), () => null);
        }

        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> Asx 
        {
            get { return this.m_asxValue; }
            set
            {
                if (!ReferenceEquals(this.m_asxValue, value))
                {
                    this.m_asxValue = value;
                    firePropertyChangedEvent(m_asxValueArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TwoWayTextViewModel<double>> Asy
        {
            get { return this.m_asyValue; }
            set
            {
                if (!ReferenceEquals(this.m_asyValue, value))
                {
                    this.m_asyValue = value;
                    firePropertyChangedEvent(m_asyValueArgs);
                }
            }
        }
        /// <summary>
        /// Reads the x area in cm² from the model on every get rather than caching it. When no
        /// reinfArea provider is available it shows "0".
        /// </summary>
        public string Asx_Value
        {
            get
            {
                var reinfArea = GetReinfAreaProvider();
                if (reinfArea != null)
                {
                    return GiveRelevantDecimalPlaces(reinfArea.get_asX(Measurement.Surface.cm2));
                }
                return "0";
            }
            // Unparsable text and a missing provider are ignored silently; parsing follows the
            // current culture, because double.TryParse gets no format provider. The model is
            // written only when the value differs, so typing 5 while asX is already 5.0 cm² makes
            // no set_asX call.
            set
            {
                var reinfArea = GetReinfAreaProvider();
                if (reinfArea != null && double.TryParse(value, out var result) == true)
                {
                    if (reinfArea.get_asX(Measurement.Surface.cm2) != result)
                    {
                        reinfArea.set_asX(Measurement.Surface.cm2, result);
                    }
                }
            }
        }

        /// <summary>
        /// Same read and write pattern as Asx_Value, for the y direction.
        /// </summary>
        public string Asy_Value
        {
            get
            {
                var reinfArea = GetReinfAreaProvider();
                if (reinfArea != null)
                {
                    return GiveRelevantDecimalPlaces(reinfArea.get_asY(Measurement.Surface.cm2));
                }
                return "0";
            }
            set
            {
                var reinfArea = GetReinfAreaProvider();
                if (reinfArea != null && double.TryParse(value, out var result) == true)
                {
                    if (reinfArea.get_asY(Measurement.Surface.cm2) != result)
                    {
                        reinfArea.set_asY(Measurement.Surface.cm2, result);
                    }
                }
            }
        }


        public string p_Description
        {
            get {return Properties.Resources.ReinforcementRatioRoh;}
        }
        /// <summary>
        /// Variable-name wrapper looked up by key in VarNameService; each read repeats the lookup.
        /// </summary>
        public IVarNameWrapper Rho
        {
            get
            {
                return VarNameService["rhoSimple.Rho"];
            }
        }
        /// <summary>
        /// The reinfArea result is used through its IRho interface. The ratio is formatted by
        /// MathPlus.FormatString with 3 main and 2 decimal digits, and the text is "0" when the
        /// slab's rho provider is not a reinfArea.
        /// </summary>
        public string p_Value
        {
            get
            {
                IRho rho = GetReinfAreaProvider();
                if (rho != null)
                {
                    return GiveRelevantDecimalPlaces(rho.GetRoh(), 3, 2);
                }
                return "0";
            }
        }
        /// <summary>
        /// Same as p_Value, for the x-direction ratio.
        /// </summary>
        public string px_Value
        {
            get
            {
                IRho rho = GetReinfAreaProvider();
                if (rho != null)
                {
                    return GiveRelevantDecimalPlaces(rho.GetRohX(), 3, 2);
                }
                return "0";
            }
        }
        public IVarNameWrapper RhoX
        {
            get
            {
                return VarNameService["rhoSimple.RhoX"];
            }
        }
        /// <summary>
        /// Same as p_Value, for the y-direction ratio.
        /// </summary>
        public string py_Value
        {
            get
            {
                IRho rho = GetReinfAreaProvider();
                if (rho != null)
                {
                    return GiveRelevantDecimalPlaces(rho.GetRohY(), 3, 2);
                }
                return "0";
            }
        }
        public IVarNameWrapper RhoY
        {
            get
            {
                return VarNameService["rhoSimple.RhoY"];
            }
        }

        /// <summary>
        /// Walks PositionProvider.Model.Geometry.Slab on each call, so it reflects the model
        /// current at that moment. The as cast gives null when RhoProvider is some other type, and
        /// callers treat that as having no data.
        /// </summary>
        private ProFi.Project.reinfArea GetReinfAreaProvider()
        {
            return m_serviceProvider.GetService<PositionProvider>().Model.Geometry.Slab.RhoProvider as ProFi.Project.reinfArea;
        }

        /// <summary>
        /// The one-argument overload leaves the digit choice to MathPlus.FormatString; the other
        /// passes main and decimal digit counts.
        /// </summary>
        protected string GiveRelevantDecimalPlaces(double value) => SellaVia.Math.MathPlus.FormatString(value);
        protected string GiveRelevantDecimalPlaces(double value, int mainDigits, int decimalDigits) => SellaVia.Math.MathPlus.FormatString(value, mainDigits, decimalDigits);

        /// <summary>
        /// Maps model change names to the ratio display properties, so the three ratio texts
        /// refresh after a model change. Any other name, including area changes, raises nothing
        /// here.
        /// </summary>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch(e.PropertyName)
            {
                case "reinfArea.Roh":
                    firePropertyChangedEvent(m_p_ValueArgs);
                    break;
                case "reinfArea.RohX":
                    firePropertyChangedEvent(m_px_ValueArgs);
                    break;
                case "reinfArea.RohY":
                    firePropertyChangedEvent(m_py_ValueArgs);
                    break;
            }
        }

        #region Attributes

        static readonly PropertyChangedEventArgs m_asxValueArgs = EventExtensions.CreatePropertyChangedArgs<RohOptionArea>(o => o.Asx);
        static readonly PropertyChangedEventArgs m_asyValueArgs = EventExtensions.CreatePropertyChangedArgs<RohOptionArea>(o => o.Asy);
        static readonly PropertyChangedEventArgs m_p_ValueArgs = EventExtensions.CreatePropertyChangedArgs<RohOptionArea>(o => o.p_Value);
        static readonly PropertyChangedEventArgs m_px_ValueArgs = EventExtensions.CreatePropertyChangedArgs<RohOptionArea>(o => o.px_Value);
        static readonly PropertyChangedEventArgs m_py_ValueArgs = EventExtensions.CreatePropertyChangedArgs<RohOptionArea>(o => o.py_Value);
        #endregion
    }
    #endregion
}
