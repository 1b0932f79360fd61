namespace ProFi.MergedPrinting.Services
{
    using System;
    using System.Drawing.Printing;

    /// <summary>
    /// A merged print job: the document that prints the positions one after another, whether it is
    /// printing, and its cancellation.
    /// </summary>
    internal interface IPrintingObject : IDisposable
    {
        PrintDocument PrintDocument { get; }

        bool IsPrinting { get; }

        void Cancel();
    }
}
