/*
 * Pairs one side's static input with its fatigue input; the service leaves Fatigue null when
 * fatigue does not apply.
 */
using SellaVia.Common;
using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using BrariTor.Calculation.Contracts;

namespace BrariTor.Calculation
{
    internal class CalculationCategoryOnSide
    {
        public CalculationCategoryOnSide()
        {
        }

        public CalculationOnSide Static { get; set; }
        public CalculationOnSide Fatigue { get; set; }
    }
}
