/*
 * Drives a UtilizationProgressBarViewModel from calculation events. Cleared hides the bar.
 * Calculated first runs SetVisibility, which decides visibility from the design code, the HDBS
 * flag and, for the seismic and fatigue subtypes, whether their results exist. If the bar is
 * visible it then runs RefreshETA_FDB, which computes the bar fractions. Results come from the
 * current position's Results, which is either a single IETAResults, treated as static, or an
 * IETAMultipleResults carrying static, seismic and dynamic sets.
 */
using System;
using System.Linq;
using System.Windows;
using FentaVan.Extensions;
using FentaVan.Formula;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Measurement.Force;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Project.Flat.Geometry;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    internal class UtilizationProgressBarControler
    {
        private UtilizationProgressBarViewModel viewModel;

        private IViewController viewController;
        private ICalculationService calculation;
        private IMeasurementService measurementService;

        /// <summary>
        /// VarnameOperand labels for the beta times V term shown beside the bar.
        /// </summary>
        private VarnameOperand m_SeismicBetaVEdTextETA = new VarnameOperand { Name = "* V", Index = "Ed,E" };
        private VarnameOperand m_BetaVEdTextETA = new VarnameOperand { Name = "* V", Index = "Ed" };
        private VarnameOperand m_BetaVEdTextSIA = new VarnameOperand { Name = "V", Index = "d" };

        public UtilizationProgressBarControler(UtilizationProgressBarViewModel viewModel, IServiceProvider serviceProvider)
        {
            this.viewModel = viewModel;

            this.viewController = serviceProvider.GetService<IViewController>();

            this.calculation = serviceProvider.GetService<ICalculationService>();
            // Without a calculation service no handlers are registered, and the view model is
            // never updated by this controler.
            if (calculation != null)
            {
                this.calculation.Cleared += new EventHandler(OnCalculationCleared);
                this.calculation.Calculated += new ICalculationService.CalculatedEventHandler(OnCalculated);
            }
            this.measurementService = serviceProvider.GetService<IMeasurementService>();
        }

        protected HDBPosition Position
        {
            // Read again on every access, so it follows the current model. SetVisibility uses it
            // without a null check, so an HDBPosition must be the model whenever Calculated fires.
            get { return viewController.Model as HDBPosition; }
        }
        private bool IsSeismicViewModel
        {
            // Compares exact types, so a class derived from these view models does not count.
            get { return viewModel.GetType().Equals(typeof(SeismicUtilizationProgressBarViewModel)); }
        }
        private bool IsFatigueDesignViewModel
        {
            get { return viewModel.GetType().Equals(typeof(FatigueDesignUtilizationProgressBarViewModel)); }
        }

        /// <summary>
        /// Gibt die Sichtbarkeit eines Elementes zurück und setzt falls für den Design-Code Auslastung und Beta berechnet werden.
        /// </summary>
        /// <returns></returns>
        private Visibility SetVisibility()
        {
            viewModel.HeaderVisibility = Visibility.Collapsed;
            // Base rule: shown for design codes containing "ETA" or "SIA 262:2013", unless the
            // position is HDBS.
            if (Position.Common.DesignCode.Contains("ETA") ||
                Position.Common.DesignCode.Contains("SIA 262:2013"))
            {
                if (!Position.IsHDBS)
                {
                    viewModel.Visibility = Visibility.Visible;
                }
                else
                {
                    viewModel.Visibility = Visibility.Collapsed;
                }
            }
            else
            {
                viewModel.Visibility = Visibility.Collapsed;
            }
            // For the seismic and fatigue subtypes, the presence of their results replaces the
            // base decision entirely.
            if (IsSeismicViewModel)
            {
                IETAResults results = this.GetSeismicResultsFDBII();
                if (results != null)
                {
                    viewModel.Visibility = Visibility.Visible;
                }
                else
                {
                    viewModel.Visibility = Visibility.Collapsed;
                }
            }
            if (IsFatigueDesignViewModel)
            {
                IETAResults results = this.GetFatigueDesignResultsFDBII();
                if (results != null)
                {
                    viewModel.Visibility = Visibility.Visible;
                }
                else
                {
                    viewModel.Visibility = Visibility.Collapsed;
                }
            }
            // The header is shown whenever the position has seismic or fatigue results, whichever
            // view model this is.
            viewModel.HeaderVisibility = (this.GetSeismicResultsFDBII() != null || this.GetFatigueDesignResultsFDBII() != null) ? Visibility.Visible : Visibility.Collapsed;
            return viewModel.Visibility;
        }

        private void OnCalculationCleared(object sender, EventArgs e)
        {
            viewModel.Visibility = Visibility.Collapsed;
        }

        private void OnCalculated(object sender, EventArgs e)
        {
            // Bar values are recomputed only while the bar is visible.
            if (SetVisibility() == Visibility.Visible)
            {
                Refresh();
            }
        }
        private void Refresh()
        {
            this.RefreshETA_FDB();
        }
        protected Pririra.Contracts.IETAResults GetStaticResultsFDBII()
        {
            if (this.Position != null)
            {
                if (this.Position.Results != null)
                {
                    if (this.Position.Results is IETAResults)
                    {
                        return (IETAResults)this.Position.Results;
                    }
                    else if (this.Position.Results is IETAMultipleResults)
                    {
                        // With multiple result sets, the static set is the one used for the plain
                        // bar.
                        return ((IETAMultipleResults)this.Position.Results).StaticResults;
                    }
                }
            }
            return null;
        }


        protected Pririra.Contracts.IETAResults GetSeismicResultsFDBII()
        {
            if (this.Position != null)
            {
                if (this.Position.Results != null)
                {
                    if (this.Position.Results is IETAMultipleResults)
                    {
                        return ((IETAMultipleResults)this.Position.Results).SeismicResults;
                    }
                }
            }
            return null;
        }

        protected Pririra.Contracts.IETAResults GetFatigueDesignResultsFDBII()
        {
            if (this.Position != null)
            {
                if (this.Position.Results != null)
                {
                    if (this.Position.Results is IETAMultipleResults)
                    {
                        return ((IETAMultipleResults)this.Position.Results).DynamicResults;
                    }
                }
            }
            return null;
        }

        private void RefreshETA_FDB()
        {
            viewModel.BetaVEdText = m_BetaVEdTextETA;
            viewModel.BetaVisibility = Visibility.Visible;
            IETAResults m_StaticResultsFDBII;
            m_StaticResultsFDBII = this.GetStaticResultsFDBII();
            // VEd is read in the point-load unit and scaled by BetaFactor. Static results must
            // exist here, because every later step reads them.
            double VEdForBeta = Position.Loads.StaticLoad.VEd.get_Value(measurementService.PointloadUnit) *
                                m_StaticResultsFDBII.BetaFactor;
            IETAResults m_SeismicResultsFDBII;
            m_SeismicResultsFDBII = this.GetSeismicResultsFDBII();
            // The seismic force is also scaled by the static BetaFactor.
            double VEdForBetaSeismic = Position.Loads.StaticLoad.PunchingShearforceEarthquake
                .get_Value(measurementService.PointloadUnit) * m_StaticResultsFDBII.BetaFactor;
            IETAResults m_DynamicResultsFDBII;
            m_DynamicResultsFDBII = this.GetFatigueDesignResultsFDBII();

            double VEdForBetaFatigueDesign = 1.0;
            // In the seismic case, the scale is the ratio of seismic to static VRdc_max. For
            // example, 450 / 600 gives 0.75, so the seismic bar is drawn relative to the static
            // maximum.
            if (m_SeismicResultsFDBII != null && IsSeismicViewModel)
            {
                VEdForBetaFatigueDesign =  m_SeismicResultsFDBII.VRdc_max / m_StaticResultsFDBII.VRdc_max;
                m_StaticResultsFDBII = m_SeismicResultsFDBII;
                VEdForBeta = VEdForBetaSeismic;
            }
            // The fatigue bar shows only BetaValue as the ratio of the two fatigue terms and
            // leaves the resistance factors unchanged.
            if (m_DynamicResultsFDBII != null && IsFatigueDesignViewModel)
            {
                VEdForBetaFatigueDesign = 1;
                m_StaticResultsFDBII = m_DynamicResultsFDBII;
                viewModel.VRdmaxu0Visibility = Visibility.Hidden;
                viewModel.BetaValue = (float)(((IETAfatResults)m_DynamicResultsFDBII).beta_x_max_Ved_Div_VRdmax /
                    ((IETAfatResults)m_DynamicResultsFDBII).k_Add_045_x_beta_x_minVed_Div_VRdmax);
                return;
            }
            // Each fraction is capped at 1.0. In the static case with VRdc 300 and VRdc_max 600,
            // this gives 0.5; in the seismic example above, it gives 0.75 times the seismic VRdc
            // divided by the seismic VRdc_max.
            viewModel.VRdcFactor = (float)Math.Min(1.0, VEdForBetaFatigueDesign * m_StaticResultsFDBII.VRdc / m_StaticResultsFDBII.VRdc_max);
            // The VRdmax_u0 mark appears only when the design code is not exactly "ETAD" and
            // VRdmax_u0 lies below VRdc.
            viewModel.VRdmaxu0Visibility = (Position.Common.DesignCode != "ETAD" &&
                m_StaticResultsFDBII.VRdmax_u0 < m_StaticResultsFDBII.VRdc) ? Visibility.Visible : Visibility.Hidden;
            viewModel.VRdmaxu0Factor = (float)Math.Min(1.0, VEdForBetaFatigueDesign * m_StaticResultsFDBII.VRdmax_u0 / m_StaticResultsFDBII.VRdc_max);
            viewModel.VRdmaxFactor = (float)Math.Min(1.0, VEdForBetaFatigueDesign);
            // In the static case the scale is 1, so VEd 400 with beta 1.15 over VRdc_max 600 gives
            // about 0.767.
            viewModel.BetaValue = (float)(VEdForBetaFatigueDesign * VEdForBeta / m_StaticResultsFDBII.VRdc_max);
        }
    }
}
