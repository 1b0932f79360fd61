/*
 * Builds pieces of a markup string for printed detailing results: fixed tokens for symbols,
 * subscripts, tabs and operators, shear symbols with a side suffix, and formatted measurement
 * values. Its members are protected, so derived classes join these pieces with Concat, Bold,
 * Bracket and the other wrappers to form whole lines. Every method returns a new string, and the
 * only state is a number format captured at construction plus a cached middle-dot string. Numbers
 * formatted by the digits overload follow the culture current at construction, while the other
 * overloads follow the culture current at each call.
 */
using SellaVia.Measurement;
using BrariTor.Contracts.Model;
using BrariTor.Contracts.Model.Detailing;
using System;
using System.Globalization;
using System.Linq;
using BrariTor.Contracts.Properties;

namespace BrariTor.Printing.Factories
{
    internal class DetrailResultsFactoryBase
    {
        /// <summary>
        /// Writable copy of the construction-time culture's number format with grouping turned off;
        /// only ValueString(double, int) uses it.
        /// </summary>
        private NumberFormatInfo nfi;
        /// <summary>
        /// Middle-dot character as a string, returned by Dot.
        /// </summary>
        private string dot = '·'.ToString();

        public DetrailResultsFactoryBase()
        {
            // The thread culture is read once here, so a later culture change on the thread does
            // not affect ValueString(double, int) for this instance.
            CultureInfo currentCulture = System.Threading.Thread.CurrentThread.CurrentCulture;
            // A culture's NumberFormat may be read-only, and setting a property on it would throw;
            // the clone is writable and the change stays local to this instance.
            nfi = (NumberFormatInfo)currentCulture.NumberFormat.Clone();
            // An empty group separator keeps thousands together: with N2 under en-US, 12345.678
            // prints as "12345.68" instead of "12,345.68".
            nfi.NumberGroupSeparator = string.Empty;
        }

        #region internal strings

        /// <summary>
        /// Each tab token carries its number inside the brackets, and the property name mirrors
        /// that number.
        /// </summary>
        protected string Tab10 { get { return "</TAB[10]/>"; } }
        protected string Tab20 { get { return "</TAB[20]/>"; } }
        protected string Tab30 { get { return "</TAB[30]/>"; } }
        protected string Tab40 { get { return "</TAB[40]/>"; } }
        protected string Tab45 { get { return "</TAB[45]/>"; } }
        protected string Tab50 { get { return "</TAB[50]/>"; } }
        protected string Tab60 { get { return "</TAB[60]/>"; } }
        protected string Tab70 { get { return "</TAB[70]/>"; } }
        protected string Tab80 { get { return "</TAB[80]/>"; } }
        protected string Tab85 { get { return "</TAB[85]/>"; } }
        protected string Tab90 { get { return "</TAB[90]/>"; } }
        protected string Tab100 { get { return "</TAB[100]/>"; } }
        protected string Tab110 { get { return "</TAB[110]/>"; } }

        protected string RohL { get { return "</SYM/r/></BOT/l/>"; } }
        protected string fck { get { return "f</BOT/ck/>"; } }
        protected string fcd { get { return "f</BOT/cd/>"; } }
        protected string fctd { get { return "f</BOT/ctd/>"; } }
        protected string fctk005 { get { return "f</BOT/ctk,0.005/>"; } }
        protected string bw { get { return "b</BOT/w/>"; } }

        protected string ArrowToLeft { get { return "</WDS/#232/> ";} }
        protected string Theta { get { return " </SYM/#113/>"; } }
        protected string VRdcc { get { return "V</BOT/Rd,cc/>"; } }
        protected string Sigmacd { get { return "</SYM/s/></BOT/cd/>"; } }
        protected string Alphacc { get { return "</SYM/a/></BOT/cc/>"; } }
        protected string Alphac { get { return "</SYM/a/></BOT/c/>"; } }
        protected string Gammac { get { return "</SYM/g/></BOT/c/>"; } }
        protected string mue { get { return "</SYM/m/>"; } }
        protected string nue { get { return "</SYM/n/>"; } }
        protected string lfm { get { return "/m"; } }

        protected string Dot { get { return dot; } }
        protected string Div { get { return "/"; } }
        protected string Div_Space { get { return " / "; } }
        protected string Plus { get { return "+"; } }
        protected string Plus_Space { get { return " + "; } }
        /// <summary>
        /// This is a non-ASCII minus character, not the hyphen-minus, so it does not compare equal
        /// to "-".
        /// </summary>
        protected string Minus { get { return "−"; } }


        protected string GE { get { return "</SYM/#179/> "; } }
        protected string GE_Space { get { return " </SYM/#179/> "; } }
        protected string LE { get { return "</SYM/#163/> "; } }
        protected string LE_Space { get { return " </SYM/#163/> "; } }
        protected string Sqrt { get { return "</SYM/#214/>"; } }
        protected string a_s { get { return "a</BOT/s/>"; } }
        protected string fyd { get { return "f</BOT/yd/>"; } }

        protected string cotAlpha { get { return "cot </SYM/a/>"; } }
        protected string cot2Theta { get { return "cot</TOP/2/> </SYM/#113/>"; } }

        protected string Alpha { get { return "</SYM/a/>"; } }
        protected string Alpha1 { get { return "</SYM/a/></BOT/1/>"; } }
        protected string Alpha2 { get { return "</SYM/a/></BOT/2/>"; } }

        protected string sinAlpha { get { return "sin </SYM/a/>"; } }
        protected string sin { get { return "sin "; } }
        protected string cos { get { return "cos "; } }
        protected string cosAlpha { get { return "cos </SYM/a/>"; } }

        protected string Pi { get { return "</SYM/p/>"; } }

        protected string DiameterSign { get { return "</SYM/#198/>"; } }

        protected string vRdiMax { get { return "v</BOT/Rdi,max/>"; } }

        protected string ColorEnd { get { return "</Color/>"; } }

        #endregion

        #region shear

        /// <summary>
        /// Each shear symbol appends the suffix from Side inside its subscript: VEd(ESide.Left)
        /// gives "V&lt;/BOT/Ed,li/&gt;" and VEd(ESide.None) gives "V&lt;/BOT/Ed/&gt;".
        /// </summary>
        protected string VEd(ESide side) { return string.Format("V</BOT/Ed{0}/>", Side(side)); }
        protected string vEd(ESide side) { return string.Format("v</BOT/Ed{0}/>", Side(side)); }
        protected string As(ESide side) { return string.Format("A</BOT/s{0}/>", Side(side)); }
        protected string Asw(ESide side) { return string.Format("A</BOT/sw{0}/>", Side(side)); }
        protected string VRdc(ESide side) { return string.Format("V</BOT/Rd,c{0}/>", Side(side)); }
        protected string vRdi(ESide side) { return string.Format("v</BOT/Rdi{0}/>", Side(side)); }
        protected string VRd_max(ESide side) { return string.Format("V</BOT/Rd,max{0}/>", Side(side)); }
        protected string VRd_max_GT(ESide side) { return string.Format("V</BOT/Rd,max,GT{0}/>", Side(side)); }
        protected string VRdsy(ESide side) { return string.Format("V</BOT/Rd,sy{0}/>", Side(side)); }
        /// <summary>
        /// Roh, cotTheta and Psi strip the comma because the side is their whole subscript:
        /// Roh(ESide.Right) gives "&lt;/SYM/r/&gt;&lt;/BOT/re/&gt;", and ESide.None leaves an empty
        /// BOT tag.
        /// </summary>
        protected string Roh(ESide side) { return string.Format("</SYM/r/></BOT/{0}/>", Side(side).Replace(",", string.Empty)); }
        protected string cotTheta(ESide side) { return string.Format("cot </SYM/#113/></BOT/{0}/>", Side(side).Replace(",", string.Empty)); }
        protected string sg(ESide side) { return string.Format("s</BOT/g{0}/>", Side(side)); }
        protected string Psi(ESide side) { return string.Format("</SYM/Y/></BOT/{0}/>", Side(side).Replace(",", string.Empty)); }
        #endregion

        #region Strings
        private string li { get { return ",li"; } }
        private string re { get { return ",re"; } }
        /// <summary>
        /// Maps a side to its subscript suffix with the leading comma included; None yields an
        /// empty string, so the symbol prints without a side.
        /// </summary>
        private string Side(ESide side)
        {
            switch (side)
            {
                case ESide.None:
                    return string.Empty;
                case ESide.Left:
                    return this.li;
                case ESide.Right:
                    return this.re;
                // Any value outside the three named members, such as a cast integer, is treated
                // like Right.
                default:
                    return this.re;
            }
        }

        protected string EqualSign { get { return "= "; } }
        protected string EqualSign_Space { get { return " = "; } }
        #endregion


        protected string Concat(params string[] list)
        {
            // Null entries in the list are treated as empty strings by string.Concat.
            return string.Concat(list);
        }

        protected string ValueString(double value, int digits)
        {
            // Builds a format such as "N3" from digits, so the result has exactly that many
            // rounded decimals and no group separators because it uses nfi.
            return value.ToString(string.Format("N{0}", digits), nfi);
        }

        /// <summary>
        /// Returns e.g. "1.23"
        /// </summary>
        protected string ValueString(double value, string format)
        {
            // Unlike the digits overload, this uses the culture current at call time, including
            // its group separator for formats that group.
            return value.ToString(format);
        }

        /// <summary>
        /// Returns e.g. "8 kN/m"
        /// </summary>
        protected string ValueString(Lineload value)
        {
            // Always converts to kN/m and keeps one decimal, so 12.345 kN/m prints as "12.3 kN/m"
            // in a culture with a dot separator.
            return value.Value(Lineload.kN_m).ToString("0.0") + " " + Lineload.kN_m.Symbol;
        }

        protected string ValueString(Degree value)
        {
            // No space goes between the number and the degree symbol, unlike the other overloads;
            // up to two decimals are shown with trailing zeros dropped, so 45.50 prints as "45.5".
            return value.Value(Degree.DEG).ToString("0.##") + Degree.DEG.Symbol;
        }

        protected string ValueString(Lineload value, MeasurementUnit<Lineload> unit)
        {
            // Dispatch is by symbol text, so a unit with any other symbol falls to the default
            // branch, which prints the raw value with the unformatted ToString.
            switch (unit.Symbol)
            {
                case "N/m":
                    // N/m values are rounded to whole numbers.
                    return value.Value(unit).ToString("0") + " " + unit.Symbol;
                case "kN/m":
                    return value.Value(Lineload.kN_m).ToString("0.0") + " " + Lineload.kN_m.Symbol;
                default:
                    return value.Value(unit).ToString() + " " + unit.Symbol;
            }
        }

        /// <summary>
        /// Returns e.g. "8 mm"
        /// </summary>
        protected string ValueString(Linear value)
        {
            return value.Value(Linear.mm).ToString("0") + " " + Linear.mm.Symbol;
        }

        protected string ValueString(Linear value, MeasurementUnit<Linear> unit)
        {
            // Precision depends on the unit: 1234 mm prints "1234 mm", "123.4 cm" or "1.234 m"; a
            // value of 1250 mm asked in cm prints "125 cm" because "0.#" drops a trailing zero.
            switch (unit.Symbol)
            {
                case "mm":
                    return value.Value(Linear.mm).ToString("0") + " " + Linear.mm.Symbol;
                case "cm":
                    return value.Value(Linear.cm).ToString("0.#") + " " + Linear.cm.Symbol;
                case "m":
                    return value.Value(Linear.m).ToString("0.###") + " " + Linear.m.Symbol;
                default:
                    return value.Value(unit).ToString() + " " + unit.Symbol;
            }
        }

        /// <summary>
        /// Returns e.g. "8 N/mm²"
        /// </summary>
        protected string ValueString(Distributedload value)
        {
            // Up to three decimals with trailing zeros dropped, so 2.500 prints as "2.5" followed
            // by the unit symbol.
            return value.Value(Distributedload.N_mm2).ToString("0.###") + " " + Distributedload.N_mm2.Symbol;
        }

        protected string ValueString(Surface value)
        {
            // Rounded to whole units of Surface.mm2, so fractions of that unit never print.
            return value.Value(Surface.mm2).ToString("0") + " " + Surface.mm2.Symbol;
        }

        /// <summary>
        /// Returns " &lt; " or " &gt; " or " = " depending on the values
        /// </summary>
        protected string CompareOperator(Lineload value1, Lineload value2)
        {
            // Both values are rounded to one decimal in kN/m before comparing, so the operator
            // matches the printed values: 12.34 and 12.31 both become 12.3 and give " = ".
            // Math.Round rounds half to even by default.
            double value1Rounded = Math.Round(value1.Value(Lineload.kN_m), 1);
            // Equality falls through to the default branch and returns " = ".
            switch (value1Rounded.CompareTo(Math.Round(value2.Value(Lineload.kN_m), 1)))
            {
                case -1:
                    return " < ";
                case 1:
                    return " > ";
                default:
                    return " = ";
            }
        }

        /// <summary>
        /// Returns " &lt; " or " &gt; " or " = " depending on the values
        /// </summary>
        protected string CompareOperator(Distributedload value1, Distributedload value2)
        {
            // Rounds to three decimals in N/mm², the same precision ValueString(Distributedload)
            // prints.
            double value1Rounded = Math.Round(value1.Value(Distributedload.N_mm2), 3);
            switch (value1Rounded.CompareTo(Math.Round(value2.Value(Distributedload.N_mm2), 3)))
            {
                case -1:
                    return " < ";
                case 1:
                    return " > ";
                default:
                    return " = ";
            }
        }

        /// <summary>
        /// Returns " &lt; " or " &gt; " or " = " depending on the values
        /// </summary>
        protected string CompareOperator(double value1, double value2, int digits)
        {
            // Using the same digits as ValueString(double, int) keeps the operator consistent with
            // the printed numbers: 1.004 and 1.001 with digits 2 both round to 1.00 and give " =
            // ".
            double value1Rounded = Math.Round(value1, digits);
            switch (value1Rounded.CompareTo(Math.Round(value2, digits)))
            {
                case -1:
                    return " < ";
                case 1:
                    return " > ";
                default:
                    return " = ";
            }
        }

        protected string Bold(params string[] list)
        {
            // All parts are concatenated inside one BOLD tag, so tags produced by other helpers
            // end up nested inside it.
            return string.Format("</BOLD/{0}/>", string.Concat(list));
        }

        protected string BoldItalic(string text)
        {
            // Takes a single string, unlike Bold, so callers concatenate first when combining
            // parts.
            return string.Format("</BOLD+ITA/{0}/>", text);
        }

        protected string Underline(string text)
        {
            return string.Format("</UNL/{0}/>", text);
        }

        protected string Bracket(params string[] list)
        {
            // Plain parentheses, not markup, around the concatenated parts.
            return "(" + string.Concat(list) + ")";
        }

        protected string BracketSquared(params string[] list)
        {
            return "[" + string.Concat(list) + "]";
        }

        protected string BracketCurly(params string[] list)
        {
            return "{" + string.Concat(list) + "}";
        }

        protected string Pow(string text)
        {
            // Wraps text in the same TOP tag that cot2Theta uses for its exponent.
            return string.Format("</TOP/{0}/>", text);
        }

        protected string ColorStart(System.Drawing.Color color)
        {
            // Opens a color span that ColorEnd closes, so the colored text goes between the two.
            // Color.Name gives the known color name, or a hex ARGB string for colors built from
            // components.
            return string.Format("</Color/{0}/>", color.Name);
        }
    }
}
