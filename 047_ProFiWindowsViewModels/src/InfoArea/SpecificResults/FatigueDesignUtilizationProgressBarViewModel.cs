/*
 * Drives the utilization progress bar for fatigue design results. The constructor creates a
 * UtilizationProgressBarControler bound to this view model, which updates it when a calculation
 * runs, and sets the fatigue-specific resistance symbol.
 */
using System;
using System.Windows;
using FentaVan.Extensions;
using Pririra.Contracts;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using FentaVan.Formula;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    public class FatigueDesignUtilizationProgressBarViewModel : UtilizationProgressBarViewModel
    {
        public FatigueDesignUtilizationProgressBarViewModel(IServiceProvider serviceProvider)
            : base(serviceProvider)
        {
            // The controler is not stored in a field. If a calculation service exists, the Cleared
            // and Calculated handlers it registers keep it alive.
            new UtilizationProgressBarControler(this, serviceProvider);

            // Labels the maximum resistance as V with index Rd,max,fat, set in place of the label
            // the base class shows.
            m_VRdmaxText = new VarnameOperand { Name = "V", Index = "Rd,max,fat" };
        }

        public override string HeaderText
        {
            get
            {
                return "Fatigue design";
            }
        }
    }
}
