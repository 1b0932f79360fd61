/*
 * Writes one SVG per arrangement of the active EU calculation, using the html file picked in a
 * save dialog, then opens the folder that holds that file. Activate takes the path from the dialog
 * and Export finds the calculation through the calculation service and passes each arrangement to
 * SVGHelper.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Common;
using System.Diagnostics;
using System.IO;

namespace Pririra.GraphicSVG.Debug.PlugIn
{
    [PlugInName("FDB II Arrangements")]
    class FDBIIArrangementsPlugIn : IPlugIn
    {
		public FDBIIArrangementsPlugIn() { }

		public void Activate(IApplicationServices applicationServices)
        {
            Microsoft.Win32.SaveFileDialog objDlg = new Microsoft.Win32.SaveFileDialog();
            objDlg.Filter = "html (*.html)|*.html";
            // Only a true dialog result leads to an export, so cancelling writes nothing.
            if (objDlg.ShowDialog().Value == true)
            {
                Export(applicationServices, objDlg.FileName);
            }
		}

        /// <summary>
        /// The part after the dialog: runs from the file name the dialog returned.
        /// </summary>
        internal void Export(IApplicationServices applicationServices, string fileName)
        {
            ProFi.Contracts.ICalculationService calcService = applicationServices.GetService(typeof(ProFi.Contracts.ICalculationService)) as ProFi.Contracts.ICalculationService;
            if (calcService != null)
            {
                CalculationEU calc = calcService.PririraCalculationStrategy as CalculationEU;

                // When the strategy is not a CalculationEU, the static calculation of a multiple
                // design-code strategy is used instead; if neither gives one, Export does nothing.
                if (calc == null && calcService.PririraCalculationStrategy is IDesignCodeMultipleCalculation)
                {
                    calc = (calcService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }

                if (calc != null && calc.StrategyModel != null)
                {
                    SVGHelper.FileName = fileName;

                    // The counter is raised before each call, so arrangements are numbered from 1:
                    // three arrangements give 1, 2 and 3.
                    int i = 0;

                    foreach (var arrangement in calc.Arrangements)
                    {
                        i++;
                        SVGHelper.CreateSVG(calc.StrategyModel, arrangement, calc.StrategyModel.ls_req, i);
                    }
                    Process.Start(new FileInfo(fileName).DirectoryName);
                }
            }
        }

		public void DeActivate() { }
	}
}
