/*
 * Renders a column, its zones D and C, optional joints and openings, and a lattice girder
 * arrangement as SVG, and writes each drawing as an .html file next to the static FileName. The
 * static CreateSVG overloads pass their arguments to one lazily created shared instance, which
 * runs CreateArrangementSVG or CreateSectionsSVG; the section variant also paints sections and
 * point markers. Both size the canvas through SVGGetLimits, add the helpers' shapes in a fixed
 * order, since SVG paints later elements over earlier ones, and end in a virtual save method.
 * FileName must be set before the first drawing, and the thread culture is invariant while
 * drawing.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.ETA;
using ProFi.Contracts;
using SellaVia.Math;
using System.Xml.Linq;
using Pririra.Contracts;
using AsValue = Pririra.Contracts.AsValue;

namespace Pririra.GraphicSVG
{
    /// <summary>
    /// Die Hilfsklasse erzeugt SVG zu einem Arrangement.
    /// Ln extens option dieser wird die datei dateiname+arrangement.html erzeugt.
    /// Wenn eine Datei mit dem Namen am gleichen ort exisitert wird diese ueberschrieben.
    /// </summary>
    public class SVGHelper
    {
        /// <summary>
        /// Synchronisation zugriff auf die Klasse.
        /// </summary>
        protected static Mutex m_mutex = new Mutex();

        /// <summary>
        /// Singleton Instanz.
        /// </summary>
        protected static SVGHelper m_singleton;

        /// <summary>
        /// Sperrobjekt für singelton.
        /// </summary>
        protected static object m_lock = new object();

        /// <summary>
        /// Dateinamen des Testfalles.
        /// Die Datei wird entsprechen dem Regelwerk ergänzt und neu angelegt.
        /// </summary>
        public static string FileName { get; set; }

        /// <summary>
        /// Zugriff auf die exisitierende (Singleton) Instanz.
        /// Wenn die Instanz noch nicht existiert, wird sie erzeugt.
        /// </summary>
        protected static SVGHelper Instance
        {
            // Every read takes the static mutex and, only while no instance exists, also the lock
            // object, so the instance is created at most once behind both checks; reads after the
            // first creation still wait on the mutex but find the field already set.
            get
            {
                // Blocks until this thread owns the mutex; because the mutex is created without a
                // name, it only coordinates threads of this process.
                m_mutex.WaitOne();
                try
                {
                    if (m_singleton == null)
                    {
                        lock (m_lock)
                        {
                            // The second null test runs under the lock, so a thread that passed
                            // the first test while another was creating the instance does not
                            // create a second one.
                            if (m_singleton == null)
                                m_singleton = new SVGHelper();
                        }
                    }
                }
                finally
                {
                    // Released in finally, so an exception thrown by the constructor still frees
                    // the mutex for the next caller instead of leaving it owned by this thread.
                    m_mutex.ReleaseMutex();
                }

                // The field is read after the mutex is released, so a value assigned through the
                // setter in between is what this caller receives.
                return m_singleton;
            }
            // The setter takes neither the mutex nor the lock. An instance of a derived class
            // stored here receives every later CreateSVG call, and its overrides of
            // SaveArrangement and SaveSection then decide where the documents go. Assigning null
            // makes the next read create a fresh SVGHelper.
            set
            {
                // Ermöglicht ggf. das einbringen von fremden Instazen.
                m_singleton = value;
            }
        }

        /// <summary>
        /// Erzeugt den SVG zu Arrangement bezogenen Aufrufparametern.
        /// </summary>
        /// <param name="model">ModelBuilder Testmodell.</param>
        /// <param name="arragement">ermittelte Gitterträgeranordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        public static void CreateSVG(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arragement, double ls, int no)
        {
            // The static overloads keep no state of their own; each forwards to the shared
            // instance, which draws the arrangement and saves it as drawing number no.
            Instance.CreateArrangementSVG(model, arragement, ls, no);
        }

        /// <summary>
        /// Erzeugt den SVG zu Arrangement bezogenen Aufrufparametern.
        /// Nicht ModelBuilder Calculation Modei, wird aus den Prametern zusammengebaut.
        /// </summary>
        /// <param name="column">Stütze.</param>
        /// <param name="slab">Decke / Platte.</param>
        /// <param name="girder">Gitterträgerparamter.</param>
        /// <param name="arragement">ermittelte Gitterträgeranordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        public static void CreateSVG(IColumnGeometryModel column, ISlabGeometryModel slab, ILatticeGirderModel girder, ILatticeGirderArrangement arragement, double ls, int no)
        {
            // Only Column, Slab and LatticeGirder are set on the new model. The drawing code also
            // reads Openings from it and skips the openings when that property is null.
            var model = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = girder
            };
            // From here the call follows the same path as the overload that receives a ready
            // model.
            Instance.CreateArrangementSVG(model, arragement, ls, no);
        }

        /// <summary>
        /// Erzeugt mit Abschnitten den SVG zu Arrangement bezogenen Aufrufparametern.
        /// </summary>
        /// <param name="model">ModelBuilder Testmodell.</param>
        /// <param name="arragement">ermittelte Gitterträgeranordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        /// <param name="sections">section.</param>
        /// <param name="values">Vektoren.</param>
        public static void CreateSVG(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arragement, double ls, int no, IList<ICircularRingSection> sections, List<AsValue> values)
        {
            // Unlike the arrangement overloads, this one ends in SaveSection, so the file name
            // carries the word Section. The drawing iterates sections without a null check, while
            // values may be null.
            Instance.CreateSectionsSVG(model, arragement, ls, no, sections, values);
        }

        /// <summary>
        /// Erzeugt mit Abschnitten den SVG zu Arrangement bezogenen Aufrufparametern.
        /// Nicht ModelBuilder Calculation Modei, wird aus den Prametern zusammengebaut.
        /// </summary>
        /// <param name="column">Stütze.</param>
        /// <param name="slab">Decke / Platte.</param>
        /// <param name="girder">Gitterträgerparamter.</param>
        /// <param name="arragement">ermittelte Gitterträgeranordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        /// <param name="sections">section.</param>
        /// <param name="values">Vektoren.</param>
        public static void CreateSVG(IColumnGeometryModel column, ISlabGeometryModel slab, ILatticeGirderModel girder, ILatticeGirderArrangement arragement, double ls, int no, IList<ICircularRingSection> sections, List<AsValue> values)
        {
            // Builds the same three-part model as the arrangement overload, with Openings left
            // unassigned.
            var model = new LatticeGirderArrangementStrategyModel()
            {
                Column = column,
                Slab = slab,
                LatticeGirder = girder
            };
            // Forwards to the section drawing exactly like the overload that takes a model.
            Instance.CreateSectionsSVG(model, arragement, ls, no, sections, values);
        }

        /// <summary>
        /// Erstellt SVG die Anordnung.
        /// </summary>
        /// <param name="model">das mdel.</param>
        /// <param name="arragement">die Anordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        protected void CreateArrangementSVG(ILatticeGirderArrangementStrategyModel model, ILatticeGirderArrangement arragement, double ls, int no)
        {
            // The previous culture is kept in a local so the finally block can restore it. The
            // string.Format transform and the interpolated path strings built by the helpers
            // format their doubles with the thread's current culture.
            var _culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; // prevent localized decimal separator
            // Everything from reading the model to saving runs inside try, so the caller's culture
            // is restored even when a helper or the file write throws.
            try
            {
            // Column, slab and girder are dereferenced below without null checks, so the model
            // must carry all three; only openings may be null.
            var column = model.Column;
            var slab = model.Slab;
            var girder = model.LatticeGirder;
            var openings = model.Openings;
            // XML-Anfang
            var min = new Vector2D(-column.a / 2, -column.b / 2);
            // The bounds start as the column's a by b rectangle centred on the origin. For
            // example, a = 400 and b = 300 give min (-200, -150) and max (200, 150).
            var max = new Vector2D(column.a / 2, column.b / 2);
            // SVGGetLimits widens min and max by the free edge distances of the column type and by
            // each girder's end point. For the round and L-shaped types it first resets the
            // vertical extent to plus and minus a/2.
            SVGGetLimits(column, slab, girder, arragement, ls, ref min, ref max);
            // Model units are drawn at half size. The offset adds 200 units of margin, which the
            // translation below splits as 100 units on each side.
            double scaleFactor = 0.5;
            double offset = 200;
            // Canvas size in model units, margin included. With the bounds from the example above,
            // this is 600 wide and 500 high, and the svg attributes halve both to 300 by 250 to
            // match scaleFactor.
            double svgHeight = offset + max.Y - min.Y;
            double svgWidth = offset + max.X - min.X;
            // Every element is created in the SVG namespace through aw, and the helper methods
            // receive aw as a parameter for the same purpose.
            XNamespace aw = (XNamespace)"http://www.w3.org/2000/svg";
            // The declaration gives version 1.0 only; encoding and standalone stay unset.
            var doc = new XDocument(new XDeclaration("1.0", null, null));

            // Width and height are halved because scaleFactor is 0.5. Changing one of the two
            // without the other either clips the drawing or leaves empty space.
            var svg = new XElement(aw + "svg",
                new XAttribute("width", svgWidth / 2),
                new XAttribute("height", svgHeight / 2),
                new XAttribute("version", "1.1"));

            // A model point (x, y) lands at ((x - min.X + 100) * 0.5, (max.Y - y + 100) * 0.5), so
            // the y axis points up and the bounds sit 50 pixels inside each edge. With max.Y =
            // 150, y = 150 maps to 50 and y = -150 maps to 200 on a 250-pixel canvas. The scale is
            // written as {2} -{2}, so scaleFactor must stay positive.
            var content = new XElement(aw + "g",
                new XAttribute("transform", string.Format("translate({0} {1}) scale({2} -{2})", (-min.X + offset / 2) * scaleFactor, (max.Y + offset / 2) * scaleFactor, scaleFactor)));
            // All shapes go into this group so the transform applies to each of them; the helpers
            // work in plain model coordinates, with the column centre at the origin.
            svg.Add(content);

            //// die FDB-Zone D 
            content.Add(SVGZoneD(aw, column, ls));
            //// die FDB-Zone C 
            content.Add(SVGZoneC(aw, column, 1.125 * slab.d));

            // Zone D is added before this, then zone C, which gets 1.125 times the slab thickness
            // as its distance; for example, d = 200 gives 225. SVGJoints returns null when the
            // girder model has neither joint flag set, and in that case nothing is added.
            var joints = SVGJoints(aw, column, girder, ls);
            if (joints != null)
            {
                content.Add(joints);
            }

            //// die Stütze (Gitterträger kollidiert nicht mit stütze.)
            content.Add(SVGColumn(aw, column, svgWidth, svgHeight));

            // The column is added before this, so it paints over the zones and joints; openings
            // come next and paint over the column.
            if (openings != null)
            {
                foreach (var latticeGirder in openings)
                {
                    // An opening whose dy is below 0.001 is drawn as a circle centred at (xs, ys)
                    // with dx as its diameter; any other opening is a dx by dy rectangle centred
                    // there.
                    if (latticeGirder.dy < 0.001)
                    {
                        content.Add(new XElement(aw + "circle",
                            new XAttribute("cx", latticeGirder.xs),
                            new XAttribute("cy", latticeGirder.ys),
                            new XAttribute("r", latticeGirder.dx / 2),
                            new XAttribute("stroke", "#000000"),
                            new XAttribute("fill", "#FFFFFF"),
                            new XAttribute("stroke-width", "4")));
                    }

                    else
                    {
                        // An SVG rectangle is placed by its corner, so half the size is subtracted
                        // from the centre: xs = 500 and dx = 200 give x = 400.
                        content.Add(new XElement(aw + "rect",
                            new XAttribute("x", latticeGirder.xs - latticeGirder.dx / 2),
                            new XAttribute("y", latticeGirder.ys - latticeGirder.dy / 2),
                            new XAttribute("width", latticeGirder.dx),
                            new XAttribute("height", latticeGirder.dy),
                            new XAttribute("stroke", "#000000"),
                            new XAttribute("fill", "#FFFFFF"),
                            new XAttribute("stroke-width", "4")));
                    }

                    // Two lines run from the origin, the column centre, to the opening's Tangent1
                    // and Tangent2. They are added for both opening shapes.
                    content.Add(new XElement(aw + "line",
                        new XAttribute("x1", 0),
                        new XAttribute("y1", 0),
                        new XAttribute("x2", latticeGirder.Tangent1.X),
                        new XAttribute("y2", latticeGirder.Tangent1.Y),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "2")));
                    content.Add(new XElement(aw + "line",
                        new XAttribute("x1", 0),
                        new XAttribute("y1", 0),
                        new XAttribute("x2", latticeGirder.Tangent2.X),
                        new XAttribute("y2", latticeGirder.Tangent2.Y),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "2")));
                }
            }

            //// die Gitterträgeranordnung.
            foreach (var latticeGirder in arragement.LatticeGirders)
            {
                //// Gitterträgerhaupstrich
                var p2 = new Vector2D(latticeGirder.Direction);
                // Direction may have any length. Normalizing it and scaling by Length puts the end
                // point exactly Length away from BasePoint: BasePoint (100, 0), Direction (2, 0)
                // and Length 600 give the end (700, 0).
                p2.Normalize();
                p2 *= latticeGirder.Length;
                p2 = latticeGirder.BasePoint + p2;

                // (p1, p2)
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", latticeGirder.BasePoint.X),
                    new XAttribute("y1", latticeGirder.BasePoint.Y),
                    new XAttribute("x2", p2.X),
                    new XAttribute("y2", p2.Y),
                    new XAttribute("stroke", ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));

                // The main line above takes its colour from IsInZoneC. This requires every girder
                // in the arrangement to derive from LatticeGirderBase; otherwise the cast throws
                // InvalidCastException. The detail drawing then adds the segment marks along the
                // same girder.
                CreateLatticGirderSVG(aw, content, latticeGirder);
            }

            // XML-Ende
            doc.Add(svg);

            // The svg root is attached to the document only after all content is built, and the
            // file is then written under this arrangement's number no.
            SaveArrangement(doc, no);
            }
            finally
            {
                // Restores the culture that was current on entry, whether the drawing succeeded or
                // threw.
                Thread.CurrentThread.CurrentCulture = _culture;
            }
        }

        /// <summary>
        /// Speichert den SVG.
        /// </summary>
        /// <param name="doc">das Document.</param>
        /// <param name="no">der wievielte SVG es ist.</param>
        protected virtual void SaveArrangement(XDocument doc, int no)
        {
            // Takes the part after the last path separator and before the final letters-only extension.
            // Example: "...\case7.xml" gives "case7", and the file is saved as "case7 -
            // Arrangement 3.html" in the same directory. FileName must be set before any drawing
            // is made, and an existing file with that name is overwritten.
            string name = Regex.Match(FileName, @"[^\\/]*(?=[.][a-zA-Z]+$)").Value;
            // The directory comes from a FileInfo over the full FileName, so a relative FileName
            // resolves against the process's current directory. A null FileName makes Regex.Match
            // throw ArgumentNullException before anything is written.
            doc.Save(Path.Combine(new FileInfo(FileName).DirectoryName, string.Format("{0} - Arrangement {1}.html", name, no)));
        }

        /// <summary>
        /// Erstellt SVG der Gitterträger im Bezug zur Section.
        /// </summary>
        /// <param name="model">das mdel.</param>
        /// <param name="arragement">die Anordnung.</param>
        /// <param name="ls">Schließung</param>
        /// <param name="no">das wie vielte arrangemnet es ist.</param>
        /// <param name="sections">section.</param>
        /// <param name="values">Vektoren.</param>
        protected void CreateSectionsSVG(
            ILatticeGirderArrangementStrategyModel model,
            ILatticeGirderArrangement arragement,
            double ls,
            int no,
            IList<ICircularRingSection> sections,
            List<AsValue> values)
        {
            // Handles the culture the same way as CreateArrangementSVG; the finally block below
            // restores the previous value.
            var _culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture; // prevent localized decimal separator
            try
            {
            
            // The canvas setup that follows matches CreateArrangementSVG step for step, so both
            // drawings of one case share scale, margin and axis direction.
            var column = model.Column;
            var slab = model.Slab;
            var girder = model.LatticeGirder;
            var openings = model.Openings;

            // XML-Anfang
            var min = new Vector2D(-column.a / 2, -column.b / 2);
            var max = new Vector2D(column.a / 2, column.b / 2);
            // Bounds come from the column and the girder end points only; the sections and value
            // markers drawn later are not measured.
            SVGGetLimits(column, slab, girder, arragement, ls, ref min, ref max);
            double scaleFactor = 0.5;
            double offset = 200;
            double svgHeight = offset + max.Y - min.Y;
            double svgWidth = offset + max.X - min.X;
            XNamespace aw = (XNamespace)"http://www.w3.org/2000/svg";
            var doc = new XDocument(new XDeclaration("1.0", null, null));

            var svg = new XElement(aw + "svg",
                new XAttribute("width", svgWidth / 2),
                new XAttribute("height", svgHeight / 2),
                new XAttribute("version", "1.1"));

            // Same mapping as in the arrangement drawing: y points up, the scale is 0.5, and there
            // are 100 units of margin on each side.
            var content = new XElement(aw + "g",
                new XAttribute("transform", string.Format("translate({0} {1}) scale({2} -{2})", (-min.X + offset / 2) * scaleFactor, (max.Y + offset / 2) * scaleFactor, scaleFactor)));
            svg.Add(content);

            ////die FDB-Zone D
            content.Add(SVGZoneD(aw, column, ls));
            ////die FDB-Zone C
            content.Add(SVGZoneC(aw, column, 1.125 * slab.d));

            // One colour is used for all sections. Fill and stroke both at 0.5 opacity let the
            // zones underneath stay visible.
            const string color = "#E2F200";

            // Sections are painted after the zones and before the column, so the column covers any
            // part of a section that lies under it. The foreach dereferences sections, so it must
            // not be null; items that are neither RectangleSection nor CircularSection are
            // skipped.
            foreach (var section in sections)
            {
                if (section is RectangleSection)
                {
                    // Width and height are p2 minus p1, so p1 has to be the corner with the
                    // smaller coordinates: p1 (100, 50) and p2 (300, 250) give a 200 by 200
                    // rectangle.
                    var castSection = section as RectangleSection;
                    content.Add(new XElement(aw + "rect",
                        new XAttribute("x", castSection.p1.X),
                        new XAttribute("y", castSection.p1.Y),
                        new XAttribute("width", castSection.p2.X - castSection.p1.X),
                        new XAttribute("height", castSection.p2.Y - castSection.p1.Y),
                        new XAttribute("stroke", color),
                        new XAttribute("fill", color),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-opacity", "0.5"),
                        new XAttribute("stroke-width", "1")));
                }
                else if (section is CircularSection)
                {
                    // Only the first polygon in AreaPolygons is drawn. GetUpperBound(0) is its
                    // last index n, and the loop writes M for index 0, L for 1 to n - 1, and L
                    // plus z for n, so four points give M p0 L p1 L p2 L p3 z. A single point
                    // yields just the M command, and an empty array skips the loop.
                    var castSection = section as CircularSection;
                    string data = string.Empty;
                    for (int i = 0, n = castSection.AreaPolygons[0].GetUpperBound(0); i <= n; i++)
                    {
                        if (i == 0)
                        {
                            data = string.Format("M {0},{1}", castSection.AreaPolygons[0][i].X, castSection.AreaPolygons[0][i].Y);
                        }
                        else if (i < n)
                        {
                            data += string.Format(" L {0},{1}", castSection.AreaPolygons[0][i].X, castSection.AreaPolygons[0][i].Y);
                        }
                        else
                        {
                            data += string.Format(" L {0},{1} z", castSection.AreaPolygons[0][i].X, castSection.AreaPolygons[0][i].Y);
                        }
                    }
                    // The path uses the same colour and opacities as the rectangle sections.
                    content.Add(new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", color),
                        new XAttribute("fill", color),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-opacity", "0.5"),
                        new XAttribute("stroke-width", "1")));
                }
            }

            //// die Stütze (Gitterträger kollidiert nicht mit stütze.)
            content.Add(SVGColumn(aw, column, svgWidth, svgHeight));

            ////die Fugen
            var joints = SVGJoints(aw, column, girder, ls);
            // In this drawing the joints come after the column and paint over it, the reverse of
            // the arrangement drawing, where the column covers the joints.
            if (joints != null)
            {
                content.Add(joints);
            }

            // Openings are drawn as in CreateArrangementSVG: a circle when dy is below 0.001,
            // otherwise a centred rectangle, each with two lines from the origin to its tangent
            // points.
            if (openings != null)
            {
                foreach (var latticeGirder in openings)
                {
                    if (latticeGirder.dy < 0.001)
                    {
                        content.Add(new XElement(aw + "circle",
                            new XAttribute("cx", latticeGirder.xs),
                            new XAttribute("cy", latticeGirder.ys),
                            new XAttribute("r", latticeGirder.dx / 2),
                            new XAttribute("stroke", "#000000"),
                            new XAttribute("fill", "#FFFFFF"),
                            new XAttribute("stroke-width", "4")));
                    }

                    else
                    {
                        content.Add(new XElement(aw + "rect",
                            new XAttribute("x", latticeGirder.xs - latticeGirder.dx / 2),
                            new XAttribute("y", latticeGirder.ys - latticeGirder.dy / 2),
                            new XAttribute("width", latticeGirder.dx),
                            new XAttribute("height", latticeGirder.dy),
                            new XAttribute("stroke", "#000000"),
                            new XAttribute("fill", "#FFFFFF"),
                            new XAttribute("stroke-width", "4")));
                    }

                    content.Add(new XElement(aw + "line",
                        new XAttribute("x1", 0),
                        new XAttribute("y1", 0),
                        new XAttribute("x2", latticeGirder.Tangent1.X),
                        new XAttribute("y2", latticeGirder.Tangent1.Y),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "2")));
                    content.Add(new XElement(aw + "line",
                        new XAttribute("x1", 0),
                        new XAttribute("y1", 0),
                        new XAttribute("x2", latticeGirder.Tangent2.X),
                        new XAttribute("y2", latticeGirder.Tangent2.Y),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "2")));
                }
            }

            //// die Gitterträgeranordnung.
            foreach (var latticeGirder in arragement.LatticeGirders)
            {
                ////Gitterträgerhaupstrich
                var p2 = new Vector2D(latticeGirder.Direction);
                // As in the arrangement drawing, the end point is BasePoint plus the normalized
                // direction times Length. The colour cast below again needs every girder to derive
                // from LatticeGirderBase.
                p2.Normalize();
                p2 *= latticeGirder.Length;
                p2 = latticeGirder.BasePoint + p2;

                ////( p1, p2)
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", latticeGirder.BasePoint.X),
                    new XAttribute("y1", latticeGirder.BasePoint.Y),
                    new XAttribute("x2", p2.X),
                    new XAttribute("y2", p2.Y),
                    new XAttribute("stroke", ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));

                // The detail marks for each girder are drawn after its main line.
                CreateLatticGirderSVG(aw, content, latticeGirder);
            }

            // values may be null, and then no markers are drawn. Each entry becomes a circle of
            // radius 10 model units, 5 pixels after scaling, drawn last so it lies on top of
            // everything else.
            if (values != null)
            {
                foreach (var p in values)
                {
                    // Each AsValue goes through the explicit conversion to Vector2D twice, once
                    // for cx and once for cy.
                    content.Add(new XElement(aw + "circle",
                        new XAttribute("cx", ((Vector2D)p).X),
                        new XAttribute("cy", ((Vector2D)p).Y),
                        new XAttribute("r", 10),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "red"),
                        new XAttribute("stroke-width", "4")));
                }
            }

            // XML-Ende
            doc.Add(svg);

            // The document is written through the virtual SaveSection under the same number no.
            SaveSection(doc, no);
            }
            finally
            {
                // Restores the caller's culture on every exit path.
                Thread.CurrentThread.CurrentCulture = _culture;
            }
        }

        /// <summary>
        /// Speichert den SVG.
        /// </summary>
        /// <param name="doc">das Document.</param>
        /// <param name="no">der wievielte SVG es ist.</param>
        protected virtual void SaveSection(XDocument doc, int no)
        {
            // Name extraction matches SaveArrangement; only the word Section in the file name
            // differs, so an arrangement drawing and a section drawing with the same no do not
            // overwrite each other.
            string name = Regex.Match(FileName, @"[^\\/]*(?=[.][a-zA-Z]+$)").Value;
            // The file lands in FileName's directory under a name such as case7 - Section 2.html,
            // replacing any existing file with that name.
            doc.Save(Path.Combine(new FileInfo(FileName).DirectoryName, string.Format("{0} - Section {1}.html", name, no)));
        }

        /// <summary>
        /// Erstellt den SVG des Gitterträgers
        /// </summary>
        /// <param name="aw">Die Datei.</param>
        /// <param name="content">Die Zeichnung.</param>
        /// <param name="latticeGirder">Gitterträger.</param>
        private void CreateLatticGirderSVG(XNamespace aw, XElement content, ILatticeGirder latticeGirder)
        {
            //// 200 ist fest angegeben
            int latticeGirderNumber = (int)Math.Round(latticeGirder.Length / 200);

            // The girder is split into round(Length / 200) segments of 200 units. Math.Round
            // rounds halves to the even number, so Length 500 gives 2, Length 700 gives 4, and any
            // Length below 100 gives 0, in which case the loop draws nothing.
            var basePoint = new Vector2D(latticeGirder.BasePoint);

            //// Quergang angenommen
            var p1 = latticeGirder.Direction.Normal;
            // p1 is Direction.Normal scaled by 30 and p3 is its negation, so once the base point
            // is added they sit on opposite sides of the girder axis.
            p1 *= 30;
            var p3 = new Vector2D(p1 * (-1));

            // dirA4 is the step from one segment to the next: the unit direction times 200.
            var dirA4 = new Vector2D(latticeGirder.Direction);
            dirA4.Normalize();
            dirA4 *= 200;

            // Turns both side points from offsets into absolute positions at the start of the
            // girder.
            p1 += basePoint;
            p3 += basePoint;

            // Each pass draws one 200-unit segment: a cross bar from p1 to p3, two side lines
            // parallel to the axis ending at p10 and p30, and two diagonals from the axis point to
            // p10 and p30. If Normal were (0, 1) and Direction (1, 0) from the origin, the first
            // pass would draw the bar from (0, 30) to (0, -30), side lines to (200, 30) and (200,
            // -30), and diagonals from (0, 0) to both.
            for (var n = 0; n < latticeGirderNumber; n++)
            {
                // The first cross bar is drawn 16 wide and later ones 4 wide, which marks where
                // the girder starts; the colour again follows IsInZoneC.
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", p1.X),
                    new XAttribute("y1", p1.Y),
                    new XAttribute("x2", p3.X),
                    new XAttribute("y2", p3.Y),
                    new XAttribute(
                        "stroke",
                        ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", n == 0 ? "16" : "4")));


                // End points of the current segment's side lines, one step further along the axis.
                var p10 = p1 + dirA4;
                var p30 = p3 + dirA4;

                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", p1.X),
                    new XAttribute("y1", p1.Y),
                    new XAttribute("x2", p10.X),
                    new XAttribute("y2", p10.Y),
                    new XAttribute(
                        "stroke",
                        ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", p3.X),
                    new XAttribute("y1", p3.Y),
                    new XAttribute("x2", p30.X),
                    new XAttribute("y2", p30.Y),
                    new XAttribute(
                        "stroke",
                        ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));

                // The two diagonals start on the axis at the segment's beginning and end at the
                // side lines' far ends.
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", basePoint.X),
                    new XAttribute("y1", basePoint.Y),
                    new XAttribute("x2", p10.X),
                    new XAttribute("y2", p10.Y),
                    new XAttribute(
                        "stroke",
                        ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));
                content.Add(new XElement(aw + "line",
                    new XAttribute("x1", basePoint.X),
                    new XAttribute("y1", basePoint.Y),
                    new XAttribute("x2", p30.X),
                    new XAttribute("y2", p30.Y),
                    new XAttribute(
                        "stroke",
                        ((LatticeGirderBase)latticeGirder).IsInZoneC ? "#d200ff" : "#0000FF"),
                    new XAttribute("stroke-width", "4")));

                // All three points advance by one step. The detail covers the segment count times
                // 200 units, so Length 650 gives three segments covering 600 units.
                basePoint += dirA4;
                p1 += dirA4;
                p3 += dirA4;
            }

        }

        /// <summary>
        /// Die Geometrie der Stütze wird hier als svg-Code dargestellt und als Rückgabe übergeben.
        /// </summary>
        /// <param name="aw">die XNamespace-Instanz.</param>
        /// <param name="column">die Stütze.</param>
        /// <param name="width">die Breite der svg-Zeichnung.</param>
        /// <param name="height">die Höhe der svg-Zeichnung.</param>
        /// <returns>Die Geometrie der Stütze als string value.</returns>
        private XElement SVGColumn(XNamespace aw, IColumnGeometryModel column, double width, double height)
        {
            // Returns one element per column type chosen by GeoCase: either the bare outline, or a
            // group holding the outline plus the line or lines of the free slab edge. width and
            // height are the canvas size in model units, and the edge lines run from minus half to
            // plus half of them around the origin.
            XElement maskToApplyToTheContent;
            var vertBracketIdentifier = 1;
            var horBracketIdentifier = 1;
            string dataB;
            // Every case returns directly. vertBracketIdentifier and horBracketIdentifier stay 1
            // unless a corner case turns one or both to -1 for mirroring.
            switch (column.GeoCase)
            {
                // The edge line lies b/2 + e above the centre for Top and below it for any other
                // PositionOfEdge; b = 300 and e = 100 put it at y = 250 or y = -250.
                case 2: // einseitiger Kragarm (aufwärts bzw. abwärts).
                    maskToApplyToTheContent = new XElement(aw + "g");
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute("x1", -width / 2),
                        new XAttribute("y1", (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.b / 2 + column.e)),
                        new XAttribute("x2", width / 2),
                        new XAttribute("y2", (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.b / 2 + column.e)),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    // The rectangle is added after the line, so it paints over the line where they
                    // overlap.
                    maskToApplyToTheContent.Add(new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2),
                        new XAttribute("y", -column.b / 2),
                        new XAttribute("width", column.a),
                        new XAttribute("height", column.b),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // Left puts the edge line at x = -(a/2 + c) and any other value puts it at +(a/2 +
                // c); the line runs the full canvas height.
                case 3: // einseitiger Kragarm (nach links bzw. nach rechts).
                    maskToApplyToTheContent = new XElement(aw + "g");
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute("x1", (column.PositionOfEdge == EPositionOfEdge.Left ? -1 : 1) * (column.a / 2 + column.c)),
                        new XAttribute("y1", -height / 2),
                        new XAttribute("x2", (column.PositionOfEdge == EPositionOfEdge.Left ? -1 : 1) * (column.a / 2 + column.c)),
                        new XAttribute("y2", height / 2),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    maskToApplyToTheContent.Add(new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2),
                        new XAttribute("y", -column.b / 2),
                        new XAttribute("width", column.a),
                        new XAttribute("height", column.b),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // Both edge lines are built for the top-left corner, at y = b/2 + e and x = -(a/2
                // + c), and mirrored by a scale transform: a Bottom flag flips y and a Right flag
                // flips x. The flags are tested bitwise, so a value carrying both flips both axes.
                case 4: // Eck-Kragarm (viertelebene).
                    maskToApplyToTheContent = new XElement(aw + "g");
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechsts
                    {
                        horBracketIdentifier = -1;
                    }

                    // The horizontal edge line starts over the vertical one at x = -(a/2 + c) and
                    // runs to half the canvas width; when no flag applies, the transform reads
                    // scale(1 1).
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("x1", (-column.a / 2 - column.c)),
                        new XAttribute("y1", (column.b / 2 + column.e)),
                        new XAttribute("x2", (width / 2)),
                        new XAttribute("y2", (column.b / 2 + column.e)),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    // The vertical edge line starts at y = -width/2 and ends where it meets the
                    // horizontal one, at y = b/2 + e.
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("x1", -(column.a / 2 + column.c)),
                        new XAttribute("y1", -width / 2),
                        new XAttribute("x2", -(column.a / 2 + column.c)),
                        new XAttribute("y2", column.b / 2 + column.e),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    // The column rectangle is symmetric about the origin and gets no mirroring
                    // transform.
                    maskToApplyToTheContent.Add(new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2),
                        new XAttribute("y", -column.b / 2),
                        new XAttribute("width", column.a),
                        new XAttribute("height", column.b),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // Round column: a circle of diameter a; b is not used.
                case 5: // Zylinderförmige Stütze.
                    return new XElement(aw + "circle",
                        new XAttribute("cx", "0"),
                        new XAttribute("cy", "0"),
                        new XAttribute("r", column.a / 2),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4"));

                // Like case 2, but the edge distance is measured from a circle of radius a/2, so
                // the line sits at plus or minus (a/2 + e).
                case 6: // Pilzkopfstütze (aufwärts bzw. abwärts).
                    maskToApplyToTheContent = new XElement(aw + "g");
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute("x1", -width / 2),
                        new XAttribute("y1", (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.a / 2 + column.e)),
                        new XAttribute("x2", width / 2),
                        new XAttribute("y2", (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.a / 2 + column.e)),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    maskToApplyToTheContent.Add(new XElement(aw + "circle",
                        new XAttribute("cx", "0"),
                        new XAttribute("cy", "0"),
                        new XAttribute("r", column.a / 2),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // Like case 4, but with a circle of diameter a and the horizontal edge line at y =
                // a/2 + e before mirroring.
                case 7: // pilzkopfstütze mit Eck-Kragarm. (viertelebene).
                    maskToApplyToTheContent = new XElement(aw + "g");
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("x1", (-column.a / 2 - column.c)),
                        new XAttribute("y1", (column.a / 2 + column.e)),
                        new XAttribute("x2", (width / 2)),
                        new XAttribute("y2", (column.a / 2 + column.e)),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("x1", -(column.a / 2 + column.c)),
                        new XAttribute("y1", -width / 2),
                        new XAttribute("x2", -(column.a / 2 + column.c)),
                        new XAttribute("y2", column.a / 2 + column.e),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    maskToApplyToTheContent.Add(new XElement(aw + "circle",
                        new XAttribute("cx", "0"),
                        new XAttribute("cy", "0"),
                        new XAttribute("r", column.a / 2),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // The same bitwise flags as in the corner cases select how the L shape is
                // mirrored.
                case 8: // Winkel-Stütze.
                    maskToApplyToTheContent = new XElement(aw + "g");
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    // L-shaped outline inside an a by a square, with legs b thick. Tracing a = 400
                    // and b = 100 from (-200, -200): right to (200, -200), up to (200, 200), left
                    // to (100, 200), down to (100, -100), left to (-200, -100), then down back to
                    // the start. Before mirroring, this leaves the bottom and right legs.
                    dataB = $"M {-column.a / 2},{-column.a / 2}" +
                            $" l {column.a},{0}" +
                            $" l {0},{column.a}" +
                            $" l {-column.b},{0}" +
                            $" l {0},{-(column.a - column.b)}" +
                            $" l {-(column.a - column.b)},{0}" +
                            $" l {0},{-column.b} z";
                    maskToApplyToTheContent.Add(new XElement(aw + "path",
                        new XAttribute
                            ("transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute(
                            "d", dataB),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                // The edge line lies directly on the column face at plus or minus b/2, with no
                // extra distance.
                case 9: // Pilzkopfstütze mit aufwärts bzw. abwärtsrichtendem Kragen ohne Decke.
                    maskToApplyToTheContent = new XElement(aw + "g");
                    maskToApplyToTheContent.Add(new XElement(aw + "line",
                        new XAttribute("x1", -width / 2),
                        new XAttribute(
                            "y1",
                            (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.b / 2 + 0)),
                        new XAttribute("x2", width / 2),
                        new XAttribute(
                            "y2",
                            (column.PositionOfEdge == EPositionOfEdge.Top ? 1 : -1) * (column.b / 2 + 0)),
                        new XAttribute("stroke", "#000000"),
                        new XAttribute("stroke-width", "4")));
                    maskToApplyToTheContent.Add(new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2),
                        new XAttribute("y", -column.b / 2),
                        new XAttribute("width", column.a),
                        new XAttribute("height", column.b),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4")));
                    return maskToApplyToTheContent;

                case 10: // Pilzkopf-Säule.
                    // When a and b are equal within 0.001, a circle of diameter a is drawn.
                    // Otherwise the outline is an oval with straight sides of length |a - b| and
                    // semicircular ends of diameter min(a, b).
                    if (Math.Abs(column.a - column.b) < 0.001) // wenn es ein quadratischer Querschnitt ist
                    {
                        return new XElement(aw + "circle",
                            new XAttribute("cx", "0"),
                            new XAttribute("cy", "0"),
                            new XAttribute("r", column.a / 2),
                            new XAttribute("stroke", "#0000FF"),
                            new XAttribute("fill", "#F2BD37"),
                            new XAttribute("stroke-width", "4"));
                    }
                    else
                    {
                        if (column.a > column.b)
                        {
                            // Horizontal oval for a > b. With a = 600 and b = 200 it starts at
                            // (-200, -100), runs 400 to the right, turns through a half circle of
                            // radius 100 to (200, 100), runs back, and closes with the second half
                            // circle, 600 wide overall.
                            dataB = $"M {-(column.a - column.b) / 2},{-column.b / 2}" +
                                    $" l {(column.a - column.b)},{0}" +
                                    $" a{column.b / 2},{column.b / 2} 0 0,1" +
                                    $" {0},{column.b}" +
                                    $" l {-(column.a - column.b)},{0}" +
                                    $" a{column.b / 2},{column.b / 2} 0 0,1" +
                                    $" {0},{-column.b} z";
                        }
                        else
                        {
                            // Vertical oval for b > a, traced the same way with the straight sides
                            // along y.
                            dataB = $"M {column.a / 2},{-(column.b - column.a) / 2}" +
                                    $" l {0},{(column.b - column.a)}" +
                                    $" a{column.a / 2},{column.a / 2} 0 0,1" +
                                    $" {-column.a},{0}" +
                                    $" l {0},{-(column.b - column.a)}" +
                                    $" a{column.a / 2},{column.a / 2} 0 0,1" +
                                    $" {column.a},{0} z";
                        }

                        return new XElement(aw + "path",
                            new XAttribute(
                                "d", dataB),
                            new XAttribute("stroke", "#0000FF"),
                            new XAttribute("fill", "#F2BD37"),
                            new XAttribute("stroke-width", "4"));
                    }

                // Any other GeoCase draws the plain a by b rectangle centred on the origin.
                default: // keine der Stützenarten.
                    return new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2),
                        new XAttribute("y", -column.b / 2),
                        new XAttribute("width", column.a),
                        new XAttribute("height", column.b),
                        new XAttribute("stroke", "#0000FF"),
                        new XAttribute("fill", "#F2BD37"),
                        new XAttribute("stroke-width", "4"));

            }
        }

        /// <summary>
        /// Daten für SVG-Eckstützengraphik.
        /// </summary>
        /// <param name="aw">das XNamespace.</param>
        /// <param name="column">Stütze.</param>
        /// <param name="ls">Schließung.</param>
        /// <returns>XML für Eckstutze.</returns>
        private XElement SVGZoneD(XNamespace aw, IColumnGeometryModel column, double ls)
        {
            // Outlines zone D, the area within ls of the column, for each GeoCase. Sides facing a
            // free slab edge are cut straight at that edge instead of being rounded. The result is
            // always a single shape, mirrored by a transform when the edge lies on the other side.
            string data;
            var vertBracketIdentifier = 1;
            var horBracketIdentifier = 1;
            switch (column.GeoCase)
            {
                // Starting at (-a/2 - ls, b/2 + e), the path runs down to the column's lower edge,
                // rounds both lower corners with radius ls, climbs back to y = b/2 + e, and closes
                // along the edge line. With a = 400, b = 300, e = 100 and ls = 100, it spans x
                // from -300 to 300 and y from -250 to 250.
                case 2: // einseitiger Kragarm (aufwärts bzw. abwärts).
                    data = $"M {-column.a / 2 - ls},{column.b / 2 + column.e}" +
                           $" l {0},{-column.e - column.b}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{-ls}" +
                           $" l {column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.b + column.e} z";
                    // Only a PositionOfEdge equal to Bottom mirrors the shape to the lower edge;
                    // every other value keeps it at the top.
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute(
                                "transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // The unmirrored path is cut straight at x = -(a/2 + c) and rounds the two
                // right-hand corners. Only Left applies the horizontal mirror; every other value
                // keeps the shape as traced.
                case 3: // einseitiger Kragarm (nach links bzw. nach rechts).
                    data = $"M {-column.a / 2 - column.c},{-column.b / 2 - ls}" +
                           $" l {column.c + column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.b}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {-ls},{ls}" +
                           $" l {-column.a - column.c},{0} z";
                    if (column.PositionOfEdge == EPositionOfEdge.Left)
                    {
                        return new XElement(aw + "path",
                            new XAttribute("transform", string.Format(string.Format("scale(-1  1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Open on the left and top: from (-a/2 - c, -b/2 - ls) right to the column's right
                // edge, one rounded corner, up to y = b/2 + e, then straight left to x = -(a/2 +
                // c), closing down along that line. The flags mirror it the same way as the
                // column's edge lines.
                case 4: // Eck-Kragarm (viertelebene).
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    data = $"M {-column.a / 2 - column.c},{-column.b / 2 - ls}" +
                           $" l {column.c + column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.b + column.e}" +
                           $" l {-(ls + column.a + column.c)},{0} z";
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Round column: a circle of radius a/2 + ls.
                case 5: // Zylinderförmige Stütze.
                    return new XElement(aw + "circle",
                        new XAttribute("cx", "0"),
                        new XAttribute("cy", "0"),
                        new XAttribute("r", (column.a / 2) + ls),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Round head with one free edge: down the left side to y = 0, a half circle of
                // radius ls + a/2 below the centre to the right side, then back up to the edge
                // line at a/2 + e. Bottom flips the shape to the lower edge.
                case 6: // Pilzkopfstütze (aufwärts bzw. abwärts).
                    data = $"M {-column.a / 2 - ls},{column.a / 2 + column.e}" +
                           $" l {0},{-column.a / 2 - column.e}" +
                           $" a{ls + column.a / 2},{ls + column.a / 2} 0 1,1" +
                           $" {2 * ls + column.a},{0}" +
                           $" l {0},{column.a / 2 + column.e} z";
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute("transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));

                // Round head in a corner: straight below the column to x = 0, a quarter circle of
                // radius ls + a/2 to (ls + a/2, 0), up to y = a/2 + e, then along the edge line to
                // x = -(a/2 + c) and closed. The flags mirror it.
                case 7: // pilzkopfstütze mit Eck-Kragarm. (viertelebene).
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    data = $"M {-column.a / 2 - column.c},{-column.a / 2 - ls}" +
                           $" l {column.c + column.a / 2},{0}" +
                           $" a{ls + column.a / 2},{ls + column.a / 2} 0 0,1" +
                           $" {ls + column.a / 2},{ls + column.a / 2}" +
                           $" l {0},{column.a / 2 + column.e}" +
                           $" l {-(ls + column.a + column.c)},{0} z";
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Covers the a by a square only, with a margin of ls below and to the right and
                // one rounded corner; the other two sides run straight along the column. This
                // follows the legs of the unmirrored L shape in SVGColumn.
                case 8: // Winkel-Stütze.
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    data = $"M {-column.a / 2},{-column.a / 2 - ls}" +
                           $" l {column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.a}" +
                           $" l {-(ls + column.a)},{0} z";
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Like case 2 with e = 0, so the straight side lies on the column face at y = b/2.
                case 9: // Pilzkopfstütze mit aufwärts bzw. abwärtsrichtendem Kragen ohne Decke.
                    data = $"M {-column.a / 2 - ls},{column.b / 2 + 0}" +
                           $" l {0},{0 - column.b}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{-ls}" +
                           $" l {column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.b + 0} z";
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute(
                                "transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Same shapes as SVGColumn's case 10, enlarged by ls: a circle of radius a/2 + ls
                // for a square section, otherwise an oval whose end arcs have radius min(a, b)/2 +
                // ls.
                case 10: // Pilzkopf-Säule.
                    if (Math.Abs(column.a - column.b) < 0.001) // wenn es ein quadratischer Querschnitt ist 
                    {
                        return new XElement(aw + "circle",
                            new XAttribute("cx", "0"),
                            new XAttribute("cy", "0"),
                            new XAttribute("r", column.a / 2 + ls),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }
                    else
                    {
                        if (column.a > column.b)
                        {
                            data = $"M {-(column.a - column.b) / 2},{-column.b / 2 - ls}" +
                                   $" l {(column.a - column.b)},{0}" +
                                   $" a{column.b / 2 + ls},{column.b / 2 + ls} 0 0,1" +
                                   $" {0},{column.b + 2 * ls}" +
                                   $" l {-(column.a - column.b)},{0}" +
                                   $" a{column.b / 2 + ls},{column.b / 2 + ls} 0 0,1" +
                                   $" {0},{-column.b - 2 * ls} z";
                            return new XElement(aw + "path",
                                new XAttribute("d", data),
                                new XAttribute("stroke", "#04809f"),
                                new XAttribute("fill", "#e8fafe"),
                                new XAttribute("fill-opacity", "0.5"),
                                new XAttribute("stroke-width", "4"));
                        }

                        // Vertical oval for b > a; the a > b branch above has already returned.
                        data = $"M {column.a / 2 + ls},{-(column.b - column.a) / 2}" +
                               $" l {0},{(column.b - column.a)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {-column.a - 2 * ls},{0}" +
                               $" l {0},{-(column.b - column.a)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {column.a + 2 * ls},{0} z";
                        return new XElement(aw + "path",
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#04809f"),
                            new XAttribute("fill", "#e8fafe"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                // Any other type: the rectangle grown by ls on every side with corner radius ls.
                // For example, a = 400, b = 300 and ls = 100 give a 600 by 500 box starting at
                // (-300, -250).
                default: // keine der Stützenarten.
                    return new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2 - ls),
                        new XAttribute("y", -column.b / 2 - ls),
                        new XAttribute("width", column.a + 2 * ls),
                        new XAttribute("height", column.b + 2 * ls),
                        new XAttribute("stroke", "#04809f"),
                        new XAttribute("fill", "#e8fafe"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"),
                        new XAttribute("rx", ls),
                        new XAttribute("ry", ls));
            }

        }

        /// <summary>
        /// Erstellt die SVG-Zone C-Grafik für die Stütze.
        /// </summary>
        /// <param name="column">Die Stütze.</param>
        /// <param name="aw">das XNamespace.</param>
        /// <param name="ls">Schließung.</param>
        /// <returns>XML Inhalte ÖOZ-Eckstütze.</returns>
        private XElement SVGZoneC(XNamespace aw, IColumnGeometryModel column, double ls)
        {
            // Outlines zone C at distance ls from the column; the caller passes 1.125 times the
            // slab thickness as ls. Toward a free edge, each column corner connects to the outer
            // outline by a 45 degree diagonal. When the edge distance is shorter than ls times sin
            // 45 degrees, the diagonal stops at the edge line, and the outline follows that line
            // to the ls circle around the corner.
            string data;
            // At 45 degrees, sin and cos both equal about 0.7071, so for ls = 225 the threshold
            // for the edge distances is about 159.1.
            var alpha = Math.PI / 4;
            var vertBracketIdentifier = 1;
            var horBracketIdentifier = 1;
            switch (column.GeoCase)
            {
                case 2: // einseitiger Kragarm.
                    data = $"M {-column.a / 2},{column.b / 2}";
                    // With ls = 225 and e = 100 the first branch applies. sqrt(225² - 100²) ≈
                    // 201.6, so the diagonal reaches (-a/2 - 100, b/2 + 100), the line runs 101.6
                    // further left, and the arc of radius 225 around the corner (-a/2, b/2) ends
                    // at (-a/2 - 225, b/2); both ends of the arc lie 225 from that corner.
                    if (column.e < ls * Math.Sin(alpha))
                    {
                        data += $" l {-column.e},{column.e}" +
                                $" l {-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2)) - column.e)},{0}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2))},{-column.e}";
                    }
                    else
                    {
                        // When e is at or above the threshold, the diagonal is ls long and already
                        // ends on the ls circle around the corner, at (-a/2 - 0.7071 ls, b/2 +
                        // 0.7071 ls).
                        data += $" l {-ls * Math.Cos(alpha)},{ls * Math.Sin(alpha)}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {-ls + ls * Math.Cos(alpha)},{-ls * Math.Sin(alpha)}";
                    }

                    // The middle part is the same for both branches: down the left side, around
                    // the lower corners with radius ls, and up the right side to y = b/2. It ends
                    // with an arc command whose end point the next branch supplies.
                    data += $" l {0},{-column.b}" +
                            $" a{ls},{ls} 0 0,1" +
                            $" {ls},{-ls}" +
                            $" l {column.a},{0}" +
                            $" a{ls},{ls} 0 0,1" +
                            $" {ls},{ls}" +
                            $" l {0},{column.b}" +
                            $" a{ls},{ls} 0 0,1";
                    // The upper right corner mirrors the upper left. Either the arc ends on the
                    // edge line and the path returns along it and then diagonally to (a/2, b/2),
                    // or it ends on the 45 degree ray and a diagonal leads back to that corner.
                    if (column.e < ls * Math.Sin(alpha))
                    {
                        data += $" {-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2))},{column.e}" +
                                $" l {-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2)) - column.e)},{0}" +
                                $" l {-column.e},{-column.e}";
                    }
                    else
                    {
                        data += $" {-ls + ls * Math.Cos(alpha)},{ls * Math.Sin(alpha)}" +
                                $" l {-ls * Math.Cos(alpha)},{-ls * Math.Sin(alpha)} z";
                    }

                    // Bottom flips the finished path to the lower edge; as in zone D, the test is
                    // for equality.
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute("transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                case 3: // einseitiger Kragarm nach links bzw. rechts.
                    data = $"M {-column.a / 2},{-column.b / 2}";
                    // Same construction turned by 90 degrees: the free edge is at x = -(a/2 + c),
                    // the path starts at the lower left corner (-a/2, -b/2), and c is compared
                    // with ls times sin 45 degrees at both left corners.
                    if (column.c < ls * Math.Sin(alpha))
                    {
                        data += $" l {-column.c},{-column.c}" +
                                $" l {0},{-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2)) - column.c)}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {column.c},{-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2))}";
                    }
                    else
                    {
                        data += $" l {-ls * Math.Sin(alpha)},{-ls * Math.Cos(alpha)}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {ls * Math.Sin(alpha)},{-ls + ls * Math.Cos(alpha)}";
                    }

                    // Runs along the bottom, around the right-hand corners with radius ls, and
                    // back along the top, ending with an arc whose end point is chosen below.
                    data += $" l {column.a},{0}" +
                            $" a{ls},{ls} 0 0,1" +
                            $" {ls},{ls}" +
                            $" l {0},{column.b}" +
                            $" a{ls},{ls} 0 0,1" +
                            $" {-ls},{ls}" +
                            $" l {-column.a},{0}" +
                            $" a{ls},{ls} 0 0,1";
                    if (column.c < ls * Math.Sin(alpha))
                    {
                        data += $" {-column.c},{-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2))}" +
                                $" l {0},{-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2)) - column.c)}" +
                                $" l {column.c},{-column.c} z";
                    }
                    else
                    {
                        data += $" {-ls * Math.Sin(alpha)},{-ls + ls * Math.Cos(alpha)}" +
                                $" l {ls * Math.Sin(alpha)},{-ls * Math.Cos(alpha)} z";
                    }

                    // Only Left mirrors horizontally, matching zone D for case 3.
                    if (column.PositionOfEdge == EPositionOfEdge.Left)
                    {
                        return new XElement(aw + "path",
                            new XAttribute("transform", string.Format(string.Format("scale(-1 1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Corner type: the lower left corner is handled against the left edge distance c
                // and the upper right corner against the top edge distance e. The outline ends at
                // the corner (a/2, b/2).
                case 4: // Eck-Kragarm (viertelebene).
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    data = $"M {-column.a / 2},{-column.b / 2}";
                    if (column.c < ls * Math.Sin(alpha))
                    {
                        data += $" l {-column.c},{-column.c}" +
                                $" l {0},{-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2)) - column.c)}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {column.c},{-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.c, 2))}";
                    }
                    else
                    {
                        data += $" l {-ls * Math.Sin(alpha)},{-ls * Math.Cos(alpha)}" +
                                $" a{ls},{ls} 0 0,1" +
                                $" {ls * Math.Sin(alpha)},{-ls + ls * Math.Cos(alpha)}";
                    }

                    // Bottom run, one rounded corner at the lower right, then the right side up to
                    // y = b/2.
                    data += $" l {column.a},{0}" +
                            $" a{ls},{ls} 0 0,1" +
                            $" {ls},{ls}" +
                            $" l {0},{column.b}" +
                            $" a{ls},{ls} 0 0,1";
                    if (column.e < ls * Math.Sin(alpha))
                    {
                        data += $" {-ls + Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2))},{column.e}" +
                                $" l {-(Math.Sqrt(Math.Pow(ls, 2) - Math.Pow(column.e, 2)) - column.e)},{0}" +
                                $" l {-column.e},{-column.e}";
                    }
                    else
                    {
                        data += $" {-ls + ls * Math.Cos(alpha)},{ls * Math.Sin(alpha)}" +
                                $" l {-ls * Math.Cos(alpha)},{-ls * Math.Sin(alpha)} z";
                    }

                    // Mirrored by the same bitwise flags as the column's edge lines, so the zone
                    // stays aligned with them.
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Round column: a circle of radius a/2 + ls.
                case 5: // Zylinderförmige Stütze.
                    return new XElement(aw + "circle",
                        new XAttribute("cx", "0"),
                        new XAttribute("cy", "0"),
                        new XAttribute("r", column.a / 2 + ls),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                case 6: // Pilzkopfstütze (aufwärts bzw. abwärts).
                    // Round head with one free edge. The path starts on the column circle at the
                    // 135 degree point (-a/(2√2), a/(2√2)), and the outer circle has radius R = ls
                    // + a/2.
                    data = $"M {-column.a / 2 * Math.Sin(alpha)},{column.a / 2 * Math.Cos(alpha)}";
                    // If a/2 + e is below R times sin 45 degrees, the edge line cuts the diagonal
                    // before it reaches the outer circle. With a = 400, ls = 225 and e = 50, R =
                    // 425 and 250 < 300.5, so the diagonal ends at (-250, 250), the line runs to x
                    // = -343.7 because sqrt(425² - 250²) ≈ 343.7, the large arc passes below the
                    // column to (343.7, 250), and the path returns along the edge and diagonally
                    // to the 45 degree point on the column.
                    if (column.a / 2 + column.e < (ls + column.a / 2) * Math.Sin(alpha))
                    {
                        var data_sqrt = Math.Sqrt(Math.Pow(ls + column.a / 2, 2) - Math.Pow(column.a / 2 + column.e, 2));
                        data += $" l {-(column.a / 2 + column.e - column.a / 2 / Math.Sqrt(2))}," +
                                $"{column.a / 2 + column.e - column.a / 2 / Math.Sqrt(2)}" +
                                $" l {-(data_sqrt - column.a / 2 - column.e)},{0}" +
                                $" a{ls + column.a / 2},{ls + column.a / 2} 0 1,1" +
                                $" {2 * data_sqrt},{0}" +
                                $" l {-(data_sqrt - column.a / 2 - column.e)},{0}" +
                                $" l {-(column.a / 2 + column.e - column.a / 2 / Math.Sqrt(2))}," +
                                $"{-(column.a / 2 + column.e - column.a / 2 / Math.Sqrt(2))} z";
                    }
                    else
                    {
                        // Otherwise the diagonal is ls long and ends on the outer circle at
                        // (-R/√2, R/√2). The large arc spans the chord R√2 to (R/√2, R/√2), and a
                        // diagonal leads back to the column circle.
                        data += $" l {-ls * Math.Cos(alpha)},{ls * Math.Sin(alpha)}" +
                                $" a{ls + column.a / 2},{ls + column.a / 2} 0 1,1" +
                                $" {Math.Sqrt(Math.Pow((column.a / 2) + ls, 2) * 2)},{0}" +
                                $" l {-ls * Math.Cos(alpha)},{-ls * Math.Sin(alpha)} z";
                    }

                    // Bottom flips the path to the lower edge.
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute(
                                "transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));

                case 7: // pilzkopfstütze mit Eck-Kragarm. (viertelebene).
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    // Round head in a corner, with R = a/2 + ls. The left edge distance c decides
                    // how the path begins below the column, and the top edge distance e decides
                    // how it ends on the right; each is compared with R times sin 45 degrees.
                    if (column.a / 2 + column.c >= (ls + column.a / 2) * Math.Sin(alpha))
                    {
                        // Far left edge: start on the outer circle at the 225 degree point (-R/√2,
                        // -R/√2) and arc to the bottom point (0, -R).
                        data = $"M {-(column.a / 2 + ls) * Math.Sin(alpha)}," +
                               $"{-(column.a / 2 + ls) * Math.Cos(alpha)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {(column.a / 2 + ls) * Math.Cos(alpha)}," +
                               $"{-(column.a / 2 + ls - (column.a / 2 + ls) * Math.Sin(alpha))}";
                    }
                    else
                    {
                        // Near left edge: start where the edge line meets the 45 degree ray, at
                        // (-(a/2 + c), -(a/2 + c)). Go down the edge line to the outer circle at y
                        // = -sqrt(R² - (a/2 + c)²), then arc to (0, -R).
                        var data_sqrt = Math.Sqrt(Math.Pow(ls + column.a / 2, 2) - Math.Pow(column.a / 2 + column.c, 2));
                        data = $"M {-(column.a / 2 + column.c)},{-(column.a / 2 + column.c)}" +
                               $" l {0},{-(data_sqrt - column.a / 2 - column.c)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {(column.a / 2 + column.c)},{-(ls + column.a / 2 - data_sqrt)}";
                    }

                    // A quarter arc from the bottom point (0, -R) to the right point (R, 0),
                    // shared by all four combinations.
                    data += $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                            $" {column.a / 2 + ls},{column.a / 2 + ls}";
                    // Far top edge: arc on to the 45 degree point (R/√2, R/√2) and close. Near top
                    // edge: arc to where the outer circle meets y = a/2 + e, then follow that line
                    // left to (a/2 + e, a/2 + e) on the 45 degree ray before closing.
                    if (column.a / 2 + column.e >= (ls + column.a / 2) * Math.Sin(alpha))
                    {
                        data += $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                                $" {-(column.a / 2 + ls - (column.a / 2 + ls) * Math.Sin(alpha))}," +
                                $"{(column.a / 2 + ls) * Math.Cos(alpha)} z";
                    }
                    else
                    {
                        var data_sqrt = Math.Sqrt(Math.Pow(ls + column.a / 2, 2) - Math.Pow(column.a / 2 + column.e, 2));
                        data += $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                                $" {-(ls + column.a / 2 - data_sqrt)},{column.a / 2 + column.e}" +
                                $" l {-(data_sqrt - column.a / 2 - column.e)},{0} z";
                    }

                    // Mirrored by the same bitwise flags as the column.
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));

                // The L-shaped column gets the same outline as in zone D, only at the zone C
                // distance.
                case 8: // Winkel-Stütze.
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom) // Unten
                    {
                        vertBracketIdentifier = -1;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right) // Rechts
                    {
                        horBracketIdentifier = -1;
                    }

                    data = $"M {-column.a / 2},{-column.a / 2 - ls}" +
                           $" l {column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.a}" +
                           $" l {-(ls + column.a)},{0} z";
                    return new XElement(aw + "path",
                        new XAttribute(
                            "transform", string.Format(string.Format("scale({0} {1})", horBracketIdentifier, vertBracketIdentifier))),
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));

                // Same outline as zone D case 9 at the zone C distance: straight at the column
                // face y = b/2, rounded below.
                case 9: // Pilzkopfstütze mit Dekenfeldern auf einer Seite.
                    data = $"M {-column.a / 2 - ls},{column.b / 2 + 0}" +
                           $" l {0},{0 - column.b}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{-ls}" +
                           $" l {column.a},{0}" +
                           $" a{ls},{ls} 0 0,1" +
                           $" {ls},{ls}" +
                           $" l {0},{column.b + 0} z";
                    if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        return new XElement(aw + "path",
                            new XAttribute(
                                "transform", string.Format(string.Format("scale(1 -1)"))),
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                    return new XElement(aw + "path",
                        new XAttribute("d", data),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"));
                // Same circle and oval shapes as zone D case 10, at the zone C distance.
                case 10: // Pilzkopf-Säule.
                    if (Math.Abs(column.a - column.b) < 0.001) // wenn es ein quadratischer Querschnitt ist 
                    {
                        return new XElement(aw + "circle",
                            new XAttribute("cx", "0"),
                            new XAttribute("cy", "0"),
                            new XAttribute("r", column.a / 2 + ls),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }
                    else
                    {
                        if (column.a > column.b)
                        {
                            data = $"M {-(column.a - column.b) / 2},{-column.b / 2 - ls}" +
                                   $" l {(column.a - column.b)},{0}" +
                                   $" a{column.b / 2 + ls},{column.b / 2 + ls} 0 0,1" +
                                   $" {0},{column.b + 2 * ls}" +
                                   $" l {-(column.a - column.b)},{0}" +
                                   $" a{column.b / 2 + ls},{column.b / 2 + ls} 0 0,1" +
                                   $" {0},{-column.b - 2 * ls} z";
                            return new XElement(aw + "path",
                                new XAttribute("d", data),
                                new XAttribute("stroke", "#048638"),
                                new XAttribute("fill", "#affdce"),
                                new XAttribute("fill-opacity", "0.5"),
                                new XAttribute("stroke-width", "4"));
                        }

                        data = $"M {column.a / 2 + ls},{-(column.b - column.a) / 2}" +
                               $" l {0},{(column.b - column.a)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {-(column.a) - 2 * ls},{0}" +
                               $" l {0},{-(column.b - column.a)}" +
                               $" a{column.a / 2 + ls},{column.a / 2 + ls} 0 0,1" +
                               $" {(column.a) + 2 * ls},{0} z";
                        return new XElement(aw + "path",
                            new XAttribute("d", data),
                            new XAttribute("stroke", "#048638"),
                            new XAttribute("fill", "#affdce"),
                            new XAttribute("fill-opacity", "0.5"),
                            new XAttribute("stroke-width", "4"));
                    }

                // Any other type: the rectangle grown by ls with corner radius ls. For ls = 225
                // around a 400 by 300 column, this is 850 by 750 starting at (-425, -375).
                default: // keine der Stützenarten.
                    return new XElement(aw + "rect",
                        new XAttribute("x", -column.a / 2 - ls),
                        new XAttribute("y", -column.b / 2 - ls),
                        new XAttribute("width", column.a + 2 * ls),
                        new XAttribute("height", column.b + 2 * ls),
                        new XAttribute("stroke", "#048638"),
                        new XAttribute("fill", "#affdce"),
                        new XAttribute("fill-opacity", "0.5"),
                        new XAttribute("stroke-width", "4"),
                        new XAttribute("rx", ls),
                        new XAttribute("ry", ls));
            }

        }

        /// <summary>
        /// Die Geometrie der Auskragungen wird hier als svg-Code dargestellt und als Rückgabe übergeben.
        /// </summary>
        /// <param name="aw">die XNamespace-Instanz.</param>
        /// <param name="column">die Stütze.</param>
        /// <param name="girder">der Träger.</param>
        /// <param name="ls">Schließung.</param>
        /// <returns>Die Geometrie der Auskragungen als string value.</returns>
        private XElement SVGJoints(XNamespace aw, IColumnGeometryModel column, ILatticeGirderModel girder, double ls)
        {
            // Without either joint flag there is nothing to draw, so null is returned; both
            // callers check for null before adding the result.
            if (!girder.JointParallelToFDB && !girder.JointPerpendicularToFDB)
            {
                return null;
            }

            // Created by whichever of the two blocks below runs first. It stays null when neither
            // block's direction and flag condition holds.
            XElement maskToApplyToTheContent = null;

            //// widthOfColumnGeometryFromEdgeToColumn ist die Breite der FDB-Rechtecke.
            double widthOfColumnGeometryFromEdgeToColumn = 40;

            ////eigentlich: red.
            string colorOfFDBJoints = "#FF0000";

            ////eigentlich: light grey.
            string colorjointsFillColor = "#E0DDDD";

            // Each side's strip length starts at ls. The switch replaces it with the slab's edge
            // distance on free-edge sides, so there the strip ends at the slab edge. Types without
            // a case keep ls on all four sides. Strips are 40 units wide.
            var concreteCoverTop = ls;
            var concreteCoverRight = ls;
            var concreteCoverBottom = ls;
            var concreteCoverLeft = ls;

            switch (column.GeoCase)
            {
                case 2: // einseitiger Kragarm.
                case 6: // Pilzkopfstütze.
                    // Top gives e to the top strip; any other value gives it to the bottom strip.
                    if (column.PositionOfEdge == EPositionOfEdge.Top)
                    {
                        concreteCoverTop = column.e;
                    }
                    else
                    {
                        concreteCoverBottom = column.e;
                    }

                    break;
                // Left gives c to the left strip; any other value gives it to the right strip.
                case 3: // einseitiger Kragarm nach links bzw. rechts.
                    if (column.PositionOfEdge == EPositionOfEdge.Left)
                    {
                        concreteCoverLeft = column.c;
                    }
                    else
                    {
                        concreteCoverRight = column.c;
                    }

                    break;
                case 4: // Eck-Kragarm.
                case 7: // Pilzkopfstütze mit Eck-Kragarm.
                    // The flags are tested one by one, so a corner value sets two sides.
                    if ((column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        concreteCoverLeft = column.c;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        concreteCoverRight = column.c;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        concreteCoverTop = column.e;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        concreteCoverBottom = column.e;
                    }
                    break;
                // Each flagged side of the L-shaped column gets length 0. Its strip is then drawn
                // with zero size, and the boundary lines shrink to zero length.
                case 8: // Winkel-Stütze.
                    if ((column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        concreteCoverLeft = 0;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        concreteCoverRight = 0;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        concreteCoverTop = 0;
                    }
                    if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        concreteCoverBottom = 0;
                    }
                    break;

                case 9: // Pilzkopfstütze mit aufwärts bzw. abwärtsrichtendem Kragen ohne Decke.
                    // Top sets the top strip to 0; any other value sets the bottom strip to 0.
                    if (column.PositionOfEdge == EPositionOfEdge.Top)
                    {
                        concreteCoverTop = 0;
                    }
                    else
                    {
                        concreteCoverBottom = 0;
                    }
                    break;
            }

            //// Startpunkt der FDB-Rechtecke wird hier gestetzt.
            double offsetX0 = 0;
            double offsetY0 = 0;

            double offsetStartX = 0;
            double offsetStartY = 0;

            double width = column.a;
            double height = column.b;
            // The round and L-shaped types use a as the height too, as SetJointOffset does.
            if (column.GeoCase == 5 ||
                column.GeoCase == 6 ||
                column.GeoCase == 7 ||
                column.GeoCase == 8)
            {
                height = column.a;
            }

            // offsetX0 and offsetY0 move a strip's centre line off the axis; offsetStartX and
            // offsetStartY move the strips' inner ends from the column face toward the centre.
            SetJointOffset(column, girder, out offsetX0, out offsetY0, out offsetStartX, out offsetStartY);

            // Strips running left and right come from a horizontal girder with a parallel joint or
            // a vertical girder with a perpendicular joint. When both joint flags are set, each
            // flag triggers one of the two blocks, so both pairs of strips appear.
            if ((girder.Direction == ELatticeGirderDirection.Horizontal && girder.JointParallelToFDB) ||
                (girder.Direction == ELatticeGirderDirection.Vertical && girder.JointPerpendicularToFDB))
            {
                maskToApplyToTheContent = new XElement(aw + "g");

                ////rechts
                if (concreteCoverRight > 0.001)
                {
                    // A side of length 0 stays 0. Otherwise the strip grows by offsetStartX, so it
                    // keeps the same outer end after its start moves inward: with a = 400, ls =
                    // 100 and offsetStartX = 200, the right strip runs from x = 0 to x = 300.
                    concreteCoverRight += offsetStartX;
                }

                // A filled 40-unit band centred on y = offsetY0, outlined along its long sides by
                // the two lines that follow.
                maskToApplyToTheContent.Add(
                    new XElement(aw + "rect",
                        new XAttribute("x", width / 2 - offsetStartX),
                        new XAttribute("y", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("width", concreteCoverRight),
                        new XAttribute("height", widthOfColumnGeometryFromEdgeToColumn),
                        new XAttribute("stroke", colorjointsFillColor),
                        new XAttribute("fill", colorjointsFillColor),
                        new XAttribute("stroke-width", "1")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", width / 2 - offsetStartX),
                        new XAttribute("y1", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("x2", width / 2 - offsetStartX + concreteCoverRight),
                        new XAttribute("y2", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));
                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", width / 2 - offsetStartX),
                        new XAttribute("y1", offsetY0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("x2", width / 2 - offsetStartX + concreteCoverRight),
                        new XAttribute("y2", offsetY0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));

                ////links
                if (concreteCoverLeft > 0.001)
                {
                    // The left side mirrors the right: the strip ends at -width/2 + offsetStartX
                    // and extends outward by its length.
                    concreteCoverLeft += offsetStartX;
                }

                maskToApplyToTheContent.Add(
                    new XElement(aw + "rect",
                        new XAttribute("x", -width / 2 + offsetStartX - concreteCoverLeft),
                        new XAttribute("y", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("width", concreteCoverLeft),
                        new XAttribute("height", widthOfColumnGeometryFromEdgeToColumn),
                        new XAttribute("stroke", colorjointsFillColor),
                        new XAttribute("fill", colorjointsFillColor),
                        new XAttribute("stroke-width", "1")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", -width / 2 + offsetStartX - concreteCoverLeft),
                        new XAttribute("y1", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("x2", -width / 2 + offsetStartX),
                        new XAttribute("y2", offsetY0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", -width / 2 + offsetStartX - concreteCoverLeft),
                        new XAttribute("y1", offsetY0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("x2", -width / 2 + offsetStartX),
                        new XAttribute("y2", offsetY0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));
            }

            // Strips running up and down come from a vertical girder with a parallel joint or a
            // horizontal girder with a perpendicular joint.
            if ((girder.Direction == ELatticeGirderDirection.Vertical && girder.JointParallelToFDB) ||
                (girder.Direction == ELatticeGirderDirection.Horizontal && girder.JointPerpendicularToFDB))
            {
                if (maskToApplyToTheContent == null)
                {
                    maskToApplyToTheContent = new XElement(aw + "g");
                }

                ////oben
                if (concreteCoverTop > 0.001)
                {
                    // Same lengthening as on the right side, using offsetStartY: with b = 300, ls
                    // = 100 and offsetStartY = 150, the top strip runs from y = 0 to y = 250.
                    concreteCoverTop += offsetStartY;
                }

                maskToApplyToTheContent.Add(
                    new XElement(aw + "rect",
                        new XAttribute("x", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y", height / 2 - offsetStartY),
                        new XAttribute("width", widthOfColumnGeometryFromEdgeToColumn),
                        new XAttribute("height", concreteCoverTop),
                        new XAttribute("stroke", colorjointsFillColor),
                        new XAttribute("fill", colorjointsFillColor),
                        new XAttribute("stroke-width", "0")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y1", height / 2 - offsetStartY),
                        new XAttribute("x2", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y2", height / 2 + concreteCoverTop - offsetStartY),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", offsetX0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y1", height / 2 - offsetStartY),
                        new XAttribute("x2", offsetX0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y2", height / 2 + concreteCoverTop - offsetStartY),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));

                ////unten
                if (concreteCoverBottom > 0.001)
                {
                    // The bottom strip ends at -height/2 + offsetStartY and extends downward by
                    // its length.
                    concreteCoverBottom += offsetStartY;
                }

                maskToApplyToTheContent.Add(
                    new XElement(aw + "rect",
                        new XAttribute("x", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y", -height / 2 - concreteCoverBottom + offsetStartY),
                        new XAttribute("width", widthOfColumnGeometryFromEdgeToColumn),
                        new XAttribute("height", concreteCoverBottom),
                        new XAttribute("stroke", colorjointsFillColor),
                        new XAttribute("fill", colorjointsFillColor),
                        new XAttribute("stroke-width", "0")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y1", -height / 2 - concreteCoverBottom + offsetStartY),
                        new XAttribute("x2", offsetX0 - widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y2", -height / 2 + offsetStartY),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));

                maskToApplyToTheContent.Add(
                    new XElement(aw + "line",
                        new XAttribute("x1", offsetX0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y1", -height / 2 - concreteCoverBottom + offsetStartY),
                        new XAttribute("x2", offsetX0 + widthOfColumnGeometryFromEdgeToColumn / 2),
                        new XAttribute("y2", -height / 2 + offsetStartY),
                        new XAttribute("stroke", colorOfFDBJoints),
                        new XAttribute("stroke-width", "4")));
            }

            // The group holds up to four strips, each with its two boundary lines.
            return maskToApplyToTheContent;
        }

        /// <summary>
        /// Limits berechnen.
        /// </summary>
        /// <param name="column">Stütze.</param>
        /// <param name="slab">Decke.</param>
        /// <param name="girder">Träger.</param>
        /// <param name="arragement">Anordnung.</param>
        /// <param name="ls">Schließung.</param>
        /// <param name="min">minimum.</param>
        /// <param name="max">maximum.</param>
        private void SVGGetLimits(
            IColumnGeometryModel column,
            ISlabGeometryModel slab,
            ILatticeGirderModel girder,
            ILatticeGirderArrangement arragement,
            double ls,
            ref Vector2D min,
            ref Vector2D max)
        {
            // Extends the bounds prepared by the caller by each free edge distance of the column
            // type. For the round and L-shaped types, the vertical extent is first reset to plus
            // and minus a/2, because their drawn height is a rather than b.
            switch (column.GeoCase)
            {
                case 2: // einseitiger Kragarm (aufwärts bzw. abwärts).
                    // Only an exact Top or Bottom extends the bounds; any other value leaves the
                    // vertical bounds unchanged.
                    if (column.PositionOfEdge == EPositionOfEdge.Top)
                    {
                        max.Y += column.e;
                    }
                    else if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        min.Y -= column.e;
                    }
                    break;
                case 3: // einseitiger Kragarm (nach links bzw. nach rechts).
                    if (column.PositionOfEdge == EPositionOfEdge.Left)
                    {
                        min.X -= column.c;
                    }
                    else if (column.PositionOfEdge == EPositionOfEdge.Right)
                    {
                        max.X += column.c;
                    }

                    break;
                case 4: // Eck-Kragarm (viertelebene).
                    // Because of the else-if, a value flagged both Top and Bottom only extends
                    // max.Y; in the same way, Left wins over Right below.
                    if ((column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y += column.e;
                    }
                    else if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y -= column.e;
                    }

                    if ((column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        min.X -= column.c;
                    }
                    else if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        max.X += column.c;
                    }

                    break;
                case 5: // Zylinderförmige Stütze.
                    min.Y = -column.a / 2;
                    max.Y = column.a / 2;
                    break;
                case 6: // Pilzkopfstütze (aufwärts bzw. abwärts).
                    min.Y = -column.a / 2;
                    max.Y = column.a / 2;
                    if (column.PositionOfEdge == EPositionOfEdge.Top)
                    {
                        max.Y += column.e;
                    }
                    else if (column.PositionOfEdge == EPositionOfEdge.Bottom)
                    {
                        min.Y -= column.e;
                    }

                    break;
                case 7: // pilzkopfstütze mit Eck-Kragarm. (viertelebene).
                    min.Y = -column.a / 2;
                    max.Y = column.a / 2;
                    if ((column.PositionOfEdge & EPositionOfEdge.Top) == EPositionOfEdge.Top)
                    {
                        max.Y += column.e;
                    }
                    else if ((column.PositionOfEdge & EPositionOfEdge.Bottom) == EPositionOfEdge.Bottom)
                    {
                        min.Y -= column.e;
                    }

                    if ((column.PositionOfEdge & EPositionOfEdge.Left) == EPositionOfEdge.Left)
                    {
                        min.X -= column.c;
                    }
                    else if ((column.PositionOfEdge & EPositionOfEdge.Right) == EPositionOfEdge.Right)
                    {
                        max.X += column.c;
                    }

                    break;
                case 8: // Winkel-Stütze.
                    min.Y = -column.a / 2;
                    max.Y = column.a / 2;
                    break;
                // These types, and any unknown GeoCase, keep the column rectangle bounds.
                case 9: // Pilzkopfstütze mit aufwärts bzw. abwärtsrichtendem Kragen ohne Decke.
                case 10: // Pilzkopf-Säule.
                default:
                    break;
            }

            // Each girder's end point, BasePoint + Direction * Length, widens the bounds; the base
            // point itself is not added here.
            foreach (var latticeGirder in arragement.LatticeGirders)
            {
                var p2 = latticeGirder.BasePoint + latticeGirder.Direction * latticeGirder.Length;
                min.X = Math.Min(min.X, p2.X);
                min.Y = Math.Min(min.Y, p2.Y);
                max.X = Math.Max(max.X, p2.X);
                max.Y = Math.Max(max.Y, p2.Y);
            }

        }

        /// <summary>
        /// Konstruiert den Versatz (Joints).
        /// </summary>
        /// <param name="column">Stütze.</param>
        /// <param name="girder">Träger.</param>
        /// <param name="offsetX0">X-Offset.</param>
        /// <param name="offsetY0">Y-Offset.</param>
        /// <param name="offsetStartX">Start X-Offset.</param>
        /// <param name="offsetStartY">Start Y-Offset.</param>
        private void SetJointOffset(
            IColumnGeometryModel column,
            ILatticeGirderModel girder,
            out double offsetX0,
            out double offsetY0,
            out double offsetStartX,
            out double offsetStartY)
        {
            // All four outputs start at 0, which leaves a strip centred on the axis and starting
            // at the column face; only a matching direction and alignment below change them.
            offsetX0 = 0d;
            offsetY0 = 0d;

            offsetStartX = 0;
            offsetStartY = 0;

            double width = column.a;
            double height = column.b;
            // The round and L-shaped types measure a in both directions.
            if (column.GeoCase == 5 ||
                column.GeoCase == 6 ||
                column.GeoCase == 7 ||
                column.GeoCase == 8)
            {
                height = column.a;
            }

            // Perpendicular joint: a horizontal girder uses the horizontal alignment to move the
            // up-down strips to x = ±(width - 40)/2, and a vertical girder uses the vertical
            // alignment to move the left-right strips to y = ±(height - 40)/2. With width 400 the
            // centre sits at ±180, so the 40-unit strip spans 160 to 200 and ends flush with the
            // column face.
            if (girder.JointPerpendicularToFDB)
            {
                if (girder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    switch (girder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            offsetX0 = -(width - 40d) / 2;
                            // The up-down strips then start at the column centre instead of at its
                            // face.
                            offsetStartY = height / 2;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (width - 40d) / 2;
                            offsetStartY = height / 2;
                            break;
                    }
                }
                if (girder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (girder.JointVerticalAlignment)
                    {
                        // Bottom gives the positive offset and Top the negative one. For height
                        // 300 that is +130 or -130, so the strip spans 110 to 150 or -150 to -110.
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = (height - 40d) / 2;
                            offsetStartX = width / 2;
                            break;
                        case EJointVerticalAlignment.Top:
                            offsetY0 = -(height - 40d) / 2;
                            offsetStartX = width / 2;
                            break;
                    }
                }
            }

            // Parallel joint: the same offsets, with the alignments swapped between the
            // directions. For any one direction the two blocks write different outputs, so with
            // both joint flags set neither block overwrites the other.
            if (girder.JointParallelToFDB)
            {
                if (girder.Direction == ELatticeGirderDirection.Vertical)
                {
                    switch (girder.JointHorizontalAlignment)
                    {
                        case EJointHorizontalAlignment.Left:
                            offsetX0 = -(width - 40d) / 2;
                            offsetStartY = height / 2;
                            break;
                        case EJointHorizontalAlignment.Right:
                            offsetX0 = (width - 40d) / 2;
                            offsetStartY = height / 2;
                            break;
                    }
                }
                if (girder.Direction == ELatticeGirderDirection.Horizontal)
                {
                    // Any alignment value not listed in these switches leaves the offsets at 0.
                    switch (girder.JointVerticalAlignment)
                    {
                        case EJointVerticalAlignment.Bottom:
                            offsetY0 = (height - 40d) / 2;
                            offsetStartX = width / 2;
                            break;
                        case EJointVerticalAlignment.Top:
                            offsetY0 = -(height - 40d) / 2;
                            offsetStartX = width / 2;
                            break;
                    }
                }
            }
        }
    }
}
