/*
 * Extends CalculationEU by reading fck from a "C xx/yy" class string. fcd is computed with a
 * factor of 1.0 instead of a reduction, and the minimum reinforcement-ratio check always passes.
 */
using System;
using System.Text.RegularExpressions;
using Pririra.Contracts;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
	[Serializable()]
	public class CalculationSWE : CalculationEU
	{
        public CalculationSWE()
        {
        }

		public CalculationSWE(IApplicationService serviceContainer) : this()
		{
			this.serviceContainer = serviceContainer;
		}

        protected override void SetConcreteValues()
        {
            // Only the first number is used. For example, "C30/37" or "C 30 / 37" gives fck 30.
            // With no match, fck keeps its previous value.
            string pattern = @"C *(\d{2}) *\/ *(\d{2})";
            Match m = Regex.Match(Concrete, pattern);
            if (m.Success)
            {
                fck = Convert.ToDouble(m.Groups[1].Value);
            }

            double GAMMA_F = 1.0;
            if (fck >= 55.0) GAMMA_F = 1.0 / (1.1 - fck / 500.0);
            fcd = 1.0 * fck / (m_GAMMA_C * GAMMA_F);
        }

        /// <summary>
        /// Runs GetMinRohM for its side effects and always reports success.
        /// </summary>
        protected override bool RohGreaterEqualMinRoh()
        {
            
                GetMinRohM();
            
             return true;
        }
    }
}
