/*
 * Connects the file commands to the running program. Unsaved changes are read from the
 * data-element service's root. Loading and saving run the view controller's model commands with
 * the file name held by the load/save service. Services are looked up on every call rather than
 * stored, so each call uses whatever the provider returns at that moment.
 */
using System;
using FentaVan.Extensions;
using FentaVan.IO;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels
{
    /// <summary>
    /// The program's document for the file commands: the project data of the data-element service, read and
    /// written by the view controller under the file name the load/save service holds.
    /// </summary>
    public class LoadSaveDocument : ILoadSaveDocument
    {
        private readonly IServiceProvider m_serviceProvider;

        public LoadSaveDocument(IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
        }

        /// <summary>
        /// Read fresh on each access; LoadFile and SaveFile each read it up to three times.
        /// </summary>
        private string FileName => m_serviceProvider.GetService<ILoadSaveService>().FileName;

        public bool DataChanged()
        {
            var dataElementService = m_serviceProvider.GetService<IDataElementService>();
            // A missing data-element service counts as unchanged, so the result is false.
            return dataElementService != null && dataElementService.Root.Changed;
        }

        public bool LoadFile()
        {
            var viewController = m_serviceProvider.GetService<IViewController>();
            // Returns false without running anything when there is no controller, the file name is
            // null or empty, or the command rejects that name.
            if (viewController == null || string.IsNullOrEmpty(FileName) || !viewController.LoadModelCommand.CanExecute(FileName))
                return false;
            viewController.LoadModelCommand.Execute(FileName);
            return true;
        }

        public bool SaveFile()
        {
            var viewController = m_serviceProvider.GetService<IViewController>();
            if (viewController == null || string.IsNullOrEmpty(FileName) || !viewController.SaveModelCommand.CanExecute(FileName))
                return false;
            viewController.SaveModelCommand.Execute(FileName);
            // A true result requires that the save cleared the change flag. If Root.Changed is
            // still true after the command ran, SaveFile returns false even though the command
            // executed.
            return !DataChanged();
        }
    }
}
