namespace BrariTor
{
    /// <summary>
    /// Requests a model to be returned as xml.
    /// </summary>
    public interface IXmlProvider
    {
        #region Methods (public)

        // Public Methods (1) 

        string GetXml();

        #endregion Methods
    }
}
