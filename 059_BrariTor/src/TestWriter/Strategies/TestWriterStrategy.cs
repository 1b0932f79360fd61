/*
 * Emits one complete test method per load area of the current position. Each method sets the slab,
 * lattice girder and element inputs, runs the calculation and then asserts the results recorded
 * for that load area.
 */
using System;
using System.Collections;
using BrariTor.Commands;
using BrariTor.Project;

namespace BrariTor.TestWriter.Strategies
{
    /// <summary>Generiert den C#-Unittest aus dem aktuellen Projekt</summary>
    internal class TestWriterStrategy : TestWriterStrategyBase
    {
        #region Constructors

        /// <summary>
        /// Services are resolved in the base constructor. The position itself is read later, in
        /// GetTest.
        /// </summary>
        public TestWriterStrategy(IServiceProvider container) : base(container) { }

        #endregion Constructors

        #region AbstractWriterStrategy implementations

        /// <summary>
        /// Called by the base GetTest after position and the string builder are set and the
        /// invariant culture is active.
        /// </summary>
        protected override void CreateText()
        {
            //Für jeden Feldbereich
            foreach (ILoadArea lo in position.LoadAreas)
            {
                // The method name is the prefix plus the area's Position, sanitized by Header. For
                // example, "BrariTor_Test_1.2" becomes "BrariTor_Test_1_2".
                Header(headerText + "_" + lo.Position);
                sb.AppendLine("            #region Eingabe");
                Slab();
                // Must come before the emitted calculation.Start line, because LatticeGirder emits
                // the declaration of the calculation variable that line uses.
                LatticeGirder();
                Element(lo);
                sb.AppendLine("            #endregion");
                sb.AppendLine();
                sb.AppendLine("            //Berechnung");
                sb.AppendLine("            calculation.Start();");
                sb.AppendLine();
                sb.AppendLine("            #region Ausgabe");
                // The area's index in LoadAreas picks the matching result row from the live
                // calculation. The generated test itself holds only one area, so it reads Rows[0].
                Output(((IList)position.LoadAreas).IndexOf(lo));
                sb.AppendLine("            #endregion");
                sb.AppendLine("        }");
                sb.AppendLine();
            }
        }

        #endregion
    }
}
