/*
 * Abstract base for design-code calculations: Start runs the subclass's Init and, if it succeeds,
 * Calculation, then derives IsOk from ErrorCode. Services are looked up through serviceContainer,
 * which is excluded from serialization with the cached perimeter and reporting services, so a
 * deserialized instance needs ServiceContainer set again before lookups work. Subclasses ask the
 * host for input through OnRequesting and announce changes through firePropertyChangedEvent. The
 * reinforcement-ratio helpers build answer options and a request whose contents and id depend on
 * the concrete type of RhoProvider.
 */
using System;
using System.ComponentModel;
using System.Linq;
using ProFi.Contracts;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.Contracts.Request;
using System.Collections.Generic;
using SellaVia.TestWriter.Contracts;
using ProFi.Project;
using SellaVia.Common;
using SellaVia.Math;
using SellaVia.Measurement;
using Pririra.Calculation.ETA.Request;

namespace Pririra.Calculation.ETA
{
    [Serializable()]
    public abstract class CalculationBase : IRequesting, IDesignCodeCalculation
    {
        #region Events
        public event IRequesting.RequestingEventHandler Requesting;
        public event PropertyChangedEventHandler PropertyChanged;
        #endregion Events

        #region Constructor
        public CalculationBase()
        {
            // Status is assigned only here; the IsOk setter relies on it being the concrete Status
            // type to set its flag.
            Status = new Status();
            
        }
        #endregion Constructor

        #region Input
        public EProduct Product { get; set; }

        #endregion

        #region  Result
        public IStatus Status { get; private set; }
        public bool IsDataWritingBack { get; set; }
        public bool IsRepeated { get; protected set; }

        public IRho RhoProvider { get; set; }
        #endregion

        #region Variables
        [NonSerialized()]
        protected IApplicationService serviceContainer;
        [NonSerialized()]
        private IPerimeterService perimeterService = null;

        #endregion Variables

        #region Properties
        /// <summary>
        /// Throws when serviceContainer is null and yields null when the active code is not a
        /// ProFi.Project.DesignCode.
        /// </summary>
        protected ProFi.Project.DesignCode CurrentDesignCode => serviceContainer.GetService<ProFi.Contracts.IDesignCodeService>().Code as ProFi.Project.DesignCode;
        public bool IsOk { get => Status.OK; set => (Status as Status).setOK = value; }
        [NonSerialized()]
        private IReportingService reporting = null;
        /// <summary>
        /// Created from ReportingServiceFactory on first access and cached; being NonSerialized it
        /// is recreated after deserialization.
        /// </summary>
        protected IReportingService Reporting { get { if (reporting == null) { reporting = ReportingServiceFactory.GetReportingService(); } return reporting; } }
        public int ErrorCode { get; protected set; }
        protected IPerimeterService PerimeterService
        {
            get {
                // Looked up only while nothing is cached and a container exists; without a
                // container it returns null, tries again on the next access, and
                // PerimeterCalculation is then null too.
                if (perimeterService == null && serviceContainer != null)
                {
                    perimeterService = serviceContainer.GetService<IPerimeterService>();
                }
                return perimeterService;
            }
        }
        public IApplicationService ServiceContainer { get => serviceContainer; internal set => serviceContainer = value; }
        protected IPerimeterCalculation PerimeterCalculation => PerimeterService?.PerimeterCalculation;

        public bool IsEdgeDown { get; set; }

        public bool IsEdgeLeft { get; set; }

        public bool IsEdgeRight { get; set; }

        public bool IsEdgeUp { get; set; }

        public bool ElementStaggering { get; set; }

        public bool ParallelAligned { get; set; }

        public double DiameterTransverseReinforcement { get; set; }

        public double DiameterLongitudinalReinforcement { get; set; }

        public bool LatticeGirderHeightsFreely { get; set; }
        #endregion Properties

        #region Methods
        /// <summary>
        /// Raises Requesting with the request wrapped in RequestEventArgs and does nothing when no
        /// handler is attached.
        /// </summary>
        protected void OnRequesting(IRequest request)
        {
            if (this.Requesting != null)
            {
                if (this.Requesting != null)
                {
                    this.Requesting(this, new RequestEventArgs(request));
                }
            }
        }
        protected abstract void Calculation();
        protected abstract bool Init();

        /// <summary>
        /// The request id is a type-specific prefix plus id and its default is the first option;
        /// null is returned when RhoProvider is none of the four handled types.
        /// </summary>
        public IOptionsRequest GetReinforcementRationOptionsRequest(string id, double minRhoX, double minRhoY, double minRho, double maxRho)
        {
            Request.OptionsRequest request = null;

            List<IRequestOption> result = GetReinforcementRatioRequestOptions(minRhoX, minRhoY, minRho, maxRho);

            if (RhoProvider is rhoSimple)
            {
                request = new Request.OptionsRequest("RhoXYOptionsRequest"+id, result[0]);
            }
            else if (RhoProvider is reinfArea)
            {
                request = new Request.OptionsRequest("RhoAsxAsyOptionsRequest" + id, result[0]);
            }
            else if (RhoProvider is BarCountAndDiameter)
            {
                request = new Request.OptionsRequest("RhoNxNyOptionsRequest" + id, result[0]);
            }
            else if (RhoProvider is BarDistanceAndDiameter)
            {
                request = new Request.OptionsRequest("RhoDxDyOptionsRequest" + id, result[0]);
            }

            // Every option, the default included, is then added to the request's Options.
            if (request != null && result != null)
                for (int j = 0; j <= result.Count - 1; j++)
                    request.Options.Add(result[j]);

            
            return request;
        }
        /// <summary>
        /// The list always holds RhoXYOption with the four limits, followed by Cancel; a provider
        /// type may put its own option in front and bar providers may add a diameter proposal
        /// second, e.g. RhoNxNyOption, RhoDsxDsyOption, RhoXYOption, Cancel.
        /// </summary>
        public List<IRequestOption> GetReinforcementRatioRequestOptions(double minRhoX, double minRhoY, double minRho, double maxRho)
        {
            List<IRequestOption> result = null;

            RequestOption rhoXYOption = new RequestOption("RhoXYOption", true);
            rhoXYOption.Params.Add("min_rho_Mx", minRhoX);
            rhoXYOption.Params.Add("min_rho_My", minRhoY);
            rhoXYOption.Params.Add("min_rho_M", minRho);
            rhoXYOption.Params.Add("max_rho_M", maxRho);
            RequestOption rebarOption = new RequestOption("Cancel", false);
            result = new List<IRequestOption>();
            result.Add(rhoXYOption);
            result.Add(rebarOption);

            if (RhoProvider is reinfArea)
            {
                RequestOption rhoAsxAsyOption = new RequestOption("RhoAsxAsyOption", true);
                result.Insert(0, rhoAsxAsyOption);
                reinfArea rApsctype = (reinfArea)RhoProvider;
                // Required area in mm² per metre is dm in mm times the ratio in percent times 10;
                // dm 200 and 0.5 percent give 1000 before MathPlus.RoundUp.
                rhoAsxAsyOption.Params.Add("asx", MathPlus.RoundUp<double>(rApsctype.get_dm(Linear.mm) * minRhoX * 10, -1));
                rhoAsxAsyOption.Params.Add("asy", MathPlus.RoundUp<double>(rApsctype.get_dmY(Linear.mm) * minRhoY * 10, -1));
            }
            if (RhoProvider is BarCountAndDiameter)
            {
                BarCountAndDiameter barCountAndDiameterType = (BarCountAndDiameter)RhoProvider;
                double asx = MathPlus.RoundUp<double>(barCountAndDiameterType.get_dm(Linear.mm) * minRhoX * 10, -1);
                double asy = MathPlus.RoundUp<double>(barCountAndDiameterType.get_dmY(Linear.mm) * minRhoY * 10, -1);

                // Bar counts divide the required area by one bar's area π·ds²/4; 1000 mm² with 12
                // mm bars is 1000/113.1 ≈ 8.84 before rounding.
                int nx = MathPlus.RoundUp<int>(asx / (Math.PI * 0.25 * Math.Pow(barCountAndDiameterType[Linear.mm], 2)));
                int ny = MathPlus.RoundUp<int>(asy / (Math.PI * 0.25 * Math.Pow(barCountAndDiameterType.get_DiameterY(Linear.mm), 2)));
                RequestOption rhoNxNyOption = new RequestOption("RhoNxNyOption", true);
                result.Insert(0, rhoNxNyOption);
                rhoNxNyOption.Params.Add("nx", nx);
                rhoNxNyOption.Params.Add("ny", ny);
                //1st Proposal
                int dsx = MathPlus.RoundUp<int>(Math.Sqrt(asx * 4/(barCountAndDiameterType.BarCountX * Math.PI)));
                int dsy = MathPlus.RoundUp<int>(Math.Sqrt(asy * 4 / (barCountAndDiameterType.BarcountY * Math.PI)));
                List<Linear> diameters = CurrentDesignCode.STeelDiameter;
                // Takes the first diameter in the design code's list that reaches the proposal;
                // this needs serviceContainer and a DesignCode, and the proposal is dropped when
                // either direction finds none.
                Linear prefferedDsx = diameters.Where(fruit => fruit.get_Value(Linear.mm) >=dsx).FirstOrDefault();
                Linear prefferedDsy = diameters.Where(fruit => fruit.get_Value(Linear.mm) >= dsy).FirstOrDefault();
                if (prefferedDsx != null && prefferedDsy != null)
                {
                    //Option
                    RequestOption rhDsxDsyOption = new RequestOption("RhoDsxDsyOption", true);
                    // Index 1 places the diameter proposal right after the type-specific option.
                    result.Insert(1, rhDsxDsyOption);
                    rhDsxDsyOption.Params.Add("dsx", prefferedDsx.get_Value(Linear.mm));
                    rhDsxDsyOption.Params.Add("dsy", prefferedDsy.get_Value(Linear.mm));
                }
            }
            if (RhoProvider is BarDistanceAndDiameter)
            {
                BarDistanceAndDiameter barDistanceAndDiameterType = (BarDistanceAndDiameter)RhoProvider;
                double asx = MathPlus.RoundUp<double>(
                    barDistanceAndDiameterType.get_dm(Linear.mm) * minRhoX * 10,-1);
                double asy = MathPlus.RoundUp<double>(
                    barDistanceAndDiameterType.get_dmY(Linear.mm) * minRhoY * 10,-1);

                // Spacing in mm is 1000 divided by the bars needed per metre; 8.84 bars per metre
                // gives about 113 before MathPlus.RoundDown.
                int sx = (int)MathPlus.RoundDown(1000/(asx /
                                                  (Math.PI * 0.25 *
                                                   Math.Pow(barDistanceAndDiameterType[Linear.mm], 2))),-1);
                int sy = (int)MathPlus.RoundDown(1000/(asy /
                                                  (Math.PI * 0.25 *
                                                   Math.Pow(barDistanceAndDiameterType.get_DiameterY(Linear.mm), 2))),-1);
                RequestOption rhoDxDyOption = new RequestOption("RhoDxDyOption", true);
                result.Insert(0, rhoDxDyOption);
                rhoDxDyOption.Params.Add("sx", sx);
                rhoDxDyOption.Params.Add("sy", sy);
                //1st proposal
                int dsx = MathPlus.RoundUp<int>(Math.Sqrt(asx * 4 / (1000/barDistanceAndDiameterType.get_BarDistanceX(Linear.mm) * Math.PI)));
                int dsy = MathPlus.RoundUp<int>(Math.Sqrt(asy * 4 / (1000 / barDistanceAndDiameterType.get_BarDistanceY(Linear.mm) * Math.PI)));
                List<Linear> diameters = CurrentDesignCode.STeelDiameter;
                Linear prefferedDsx = diameters.Where(fruit => fruit.get_Value(Linear.mm) >= dsx).FirstOrDefault();
                Linear prefferedDsy = diameters.Where(fruit => fruit.get_Value(Linear.mm) >= dsy).FirstOrDefault();
                if (prefferedDsx != null && prefferedDsy != null)
                {
                    //Option
                    RequestOption rhoDsxDsyOption = new RequestOption("RhoDsxDsyOption", true);
                    result.Insert(1, rhoDsxDsyOption);
                    rhoDsxDsyOption.Params.Add("dsx", prefferedDsx.get_Value(Linear.mm));
                    rhoDsxDsyOption.Params.Add("dsy", prefferedDsy.get_Value(Linear.mm));
                }
            }

            return result;
        }

        /// <summary>
        /// Starts the calculation.
        /// </summary>
        public void Start()
        {
            // IsRepeated is cleared before Init; a false Init skips Calculation, and since IsOk
            // depends only on ErrorCode, Init needs a nonzero ErrorCode to report failure.
            this.IsRepeated = false;
            if (Init())
            {
                Calculation();
            }
            this.IsOk = this.ErrorCode == 0;
        }

        /// <summary>
        /// Returns default(T) for every T without consulting serviceContainer; the non-generic
        /// overload likewise returns null.
        /// </summary>
        public T GetService<T>()
        {
            return default(T);
        }

        public object GetService(Type serviceType)
        {
            return null;
        }


        #endregion Methods
        #region IDesignCodeCalculation
        public void Refresh()
        {
            // Only the Pririra product triggers the subclass refresh; for other products Refresh
            // does nothing.
            if (this.Product == EProduct.Pririra)
            {
                this.DesignCodeCalculationRefresh();
            }
        }
        public abstract void DesignCodeCalculationRefresh();
        #endregion

        #region Member methods
        protected void firePropertyChangedEvent(string propertyName)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
        public void SetIsRepeated(bool value)
        {
            IsRepeated = value;
        }


        protected double GetLoadIncrease(int geometryCase)
        {
            // Asks the active design code for the load increase of a geometry case;
            // ServiceContainer must be set, and a fixed large constant is returned when the
            // service or its code is missing.
            SellaVia.Common.IDesignCodeService designCodeService = this.ServiceContainer.GetService<ProFi.Contracts.IDesignCodeService>();
            if (designCodeService != null)
            {
                if (designCodeService.Code != null)
                    return (designCodeService.Code as ProFi.Project.DesignCode).GetLoadIncrease(geometryCase);
            }
            return 99999999;
        }
        #endregion Member methods
    }
}
