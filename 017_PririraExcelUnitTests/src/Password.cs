/*
 * Builds the Plus unlock string from the current Windows account name plus a fixed suffix.
 */
namespace Pririra.ExcelUnitTests
{
    using System;
    using System.Security.Principal;

    public class Password
    {
        public Password()
        {
        }

        private static string UserName
        {
            get
            {
                String name = WindowsIdentity.GetCurrent().Name;
                return name.Substring(name.IndexOf("\\") + 1);
            }
        }

        public static string GetPassword()
        {
            return String.Format("{0}-HDBPlus", UserName);
        }
    }
}
