/*
 * Writes one SVG for each provided reinforcement area of the active arrangement, using the html
 * file picked in a save dialog, then opens the folder that holds that file. Each SVG gets the
 * section and area values of its circular ring. Here the count and the ring data come from the
 * arrangement itself rather than from its bond proof.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Common;
using System.Diagnostics;
using System.IO;

namespace Pririra.GraphicSVG.Debug.PlugIn
{
    [PlugInName("FDB II Sections")]
    class FDBIISectionsPlugIn : IPlugIn
    {
		public FDBIISectionsPlugIn() { }

		public void Activate(IApplicationServices applicationServices)
        {
            Microsoft.Win32.SaveFileDialog objDlg = new Microsoft.Win32.SaveFileDialog();
            objDlg.Filter = "html (*.html)|*.html";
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

                if (calc == null && calcService.PririraCalculationStrategy is IDesignCodeMultipleCalculation)
                {
                    calc = (calcService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }

                // Without an arrangement there are no sections to draw, so the export stops with
                // no output.
                if (calc != null && calc.StrategyModel != null && calc.Arrangement != null)
                {
                    SVGHelper.FileName = fileName;

                    // The loop runs over the arrangement's AsProv list and reads both ring lists
                    // at the same index, so those lists need at least AsProv.Count entries.
                    // Drawings are numbered from 1, so two entries give drawings 1 and 2.
                    for (int i = 0; i < calc.Arrangement.AsProv.Count; i++)
                    {
                         IReinforcementCalculation reinforcCalc = (calc.Arrangement as LatticeGirderArrangement).ReinforcementCalculation;
                         SVGHelper.CreateSVG(calc.StrategyModel, calc.Arrangement, calc.StrategyModel.ls_req, i+1, reinforcCalc.SectionsForEachCircularRing[i], reinforcCalc.AsValuesForEachCircularRing[i]);
                    }
                    Process.Start(new FileInfo(fileName).DirectoryName);
                }
            }
        }

		public void DeActivate() { }
	}
}
