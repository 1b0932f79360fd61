/*
 * Converts a line-based girder text file into an SVG drawing that is saved as an .html file beside
 * it. Create reads the trimmed lines and takes the girder type from the second line. It parses
 * main girders from the sixth line on, then an optional second block after a "Beginn
 * Zusatztraeger" marker line. Each girder takes three lines (start x, start y, signed length, with
 * an L prefix on the length when it is vertical) and becomes an SVGGirder holding both end points.
 * SaveSVG fits one bounding box around all blocks and writes one line element per girder.
 */
using SellaVia.Math;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace Pririra.GraphicSVG
{
    public class SVGCADImport
    {
        public SVGCADImport()
        {
            
        }

        public static bool Create(string fileName)
        {
            if (!File.Exists(fileName))
                return false;

            var currentCulture = System.Threading.Thread.CurrentThread.CurrentCulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;

            var lines = ReadLines(fileName);
            if (lines == null || lines.Count == 0)
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = currentCulture;
                return false;
            }

            var resultAll = new List<List<SVGGirder>>();
            // The second line holds the girder type and the data lines begin at index 5, so at
            // least six lines are required.
            var girderType = lines[1];
            int lineCount = 5;

            if (lines.Count < lineCount + 1)
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = currentCulture;
                return false;
            }

            // Shares lineCount with the enclosing method: it starts reading at the current index
            // and leaves lineCount just past the last girder it read.
            Func<List<SVGGirder>> lambdaCall = () =>
            {
                var result = new List<SVGGirder>();

                do
                {
                    // Regex.Match can succeed with an empty match at position 0, so an empty line
                    // or a line starting with text, such as the marker line, gives Length 0 and
                    // ends the block.
                    string pattern = @"(?<Direction>L?)(?<value>-?\d*(\.\d+)?)";
                    var match = Regex.Match(lines[lineCount], pattern);
                    if (!match.Success || match.Length <= 0)
                        break;
                    // Input values are multiplied by 10, so "12.5" becomes 125.
                    double xStart = Convert.ToDouble(match.Groups["value"].Value) * 10.0;

                    match = Regex.Match(lines[++lineCount], pattern);
                    if (!match.Success || match.Length <= 0)
                        break;
                    double yStart = Convert.ToDouble(match.Groups["value"].Value) * 10.0;

                    match = Regex.Match(lines[++lineCount], pattern);
                    if (!match.Success || match.Length <= 0)
                        break;
                    double length = Convert.ToDouble(match.Groups["value"].Value) * 10.0;
                    Vector2D direction = null;
                    // A plain signed length runs along x and an L prefix runs along y. For
                    // "L-12.5" the length is -125, the direction is (0,-1), and the girder is
                    // stored with length 125.
                    if (match.Groups["Direction"].Value.Length == 0)
                    {
                        if (length >= 0)
                            direction = new Vector2D(1.0, 0.0);
                        else
                            direction = new Vector2D(-1.0, 0.0);
                    }
                    else if (match.Groups["Direction"].Value == "L")
                    {
                        if (length >= 0)
                            direction = new Vector2D(0.0, 1.0);
                        else
                            direction = new Vector2D(0.0, -1.0);
                    }

                    result.Add(new SVGGirder(girderType, xStart, yStart, Math.Abs(length), direction));

                    // Moves to the x line of the next triple; the loop also stops at the end of
                    // the file.
                    ++lineCount;
                } 
                while (lineCount < lines.Count);

                return result;
            };

            // A '#' in the type line skips the main block, but the additional block is still
            // searched for.
            if(!girderType.Contains("#"))
            {
                var res = lambdaCall();
                if (res?.Count > 0)
                    resultAll.Add(res);
            }

            // Only the first marker line is used, and it is found by its content, so the result
            // does not depend on where the main block stopped.
            var zsLine = lines.Where(n => n.Contains("Beginn Zusatztraeger")).FirstOrDefault();
            if (!string.IsNullOrEmpty(zsLine))
                lineCount = lines.IndexOf(zsLine);

            if (lineCount < lines.Count && lines[lineCount].Contains("Beginn Zusatztraeger"))
            {
                // Mirrors the main header: the type is on the line after the marker and the data
                // starts five lines after the marker.
                ++lineCount;
                girderType = lines[lineCount];
                lineCount += 4;

                var resZs = lambdaCall();
                if (resZs?.Count > 0)
                    resultAll.Add(resZs);
            }
            
            // Both blocks go into one drawing, and Create reports SaveSVG's result.
            var success = SaveSVG(fileName, resultAll);
            System.Threading.Thread.CurrentThread.CurrentCulture = currentCulture;
            return success;
        }

        static List<string> ReadLines(string fileName)
        {
            var result = new List<string>();

            var reader = new StreamReader(fileName);
            string line;

            while ((line = reader.ReadLine()) != null)
            {
                // Trimming matters because leading spaces would make the regex return an empty
                // match at position 0 and end the block.
                result.Add(line.Trim());
            }

            reader.Close();

            return result;
        }

        static bool SaveSVG(string fileName, List<List<SVGGirder>> lists)
        {
            try
            {
                // These extreme start values shrink to the bounding box of all girder end points;
                // each list has at least one girder because Create adds only non-empty lists.
                var left = double.MaxValue;
                var right = double.MinValue;
                var top = double.MaxValue;
                var bottom = double.MinValue;

                foreach (var list in lists)
                {
                    left = Math.Min(left, list.Min(n => Math.Min(n.X1, n.X2)));
                    right = Math.Max(right, list.Max(n => Math.Max(n.X1, n.X2)));
                    top = Math.Min(top, list.Min(n => Math.Min(n.Y1, n.Y2)));
                    bottom = Math.Max(bottom, list.Max(n => Math.Max(n.Y1, n.Y2)));
                }

                // moreMm adds 50 units to the extent, which gives 25 units of margin on each side
                // before scaling.
                var scale = 0.5;
                var moreMm = 50.0;

                // Weil die Angaben nich präzise stimmen ist der scale etwas größer und mehrere mm stets vorhanden.
                var width = right - left + moreMm;
                var height = bottom - top + moreMm;

                var svgns = (XNamespace)"http://www.w3.org/2000/svg";
                var doc = new XDocument(new XDeclaration("1.0", null, null));
                var svgRoot = new XElement(svgns + "svg",
                                    new XAttribute("width", width / 2.0),
                                    new XAttribute("height", height / 2.0),
                                    new XAttribute("version", "1.1"));
                // Maps drawing coordinates to SVG with y pointing up: x' = 0.5(x - left + 25) and
                // y' = 0.5(bottom - y + 25). With left 0 and right 1000, the SVG is 525 wide and x
                // 1000 lands at 512.5.
                var g = new XElement(svgns + "g",
                                  new XAttribute("transform", $"translate({(-left + moreMm / 2.0) * scale} {(bottom + moreMm / 2.0) * scale}) scale({scale} -{scale})"));
                svgRoot.Add(g);

                foreach (var list in lists)
                {
                    foreach (var item in list)
                    {
                        g.Add(new XElement(svgns + "line",
                                        new XAttribute("x1", item.X1),
                                        new XAttribute("y1", item.Y1),
                                        new XAttribute("x2", item.X2),
                                        new XAttribute("y2", item.Y2),
                                        new XAttribute("stroke", item.GirderType.Contains("FDB") ? "#d200ff" : "#0000FF"),
                                        new XAttribute("stroke-width", "4")
                                    )
                        );
                    }
                }

                doc.Add(svgRoot);
                // The output path is the input path with its extension text removed and .html
                // appended, so plan.txt becomes plan.html.
                doc.Save($"{fileName.Replace(Path.GetExtension(fileName), "")}.html");
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Stores one girder as a line segment, with the end point computed from its start,
        /// direction and length.
        /// </summary>
        class SVGGirder
        {
            public SVGGirder(string girderType, double x, double y, double length, Vector2D direction)
            {
                GirderType = girderType;

                X1 = x;
                Y1 = y;
                // The end point is the start plus the unit direction times the non-negative
                // length, so (100, 50) with (0,-1) and 125 gives (100, -75).
                var point2 = new Vector2D(X1, Y1) + direction * length;

                X2 = point2.X;
                Y2 = point2.Y;
            }

            public string GirderType { get; private set; } = "";

            public double X1 { get; private set; } = 0.0;
            public double Y1 { get; private set; } = 0.0;

            public double X2 { get; private set; } = 0.0;
            public double Y2 { get; private set; } = 0.0;
        }
    }
}
