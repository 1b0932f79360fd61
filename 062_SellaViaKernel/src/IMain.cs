namespace SellaVia.Kernel
{
    /// <summary>
    /// The class a program starts: the kernel creates it and calls Main on the starting thread.
    /// </summary>
    public interface IMain
    {
        void Main(string[] args);
    }
}
