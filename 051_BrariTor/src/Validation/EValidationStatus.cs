namespace BrariTor.Validation
{
    /// <summary>
    /// Mögliche Prüfungsergebnisse
    /// </summary>
    public enum EValidationStatus
    {
        /// <summary>
        /// Fehler
        /// </summary>
        Error,
        /// <summary>
        /// Warnung
        /// </summary>
        Warning,
        /// <summary>
        /// Hinweis
        /// </summary>
        Hint
    }
}
