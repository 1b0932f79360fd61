/*
 * Adapts a 2D graphic controller to a WPF view: it forwards toolbar commands to that controller,
 * turns change notifications from the controller, the view controller and the reinforcement grid
 * service into notifications for its own bindable properties, and offers tooltip text from
 * resources. The constructor must run before any command is used, because it points the one static
 * toolbar command at the new instance and subscribes to each service it finds. Display options are
 * read from and written to the "GraphicOptions" settings section as text on every access, so no
 * values are cached here.
 */
using SellaVia;
using SellaVia.Common;
using SellaVia.Events;
using SellaVia.Measurement;
using SellaVia.WPF;
using SellaVia.WPF.Converter;
using SellaVia.WPF.Elements;
using SellaVia.WPF.Elements.Controls;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Views;
using ProFi.Views.Commands;
using ProFi.Views.Measurement;
using ProFi.Views.Ressource;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;

namespace ProFi.Views
{
    public class Graphic2DViewModel : ICommandViewModel, INotifyPropertyChanged
    {
        #region Definition

        /// <summary>
        /// Shared by every instance; the constructor hands it the newest view model, so toolbar
        /// commands go to whichever instance was built last.
        /// </summary>
        private static ToolBarCommand toolBarCommand;
        /// <summary>
        /// The controller that commands, the linear unit and CanExecute are all delegated to; set
        /// once in the constructor.
        /// </summary>
        private IGraphic2D graphic2DController;
        private IViewController viewController;
        /// <summary>
        /// Only ever cleared here, when the calculation service reports that its results were
        /// cleared.
        /// </summary>
        private ICalculationResults results;
        private ICalculationService calculation;
        private IMeasurementService measurementService;
        private IReinforcementGridService reinforcementGridService;

        /// <summary>
        /// Creates the shared toolbar command once per type, before any instance constructor can
        /// assign its ViewModel.
        /// </summary>
        static Graphic2DViewModel()
        {
            toolBarCommand = new ToolBarCommand();
        }

        Brush anchorDistanceForegroundIn = Brushes.Transparent;
        Brush anchorDistanceForegroundOut = Brushes.Transparent;

        Visibility calculationInformation_Visibility = Visibility.Collapsed;

        #endregion Definition

        #region Constructors

        public Graphic2DViewModel(IGraphic2D controller)
        {
            // Rebinds the static command to this instance, replacing any view model built earlier.
            toolBarCommand.ViewModel = this;

            graphic2DController = controller;
            graphic2DController.PropertyChanged += new PropertyChangedEventHandler(graphic2DController_PropertyChanged);

            // The view controller is subscribed to with no null check, so this service must be
            // registered before a view model is built.
            viewController = Project.ApplicationServices.GetInstance().GetService(typeof(IViewController)) as IViewController;
            viewController.PropertyChanged += new PropertyChangedEventHandler(viewController_PropertyChanged);

            calculation = Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.ICalculationService)) as ProFi.Contracts.ICalculationService;
            // The calculation service is optional; without it the information banner keeps its
            // initial Collapsed value.
            if (calculation != null)
            {
                calculation.Cleared += new EventHandler(calculation_Cleared);
                calculation.Calculated += new ICalculationService.CalculatedEventHandler(calculation_Calculated);
            }

            measurementService = ApplicationServices.GetInstance().GetService(typeof(IMeasurementService)) as IMeasurementService;

           
            // Also optional; without it the grid checkbox gets no change notifications.
            reinforcementGridService = ApplicationServices.GetInstance().GetService<IReinforcementGridService>();
            if (reinforcementGridService != null)
            {
                reinforcementGridService.PropertyChanged += ReinforcementGridService_PropertyChanged;
            }
        }

        #endregion Constructors

        /// <summary>
        /// Any of these three view controller changes makes bindings re-read
        /// ReinforcementControlsVisibility; other property names are ignored.
        /// </summary>
        private void viewController_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "IModel":
                case "Common.UnitCase":
                case "IsHDBS":
                    OnPropertyChanged("ReinforcementControlsVisibility");
                    break;
                default: break;
            }
        }

        /// <summary>
        /// Relays the controller's unit change under the name the view binds to, so the unit
        /// selector shows the new symbol.
        /// </summary>
        private void graphic2DController_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "LinearUnit":
                    OnPropertyChanged("LinearUnitSymbol");
                    break;
                default: break;
            }
        }

        #region ICommandBinding

        /// <summary>
        /// Static so XAML can bind to it without an instance; execution still reaches the instance
        /// last assigned in the constructor.
        /// </summary>
        public static ICommand ToolBarCommand
        {
            get { return toolBarCommand; }
        }

        #endregion ICommandBinding

        #region BindingProperties

        public string LinearUnitSymbol
        {
            get { return graphic2DController.LinearUnit.Symbol; }
            // Looks the symbol up among all known linear units instead of parsing it. For example,
            // a matching symbol makes that unit the controller's unit, while an unknown symbol
            // leaves the unit unchanged.
            set
            {
                if (graphic2DController.LinearUnit.Symbol != value)
                {
                    #region Get a new Unit

                    MeasurementUnit<Linear>[] units = MeasurementBase<Linear, MeasurementUnit<Linear>>.GetUnits();

                    // Every unit is checked, so if several share a symbol the last match wins.
                    for (int i = 0; i <= units.GetUpperBound(0); i++)
                    {
                        if (units[i].Symbol.Equals(value))
                        {
                            graphic2DController.LinearUnit = (MeasurementUnit<Linear>)units[i];
                        }
                    }

                    #endregion

                    // Raised even when no unit matched, so the binding re-reads the getter and
                    // falls back to the symbol that is still in effect.
                    OnPropertyChanged( "LinearUnitSymbol" );                    
                }
            }
        }

        #region ToolTips
        public string ZoomAll_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ZoomAll; }
        }

        public string ZoomPlus_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ZoomPlus; }
        }

        public string ZoomMinus_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ZoomMinus; }
        }

        public string Zoom_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ZoomWindow; }
        }

        public string MeasureDistance_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Measuring; }
        }

        public string Copy_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Copy; }
        }

        public string Preview_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Preview; }
        }

        public string Print_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Print; }
        }

        public string DXF_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.DXF; }
        }

        public string Font_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Font; }
        }

        public string FontBiggerSize_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.FontSizeUp; }
        }

        public string FontDefaultSize_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.FontSizeDefault; }
        }

        public string FontLesserSize_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.FontSizeDown; }
        }

        public string Plan_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.DisplayOfGroundPlanOnOff; }
        }

        public string Section_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.DisplayOfSectionOnOff; }
        }

        public string ReinforcementGrid_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ReinforcementGridOnOff; }
        }

        public string ReinforcementGridOptions_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ReinforcementGridOptions; }
        }

        public string ReinforcementGridTransparency_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.ReinforcementGridTransparency; }
        }

        public string Perimeter_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.PerimeterOnOff; }
        }

        public string CircleRing_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.CircleRingOnOff; }
        }

        public string BondReinforcement_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.BondReinforcementOnOff; }
        }

        public string Reset_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.Reset; }
        }
        public string Flipvertical_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.FlipVertical; }
        }
        public string Fliphorizontal_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.FlipHorizontal; }
        }
        public string Turnclockwise_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.TurnClockwise; }
        }
        public string Turncounterclockwise_ToolTip
        {
            get { return ProFi.Views.Ressource.Graphic2D.TurnCounterclockwise; }
        }

        public string CalculationInformation_Description
        {
            get { return ProFi.Views.Ressource.Graphic2D.PleaseMakeANewCalculation; }
        }
        #endregion

        #endregion

        #region CalculationInformation

        /// <summary>
        /// Drives a banner that uses the CalculationInformation_Description text; the private
        /// setter keeps changes inside this class.
        /// </summary>
        public Visibility CalculationInformation_Visibility
        {
            get { return this.calculationInformation_Visibility; }
            private set
            {
                // Notifies only on a real change, so setting Collapsed again on repeated events
                // does not disturb bindings.
                if ( this.calculationInformation_Visibility != value )
                {
                    this.calculationInformation_Visibility = value;

                    this.OnPropertyChanged( "CalculationInformation_Visibility" );
                }
            }
        }

        #endregion

        #region Settings

        /// <summary>
        /// Passes straight through to the grid service; bindings learn of changes through
        /// ReinforcementGridService_PropertyChanged, not through this setter.
        /// </summary>
        public bool ReinforcementGridVisibility_IsChecked
        {
            get
            {
                return this.reinforcementGridService.Reinforcement2DVisble;
            }
            set
            {
                this.reinforcementGridService.Reinforcement2DVisble = value;
            }
        }

        /// <summary>
        /// The setting is stored as the text of bool.ToString, which TryParse reads back. If the
        /// stored text does not parse, TryParse sets the result to false, so the getter returns
        /// false.
        /// </summary>
        public bool PerimeterVisibility
        {
            get
            {
                bool perimeterVisbility = false;
                bool.TryParse(Setting.GetValue("GraphicOptions", "PerimeterVisibility", false).ToString(), out perimeterVisbility);
                return perimeterVisbility;
            }
            set
            {
                // No change notification is raised, so only the binding that made the change sees
                // it straight away.
                Setting.SetValue("GraphicOptions", "PerimeterVisibility", value.ToString());
            }
        }
        public bool CircleRingVisibility
        {
            get
            {
                bool circleRingVisbility = false;
                bool.TryParse(Setting.GetValue("GraphicOptions", "CircleRingVisibility", false).ToString(), out circleRingVisbility);
                return circleRingVisbility;
            }
            set
            {
                Setting.SetValue("GraphicOptions", "CircleRingVisibility", value.ToString());
            }
        }
        public bool BondReinforcementVisibility
        {
            get
            {
                bool bondReinforcementVisbility = false;
                bool.TryParse(Setting.GetValue("GraphicOptions", "BondReinforcementVisibility", false).ToString(), out bondReinforcementVisbility);
                return bondReinforcementVisbility;
            }
            set
            {
                Setting.SetValue("GraphicOptions", "BondReinforcementVisibility", value.ToString());
            }
        }
        /// <summary>
        /// Defaults to true only through the GetValue default argument. The initial true is
        /// overwritten by TryParse, so a stored value that does not parse still gives false.
        /// </summary>
        public bool PlanVisibility
        {
            get
            {
                bool planVisbility = true;
                bool.TryParse(Setting.GetValue("GraphicOptions", "PlanVisibility", true).ToString(), out planVisbility);
                return planVisbility;
            }
            set
            {
                Setting.SetValue("GraphicOptions", "PlanVisibility", value.ToString());
            }
        }
        /// <summary>
        /// Same pattern as PlanVisibility: visible when the setting is absent, hidden when the
        /// stored text does not parse.
        /// </summary>
        public bool CutVisibility
        {
            get
            {
                bool cutVisbility = true;
                bool.TryParse(Setting.GetValue("GraphicOptions", "CutVisibility", true).ToString(), out cutVisbility);
                return cutVisbility;
            }
            set
            {
                Setting.SetValue("GraphicOptions", "CutVisibility", value.ToString());
            }
        }
        #endregion

        #region VisibilityBindings

        /// <summary>
        /// The getter returns Collapsed no matter what state the view controller is in, so the
        /// notifications relayed above make bindings re-read Collapsed.
        /// </summary>
        public Visibility ReinforcementControlsVisibility
        {
            get
            {
                return Visibility.Collapsed;
            }
        }
        #endregion

        #region Public familly members

        /// <summary>
        /// With no controller, every command is disabled; otherwise the controller decides for each
        /// command parameter.
        /// </summary>
        public bool CanExecute(object parameter)
        {
            if (graphic2DController == null)
            {
                return false;
            }

            return graphic2DController.CanExecute(parameter);
        }

        /// <summary>
        /// Does nothing without a controller, matching CanExecute returning false in that case.
        /// </summary>
        public void Execute(object parameter)
        {
            if ( graphic2DController != null )
            {
                graphic2DController.Execute(parameter);
            }
        }

        #endregion

        #region Event handler

        /// <summary>
        /// Drops any held results and hides the banner.
        /// </summary>
        private void calculation_Cleared(object sender, EventArgs e)
        {
            results = null;
            this.CalculationInformation_Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// A fresh calculation also hides the banner, the same as clearing does.
        /// </summary>
        private void calculation_Calculated(object sender, EventArgs e)
        {
            this.CalculationInformation_Visibility = Visibility.Collapsed;
        }

        #region INotifyPropertyChanged members

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// The null check lets notifications be raised safely before any binding has subscribed.
        /// </summary>
        protected void OnPropertyChanged(string propertyName)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Lets the command owner ask WPF to query CanExecute again.
        /// </summary>
        protected void OnCanExecuteChanged()
        {
            if (this.CanExecuteChanged != null)
            {
                this.CanExecuteChanged(this, EventArgs.Empty);
            }
        }

        #endregion

        #endregion

        /// <summary>
        /// Part of the command contract this view model implements; it is raised only through
        /// OnCanExecuteChanged.
        /// </summary>
        public event EventHandler CanExecuteChanged;

        /// <summary>
        /// Looks the grid service up again instead of using the cached field, applies the new
        /// alpha, then saves it as text under "ReinforcementGridAlpha". The value is applied before
        /// it is saved, so the setting is only written after the service has taken it.
        /// </summary>
        public void OnTransparencyValueChanged(int alpha)
        {
            var graphic = ProFi.Project.ApplicationServices.GetInstance().GetService(typeof(ProFi.Contracts.IReinforcementGridService)) as ProFi.Contracts.IReinforcementGridService;

            graphic.OnTransparencyValueChanged(alpha);
            Setting.SetValue("GraphicOptions", "ReinforcementGridAlpha", alpha.ToString());
        }

        /// <summary>
        /// Maps the service's property name onto the checkbox property, so the checkbox follows
        /// grid visibility changes made anywhere, including through the setter above.
        /// </summary>
        private void ReinforcementGridService_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "Reinforcement2DVisble":
                    this.OnPropertyChanged("ReinforcementGridVisibility_IsChecked");
                    break;
                default:
                    break;
            }
        }
    }
}
