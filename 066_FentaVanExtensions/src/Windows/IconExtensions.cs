using System.Drawing;
using System.IO;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace FentaVan.Extensions.Windows
{
    /// <summary>
    /// The icon that the system shows for a file, and that icon as an image for WPF.
    /// </summary>
    public static class IconExtensions
    {
        public static Icon GetIcon(this FileInfo file)
        {
            return Icon.ExtractAssociatedIcon(file.FullName);
        }

        public static ImageSource ToImageSource(this Icon icon)
        {
            return Imaging.CreateBitmapSourceFromHIcon(icon.Handle, Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions());
        }
    }
}
