/*
 * Runs the parts-list workflow: Show clears the collected positions and opens the wizard modally.
 * If the wizard ends with a true result, Show either exports to an Excel file chosen in a save
 * dialog or opens the print preview, depending on the view model's Result. The tree view model
 * fills Positions while the wizard runs. applicationService must be set through
 * OnApplicationServiceLoadFinished before a completed wizard reaches export or printing.
 */
using SellaVia.Data;
using Microsoft.Win32;
using ProFi.Contracts;
using ProFi.PartsList.Pages;
using System.Collections.Generic;


namespace ProFi.PartsList.Services
{
    class PartsListService : IPartsListManager
    {
        #region Members
        private IPartsLists partsListy;


        IApplicationService applicationService;

        #endregion

        public PartsListService()
        {
            Positions = new List<IPosition>();
        }

        #region Properties
        public string Name
        {
            // Returns the runtime type name, "PartsListService" for this class.
            get { return this.GetType().Name; }
        }

        public IPartsLists PartsListy {
            get { return partsListy; }
            internal set { partsListy = value; }               
        }
             
        public List<IPosition> Positions { get; private set; }

        #endregion


        #region IService-Members

        public void Dispose()
        {
        }

        #endregion


        public void OnApplicationServiceLoadFinished(IApplicationService sender)
        {
            applicationService = sender;
        }

        public void Print()
        {
            Show(null);
        }

        public void Show(object parameter)
        {
            // Resetting first means each run starts with no positions and no parts list from an
            // earlier run.
            Positions.Clear();
            partsListy = null;
            PartsListWizard wizard = new PartsListWizard(parameter);
            // Any result other than true skips both export and printing.
            if(wizard.ShowDialog() == true)
            {
                if(((wizard.DataContext as ViewModel.PartsListWizardViewModel).Result == EWizardResult.ExcelExport))
                {
                    var exportService = applicationService.GetService<IExportService>();
                    if (exportService != null)
                    {
                        var exporter = exportService.GetExporter(this);
                        if(exporter != null)
                        {
                            var saveDialog = new Microsoft.Win32.SaveFileDialog();
                            // Yields "Excel file (*.xlsx)|*.xlsx".
                            saveDialog.Filter = string.Format("Excel file ({0})|{0}", "*.xlsx");

                            if (saveDialog.ShowDialog() == true)
                            {
                                var fileName = saveDialog.FileName;

                                exporter.ExportTo(fileName);

                            }
                        }
                    }
                    
                }
                else
                {
                    var printService = applicationService.GetService<IPrintingService>();

                    printService.PreView(EPrintSubject.STCList);

                }
            }
        }
    }
}
