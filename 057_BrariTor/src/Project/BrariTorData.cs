using System.Diagnostics;
using System.IO;
using System.Reflection;
using SellaVia.Data;
using SellaVia.Measurement;

namespace BrariTor.Project
{
  internal class BrariTorData : StructureData, IXmlProvider
  {
    #region ctor

    static BrariTorData()
    {
      // Without an entry assembly, the product name and version come from BrariTor.exe in the
      // current directory. They are written into private static fields of Application. For a
      // static field the SetValue target argument is ignored. This depends on those private field
      // names existing.
      if (Assembly.GetEntryAssembly() == null && File.Exists("BrariTor.exe"))
      {
        var versionInfo = FileVersionInfo.GetVersionInfo("BrariTor.exe");
        typeof(System.Windows.Forms.Application).GetField("productName", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public).SetValue(System.Windows.Forms.Application.ProductName, versionInfo.ProductName);        
        typeof(System.Windows.Forms.Application).GetField("productVersion", BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Public).SetValue(System.Windows.Forms.Application.ProductVersion, versionInfo.ProductVersion);
      }

      // These tags are set once, before the first instance exists, so all structure data is
      // written under them.
      StructureComponent.ComponentTag = "BrariTor_Component";
      StructurePosition.PositionTag = "BrariTor_Calculation";
    }
    public BrariTorData()
      : base(typeof(BrariTorData).Assembly, "")
    {
      DefaultFileExtension = "BrariTor";
    }

    #endregion

    string IXmlProvider.GetXml()
    {
      return base.GetXML();
    }

    internal void OnAddNewElement(StructureElement element, bool doSelect)
    {
      base.OnAddNewElement(element, doSelect);
    }
  }
}
