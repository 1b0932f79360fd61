/*
 * Builds a plain-text CAD export of the position shown in the view controller and writes it to a
 * file, one value per line. The values are a quoted version number, a block for the static lattice
 * girders, a block for additional girders taken from either the static or the dynamic results, and
 * a parameter section holding the concrete cover. CADExport stores the model in the position
 * property, which GetStaticResults and GetDynamicResults read, so FDBExport and BondProofExport
 * only work after it is set. All text is gathered in one StringBuilder and written to disk only at
 * the end.
 */
using System;
using System.ComponentModel.Composition;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

using SellaVia.Common;
using SellaVia.Measurement;

using ProFi.Contracts;
using ProFi.Project;

using Pririra.Contracts;

namespace Pririra.Export
{
    internal class CADExportCore
    {
        public CADExportCore()
        {

        }

        /// <summary>
        /// Set by every CADExport call and kept after it returns; the result helpers return null
        /// while it is null.
        /// </summary>
        private HDBPosition position { get; set; }

        /// <summary>
        /// Exported under the contract name "CADExportContract". Returns without creating a file if
        /// there is no view controller, no model, or the model is not an HDBPosition.
        /// </summary>
        [Export("CADExportContract")]
        public void CADExport(string fileName)
        {
            ProFi.Contracts.IViewController iViewController = ApplicationServices.getSingletonService<ProFi.Contracts.IViewController>();
            if (iViewController == null || iViewController.Model == null) return;
            this.position = iViewController.Model as HDBPosition;
            if (this.position == null) return;

            // Invariant culture makes every number use a '.' decimal separator whatever the user's
            // locale, e.g. "2.5" rather than "2,5". The finally block restores the old culture
            // even if building or writing fails.
            CultureInfo originalCulture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            try
            {


            StringBuilder sb = new StringBuilder();
            //Extracting the version number from the description of the entry assembly.
            string version = Regex.Match(((AssemblyDescriptionAttribute)Assembly.GetEntryAssembly().GetCustomAttributes(typeof(AssemblyDescriptionAttribute), false)[0]).Description, "\\d\\d\\.\\d\\d").Value.Replace(".", String.Empty);

            sb.AppendLine("\"" + version + "\"");

            // The order of these calls fixes the order of the blocks in the file, and the
            // parameter section always comes last.
            this.FDBExport(sb);
            this.BondProofExport(sb);

            sb.AppendLine("\"#Beginn Parameter\"");
            IOptionsService optionsService = ApplicationServices.getSingletonService<IOptionsService>();
            // If the option is set, the cover is written as 0. Otherwise Cu in mm is divided by 10
            // and formatted with "0.#", e.g. 25 mm gives "2.5" and 30 mm gives "3".
            if (optionsService != null && optionsService.OptionsPririra.ConcreteCoverZeroForCADExport.Value)
            {
                sb.AppendLine("0");
            }
            else
            {
                sb.AppendLine((this.position.Geometry.Slab.Cu.get_Value(Linear.mm) / 10.0).ToString("0.#"));
            }

            // CreateText overwrites any existing file of that name.
            using (TextWriter tw = File.CreateText(fileName))
            {
                tw.Write(sb.ToString());
                tw.Flush();
                tw.Close();
            }

            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = originalCulture;
            }
        }

        /// <summary>
        /// A single IETAResults is returned as is, and a multiple-results object gives its static
        /// part; any other type gives null.
        /// </summary>
        private IETAResults GetStaticResults()
        {
            if (this.position != null && position.Results != null)
            {
                if (position.Results is IETAResults)
                {
                    return (IETAResults)position.Results;
                }
                else if (position.Results is IETAMultipleResults)
                {
                    return ((IETAMultipleResults)position.Results).StaticResults;
                }
            }
            return null;
        }
        
        /// <summary>
        /// A single IETAResults is returned here too, so then static and dynamic results are the
        /// same object.
        /// </summary>
        private IETAResults GetDynamicResults()
        {
            if (this.position != null && position.Results != null)
            {
                if (position.Results is IETAResults)
                {
                    return (IETAResults)position.Results;
                }
                else if (position.Results is IETAMultipleResults)
                {
                    return ((IETAMultipleResults)position.Results).DynamicResults;
                }
            }
            return null;
        }

        /// <summary>
        /// Writes nothing unless the static results hold at least one lattice girder. The header
        /// takes its height and diagonal loop from the first girder, divided by 10 and rounded to
        /// whole numbers.
        /// </summary>
        private void FDBExport(StringBuilder sb)
        {
            IETAResults staticResults = this.GetStaticResults();
            if (staticResults == null || staticResults.Arrangement == null || staticResults.Arrangement.LatticeGirders == null ||
                staticResults.Arrangement.LatticeGirders.Count == 0)
            {
                return;
            }

            sb.AppendLine("\"FDBII\"");

            ISimpleLatticeGirder iSimpleLatticeGirder = staticResults.Arrangement.LatticeGirders[0];
            sb.AppendLine((iSimpleLatticeGirder.Height / 10.0).ToString("0"));

            ILatticeGirder iLatticeGirder = staticResults.Arrangement.LatticeGirders[0];
            sb.AppendLine((iLatticeGirder.UpperLoopOfDiagonals / 10.0).ToString("0"));

            sb.AppendLine("0.9");

            // Each girder adds three lines: the coordinate along its main axis, the other
            // coordinate, then its length signed by the direction. E.g. direction (-1, 0), base
            // point (1200, 450) and length 3000 give "120", "45" and "-300".
            staticResults.Arrangement.LatticeGirders.ForEach(delegate(ILatticeGirder n)
            {
                // When |X| equals |Y|, the Y-first branch is used.
                if (Math.Abs(n.Direction.X) > Math.Abs(n.Direction.Y))
                {
                    sb.AppendLine((n.BasePoint.X / 10.0).ToString("0.#"));
                    sb.AppendLine((n.BasePoint.Y / 10.0).ToString("0.#"));
                    if (n.Direction.X < 0.0)
                    {
                        sb.AppendLine((-n.Length / 10.0).ToString("0.#"));
                    }
                    else
                    {
                        sb.AppendLine((n.Length / 10.0).ToString("0.#"));
                    }
                }
                else
                {
                    sb.AppendLine((n.BasePoint.Y / 10.0).ToString("0.#"));
                    sb.AppendLine((n.BasePoint.X / 10.0).ToString("0.#"));
                    if (n.Direction.Y < 0.0)
                    {
                        sb.AppendLine((-n.Length / 10.0).ToString("0.#"));
                    }
                    else
                    {
                        sb.AppendLine((n.Length / 10.0).ToString("0.#"));
                    }
                }
            });
        }

        /// <summary>
        /// Writes the additional girders of one result set. If only one set has additional girders,
        /// that set is used. If both have them, the set with the larger total length wins, and a
        /// tie goes to static. E.g. totals 4000 and 3500 pick static.
        /// </summary>
        private void BondProofExport(StringBuilder sb)
        {
            IETAResults results = null;
            IETAResults resultsStatic = this.GetStaticResults();
            IETAResults resultsDynamic = this.GetDynamicResults();
            if (resultsDynamic == null || resultsDynamic.AdditionalCADExportGirders == null)
            {
                results = resultsStatic;
            }
            else if (resultsStatic == null || resultsStatic.AdditionalCADExportGirders == null)
            {
                results = resultsDynamic;
            }
            else
            {
                double staticLength = resultsStatic.AdditionalCADExportGirders.Sum(delegate(ISimpleLatticeGirder n) { return n.Length; });
                double dynamicLength = resultsDynamic.AdditionalCADExportGirders.Sum(delegate(ISimpleLatticeGirder n) { return n.Length; });
                if (staticLength >= dynamicLength)
                {
                    results = resultsStatic;
                }
                else
                {
                    results = resultsDynamic;
                }
            }
            if (results == null || results.AdditionalCADExportGirders == null || results.AdditionalCADExportGirders.Count == 0) return;

            // The separator line is written only when the chosen results also have regular lattice
            // girders, which means a block was written before it.
            if (results.Arrangement != null && results.Arrangement.LatticeGirders != null && results.Arrangement.LatticeGirders.Count != 0)
            {
                sb.AppendLine("\"#Beginn Zusatztraeger\"");
            }

            // The header comes from the first additional girder: its quoted type name, its height
            // divided by 10 with no decimals, a constant 0, and dsD divided by 10 with one
            // decimal, e.g. 80 gives "8.0".
            sb.AppendLine("\"" + results.AdditionalCADExportGirders[0].LatticeGirderType.ToString() + "\"");
            sb.AppendLine((results.AdditionalCADExportGirders[0].Height / 10.0).ToString("0"));
            sb.AppendLine("0");
            sb.AppendLine((results.AdditionalCADExportGirders[0].dsD / 10.0).ToString("0.0"));

            // Uses the same three-line layout and sign rule as the girders in FDBExport.
            results.AdditionalCADExportGirders.ForEach(delegate(ISimpleLatticeGirder n)
            {
                if (Math.Abs(n.Direction.X) > Math.Abs(n.Direction.Y))
                {
                    sb.AppendLine((n.BasePoint.X / 10.0).ToString("0.#"));
                    sb.AppendLine((n.BasePoint.Y / 10.0).ToString("0.#"));
                    if (n.Direction.X < 0.0)
                    {
                        sb.AppendLine((-n.Length / 10.0).ToString("0.#"));
                    }
                    else
                    {
                        sb.AppendLine((n.Length / 10.0).ToString("0.#"));
                    }
                }
                else
                {
                    sb.AppendLine((n.BasePoint.Y / 10.0).ToString("0.#"));
                    sb.AppendLine((n.BasePoint.X / 10.0).ToString("0.#"));
                    if (n.Direction.Y < 0.0)
                    {
                        sb.AppendLine((-n.Length / 10.0).ToString("0.#"));
                    }
                    else
                    {
                        sb.AppendLine((n.Length / 10.0).ToString("0.#"));
                    }
                }
            });
        }
    }
}
