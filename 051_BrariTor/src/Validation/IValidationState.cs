namespace BrariTor.Validation
{
    /// <summary>
    /// Schnittstelle für Zustand des Ergebnis einer Prüfung
    /// </summary>
    public interface IValidationState
    {
        /// <summary>
        /// Prüfungsergebnis
        /// </summary>
        EValidationStatus State { get; }

        /// <summary>
        /// Fehler-ID, wenn vorhanden
        /// </summary>
        int? ErrorId { get; }
    }
}
