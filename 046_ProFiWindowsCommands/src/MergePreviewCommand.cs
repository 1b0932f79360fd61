/*
 * Opens the merged printing preview through the IMergedPrintingService, which the constructor
 * resolves once from the application service. WPF requery suggestions re-raise CanExecuteChanged.
 */
using System;
using System.Windows;
using System.Windows.Input;
using FentaVan.Extensions;
using SellaVia.Common;
using ProFi.Contracts;

namespace ProFi.Windows.Commands
{
    public class MergePreviewCommand : AbstractCommand<IServiceProvider>
    {
        private readonly IServiceProvider m_serviceProvider;
        private IMergedPrintingService m_mergedPrintingService = null;

        public MergePreviewCommand(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            CommandManager.RequerySuggested += OnRequerySuggested;
            var applicationService = m_serviceProvider.GetService<IApplicationService>();
            m_mergedPrintingService = applicationService.GetService<IMergedPrintingService>();
        }

        /// <summary>
        /// Fixed at construction: if the service was missing this stays false, since it is never
        /// resolved again.
        /// </summary>
        public override bool CanExecute(IServiceProvider parameter)
        {
            return m_mergedPrintingService != null;
        }

        /// <summary>
        /// The command parameter is ignored; only the stored service is used.
        /// </summary>
        public override void Execute(IServiceProvider parameter)
        {
            m_mergedPrintingService.Show(true);
        }

        void OnRequerySuggested(object sender, EventArgs e)
        {
            fireCanExecuteChanged();
        }
    }
}
