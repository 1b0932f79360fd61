/*
 * Shared base for the report blocks, which emit text lines with markup: Center and Right put the
 * tab token from the matching field in front of a line, Left returns the line unchanged, and Pow
 * wraps text in a TOP tag, which the blocks use for exponents.
 */
namespace BrariTor.Printing.DetailResult
{
    internal abstract class BlockProviderBase
    {
        #region Fields

        protected string m_centerTab = "</TAB[40]/>";
        protected string m_rightTab = "</TAB[80]/>";

        #endregion

        #region Constructors

        public BlockProviderBase()
        {
        }

        #endregion

        #region Protected methods

        protected string Center(string line)
        {
            return m_centerTab + line;
        }

        protected string Left(string line)
        {
            return line;
        }

        protected string Right(string line)
        {
            return m_rightTab + line;
        }

        protected string Pow(string text)
        {
            return string.Format("</TOP/{0}/>", text);
        }
        #endregion
    }
}
