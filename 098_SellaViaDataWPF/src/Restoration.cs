using System.IO;
using System.Linq;

namespace SellaVia.Data.WPF.Restoration
{
    /// <summary>
    /// The workspace's restoration files: the one to load again at start is the newest that still exists.
    /// </summary>
    public class Restoration
    {
        public FileInfo GetRestorationFileInfo(FileInfo[] restorationFiles)
        {
            return restorationFiles?.Where(f => f != null && File.Exists(f.FullName))
                .OrderByDescending(f => f.LastWriteTimeUtc)
                .FirstOrDefault();
        }
    }
}
