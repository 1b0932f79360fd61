/*
 * Starts a calculation, first showing the validation summary dialog unless the program started in
 * print-export mode or the dialog reports it need not show.
 */
using System;
using System.Windows.Input;
using FentaVan.Extensions;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;

namespace ProFi.Windows.Commands
{
    public class PositionCalculateCommand : AbstractCommand<HDBPosition>
    {
        private readonly IServiceProvider m_serviceProvider;

        public PositionCalculateCommand(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            CommandManager.RequerySuggested += OnRequerySuggested;
        }

        /// <summary>
        /// Always enabled; the dialog and service checks happen in Execute.
        /// </summary>
        public override bool CanExecute(HDBPosition parameter)
        {
            return true;
        }

        public override void Execute(HDBPosition parameter)
        {
            // get the validation summary dialog
            var validationSummaryFactory = m_serviceProvider.GetService<IValidationSummaryFactory>()
                .ThrowIfNull("IValidationSummaryFactory");
            // A missing factory throws before anything else, and the dialog is created on every
            // run, even when it is not shown.
            IValidationSummaryDialog dialog = validationSummaryFactory.CreateDialog(m_serviceProvider);

            // The calculation service is looked up only when starting; if it is missing, nothing
            // starts and no error is raised.
            Action startCalculation = new Action(() => {
                    ICalculationService calculationService = m_serviceProvider.GetService<ICalculationService>();
                    if (calculationService != null) calculationService.Start();
                });

            // show the dialog if it is requested
            if (HdbData.StartProgramMode != EnumDictionary.ProgramMode.PrintExport && dialog.ShouldShow())
            {
                // ShowDialog returns a nullable bool, so only an explicit true starts the
                // calculation; false or null cancels it.
                if (dialog.ShowDialog() == true) startCalculation();
            }
            else
            {
                startCalculation();
            }
        }

        void OnRequerySuggested(object sender, EventArgs e)
        {
            fireCanExecuteChanged();
        }
    }
}
