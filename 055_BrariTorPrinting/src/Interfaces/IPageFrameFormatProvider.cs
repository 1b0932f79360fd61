/*
 * Formatting contract that wraps strings as bold, underline, italic, Down, Top, symbol, small or
 * colored. It also builds tabs, roots with an integer exponent and indexed variables; the exact
 * markup is left to each implementation.
 */
namespace BrariTor.Printing.Interfaces
{
    interface IPageFrameFormatProvider
    {
        string Bold(string value);
        string Underline(string value);
        string Italic(string value);
        string Down(string value);
        string Top(string value);
        string Tab(double tabValue);
        string Tab(string value, double tabValue);
        string Symbol(string value);
        string Small(string value);
        string Root(string value, int e);
        string Var(string n, string i);
        string Color(string value, string color);
    }
}
