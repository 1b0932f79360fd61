/*
 * Builds the marked-up text fragments that detail-result printouts are assembled from. It provides
 * inline tags such as TAB, SYM, BOT, TOP, BOLD, UNL and Color, plus number and unit formatting.
 * Derived factories concatenate these strings. The only state is a number format captured at
 * construction and a dot string. Side-aware members pass an ESide through the private Side helper
 * to add a ",li" or ",re" suffix. Measurement values are converted to a fixed unit and pattern,
 * and the CompareOperator overloads round to the same precision before picking the sign.
 */
using SellaVia.Measurement;
using System;
using System.Drawing;
using System.Globalization;
using System.Threading;

namespace BrariTor.Printing.Factories
{
    internal class DetailResultsFactoryBase
    {
        /// <summary>
        /// Copy of the current thread's number format with grouping removed. It is protected so
        /// derived factories can format with it, but among the members here only
        /// ValueString(double, int) uses it.
        /// </summary>
        protected NumberFormatInfo nfi;
        string dot = '·'.ToString();

        /// <summary>
        /// Clone is needed because the culture's own NumberFormatInfo can be read-only, and
        /// changing it would affect the whole thread. The copy keeps the culture's decimal
        /// separator. The culture is read once here, so a later culture switch does not reach this
        /// instance. Example: under an English culture, 12345.678 at two digits prints as 12345.68
        /// instead of 12,345.68.
        /// </summary>
        public DetailResultsFactoryBase()
        {
            var ci = Thread.CurrentThread.CurrentCulture;
            nfi = (NumberFormatInfo)ci.NumberFormat.Clone();
            nfi.NumberGroupSeparator = "";
        }

        /// <summary>
        /// Each tab property returns a fixed TAB tag holding the number in brackets; nothing is
        /// computed.
        /// </summary>
        protected string Tab10      { get { return "</TAB[10]/>";   } }
        protected string Tab20      { get { return "</TAB[20]/>";   } }
        protected string Tab30      { get { return "</TAB[30]/>";   } }
        protected string Tab40      { get { return "</TAB[40]/>";   } }
        protected string Tab45      { get { return "</TAB[45]/>";   } }
        protected string Tab50      { get { return "</TAB[50]/>";   } }
        protected string Tab60      { get { return "</TAB[60]/>";   } }
        protected string Tab70      { get { return "</TAB[70]/>";   } }
        protected string Tab80      { get { return "</TAB[80]/>";   } }
        protected string Tab85      { get { return "</TAB[85]/>";   } }
        protected string Tab90      { get { return "</TAB[90]/>";   } }
        protected string Tab100     { get { return "</TAB[100]/>";  } }
        protected string Tab110     { get { return "</TAB[110]/>";  } }

        protected string RohL       { get { return "</SYM/r/></BOT/l/>"; } }
        protected string fck        { get { return "f</BOT/ck/>"; } }
        protected string fcd        { get { return "f</BOT/cd/>"; } }
        protected string fctd       { get { return "f</BOT/ctd/>"; } }
        protected string fctk005    { get { return "f</BOT/ctk,0.005/>"; } }

        protected string bw         { get { return "b</BOT/w/>"; } }
        protected string ArrowToLeft { get { return "</WDS/#232/> "; } }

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
        /// Returns the Unicode minus sign, not the ASCII hyphen used by Div and Plus style helpers.
        /// </summary>
        protected string Minus { get { return "−"; } }


        /// <summary>
        /// Relational signs carry one trailing space. The _Space variants also lead with a space,
        /// and the i variants put an exclamation mark after the symbol.
        /// </summary>
        protected string GE { get { return "</SYM/#179/> "; } }
        protected string GEi { get { return "</SYM/#179/>! "; } }
        protected string GE_Space { get { return " </SYM/#179/> "; } }
        protected string GEi_Space { get { return " </SYM/#179/>! "; } }
        protected string LE { get { return "</SYM/#163/> "; } }
        protected string LEi { get { return "</SYM/#163/>! "; } }
        protected string LE_Space { get { return " </SYM/#163/> "; } }
        protected string LEi_Space { get { return "  </SYM/#163/>! "; } }

        protected string Sqrt { get { return "</SYM/#214/>"; } }

        protected string a_s { get { return "a</BOT/s/>"; } }
        protected string fyd { get { return "f</BOT/yd/>"; } }

        protected string cotAlpha { get { return "cot </SYM/a/>"; } }
        protected string cot2Theta { get { return "cot</TOP/2/> </SYM/#113/>"; } }
        protected string Alpha { get { return "</SYM/a/>"; } }
        protected string Delta { get { return "</SYM/D/>"; } }
        protected string Sigma { get { return "</SYM/s/>"; } }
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

        /// <summary>
        /// The suffix from Side is placed inside the BOT tag. So VEd(ESide.Left) gives
        /// V&lt;/BOT/Ed,li/&gt; and VEd(ESide.None) gives V&lt;/BOT/Ed/&gt;.
        /// </summary>
        protected string VEd(ESide side) { return string.Format("V</BOT/Ed{0}/>", Side(side)); }
        protected string VEd_min(ESide side) { return string.Format("V</BOT/Ed,min{0}/>", Side(side)); }
        protected string VEd_max(ESide side) { return string.Format("V</BOT/Ed,max{0}/>", Side(side)); }
        protected string vEd(ESide side) { return string.Format("v</BOT/Ed{0}/>", Side(side)); }
        protected string As(ESide side) { return string.Format("A</BOT/s{0}/>", Side(side)); }
        protected string Asw(ESide side) { return string.Format("A</BOT/sw{0}/>", Side(side)); }
        protected string VRdc(ESide side) { return string.Format("V</BOT/Rd,c{0}/>", Side(side)); }
        protected string vRdi(ESide side) { return string.Format("v</BOT/Rdi{0}/>", Side(side)); }
        protected string VRd_max(ESide side) { return string.Format("V</BOT/Rd,max{0}/>", Side(side)); }
        protected string VRd_max_GT(ESide side) { return string.Format("V</BOT/Rd,max,GT{0}/>", Side(side)); }

        protected string VRdsy(ESide side) { return string.Format("V</BOT/Rd,sy{0}/>", Side(side)); }
        /// <summary>
        /// Overload that takes the suffix as raw text, so the caller supplies any leading comma.
        /// </summary>
        protected string VRdsy(string text) { return string.Format("V</BOT/Rd,sy{0}/>", text); }

        /// <summary>
        /// The comma is stripped because the side is the whole index. ESide.Right gives
        /// &lt;/SYM/r/&gt;&lt;/BOT/re/&gt;, while ESide.None leaves an empty BOT tag.
        /// </summary>
        protected string Roh(ESide side) { return string.Format("</SYM/r/></BOT/{0}/>", Side(side).Replace(",", string.Empty)); }
        protected string cotTheta() { return "cot </SYM/#113/>"; }
        /// <summary>
        /// Appends the index as a separate BOT tag after a space. For example, cotTheta(ESide.Left)
        /// yields cot &lt;/SYM/#113/&gt; &lt;/BOT/li/&gt;.
        /// </summary>
        protected string cotTheta(string index) { return string.Format("{0} </BOT/{1}/>", cotTheta(), index); }
        protected string cotTheta(ESide side) { return cotTheta(Side(side).Replace(",", string.Empty)); }
        protected string sg(ESide side) { return string.Format("s</BOT/g{0}/>", Side(side)); }
        protected string sg(string text) { return string.Format("s</BOT/g{0}/>", text); }

        protected string Psi(ESide side) { return string.Format("</SYM/Y/></BOT/{0}/>", Side(side).Replace(",", string.Empty)); }
        protected string Psi(string index) { return string.Format("</SYM/Y/></BOT/{0}/>", index); }
        string li { get { return ",li"; } }
        string re { get { return ",re"; } }
        /// <summary>
        /// Maps None to an empty string, Left to ,li and Right to ,re. Any other enum value also
        /// falls back to ,re.
        /// </summary>
        string Side(ESide side) {
            switch (side)
            {
                case ESide.None:
                    return string.Empty;
                case ESide.Left:
                    return li;
                case ESide.Right:
                    return re;
                default:
                    return re;
            }
        }

        protected string EqualSign { get { return "= "; } }
        protected string EqualSign_Space { get { return " = "; } }
        /// <summary>
        /// Uses a literal radical character and parentheses rather than the SYM tag returned by
        /// Sqrt.
        /// </summary>
        protected string Root(string radicand) { return string.Format("√({0})", radicand); }
        /// <summary>
        /// string.Concat treats null entries as empty, so a null fragment drops out silently.
        /// </summary>
        protected string Concat(params string[] list) { return string.Concat(list); }

        /// <summary>
        /// Formats with the no-grouping copy, using N with the given number of decimals. For
        /// example, 1234.5 with one digit prints 1234.5.
        /// </summary>
        protected string ValueString(double value, int digits)
        {
            return value.ToString(string.Format("N{0}", digits), nfi);
        }
        /// <summary>
        /// Formats with the current culture rather than nfi, so group separators appear if the
        /// format string asks for them.
        /// </summary>
        protected string ValueString(double value, string format)
        {
            return value.ToString(format);
        }
        /// <summary>
        /// Always converts to kN/m and prints one decimal, a space and the unit symbol.
        /// </summary>
        protected string ValueString(Lineload value)
        {
            return string.Concat(value.Value(Lineload.kN_m).ToString("0.0"), " ", Lineload.kN_m.Symbol);
        }
        /// <summary>
        /// Prints at most two decimals, with the degree symbol appended without a space.
        /// </summary>
        protected string ValueString(Degree value)
        {
            return string.Concat(value.Value(Degree.DEG).ToString("0.##"), Degree.DEG.Symbol);
        }
        /// <summary>
        /// Chooses the output by the unit's symbol text. N/m shows whole numbers and kN/m one
        /// decimal. Any other unit shows its value in the default ToString form, so a unit gets the
        /// rounded forms only if it reports exactly these symbols.
        /// </summary>
        protected string ValueString(Lineload value, MeasurementUnit<Lineload> unit)
        {
            switch (unit.Symbol)
            {
                case "N/m":
                    return string.Concat(value.Value(unit).ToString("0"), " ", unit.Symbol);
                case "kN/m":
                    return string.Concat(value.Value(Lineload.kN_m).ToString("0.0"), " ", Lineload.kN_m.Symbol);
                default:
                    return string.Concat(value.Value(unit).ToString(), " ", unit.Symbol);
            }
        }

        protected string ValueString(Linear value)
        {
            return string.Concat(value.Value(Linear.mm).ToString("0"), " ", Linear.mm.Symbol);
        }

        /// <summary>
        /// Uses the same symbol-based choice for lengths. For example, 1250 mm prints as 1250 mm,
        /// 125 cm or 1.25 m depending on the unit.
        /// </summary>
        protected string ValueString(Linear value, MeasurementUnit<Linear> unit)
        {
            switch (unit.Symbol)
            {
                case "mm":
                    return string.Concat(value.Value(Linear.mm).ToString("0"), " ", Linear.mm.Symbol);
                case "cm":
                    return string.Concat(value.Value(Linear.cm).ToString("0.#"), " ", Linear.cm.Symbol);
                case "m":
                    return string.Concat(value.Value(Linear.m).ToString("0.###"), " ", Linear.m.Symbol);
                default:
                    return string.Concat(value.Value(unit).ToString(), " ", unit.Symbol);
            }
        }

        protected string ValueString(Distributedload value)
        {
            return string.Concat(value.Value(Distributedload.N_mm2).ToString("0.###"), " ", Distributedload.N_mm2.Symbol);
        }

        /// <summary>
        /// Unlike ValueString(double, int), this formats with the current culture, so N can insert
        /// group separators.
        /// </summary>
        protected string ValueString(Distributedload value, int digits)
        {
            string format = string.Format("N{0}", digits);
            return string.Concat(value.Value(Distributedload.N_mm2).ToString(format), " ", Distributedload.N_mm2.Symbol);
        }

        protected string ValueString(Surface value)
        {
            return string.Concat(value.Value(Surface.mm2).ToString("0"), " ", Surface.mm2.Symbol);
        }

        /// <summary>
        /// Rounds both values to one decimal in kN/m, the precision ValueString(Lineload) prints,
        /// so the sign matches the printed numbers. For example, 12.34 and 12.26 both round to 12.3
        /// and give " = ". A zero comparison result falls to the default " = ".
        /// </summary>
        protected string CompareOperator(Lineload value1, Lineload value2)
        {
            switch (Math.Round(value1.Value(Lineload.kN_m),1).CompareTo(Math.Round(value2.Value(Lineload.kN_m), 1)))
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
        /// Rounds to three decimals in N/mm2, matching the "0.###" pattern of
        /// ValueString(Distributedload).
        /// </summary>
        protected string CompareOperator(Distributedload value1, Distributedload value2)
        {
            switch (Math.Round(value1.Value(Distributedload.N_mm2), 3).CompareTo(Math.Round(value2.Value(Distributedload.N_mm2), 3)))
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
        /// The caller picks the rounding. It should match the digits used to print both values, or
        /// the sign can contradict the shown numbers.
        /// </summary>
        protected string CompareOperator(double value1, double value2, int digits)
        {
            switch (Math.Round(value1, digits).CompareTo(Math.Round(value2, digits)))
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
        /// Bold joins all its arguments inside a single BOLD tag, while BoldItalic and Underline
        /// wrap one string.
        /// </summary>
        protected string Bold(params string[] list) { return string.Format("</BOLD/{0}/>", string.Concat(list)); }
        protected string BoldItalic(string text) { return string.Format("</BOLD+ITA/{0}/>", text); }
        protected string Underline(string text) { return string.Format("</UNL/{0}/>", text); }

        protected string Line() { return "__________________________________________________________________________________________________________________"; }

        protected string Bracket(params string[] list) { return "(" + string.Concat(list) + ")"; }
        protected string BracketSquared(params string[] list) { return "[" + string.Concat(list) + "]"; }
        protected string BracketCurly(params string[] list) { return "{" + string.Concat(list) + "}"; }

        protected string Pow(string text) { return string.Format("</TOP/{0}/>", text); }
        protected string SimpleVar(string var, string index) { return string.Format("{0}</BOT/{1}/>", var, index); }

        /// <summary>
        /// Color.Name gives the name for known colors and a hex ARGB string for others. The span
        /// must be closed with ColorEnd.
        /// </summary>
        protected string ColorStart(Color color) { return string.Format("</Color/{0}/>", color.Name); }
        /// <summary>
        /// Closes with the same tag that ColorEnd returns, so the red span is self-contained.
        /// </summary>
        protected string RedText(params string[] list) { return "</Color/Red/>" + string.Concat(list) + "</Color/>"; }
    }
}
