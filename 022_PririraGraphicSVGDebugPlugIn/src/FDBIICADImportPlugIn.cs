/*
 * Passes the path of a CAD file picked in an open dialog to SVGCADImport.Create, and opens the
 * folder holding that file when Create reports success.
 */
using Pririra.Calculation.ETA;
using SellaVia.Common;
using System.Diagnostics;
using System.IO;

namespace Pririra.GraphicSVG.Debug.PlugIn
{
    [PlugInName("FDB II CAD import")]
    class FDBIICADImportPlugIn : IPlugIn
    {
		public FDBIICADImportPlugIn() { }

		public void Activate(IApplicationServices applicationServices)
        {
            Microsoft.Win32.OpenFileDialog objDlg = new Microsoft.Win32.OpenFileDialog();
            objDlg.Filter = "CAD (*.cad)|*.cad";
            // Only a confirmed dialog starts the import.
            if (objDlg.ShowDialog().Value == true)
            {
                Import(objDlg.FileName);
            }
        }

        /// <summary>
        /// The part after the dialog: runs from the file name the dialog returned.
        /// </summary>
        internal void Import(string fileName)
        {
            bool csvWasCreated = SVGCADImport.Create(fileName);
            // A false result means nothing was produced, so no folder is opened.
            if (csvWasCreated)
            {
                Process.Start(new FileInfo(fileName).DirectoryName);
            }
        }

		public void DeActivate() { }
	}
}
