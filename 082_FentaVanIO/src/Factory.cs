namespace FentaVan.IO
{
    /// <summary>
    /// Creates the program's load/save service for its document and hands out that one service.
    /// </summary>
    public static class Factory
    {
        private static ILoadSaveService s_service;

        public static ILoadSaveService GetLoadSaveService(ILoadSaveDocument document)
        {
            s_service = new LoadSaveService(document);
            return s_service;
        }

        /// <summary>The service created last; null before one was created.</summary>
        public static ILoadSaveService GetLoadSaveService()
        {
            return s_service;
        }
    }
}
