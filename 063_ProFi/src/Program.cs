using SellaVia.Kernel;
using System;

namespace ProFi
{
    class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            ObjectFactory.RunApp(args);
        }
    }
}
