/*
 * Prints the equivalent fatigue resistance of the shear interface for two optional sides. GetLines
 * first emits the centered general formula and the angle note from GetFormula, then every line of
 * the nested DeltaSigmaRsd provider, then the formula with values, and last each side's result.
 * Angle and factor texts are shared through BothSides, while rho, the stress range and the result
 * text come per side from SideValues.
 */
using System.Collections.Generic;

namespace BrariTor.Printing.DetailResult.Fatigue
{
    internal sealed class ShearConnectionBlock_Vrdifatequ : BlockProviderBase, IBlockProvider
    {
        public ShearConnectionBlock_Vrdifatequ(BothSides both, SideValues left, SideValues right)
        {
            Both = both;
            Left = left;
            Right = right;
        }

        public BothSides Both { get; }

        private SideValues Left { get; }

        private SideValues Right { get; }

        public IEnumerable<string> GetLines()
        {
            foreach (var line in GetFormula())
            {
                yield return line;
            }

            // DeltaSigmaRsd is another block provider whose lines are spliced in unchanged; if it
            // is null, the enumeration throws NullReferenceException on reaching this point.
            foreach (var line in Both.DeltaSigmaRsd.GetLines())
            {
                yield return line;
            }

            // A side that is null or needs no reinforcement contributes an empty term.
            string leftTerm = Left != null && Left.IsReinforcementNecessary ? GetValuedFormulaTerm(Left) : string.Empty;
            string rightTerm = Right != null && Right.IsReinforcementNecessary ? GetValuedFormulaTerm(Right) : string.Empty;

            // Equal terms are printed once with ESide.None and the "*" suffix; this also covers
            // both sides being null or both terms being empty, which prints a starred line with
            // nothing after the equals sign.
            if (string.Equals(leftTerm, rightTerm))
            {
                yield return GetValuedFormula(ESide.None, leftTerm);
            }
            else
            {
                if (Left != null)
                {
                    yield return GetValuedFormula(Left.Side, leftTerm);
                }

                if (Right != null)
                {
                    yield return GetValuedFormula(Right.Side, rightTerm);
                }
            }

            // A missing side leaves its half empty, so the result line still holds the other side.
            string left = Left != null
                ? Left($"{Varnames.ShearConnection.Delta_vrdifatequ(ESide.Left)} = {Left.Texts.Delta_Vrdifatequ}")
                : string.Empty;

            string right = Right != null
                ? Right($"{Varnames.ShearConnection.Delta_vrdifatequ(ESide.Right)} = {Right.Texts.Delta_Vrdifatequ}")
                : string.Empty;

            yield return left + right;
        }

        public IEnumerable<string> GetFormula()
        {
            // The "*" marks the side-independent form, matching the suffix that GetValuedFormula
            // adds for ESide.None.
            yield return Center($"{Varnames.ShearConnection.Delta_vrdifatequ()}* = {Varnames.Rho} / 100 · {Varnames.ShearCapacity.DeltaSigma_Rsd} · ({Both.Texts.SinFactor} · sin{Varnames.Alpha} + {Both.Texts.CosFactor} · cos{Varnames.Alpha})");

            // The numeric Alpha2 decides whether one or two angles are shown, but the printed
            // angles come from Texts.
            if (Both.Values.Alpha2.HasValue)
            {
                yield return Center($"mit {Varnames.ShearConnection.Alpha1} = {Both.Texts.Alpha1} und {Varnames.ShearConnection.Alpha2} = {Both.Texts.Alpha2}");
            }
            else
            {
                yield return Center($"mit {Varnames.Alpha} = {Both.Texts.Alpha1}");
            }
        }

        public string GetValuedFormula(SideValues values)
        {
            return GetValuedFormula(values.Side, GetValuedFormulaTerm(values));
        }

        public string GetValuedFormula(ESide side, string formulaTerm)
        {
            string suffix = string.Empty;

            // Only ESide.None gets the star; Left and Right are told apart by the side suffix in
            // the variable name instead.
            if (side == ESide.None)
            {
                suffix = "*";
            }

            return Left($"{Varnames.ShearConnection.Delta_vrdifatequ(side)}{suffix} = {formulaTerm}");
        }

        public string GetValuedFormulaTerm(SideValues values)
        {
            // Example: SinFactor "1", CosFactor "0,5" and Alpha1 "45" give "1 · sin(45) + 0,5 ·
            // cos(45)"; a second angle appends the same pair for Alpha2 with the same factors.
            var term = $"{Both.Texts.SinFactor} · sin({Both.Texts.Alpha1}) + {Both.Texts.CosFactor} · cos({Both.Texts.Alpha1})";

            if (Both.Values.Alpha2.HasValue)
            {
                term += $" + {Both.Texts.SinFactor} · sin({Both.Texts.Alpha2}) + {Both.Texts.CosFactor} · cos({Both.Texts.Alpha2})";
            }

            return $"{values.Texts.Rho} / 100 · {values.Texts.DeltaSigmaRsd} · ({term})";
        }

        /// <summary>
        /// This is a class rather than a struct, so a side can be null; GetLines treats null as an
        /// absent side.
        /// </summary>
        internal class SideValues
        {
            public ESide Side;
            public bool IsReinforcementNecessary;
            public Text Texts;

            internal struct Text
            {
                public string Rho;
                public string DeltaSigmaRsd;
                public string Gamma_fat;
                public string Delta_Vrdifatequ;
            }
        }

        internal struct BothSides
        {
            public Text Texts;
            public Calculation Values;
            public IBlockProvider DeltaSigmaRsd;

            internal struct Calculation
            {
                public double SinFactor;
                public double CosFactor;
                public double Alpha1;
                public double? Alpha2;
            }

            internal struct Text
            {
                public string SinFactor;
                public string CosFactor;
                public string Alpha1;
                public string Alpha2;
            }
        }
    }
}
