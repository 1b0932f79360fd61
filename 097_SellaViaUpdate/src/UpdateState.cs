namespace SellaVia.Update.Contracts
{
    /// <summary>
    /// The outcome of an update check.
    /// </summary>
    public enum UpdateState
    {
        NotChecked,
        CurrentVersion,
        NewVersion
    }
}
