namespace SellaVia.Log
{
    /// <summary>
    /// The kind of a log entry.
    /// </summary>
    public enum ELogType
    {
        Error
    }
}
