/*
 * Turns one kernel result set into a read-only view whose lengths and forces carry units and are
 * shown in the units set in the measurement service. The constructor copies the kernel's scalars
 * and flags and stores millimetre lengths and newton forces as unit-aware values. It also wraps
 * the inner and outer perimeters in result objects, copies the ring widths, required areas and
 * girder counts into new collections, and builds load-increase results from the application's
 * load-increase service. Unit-bearing getters read the measurement service on every call, so a
 * change in unit settings shows without rebuilding the object. The formula getters put the
 * converted length and its unit symbol into format strings supplied by the kernel.
 */
using System;
using System.Collections.Generic;
using Pririra.Contracts;
using ProFi.Contracts;
using ProFi.Contracts.Calculation;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;
using SellaVia.Measurement;

#pragma warning disable CS1591 // Fehlendes XML-Kommentar für öffentlich sichtbaren Typ oder Element.

namespace Pririra.Results
{

    public class ETAResults : IETAResults, IETAfatResults
    {

        private int errorID = 0;

        /// <summary>
        /// The constructor replaces these zero defaults with the kernel's l_bar lengths.
        /// </summary>
        private Linear m_l_bar_x = Linear.Create(0, Linear.cm);
        private Linear m_l_bar_y = Linear.Create(0, Linear.cm);
        private Linear m_l_bar_x_Slablength = Linear.Create(0, Linear.cm);
        private Linear m_l_bar_y_Slablength = Linear.Create(0, Linear.cm);

        /// <summary>
        /// The kernel gives these lengths in millimetres; the getters return them in
        /// MainLinearUnit.
        /// </summary>
        private Linear m_ucrit;
        private Linear m_d_crit;
        private Linear m_ua_req;

        /// <summary>
        /// The kernel gives these forces in newtons; the getters return them in PointloadUnit.
        /// </summary>
        private Pointload m_VRdc;
        private Pointload m_VRdc_max;
        private Pointload m_VEd_x_BetaFactor;
        private Pointload m_VRdmax_u0;
        private Pointload m_VRdc_out_fat;

        /// <summary>
        /// Composite format strings from the kernel. The matching getters pass them to
        /// string.Format with the converted length as argument {0}, so a null string throws and a
        /// placeholder above {0} raises FormatException.
        /// </summary>
        private string m_l_bar_x_Formula;
        private string m_l_bar_y_Formula;

        private string m_l_bar_x_Slablength_Formula;
        private string m_l_bar_y_Slablength_Formula;

        /// <summary>
        /// Taken once in the constructor and used by every unit getter and formula getter, so it
        /// must not be null when those getters run.
        /// </summary>
        private IMeasurementService measurementService;

#pragma warning restore IDE1006 // Naming Styles

        public ETAResults(IApplicationService serviceContainer, IETAResults kernel)
        {
            measurementService = serviceContainer.GetService<IMeasurementService>();

            ErrorID = kernel.ErrorID;
            Arrangement = kernel.Arrangement;
            AdditionalCADExportGirders = kernel.AdditionalCADExportGirders;
            IsReinforcementRequired = kernel.IsReinforcementRequired;

            // Each length keeps its millimetre unit, so no rounding to a display unit happens
            // here.
            m_ucrit = Linear.Create(kernel.ucrit, Linear.mm);
            m_d_crit = Linear.Create(kernel.d_crit, Linear.mm);
            m_ua_req = Linear.Create(kernel.ua_req, Linear.mm);

            m_VRdc = Pointload.Create(kernel.VRdc, Pointload.N);
            m_VRdc_max = Pointload.Create(kernel.VRdc_max, Pointload.N);
            m_VEd_x_BetaFactor = Pointload.Create(kernel.VEd_x_BetaFactor, Pointload.N);
            m_VRdmax_u0 = Pointload.Create(kernel.VRdmax_u0, Pointload.N);
            BetaFactor = kernel.BetaFactor;

            // Unlike the other members, load-increase values come from the application's
            // load-increase service and not from the kernel.
            LoadIncreaseResults = new ETALoadIncreaseResults(serviceContainer);
            kappa = kernel.kappa;
            VRdmax_u0_Formula = kernel.VRdmax_u0_Formula;


            PerimeterType = kernel.PerimeterType;

            // Both perimeter wrappers get the same service container, so they can resolve their
            // own services.
            InnerPerimeter = new InnerPerimeterResultETA(serviceContainer, kernel.InnerPerimeter);
            OuterPerimeter = new OuterPerimeterResultETA(serviceContainer, kernel.OuterPerimeter);

            BetaRed = kernel.BetaRed;

            // The kernel clears and refills its lists for the next position it calculates, so
            // the results keep copies of their own.
            CircularRingWidths = new List<double>(kernel.CircularRingWidths);
            // Building a new list from a null source throws ArgumentNullException, so the kernel
            // must supply non-null lists here and for the ring widths.
            AsReq = new List<double>(kernel.AsReq);

            // Copied for the same reason as the lists; a null kernel dictionary throws
            // ArgumentNullException.
            GirdersCount = new Dictionary<string, int>(kernel.GirdersCount);

            this.BoundProofIsSuccess = kernel.BoundProofIsSuccess;
            this.BoundProofList = kernel.BoundProofList;

            this.MaxRho = kernel.MaxRho;
            this.MinRhoMoments = kernel.MinRhoMoments;
            this.MinRhoMomentsX = kernel.MinRhoMomentsX;
            this.MinRhoMomentsY = kernel.MinRhoMomentsY;
            this.Rho = kernel.Rho;

            this.minRohDIN4149 = kernel.minRohDIN4149;
            this.vorhRohDIN4149 = kernel.vorhRohDIN4149;

            this.VRdcMaxPreFactor = kernel.VRdcMaxPreFactor;

            this.DecisiveReinforcement = kernel.DecisiveReinforcement;

            this.BoundProofLatticeGirderAgainstShearSummary = kernel.BoundProofLatticeGirderAgainstShearSummary;

            // These values are stored after the formula strings' fields are declared, but the
            // formula getters only format the stored lengths when they are called.
            m_l_bar_x = Linear.Create(kernel.l_bar_x, Linear.mm);
            m_l_bar_y = Linear.Create(kernel.l_bar_y, Linear.mm);
            m_l_bar_x_Formula = kernel.l_bar_x_Formula;
            m_l_bar_y_Formula = kernel.l_bar_y_Formula;

            // Slab-length variants of l_bar, stored and formatted in the same way as l_bar_x and
            // l_bar_y.
            m_l_bar_x_Slablength = Linear.Create(kernel.l_bar_x_Slablength, Linear.mm);
            m_l_bar_y_Slablength = Linear.Create(kernel.l_bar_y_Slablength, Linear.mm);
            m_l_bar_x_Slablength_Formula = kernel.l_bar_x_Slablength_Formula;
            m_l_bar_y_Slablength_Formula = kernel.l_bar_y_Slablength_Formula;


            // Values for the fatigue interface, copied as plain numbers with no unit conversion.
            Is_As_necessary_fat = kernel.Is_As_necessary_fat;
            k_Fat_VRdc = kernel.k_Fat_VRdc;
            beta_x_max_Ved_Div_VRdc = kernel.beta_x_max_Ved_Div_VRdc;
            k_Add_045_x_beta_x_minVed_Div_VRdc = kernel.k_Add_045_x_beta_x_minVed_Div_VRdc;

            k_Fat_VRdmax = kernel.k_Fat_VRdmax;
            beta_x_max_Ved_Div_VRdmax = kernel.beta_x_max_Ved_Div_VRdmax;
            k_Add_045_x_beta_x_minVed_Div_VRdmax = kernel.k_Add_045_x_beta_x_minVed_Div_VRdmax;


            k_Fat_VRdc_out = kernel.k_Fat_VRdc_out;
            betaRed_x_max_Ved_Div_VRdc_out = kernel.betaRed_x_max_Ved_Div_VRdc_out;
            k_Add_045_x_betaRed_x_minVed_Div_VRdc_out = kernel.k_Add_045_x_betaRed_x_minVed_Div_VRdc_out;
            // This force also comes in newtons and is converted on read, like the other forces.
            m_VRdc_out_fat = Pointload.Create(kernel.VRdc_out_fat, Pointload.N);

            DeltaSigmaRsk = kernel.DeltaSigmaRsk;

        }
        public ILatticeGirderArrangement Arrangement { get; private set; }

        public List<ISimpleLatticeGirder> AdditionalCADExportGirders { get; private set; }

        public int ErrorID { get; private set; }

        public bool IsReinforcementRequired { get; private set; }

        public double BetaFactor { get; private set; }

        public IETALoadIncreaseResults LoadIncreaseResults { get; private set; }

        public double kappa { get; private set; }

        public string VRdmax_u0_Formula { get; private set; }

        public PerimeterType PerimeterType { get; private set; }

        public IInnerPerimeterResultETA<PerimeterType> InnerPerimeter { get; private set; }

        public IOuterPerimeterResultETA<PerimeterType> OuterPerimeter { get; private set; }

        public double BetaRed { get; private set; }

        public List<double> CircularRingWidths { get; private set; }

        public List<double> AsReq { get; private set; }

        public Dictionary<string, int> GirdersCount { get; private set; }

        public double MaxRho { get; private set; }

        public double MinRhoMoments { get; private set; }

        public double MinRhoMomentsX { get; private set; }

        public double MinRhoMomentsY { get; private set; }

        public double Rho { get; private set; }

        /// <summary>
        /// Reads MainLinearUnit on every call, so the value follows the current unit setting.
        /// </summary>
        public double ucrit => m_ucrit.Value(measurementService.MainLinearUnit);

        public double ua_req => m_ua_req.Value(measurementService.MainLinearUnit);

        /// <summary>
        /// Reads PointloadUnit on every call, so the value follows the current force unit.
        /// </summary>
        public double VRdc => m_VRdc.Value(measurementService.PointloadUnit);

        public double VRdc_max => m_VRdc_max.Value(measurementService.PointloadUnit);

        public double VEd_x_BetaFactor => m_VEd_x_BetaFactor.Value(measurementService.PointloadUnit);

        public double VRdmax_u0 => m_VRdmax_u0.Value(measurementService.PointloadUnit);

        public double d_crit => m_d_crit.Value(measurementService.MainLinearUnit);

        public bool BoundProofIsSuccess { get; private set; }

        public IList<IBondProofValues> BoundProofList { get; private set; }

        public EDecisiveCalculation DecisiveReinforcement { get; private set; }

        public double minRohDIN4149 { get; private set; }

        public double vorhRohDIN4149 { get; private set; }

        public double VRdcMaxPreFactor { get; private set; }

        public string BoundProofLatticeGirderAgainstShearSummary { get; private set; }

        public double l_bar_x => m_l_bar_x.Value(measurementService.MainLinearUnit);

        public double l_bar_y => m_l_bar_y.Value(measurementService.MainLinearUnit);

        /// <summary>
        /// The length is printed with the service's number format for MainLinearUnit, followed by a
        /// space and the unit symbol. For example, a format "l = {0}" with a printed length of 12.5
        /// and symbol cm gives "l = 12.5 cm".
        /// </summary>
        public string l_bar_x_Formula => string.Format(this.m_l_bar_x_Formula, this.l_bar_x.ToString(measurementService.Format(measurementService.MainLinearUnit)) + " " + measurementService.MainLinearUnit.Symbol);

        public string l_bar_y_Formula => string.Format(this.m_l_bar_y_Formula, this.l_bar_y.ToString(measurementService.Format(measurementService.MainLinearUnit)) + " " + measurementService.MainLinearUnit.Symbol);

        public double l_bar_x_Slablength => m_l_bar_x_Slablength.Value(measurementService.MainLinearUnit);

        public double l_bar_y_Slablength => m_l_bar_y_Slablength.Value(measurementService.MainLinearUnit);

        /// <summary>
        /// Builds the text the same way as l_bar_x_Formula, but from the slab-length value and its
        /// own format string.
        /// </summary>
        public string l_bar_x_Slablength_Formula => string.Format(this.m_l_bar_x_Slablength_Formula, this.l_bar_x_Slablength.ToString(measurementService.Format(measurementService.MainLinearUnit)) + " " + measurementService.MainLinearUnit.Symbol);

        public string l_bar_y_Slablength_Formula => string.Format(this.m_l_bar_y_Slablength_Formula, this.l_bar_y_Slablength.ToString(measurementService.Format(measurementService.MainLinearUnit)) + " " + measurementService.MainLinearUnit.Symbol);

        public double k_Fat_VRdc { get; private set; }

        public double beta_x_max_Ved_Div_VRdc { get; private set; }

        public double k_Add_045_x_beta_x_minVed_Div_VRdc { get; private set; }

        public bool Is_As_necessary_fat { get; private set; }

        public double k_Fat_VRdmax { get; private set; }

        public double beta_x_max_Ved_Div_VRdmax { get; private set; }

        public double k_Add_045_x_beta_x_minVed_Div_VRdmax { get; private set; }

        public double k_Fat_VRdc_out { get; private set; }

        public double betaRed_x_max_Ved_Div_VRdc_out { get; private set; }

        public double k_Add_045_x_betaRed_x_minVed_Div_VRdc_out { get; private set; }

        public double DeltaSigmaRsk { get; private set; }

        /// <summary>
        /// Converted on each read, like the other force getters.
        /// </summary>
        public double VRdc_out_fat => m_VRdc_out_fat.Value(measurementService.PointloadUnit);
    }

    /// <summary>
    /// Holds the load-increase widths and factors of the active load-increase provider. Values
    /// exist only for an ILoadIncreaseEC2 provider; any other provider gives zero surfaces and zero
    /// factors.
    /// </summary>
    internal class ETALoadIncreaseResults : IETALoadIncreaseResults
    {

        private Surface m_wx;
        private Surface m_wy;

        private double m_kx;
        private double m_ky;

        /// <summary>
        /// Gets the measurement and load-increase services from the container and reads the
        /// provider's values once, at construction time.
        /// </summary>
        public ETALoadIncreaseResults(IApplicationService serviceContainer)
        {
            MeasurementService = serviceContainer.GetService<IMeasurementService>();
            ILoadIncreaseService loadIncreaseService = serviceContainer.GetService<ILoadIncreaseService>();

            if (loadIncreaseService == null)
            {
                // Without a load-increase service there is nothing to read, so construction stops
                // with an ArgumentNullException.
                throw new System.ArgumentNullException("perimeter");
            }

            // Only an EC2 provider exposes W1 and k values; a null provider also fails this test
            // and falls to the zero branch.
            if (loadIncreaseService.LoadIncreaseProvider is ILoadIncreaseEC2)
            {
                ILoadIncreaseEC2 loadIncreaseEC2 = (ILoadIncreaseEC2)loadIncreaseService.LoadIncreaseProvider;

                // Each W1 value is read in AsSurfaceUnit and stored with that unit, so W1x and W1y
                // can convert it again if AsSurfaceUnit later changes.
                m_wx = Surface.Create(loadIncreaseEC2.get_W1x(MeasurementService.AsSurfaceUnit), MeasurementService.AsSurfaceUnit);
                m_wy = Surface.Create(loadIncreaseEC2.get_W1y(MeasurementService.AsSurfaceUnit), MeasurementService.AsSurfaceUnit);
                m_kx = loadIncreaseEC2.kx;
                m_ky = loadIncreaseEC2.ky;
            }
            else
            {
               // Zero surfaces keep the AsSurfaceUnit unit, so W1x and W1y return 0 in any surface
               // unit.
               m_wx = Surface.Create(0, MeasurementService.AsSurfaceUnit);
               m_wy = Surface.Create(0, MeasurementService.AsSurfaceUnit);
               m_kx = 0;
               m_ky = 0;
            }

        }

        private IMeasurementService MeasurementService { set; get; }

        public double kx => m_kx;

        public double ky => m_ky;

        /// <summary>
        /// Converts to the AsSurfaceUnit set at the time of the call.
        /// </summary>
        public double W1x => m_wx.Value(MeasurementService.AsSurfaceUnit);

        public double W1y => m_wy.Value(MeasurementService.AsSurfaceUnit);

    }

}
