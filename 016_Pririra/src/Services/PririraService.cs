/*
 * A service that, on construction, finds the folder holding its own assembly. If
 * Pririra.Export.dll is present there, it composes MEF parts from that file into itself. CADExport
 * forwards the file name to the imported action when one was found and otherwise does nothing.
 * Name returns the class name, and the lifecycle methods are empty.
 */
using System;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using Pririra.Contracts;
using SellaVia.Common;
using SellaVia.Data;
using ProFi.Contracts;

namespace Pririra.Services {
    internal class PririraService : IPririraService {
        public PririraService() {
            DirectoryInfo info = new FileInfo(new System.Uri(typeof(PririraService).Assembly.CodeBase).LocalPath).Directory;
            if (File.Exists(Path.Combine(info.FullName, "Pririra.Export.dll"))) {
                AttributedModelServices.ComposeParts(new CompositionContainer(new DirectoryCatalog(info.FullName, "Pririra.Export.dll")), this);
            }
        }

        public string Name {
            get {
                return GetType().Name;
            }
        }

        public void OnApplicationServiceLoadFinished(IApplicationService sender) {

        }

        public void Dispose() {

        }

        /// <summary>
        /// Filled by the composition in the constructor only when a part exports an
        /// Action&lt;string&gt; under the contract name "CADExportContract". Otherwise it stays
        /// null.
        /// </summary>
        [Import("CADExportContract")]
        private Action<string> cadExportAction;

        public void CADExport(string fileName) {
            if (cadExportAction != null) cadExportAction(fileName);
        }
    }
}
