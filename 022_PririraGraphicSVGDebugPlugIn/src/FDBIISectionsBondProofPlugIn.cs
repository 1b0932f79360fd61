/*
 * Writes one SVG for each provided reinforcement area in the bond proof of the active arrangement,
 * using the html file picked in a save dialog. Each SVG gets the section and area values of its
 * circular ring. Activate takes the path from the dialog, and Export finds the EU calculation
 * through the calculation service and passes each ring to SVGHelper.
 */
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using SellaVia.Common;
using System.Diagnostics;
using System.IO;

namespace Pririra.GraphicSVG.Debug.PlugIn
{
    [PlugInName("FDB II Sections (Bondproof)")]
    class FDBIISectionsBondProofPlugIn : IPlugIn
    {
		public FDBIISectionsBondProofPlugIn() { }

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

                // Falls back to the static calculation of a multiple design-code strategy when the
                // strategy is not a CalculationEU itself.
                if (calc == null && calcService.PririraCalculationStrategy is IDesignCodeMultipleCalculation)
                {
                    calc = (calcService.PririraCalculationStrategy as IDesignCodeMultipleCalculation).StaticCalculation as CalculationEU;
                }

                // Every link down to the bond proof's AsProv list must be present, or nothing is
                // written and no folder opens.
                if (calc != null && calc.StrategyModel != null && calc.Arrangement != null && (calc.Arrangement as LatticeGirderArrangement).BondProof.AsProv != null)
                {
                    SVGHelper.FileName = fileName;

                    // AsProv.Count sets how many rings are drawn, so both ring lists of the
                    // reinforcement calculation need at least that many entries. The number passed
                    // on is i+1, so two entries give drawings 1 and 2.
                    for (int i=0; i< (calc.Arrangement as LatticeGirderArrangement).BondProof.AsProv.Count; i++)
                    {
                        IReinforcementCalculation reinforcCalc = (calc.Arrangement as LatticeGirderArrangement).BondProof.ReinforcementCalculation;
                        SVGHelper.CreateSVG(calc.StrategyModel, calc.Arrangement, calc.StrategyModel.ls_req, i+1, reinforcCalc.SectionsForEachCircularRing[i], reinforcCalc.AsValuesForEachCircularRing[i]);
                    }
                    Process.Start(new FileInfo(fileName).DirectoryName);
                }
            }
        }

		public void DeActivate() { }
	}
}
