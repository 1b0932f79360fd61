/*
 * Builds inline text markup in which most methods wrap their argument as "</TAG/value/>"; for
 * example, Bold("x") gives "</BOLD/x/>". Root and Color instead bracket the value with an opening
 * and a closing tag. Tab(string, double) and Var only concatenate a tab mark, or a Down-wrapped
 * index, with plain text.
 */
namespace BrariTor.Printing
{
    using BrariTor.Printing.Interfaces;

    internal class PageFrameFormatProvider : IPageFrameFormatProvider
    {

        public PageFrameFormatProvider()
        {
        }

        public string Bold(string value) => $"</BOLD/{value}/>";

        public string Small(string value) => $"</SMALL/{value}/>";

        public string Underline(string value) => $"</UNL/{value}/>";

        public string Italic(string value) => $"</ITA/{value}/>";

        public string Down(string value) => $"</BOT/{value}/>";

        public string Top(string value) => $"</TOP/{value}/>";

        public string Tab(double tabValue) => $"</TAB/{tabValue}/>";

        public string Tab(string value, double tabValue) => $"{this.Tab(tabValue)}{value}";

        public string Symbol(string value) => $"</SYM/{value}/>";

        /// <summary>
        /// Root("x", 2) gives "&lt;/SQR/2/&gt;x&lt;/SQR/E/&gt;".
        /// </summary>
        public string Root(string value, int e) => $"</SQR/{e}/>{value}</SQR/E/>";

        public string Var(string n, string i) => $"{n}{this.Down(i)}";

        public string Color(string value, string color) => $"</COLOR/{color}/>{value}</COLOR/>";
    }
}
