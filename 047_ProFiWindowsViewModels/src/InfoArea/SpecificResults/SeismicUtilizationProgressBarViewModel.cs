/*
 * Drives the utilization progress bar for seismic results. The constructor creates a
 * UtilizationProgressBarControler bound to this view model, and the header text comes from a
 * resource string.
 */
using System;
using System.Windows;
using FentaVan.Extensions;
using Pririra.Contracts;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Windows.ViewModels.InfoArea.SpecificResults
{
    public class SeismicUtilizationProgressBarViewModel : UtilizationProgressBarViewModel
    {
        public SeismicUtilizationProgressBarViewModel(IServiceProvider serviceProvider)
            : base(serviceProvider)
        {
            // The controler is not stored in a field; when a calculation service exists, its event
            // handlers keep it alive.
            new UtilizationProgressBarControler(this, serviceProvider);
        }

        public override string HeaderText
        {
            get
            {
                return ProFi.Windows.ViewModels.Ressource.ResultRessource.SeismicCalculation;
            }
        }
    }
}
