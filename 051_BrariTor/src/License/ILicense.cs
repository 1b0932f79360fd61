/*
 * Read-only licensee data for display: company name and address as text, and a logo as a
 * System.Drawing Bitmap.
 */
using System.ComponentModel;
using System.Drawing;

namespace BrariTor.License
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public interface ILicense
    {
        #region Properties

        string Company { get; }
        string Address { get; }
        Bitmap Logo { get; }

        #endregion
    }
}
