/*
 * Saves the current document to the file name passed as the parameter, using services looked up
 * from the command's service provider. CanExecute reports whether the data element and XML compare
 * services are present. Execute looks them up again and throws InvalidOperationException if one is
 * missing or the save fails. Before writing, SaveFile may add the element shown in the view. After
 * writing, it clears the changed flag and passes the document's XML to the compare service.
 */
using SellaVia.Services;
using System;
using System.Linq;
using System.Runtime.CompilerServices;
using BrariTor.Services;

#nullable enable

namespace BrariTor.Commands
{
    class SaveFileCommand : AbstractServiceProviderCommand<string>
    {
        public SaveFileCommand()
            : base()
        {
        }

        /// <summary>
        /// Checks the same services that Execute needs, but returns false instead of throwing.
        /// </summary>
        public override bool CanExecute(string parameter)
        {
            if (Services == null)
            {
                return false;
            }

            if (Services.GetService<BrariTor.Services.IDataElementService>() == null)
            {
                return false;
            }

            if (Services.GetService<IXmlCompareService>() == null)
            {
                return false;
            }

            return true;
        }

        public override void Execute(string parameter)
        {
            if (Services == null)
            {
                throw new InvalidOperationException();
            }

            var dataElementService = Services.GetService<BrariTor.Services.IDataElementService>();

            if (dataElementService == null)
            {
                throw new InvalidOperationException();
            }

            var xmlCompareService = Services.GetService<IXmlCompareService>();

            if (xmlCompareService == null)
            {
                throw new InvalidOperationException();
            }

            // SaveFile catches its own exceptions and returns false, so this is the only way a
            // failed save reaches the caller.
            if (!SaveFile(parameter, dataElementService, xmlCompareService))
            {
                throw new InvalidOperationException("The document could not be saved.");
            }
        }

        private bool SaveFile(string fileName, BrariTor.Services.IDataElementService dataElementService, IXmlCompareService xmlCompareService)
        {
            try
            {
                var root = dataElementService.Root;

                // Only the top-level list of the root component is searched for a position. The
                // calculation test is a plain substring match on the whole XML text.
                if (!root.RootComponent.List.OfType<SellaVia.Data.StructureElement>().Any(n => n is SellaVia.Data.StructurePosition) && !((IXmlProvider)root).GetXml().Contains("BrariTor_Calculation"))
                {
                    // When no position element exists and no calculation is stored,
                    // add the element currently shown in the view.

                    var model = Services.GetService<IViewController>().Model;
                    // If the view model is null or not a position, nothing is added and the save
                    // still goes ahead.
                    if (model is SellaVia.Data.StructurePosition calc)
                    {
                        root.AddElement(calc, true);
                    }
                }

                root.Save(fileName);

                // Runs only after Save returns, so a throwing save leaves the changed flag set.
                root.Changed = false;

                // The XML is read after any element was added, so the compare service gets the
                // document as it was saved.
                if (root is IXmlProvider xmlProvider)
                {
                    xmlCompareService.Xml = xmlProvider.GetXml();
                }

                return true;
            }
            catch (Exception ex)
            {
                // Failures are written to the error stream; Execute turns the returned false
                // into an exception.
                Console.Error.WriteLine(ex.Message);
                return false;
            }
        }
    }
}
