using System.Diagnostics;

namespace SellaVia.Log
{
    public static class Logger
    {
        /// <summary>
        /// Gives the caller's stack as text, one frame a line, with file and line where known.
        /// </summary>
        public static string CurrentStackCustomizedLog()
        {
            return new StackTrace(1, true).ToString();
        }
    }
}
