/*
 * Loads and saves the current model file and reports unsaved changes, using services looked up
 * from the provider on every call. Load and save each run a command from the view controller with
 * the file name held by the load/save service, then clear the Changed flag on the data root.
 * Failures are written to standard error and reported as false.
 */
namespace BrariTor.Windows.ViewModels {
    using System;
    using FentaVan.IO;
    using SellaVia.Common;
    using SellaVia.Data;
    using BrariTor.Services;

    public class LoadSaveDocument : ILoadSaveDocument {
        private readonly IServiceProvider m_serviceProvider;

        public LoadSaveDocument(IServiceProvider serviceProvider) {
            m_serviceProvider = GenericHelperMethods.ThrowIfNull(serviceProvider,nameof(serviceProvider));
        }


        private StructureData Data {
            get {
                return m_serviceProvider.GetService<IDataElementService>().Root;
            }
        }


        public bool DataChanged() {
            // The || short-circuits, so CheckXml runs only when the root's Changed flag is false.
            // The result is true when the flag is set or the data differs from the held XML.
            return m_serviceProvider.GetService<IDataElementService>().Root.Changed || !CheckXml();
        }

        public bool LoadFile() {
            var viewController = m_serviceProvider.GetService<BrariTor.Services.IViewController>();
            var command = viewController.LoadModelCommand;

            var filenName = m_serviceProvider.GetService<ILoadSaveService>().FileName;

            if (command.CanExecute(filenName)) {
                try {
                    command.Execute(filenName);
                    // Data is read after the command has run, so the flag is cleared on whatever
                    // root the service holds after loading. If Execute throws, this line is
                    // skipped and the flag stays as it was.
                    Data.Changed = false;

                    m_serviceProvider.GetService<MainWindow>().MainMenu.IsBackstageOpen = false;

                    return true;
                } catch(Exception ex) {
                     System.Console.Error.WriteLine(ex);
                }
            }

            return false;
        }


        /// <summary>
        /// Checks whether the current data matches the XML held by the compare service.
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if no XML is held or the data matches it; otherwise, <c>false</c>.
        /// </returns>
        private bool CheckXml() {
            var data = m_serviceProvider.GetService<IDataElementService>().Root;
            var compareService = m_serviceProvider.GetService<IXmlCompareService>();

            if (string.IsNullOrEmpty(compareService.Xml))
                return true;

            // A root that does not implement IXmlProvider yields false, so DataChanged then
            // reports a change.
            return data is IXmlProvider && compareService.Check((IXmlProvider)data);
        }

        public bool SaveFile() {
            var viewController = m_serviceProvider.GetService<BrariTor.Services.IViewController>();
            var command = viewController.SaveModelCommand;

            var filenName = m_serviceProvider.GetService<ILoadSaveService>().FileName;

            // Unlike LoadFile, saving leaves the backstage menu open.
            if (command.CanExecute(filenName)) {
                try {
                    command.Execute(filenName);
                    Data.Changed = false;

                    return true;
                } catch (Exception ex) {
                    System.Console.Error.WriteLine(ex);
                }
            }

            return false;
        }
    }
}
