/*
 * Exports to a file the user picks for an HDBPosition, using the graphic service's DXF export or
 * the Pririra service's CAD export depending on the chosen extension. Availability follows the
 * calculation service's Cleared and Calculated events, and each WPF requery suggestion re-raises
 * CanExecuteChanged.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Windows.Input;
using FentaVan.Extensions;
using Pririra.Contracts;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Windows.Commands
{
    public class CadExportCommand : AbstractCommand<HDBPosition>
    {
        #region Fields

        private readonly IServiceProvider m_serviceProvider;
        private ICalculationService Calculation = null;
        /// <summary>
        /// Starts true, so export stays disabled until the first Calculated event; a later Cleared
        /// disables it again.
        /// </summary>
        private bool isCleared = true;

        #endregion

        #region Constructors

        public CadExportCommand(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            CommandManager.RequerySuggested += OnRequerySuggested;

            Calculation = m_serviceProvider.GetService<ICalculationService>();
            if (Calculation != null)
            {
                Calculation.Cleared += (s, ev) => { isCleared = true; };
                Calculation.Calculated += (s, ev) => { isCleared = false; };
            }
        }

        #endregion

        #region ICommand

        /// <summary>
        /// Also false when no calculation service was resolved, when its status is not OK, or in
        /// parts-list start mode.
        /// </summary>
        public override bool CanExecute(HDBPosition parameter)
        {
            return !isCleared && Calculation != null && Calculation.Status.OK && HdbData.StartProgramMode != EnumDictionary.ProgramMode.PartsList;
        }

        public override void Execute(HDBPosition parameter)
        {
            IGraphicService graphicService = m_serviceProvider.GetService<IGraphicService>();
            IPririraService pririraService = m_serviceProvider.GetService<IApplicationService>().GetService<IPririraService>();

            // Without the Pririra service nothing happens, and no dialog is shown.
            if (pririraService != null)
            {
                // The default name replaces every character Windows forbids in file names with an
                // underscore, so a position value of 3/4 is offered as "Position 3_4".
                SaveFileDialog saveFileDialog = new SaveFileDialog
                {
                    FileName = Regex.Replace($"Position {parameter.Position}", "\\\\|\\/|\\:|\\*|\\?|\\\"|\\||\\<|\\>", "_"),
                    Filter = "CAD files (*.cad)|*.cad|DXF files (*.dxf)|*.dxf"
                };

                if (saveFileDialog.ShowDialog() == DialogResult.OK)
                {
                    // The extension check ignores case; without a graphic service even a .dxf name
                    // goes to the Pririra CAD export.
                    if (Path.GetExtension(saveFileDialog.FileName).ToLower().Equals(".dxf") && graphicService != null)
                    {
                        graphicService.DXFExport(saveFileDialog.FileName);
                    }
                    else
                    {
                        pririraService.CADExport(saveFileDialog.FileName);
                    }
                }
            }
        }

        /// <summary>
        /// Passes WPF's requery suggestion on to fireCanExecuteChanged so CanExecute is evaluated
        /// again.
        /// </summary>
        void OnRequerySuggested(object sender, EventArgs e)
        {
            fireCanExecuteChanged();
        }

        #endregion
    }
}
