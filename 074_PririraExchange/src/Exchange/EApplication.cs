namespace Pririra.Exchange
{
    /// <summary>
    /// The programs that hand data to each other.
    /// </summary>
    public enum EApplication
    {
        FiMo,
        ProFi,
        BrariTor
    }
}
