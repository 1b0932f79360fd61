/*
 * Runs ObjectFactory.RunApp with the arguments on an STA thread, then force-exits under a
 * debugger.
 */
using SellaVia.Kernel;
using System;
using System.Diagnostics;
using System.Security.Cryptography;
namespace BrariTor {
    class Program {
        [STAThread]
        static void Main(string[] args) {
            ObjectFactory.RunApp(args);

            if (Debugger.IsAttached) {
                // Exit ends the process even if foreground threads are still running.
                Environment.Exit(0);
            }
        }
    }
}
