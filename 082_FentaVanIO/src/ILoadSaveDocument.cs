namespace FentaVan.IO
{
    /// <summary>
    /// The document that a load/save service opens and saves under its file name.
    /// </summary>
    public interface ILoadSaveDocument
    {
        /// <summary>True while the document holds changes that are not saved.</summary>
        bool DataChanged();

        /// <summary>Reads the file the service names; false when it could not.</summary>
        bool LoadFile();

        /// <summary>Writes the file the service names; false when it could not.</summary>
        bool SaveFile();
    }
}
