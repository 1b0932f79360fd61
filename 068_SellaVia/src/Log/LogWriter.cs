using System;
using System.IO;

namespace SellaVia.Log
{
    /// <summary>
    /// Appends entries to the log file beside the program, named after it (ProFi.log for
    /// ProFi.exe). Writing never throws, as it is called from exception handlers.
    /// </summary>
    public static class LogWriter
    {
        private static readonly object s_lock = new object();
        private static readonly string s_path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName) + ".log");

        /// <summary>
        /// Writes the time, the kind, the exception with its stack and, if given, the data (for
        /// example the position's XML) that led to it.
        /// </summary>
        public static void Write(ELogType type, Exception exception, string data = null)
        {
            var entry = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss} {type}: {exception}{Environment.NewLine}";
            if (!string.IsNullOrEmpty(data))
                entry += data + Environment.NewLine;
            try
            {
                lock (s_lock)
                    File.AppendAllText(s_path, entry + Environment.NewLine);
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
            }
        }
    }
}
