using System.Drawing;
using System.Resources;
using BrariTor.Project.License;

namespace BrariTor.License
{
    /// <summary>
    ///   Presents a License.
    /// </summary>
    internal class License : ILicense
    {
        #region construction

        public License(int no, string company, string address)
        {
            this.Company = company;
            this.Address = address;
            this.SetLogo(no);
        }

        #endregion

        #region Communicaion with Framework

        #region ILicense Members

        /// <summary>
        ///   Gets or sets the company of this license owner.
        /// </summary>
        public string Company { get; private set; }

        /// <summary>
        ///   Gets or sets the address of this license owner.
        /// </summary>
        public string Address { get; private set; }

        /// <summary>
        ///   Gets or sets the Logo
        /// </summary>
        public Bitmap Logo { get; private set; }

        /// <summary>
        ///   Sets the Logo, that mach to the company.
        /// </summary>
        private void SetLogo(int no)
        {
            // The resource name is the number padded to three digits after an underscore: 7 gives
            // "_007", 12 gives "_012". A missing resource leaves Logo null, and a non-Bitmap
            // resource throws on the cast.
            var res = LicenseResource.ResourceManager.GetObject(string.Format("_{0:000}", no),
                                                                LicenseResource.Culture);
            Logo = (Bitmap)res;
        }

        #endregion

        #endregion
    }
}
