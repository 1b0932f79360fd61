using System;
using System.Collections.Generic;
using System.Windows;
using FentaVan.Extensions;
using FentaVan.Formula;
using ProFi.Contracts;
using ProFi.Windows.ViewModels.Extensions;

namespace ProFi.Windows.ViewModels.Validation
{
    /// <summary>
    /// Responsible to transform a sytem variable into a display friendly variable
    /// </summary>
    internal static class ValidationDisplayTransformer
    {
        /// <summary>
        /// Display names for keys that the variable-name service does not resolve; each is read
        /// from resources when it is requested, so it follows the current culture.
        /// </summary>
        private static readonly Dictionary<string, Func<string>> m_localizableOperands;

        static ValidationDisplayTransformer()
        {
            m_localizableOperands = new Dictionary<string, Func<string>>();
            InitLocalizableOperands();
        }

        /// <summary>
        /// Transforms a system variable into an operand, which can be used by the formulae viewer
        /// </summary>
        /// <remarks>
        /// The return value of this function is guaranteed to  be not null
        /// </remarks>
        /// <param name="propertyKey">system generated variable key</param>
        /// <param name="provider">needed to resolve services.</param>
        /// <returns>Operand which corresponds to the system variable</returns>
        public static IOperand GetOperand(string propertyKey, IServiceProvider provider)
        {
            provider.ThrowIfNull("provider");
            IOperand operand = null;

            // Lookup order: variable-name service, then local table, then the raw key. That is why
            // the result is never null.
            var varNameService = provider.GetService<IVarNameService>();
            if (varNameService != null)
            {
                operand = varNameService[propertyKey].AsOperand();
            }

            if (operand == null)
            {
                operand = GetLocalizableOperand(propertyKey);
            }

            if (operand == null)
            {
                operand = new VarnameOperand { Name = propertyKey };
            }

            return operand;
        }

        /// <summary>
        /// Parses a system message to replace generated variables with their display names. 
        /// </summary>
        /// <param name="str">system message containing the generated variable</param>
        /// <param name="provider">needed to resolve services</param>
        /// <returns>parsed message containing the display names</returns>
        public static string ParseString(string str, IServiceProvider provider)
        {
            provider.ThrowIfNull("provider");
            var varNameService = provider.GetService<IVarNameService>();

            string result = str;
            // A single trailing period is dropped so that the last word can still match a variable
            // key. Replacement still runs on the unmodified text.
            if (str.EndsWith("."))
            {
                str = str.Remove(str.LastIndexOf('.'));
            }

            char[] delimiters = new[] { ' ', '(', ')', ',' };
            string[] vars = str.Split(delimiters);
            for (int i = 0; i < vars.Length; i++)
            {
                if (!string.IsNullOrEmpty(vars[i]))
                {
                    // This line expects the service to be present; if it is missing, a message
                    // that has any words throws.
                    var varName = varNameService[vars[i]];
                    if (varName != null)
                    {
                        // Replace swaps every occurrence, so a key that is also part of a longer
                        // word gets replaced inside it as well.
                        result = result.Replace(vars[i], varName.ToString());
                    }
                }
            }

            return result;
        }

        private static IOperand GetLocalizableOperand(string propertyKey)
        {
            if (m_localizableOperands.ContainsKey(propertyKey))
            {
                return new VarnameOperand { Name = m_localizableOperands[propertyKey]() };
            }
            return null;
        }

        private static void InitLocalizableOperands()
        {
            m_localizableOperands.Add("Pririra.DistanceBesideColumn", () => Properties.Resources.DistanceBesidesColumn);
            m_localizableOperands.Add("Pririra.DistanceToFaceToColumn", () => Properties.Resources.DistanceToFaceOfColumn);
            m_localizableOperands.Add("Pririra.BondProof.AssemblingGirderDistance", () => Properties.Resources.LatticeGirderDistance);
            m_localizableOperands.Add("Pririra.FatigueDesign.Min", () => "min VEd,fat");
            m_localizableOperands.Add("Pririra.FatigueDesign.Max", () => "max VEd,fat");
        }

    }
}
