using System;
using System.IO;
using System.Linq;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor.Commands
{
    /// <summary>
    /// Opens a BrariTor file into the document root and shows its selected position, or else its
    /// first one.
    /// </summary>
    class LoadFileCommand : AbstractServiceProviderCommand<string>
    {
        public override bool CanExecute(string parameter)
        {
            return Services != null && Services.GetService<IDataElementService>() != null && Services.GetService<IViewController>() != null;
        }

        public override void Execute(string parameter)
        {
            if (!CanExecute(parameter))
            {
                throw new InvalidOperationException();
            }

            if (!File.Exists(parameter))
            {
                throw new FileNotFoundException(null, parameter);
            }

            var root = Services.GetService<IDataElementService>().Root;
            var viewController = Services.GetService<IViewController>();

            // The views hear nothing while the file is read; Refresh updates them once at the end.
            viewController.Enabled = false;
            try
            {
                root.Load(parameter);
                var model = root.SelectedElement as IPosition ?? root.RootComponent.List.OfType<IPosition>().FirstOrDefault();
                if (model != null)
                {
                    viewController.Model = model;
                }
            }
            finally
            {
                viewController.Enabled = true;
            }
            viewController.Refresh();
            root.Changed = false;
            Baseline(Services);
        }

        /// <summary>
        /// Takes the document as now loaded as the baseline for detecting unsaved changes.
        /// </summary>
        internal static void Baseline(IServiceProvider services)
        {
            var root = services.GetService<IDataElementService>().Root;
            var xmlCompareService = services.GetService<IXmlCompareService>();
            if (xmlCompareService != null && root is IXmlProvider xmlProvider)
            {
                xmlCompareService.Xml = xmlProvider.GetXml();
            }
        }
    }
}
