/*
 * Runs every calculation position in list order and gathers their left and right results into one
 * fresh Results.
 */
using SellaVia.Common;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using BrariTor.Calculation.Contracts;

namespace BrariTor.Calculation
{
    internal class Calculation
    {
        public Calculation()
        {
            CalculationPositions = new List<CalculationPosition>();
        }

        public IResults Results { get; private set; }
        public List<CalculationPosition> CalculationPositions { get; private set; }

        /// <summary>
        /// Replaces Results on every call, so rows from an earlier run are dropped. Row i of Left
        /// and row i of Right both belong to position i.
        /// </summary>
        public void Start()
        {
            Results = new Results();

            CalculationPositions.ForEach(n =>
            {
                n.Start();
                Results.Left.Rows.Add(n.LeftResults);
                Results.Right.Rows.Add(n.RightResults);
            });
        }
    }
}
